' Converts stored records into display values, maintains a record file and does small bit and date
' sums for the rest of the program. fi accumulates the per-group counts nop into nopcum to find
' which group a running item number falls in, prints that group and the position within it, then
' refreshes. ficheo3 copies the fiche3 record into display globals and turns each flag into yes or
' no words in the current language. majfic4 rewrites the 25 records of file 4 between the fiche4
' and fiche6 layouts as xcom requires, using majxco to reset a packed flag character when the user
' declines. nnj turns a year, month and day into a running day count.
Partial Module MODIFZ
    Private varprg As String
    Private numero2 As Short
    Private yf0 As Double
    Private y As Integer
    Private yf7 As Single

    Public Sub fi(ByVal numero As Integer, ByVal vy As Integer)
        Dim coulf As Integer
        Dim nbcr As Short
        nbcr = nbc
        ' nopcum(0) is the base and nopcum is rebuilt only up to the group found. With nop(1)=3
        ' and nop(2)=5, nopcum becomes 3 then 8, so numero 5 stops at f=2 with numpo 5-3=2. A
        ' numero above the total prints and refreshes nothing.
        For f = 1 To nbcr
            nopcum(f) = nopcum(f - 1) + nop(f)
            If numero <= nopcum(f) Then
                numpo = numero - nopcum(f - 1)
                ' The current colour of surface 11 is saved and put back after the two prints, so
                ' only these lines use QBColor(13).
                coulf = drs_forecolor(11, 0)
                drz_forecolor(11, 0, QBColor(13))
                drz_print(11, 0, mess(619, 0) & f, 0, 0)
                drz_print(11, 0, mess(620, 0) & numpo & Space(1) & mess(621, 0), 0, 0)
                drz_forecolor(11, 0, coulf)
                rafraich3(vy)
                Exit For
            End If
        Next
    End Sub

    Public Sub ficheo3()
        nbcou = fiche3.nbci
        chvarxo = fiche3.chvarxi
        chvaryo = fiche3.chvaryi
        pondero = fiche3.ponderi
        qdato = fiche3.qdati
        opdato = fiche3.opdati
        sigyo = fiche3.sigyi
        sigxo = fiche3.sigxi
        opcolo = fiche3.opcoli
        delto = fiche3.delti
        ligno = fiche3.ligni
        colono = fiche3.coloni
        titro = fiche3.titri
        filtro = fiche3.filtri
        filpnto = fiche3.filpnti
        filscopo = fiche3.filscopi
        filposo = fiche3.filposi
        ' The filter name is looked up from the raw filposo before filposo is overwritten with its
        ' display form.
        Dim posi As Short = deposi(filposo)
        Dim fil = filterlist(posi)
        If ascp(filposo) = 0 Then
            filposo = "n/a"
        Else
            filposo = "-" + fil
        End If
        chmano = fiche3.chmani
        axefilo = fiche3.axefili
        If ascp(axefilo) = 0 Then axefilo = "n/a"
        ynumo = fiche3.ynomi
        yaxo = fiche3.yaxi
        If ascp(yaxo) = 0 Then yaxo = "n/a"
        ' The flag character is turned into a code by ascp and passed to extxco with 1; its result
        ' is compared with "1" in both language branches.
        xcomento = extxco(ascp(fiche3.xcomenti), 1)
        ' Any language other than "A" gets French labels. The comment flag is tested against "1"
        ' here and in the English branch.
        If langue <> "A" Then
            If xcomento <> "1" Then
                xcomento = "non"
            Else
                xcomento = "oui"
            End If
            ' In both branches only "O", in either case, gives yes; any other value, including
            ' empty, gives no.
            If UCase(chvarxo) <> "O" Then
                chvarxo = "non"
            Else
                chvarxo = "oui"
            End If
            If UCase(chvaryo) <> "O" Then
                chvaryo = "non"
            Else
                chvaryo = "oui"
            End If
            If UCase(pondero) <> "O" Then
                pondero = "non"
            Else
                pondero = "oui"
            End If
            If UCase(qdato) <> "O" Then
                qdato = "non"
            Else
                qdato = "oui"
            End If
            ' A numeric filter from 1 to 3 is left as its digit, other numbers become no, and
            ' non-numeric values follow the "O" rule.
            If isi13numerik(filtro) Then
                If Val(filtro) < 1 Or Val(filtro) > 3 Then
                    filtro = "non"
                End If
            Else
                If UCase(filtro) <> "O" Then
                    filtro = "non"
                Else
                    filtro = "oui"
                End If
            End If
            If UCase(chmano) <> "O" Then
                chmano = "non"
            Else
                chmano = "oui"
            End If
        Else
            If xcomento <> "1" Then
                xcomento = "no"
            Else
                xcomento = "yes"
            End If
            If UCase(chvarxo) <> "O" Then
                chvarxo = "no"
            Else
                chvarxo = "yes"
            End If
            If UCase(chvaryo) <> "O" Then
                chvaryo = "no"
            Else
                chvaryo = "yes"
            End If
            If UCase(pondero) <> "O" Then
                pondero = "no"
            Else
                pondero = "yes"
            End If
            If UCase(qdato) <> "O" Then
                qdato = "no"
            Else
                qdato = "yes"
            End If
            If isi13numerik(filtro) Then
                If Val(filtro) < 1 Or Val(filtro) > 3 Then
                    filtro = "no"
                End If
            Else
                If UCase(filtro) <> "O" Then
                    filtro = "no"
                Else
                    filtro = "yes"
                End If
            End If
            If UCase(chmano) <> "O" Then
                chmano = "no"
            Else
                chmano = "yes"
            End If
        End If
    End Sub

    ' mise a jour de l'option feuilles detachees format 4 <=> format 6
    ' lancee au demarrage du programme puis en fin de session
    Public Sub majfic4()
        Dim i As Short
        Dim j As Short
        Dim copiename As String
        Dim fx As Short
        Dim idf As Short
        copiename = "c:\transfile"
        fx = FreeFile()
        ' Each branch works only when xcom and the length of file 4 agree on one of the two sizes,
        ' so a file already in the wanted layout is left alone. Records go to a temporary file on
        ' a free handle, which is then copied over fichier4 and deleted.
        If xcom = "1" And LOF(4) = 2050 Then
            j = popen(0, copiename, fx, "r", Len(fiche6), 0)
            If testkit(4) Then Exit Sub
            For i = 1 To 25
                FileGet(4, fiche4, i)
                fiche6.reperi = fiche4.reperi
                fiche6.varnomi = fiche4.varnomi
                fiche6.texti = fiche4.texti
                fiche6.disponi = fiche4.disponi
                FilePut(fx, fiche6, i)
            Next
            ' Both handles are closed before FileCopy, and file 4 is then reopened with the new
            ' record length so later reads on handle 4 use the new layout.
            pclose(4)
            pclose(fx)
            FileCopy(copiename, fichier4)
            Kill(copiename)
            j = popen(0, fichier4, 4, "r", Len(fiche6), 0)
            If testkit(4) Then Exit Sub
        End If
        If xcom = "0" And LOF(4) = 5300 Then
            ' A reply of 6 from showmess confirms the conversion. Declining resets the comment
            ' flag of fiche3 through majxco with 0, sets varquit to "O" and leaves through sortie.
            If showmess(1, mess(938, 0), 20, mess(102, 0)) = 6 Then
                j = popen(0, copiename, fx, "r", Len(fiche4), 0)
                If testkit(4) Then Exit Sub
                For i = 1 To 25
                    FileGet(4, fiche6, i)
                    fiche4.reperi = fiche6.reperi
                    fiche4.varnomi = fiche6.varnomi
                    ' Left keeps only the first 70 characters, so longer text is lost in this
                    ' direction.
                    fiche4.texti = Left(fiche6.texti, 70)
                    fiche4.disponi = fiche6.disponi
                    FilePut(fx, fiche4, i)
                Next
                pclose(4)
                pclose(fx)
                FileCopy(copiename, fichier4)
                Kill(copiename)
                j = popen(0, fichier4, 4, "r", Len(fiche4), 0)
                If testkit(4) Then Exit Sub
                ef_update(15, -1)
            Else
                fiche3.xcomenti = majxco(ascp(fiche3.xcomenti), 0)
                idf = showmess(0, mess(939, 0), 64, mess(99, 0))
                varquit = "O"
                sortie()
            End If
        Else

        End If
    End Sub

    ' passe en parametres le cumul (x32+x64+...+x2^n)
    ' renvoi la valeur ascii du nombre (xyzaieb..) ou le
    ' systeme informatique a positionne x,y,z,a 1 2 4 8..
    Public Function majxco(ByRef a As Short, ByRef b As Short) As String
        Dim i As Short
        Dim du(), dv() As Short
        Dim re As Short
        Dim ch As String
        Dim idf As Short
        ch = "undef"
        ' Adding 32 sets bit 5 of any non-negative b, so re is at least 6. An operand above 255
        ' shows an error and returns "undef".
        b = b + 32
        If a > 255 Or b > 255 Then
            idf = showmess(0, mess(1038, 0), 16, mess(98, 0))
        Else
            ReDim du(8), dv(8)
            ' Both values are split into bits at positions 1 to 8, with position i+1 holding bit
            ' i. The subtraction brings a to 0, so the rebuild below starts from zero.
            For i = 7 To 0 Step -1
                If a >= 2 ^ i Then
                    du(i + 1) = 1
                    a = a - (2 ^ i)
                Else
                    du(i + 1) = 0
                End If
            Next
            re = 0
            For i = 7 To 0 Step -1
                If b >= 2 ^ i Then
                    dv(i + 1) = 1
                    ' Because the loop runs downward, re keeps the 1-based position of the highest
                    ' set bit of b.
                    If re = 0 Then re = i + 1
                    b = b - (2 ^ i)
                Else
                    dv(i + 1) = 0
                End If
            Next
            For i = 1 To 8
                ' Positions up to maxumi(1, re) take b's bit: Or with 1 sets it and And with 0
                ' clears it. Higher positions keep a's bits. With b=0, the shifted b is 32, so dv
                ' holds a single 1 at position 6 and re is 6.
                If i <= maxumi(1, re) Then
                    If dv(i) = 1 Then
                        du(i) = du(i) Or dv(i)
                    Else
                        du(i) = du(i) And dv(i)
                    End If
                End If
            Next
            For i = 1 To 8
                If du(i) = 1 Then
                    a = a + 2 ^ (i - 1)
                End If
            Next
            ' a and b are ByRef, so a variable passed as a receives the new code and one passed as
            ' b is left at 0.
            ch = Chr(a)
        End If
        majxco = ch
    End Function

    Function nnj(ByRef am2 As Integer, ByRef mm2 As Short, ByRef jm2 As Short) As Integer
        Dim nj As Integer
        Dim beh As Single
        ' The month offsets assume a 29-day February. For a year not divisible by 4, one day is
        ' taken off months after February, and the global bi records the result (1 when
        ' divisible). Every fourth year counts as leap.
        If mm2 = 1 Then nj = jm2
        If mm2 = 2 Then nj = jm2 + 31
        If mm2 = 3 Then nj = jm2 + 31 + 29
        If mm2 = 4 Then nj = jm2 + 31 + 29 + 31
        If mm2 = 5 Then nj = jm2 + 31 + 29 + 31 + 30
        If mm2 = 6 Then nj = jm2 + 31 + 29 + 31 + 30 + 31
        If mm2 = 7 Then nj = jm2 + 31 + 29 + 31 + 30 + 31 + 30
        If mm2 = 8 Then nj = jm2 + 31 + 29 + 31 + 30 + 31 + 30 + 31
        If mm2 = 9 Then nj = jm2 + 31 + 29 + 31 + 30 + 31 + 30 + 31 + 31
        If mm2 = 10 Then nj = jm2 + 31 + 29 + 31 + 30 + 31 + 30 + 31 + 31 + 30
        If mm2 = 11 Then nj = jm2 + 31 + 29 + 31 + 30 + 31 + 30 + 31 + 31 + 30 + 31
        If mm2 = 12 Then nj = jm2 + 31 + 29 + 31 + 30 + 31 + 30 + 31 + 31 + 30 + 31 + 30
        If (am2 / 4 <> Int(am2 / 4)) Then
            bi = 0
            If mm2 > 2 Then
                nj = nj - 1
            Else
                nj = nj
            End If
        Else
            bi = 1
        End If
        If am2 = 1 Then beh = nj
        ' For am2=2, mm2=3, jm2=1: nj is 1+31+29=61, lowered to 60, and beh is
        ' 60+365+Int(1/4)=425. For am2=0 no branch applies and the result is 0.
        If am2 > 1 Then beh = nj + (am2 - 1) * 365 + Int((am2 - 1) / 4)
        If am2 < 0 Then
            Dim bis As Short
            ' Int rounds toward minus infinity, so for am2=-1 Int(-0.25) is -1. For January 1 this
            ' gives -366+1+0+0=-365.
            If am2 / 4 = Int(am2 / 4) And mm2 <= 2 Then
                bis = 1
            Else
                bis = 0
            End If
            beh = 0 - (366 + bis) + nj + (am2 + 1) * 365 + (Int(am2 / 4) + 1)
        End If
        ' beh is a Single, and assigning it to the Integer result rounds it.
        nnj = beh
    End Function


End Module
