' A grab bag of shared helpers for this module. It pads strings to a fixed width, validates typed
' values and returns status words, and looks up palette colours. It also appends a numbered record
' to dbmdl.bin, turns stored option keys into "o"/"n" flags, applies a chosen font to several
' forms, converts numbers between bases, and picks the image file to open. readreg must run before
' myext, because myext builds the extension from the regext value that readreg fills. f7rowcol
' keeps state between calls in gt, gs and optifor, so a sequence of lookups must begin with p1 =
' 1.
Partial Module PRINCIPZ

    ' trouve dans rout4.c et cree par appel de convert_to_bmp
    ' indicateur pour teser previous
    ' indique le nombre de couple h,z dans la colonne i = fiche7.numcorbi de la typ de poids considere
    ' map le file 7 et chrcahque generer a luo ouverture du fichier 7
    ' npndc(i)=indice de depart que doit avoir le tableau fct de fiche.numcorbi = i pour le file index root
    ' ds f7index(rootc)
    'passer graph air ou pression, col2(0) en chek point, col2(1) en air, col2(2) en pression
    Dim gs As Integer
    ''' <summary>
    ''' gt holds the nc of the previous f7rowcol call so that a change of column resets optifor; gs
    ''' counts subscript errors seen by f7rowcol since ptn was last passed as 0.
    ''' </summary>
    Dim gt As Short
    ''' <summary>
    ''' Returns exactly limit characters: longer input is cut, shorter input is padded with spaces,
    ''' e.g. "abc" with limit 5 gives "abc  " and "abcdef" with limit 4 gives "abcd".
    ''' </summary>
    Function FixedLength(ByVal S As String, ByRef limit As Short) As String
        Dim LenSofar As Short
        LenSofar = Len(S)
        If LenSofar > limit Then
            FixedLength = Left(S, limit)
        Else
            FixedLength = S & Space(CShort(limit - LenSofar))
        End If
    End Function
    ''' <summary>
    ''' Returns a status word checked in a fixed order: "nonum", then "noint", then "tobig", then
    ''' "tosmal", else "ok"; e.g. "12" with bet1 0 and bet2 10 gives "tobig", and omitted bounds
    ''' accept the whole Integer range.
    ''' </summary>
    Function chekinteger(ByRef tochek As String, Optional ByVal bet1 As Integer = Integer.MinValue, Optional ByVal bet2 As Integer = Integer.MaxValue) As String
        If isi13numerik(tochek) = False Then
            chekinteger = "nonum"
            Exit Function
        End If
        ' Rounding is to the nearest even value, so "2.5" fails here as "noint". Values outside
        ' the Integer range reach the bounds tests.
        If Math.Round(CSng(tochek)) <> CSng(tochek) Then chekinteger = "noint" : Exit Function
        ' Val returns a Double, so a value beyond Integer still compares correctly against the
        ' bounds.
        If Val(tochek) > bet2 Then chekinteger = "tobig" : Exit Function
        If Val(tochek) < bet1 Then chekinteger = "tosmal" : Exit Function
        chekinteger = "ok"
    End Function
    ''' <summary>
    ''' Resolves a yes/no choice as 1 or 0: S wins when it equals c or its opposite, otherwise the
    ''' result is 1 only if p equals c; e.g. c="o", S="", p="o" gives 1, and any c other than "o" or
    ''' "n" gives -1.
    ''' </summary>
    Function ponand(ByRef S As String, ByRef p As String, ByRef c As String) As Short

        'fct appelee en controle
        Dim anti As String
        Dim r3 As Short
        If c = "o" Then
            anti = "n"
        ElseIf c = "n" Then
            anti = "o"
        Else
            ' c is neither "o" nor "n", so there is no opposite to test against and the caller
            ' receives -1.
            r3 = showmess(0, mess(1100, 0), 16, mess(98, 0))
            ponand = -1
            Exit Function
        End If

        If S = c Then
            ponand = 1
            Exit Function
        ElseIf S = anti Then
            ponand = 0
            Exit Function
        ElseIf p = c Then
            ponand = 1
        Else
            ponand = 0
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Scans rcol, gcol and bcol from index 0 up to and including cardcol and returns the first
    ''' index whose RGB equals vl, or -1 if none does.
    ''' </summary>
    Function spalcol(ByRef vl As Integer) As Short

        'fct qui controle une val courante de rgb a tester
        'map sur le tableau rcol et retpure l indice en cas de pb
        Dim i As Short
        ' A cardcol of 0 returns -1 at once, so even entry 0 is never compared.
        If cardcol = 0 Then spalcol = -1 : Exit Function
        For i = 0 To cardcol
            If RGB(rcol(i), gcol(i), bcol(i)) = vl Then
                spalcol = i
                Exit Function
            End If
        Next i
        spalcol = -1
    End Function
    ''' <summary>
    ''' Appends one record to dbmdl.bin in director. The record number comes from rd_num of the
    ''' file's last record plus one; npar is cut to 20 characters. When testkit(4) is true the file
    ''' is closed and nothing is written.
    ''' </summary>
    Sub appendme(ByRef npar As String, ByRef pran As Short, ByRef mandelx1 As Double, ByRef mandelx2 As Double, ByRef mandely1 As Double, ByRef mandely2 As Double, ByRef refix As Double, ByRef refiy As Double, ByRef col1 As Short, ByRef col2 As Integer)

        'save particular values of mendlebrot fractal
        On Error GoTo 1
        Dim p3 As String
        Dim kl3, adl, len1 As Short, p2 As Short, R As Short, fil1 As Short
        p3 = director & "\dbmdl.bin"

        kl3 = 0
        fil1 = FreeFile()
        p2 = popen(kl3, p3, fil1, "r", Len(rdmdl), 0)
        If testkit(4) = True Then
            R = fil1
            pclose(R)
            GoTo 0
        End If

        ' The record count is the file length divided by the record length, e.g. three full
        ' records give 3, and that last record is read to get its rd_num.
        If FileLen(p3) >= Len(rdmdl) Then
            lenmdl = FileLen(p3) / Len(rdmdl)
            FileGet(fil1, rdmdl, lenmdl)
            adl = rdmdl.rd_num
        Else
            'enrgt deja complet
            adl = 0
        End If

        With rdmdl
            .rd_zone = Left(npar, 20)
            .rd_prf = pran
            .rd_manx1 = mandelx1
            .rd_manx2 = mandelx2
            .rd_many1 = mandely1
            .rd_many2 = mandely2
            .rd_ref1 = refix
            .rd_ref2 = refiy
            .rd_col1 = col1
            .rd_col2 = col2
            ' Numbering follows the stored rd_num rather than the record count, e.g. last rd_num 3
            ' writes record 4; an empty or short file starts at record 1.
            len1 = CShort(adl + 1)
            .rd_num = len1
            FilePut(fil1, rdmdl, len1)
        End With
        R = fil1
        pclose(R)

0:
        Exit Sub
1:
        errorplus()
        ' For the listed file errors a message is shown and execution continues with the next
        ' statement; any other error shows its text, closes the file and leaves through label 0.
        Select Case Err.Number
            Case 75, 76
                R = showmess(0, mess(1314, 0), 16, mess(98, 0))
                Resume Next
            Case 53, 57, 61, 67, 68, 70, 71
                R = showmess(0, mess(1314, 0), 16, mess(98, 0))
                Resume Next
            Case Else
                R = showmess(0, mess(530, 0) & q & ErrorToString() & q & msgplus, 16, mess(98, 0))
                R = fil1
                pclose(R)
                Resume 0
        End Select
    End Sub
    ''' <summary>
    ''' Reads option keys 3, 4 and 5 into nexta and stores each as an "o"/"n" flag; key 6 supplies
    ''' up to three character codes for regext.
    ''' </summary>
    Sub readreg()
        Dim nexta As Short
        Dim R As Short
        ' nulstr is cleared first, so slots that readkey leaves unset read as 0 and are skipped
        ' when regext is built.
        For nexta = 0 To vb_red
            nulstr(nexta) = 0
        Next
        nexta = 0
        pondens = ""
        R = readkey(0, 3, nexta, nulstr)
        If nexta = 0 Then
            pondens = "n"
        Else
            pondens = "o"
        End If

        ptdcol = ""
        nexta = 0
        R = readkey(0, 4, nexta, nulstr)
        If nexta = 0 Then
            ptdcol = "n"
        Else
            ptdcol = "o"
        End If

        pribmp = ""
        nexta = 0
        R = readkey(0, 5, nexta, nulstr)
        ' The sense is inverted here: a zero key value gives pribmp "o", whereas pondens and
        ' ptdcol get "n".
        If nexta = 0 Then
            pribmp = "o"
        Else
            pribmp = "n"
        End If

        regext = ""
        R = readkey(0, 6, nexta, nulstr)
        ' Only slots 1 to 3 are used and zero codes are dropped, so regext holds between 0 and 3
        ' characters.
        For nexta = 1 To 3
            If nulstr(nexta) <> 0 Then
                regext = regext & Chr(nulstr(nexta))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds extmdl from regext with a leading dot and falls back to ".bmc" when regext is empty;
    ''' it depends on readreg having run.
    ''' </summary>
    Sub myext()
        Dim tx As Boolean = True
        If regext <> "" Then
            extmdl = "." & regext
        Else
            extmdl = ".bmc"
        End If
    End Sub
    ''' <summary>
    ''' Picks fichier, or filfus when program is "fusion", as varfile and asks a question when the
    ''' name ends in 2, 3, 4 or 5. resel becomes "O" only when showmess returns 7 and stays "n" in
    ''' every other case.
    ''' </summary>
    Sub verifname()
        Dim r3 As Short
        resel = "n"
        Dim justloaded As Boolean = False
        If program <> "fusion" Then
            varfile = fichier
        Else
            varfile = filfus
        End If

        If (Right(varfile, 1) = "2" Or Right(varfile, 1) = "3") Or (Right(varfile, 1) = "4" Or Right(varfile, 1) = "5") Then
            r3 = showmess(1, mess(783, 0), 52, mess(37, 0))
            If r3 <> 7 Then
                GoTo 2
            End If
            resel = "O"
        End If
2:
    End Sub
    ''' <summary>
    ''' Takes a font either from the font dialog or, when chkfont is nonzero and chkuserfont() is
    ''' nonzero, from glofont/glofontsz with bold and italic off, and applies it to the target
    ''' chosen by obj.
    ''' </summary>
    Sub choofont(ByVal obj As Short, ByVal chkfont As Short)

        dialoc = "o"
        Dim cfont, tmp As String
        Dim csz As Single = 8
        Dim fact As Short
        Dim bo, ital As Short
        Dim z As Short
        Dim fl As Integer
        Dim sel, fact1, fact2 As Short
        Dim q As Single

        If chkfont = 0 Or chkuserfont() = 0 Then
            sel = 7
            fact2 = 12
            fl = 77827
            tmp = "arial"
            fact1 = 8
            dialog_fontaction(4, tmp, fl, fact1, sel, fact2)
            ' An empty name from the dialog resets the printer to arial 8, and a size of "0"
            ' resets it to 8; both leave before any target is changed and leave dialoc at "o".
            If restab(5) = "" Then
                restab(6) = "8"
                printer_fontsize(CSng(8))
                restab(5) = "arial"
                printer_fontname("arial")
                Exit Sub
            Else
                If restab(6) = "0" Then
                    restab(6) = "8"
                    printer_fontsize(CSng(8))
                    Exit Sub
                End If
            End If
            ' dialoc returns to "n" only on the path where the dialog produced a usable font.
            dialoc = "n"
            cfont = restab(5)
            csz = CSng(restab(6))
            bo = frombool(restab(7))
            ital = frombool(restab(8))
        Else
            cfont = glofont
            csz = glofontsz
            bo = 0
            ital = 0
        End If
        ' obj chooses the target: 1 and 3 also record the values in the printerv and screenv
        ' fields, 3 writes both drz surfaces 11/0 and 191/inst plus Feuille1's image, and 5 sets
        ' only name and size.
        Select Case obj

            Case 1
                drz_fontname(11, 0, cfont)
                drz_fontsize(11, 0, csz)
                drz_fontbold(11, 0, bo)
                drz_fontitalic(11, 0, ital)

                printerv1 = cfont
                printerv2 = csz
                printerv3 = bo
                printerv4 = ital

                screenv1 = cfont
                screenv2 = csz
                screenv3 = bo
                screenv4 = ital

            Case 2
                Feuille8.Grid1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeName(Feuille8.Grid1.Font, cfont)
                Feuille8.Grid1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeSize(Feuille8.Grid1.Font, csz)
                Feuille8.Grid1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeBold(Feuille8.Grid1.Font, CBool(bo))
                Feuille8.Grid1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeItalic(Feuille8.Grid1.Font, CBool(ital))


            Case 3
                drz_fontname(11, 0, cfont)
                drz_fontname(191, inst, cfont)

                Feuille1.Image1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeName(Feuille1.Image1.Font, cfont)

                printerv1 = cfont
                screenv1 = cfont

                drz_fontsize(11, 0, csz)
                drz_fontsize(191, inst, csz)

                Feuille1.Image1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeSize(Feuille1.Image1.Font, csz)
                printerv2 = csz
                screenv2 = csz

                drz_fontbold(11, 0, bo)
                drz_fontbold(191, inst, bo)
                Feuille1.Image1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeBold(Feuille1.Image1.Font, CBool(bo))
                printerv3 = bo
                screenv3 = bo

                drz_fontitalic(11, 0, ital)
                drz_fontitalic(191, inst, ital)
                Feuille1.Image1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeItalic(Feuille1.Image1.Font, CBool(ital))
                printerv4 = ital
                screenv4 = ital

            Case 4
                Feuille4.Image1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeName(Feuille4.Image1.Font, cfont)
                Feuille4.Image1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeSize(Feuille4.Image1.Font, csz)
                Feuille4.Image1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeBold(Feuille4.Image1.Font, CBool(bo))
                Feuille4.Image1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeItalic(Feuille4.Image1.Font, CBool(ital))
            Case 5
                Feuille5.Texte1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeName(Feuille5.Texte1.Font, cfont)
                Feuille5.Texte1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeSize(Feuille5.Texte1.Font, csz)
                prz_fontname(cfont)
                ' The printer size is the screen size plus 4, e.g. 8 on screen gives 12 on the
                ' printer.
                q = csz + 4
                prz_fontsize(q)
            Case Else
                Dim R As Short
                R = showmess(0, mess(98, 0), 16, "information")


        End Select
    End Sub
    ''' <summary>
    ''' Closes through pclose(0), counts the exit in repet, unloads form 110 if witnes is 1 and then
    ''' clears the f1imag2 target.
    ''' </summary>
    Sub sortie2()
        Dim R As Short
        R = 0
        pclose(R)
        repet = repet + 1

        If witnes = 1 Then
            Dim i As Short = 110
            frm_ausladen(i)
            witnes = 0
        End If
        f1imag2.curtarget = 0
        f1imag2.ivisible(-1, 0)

    End Sub
    ''' <summary>
    ''' Shows message n1: when both platform tests pass, it uses the zboxz box made layered with
    ''' colour key txpink, otherwise plain showmess.
    ''' </summary>
    Sub nomodmsg(ByRef n1 As Short)
        Dim n4 As Short, R As Short, h3 As Integer

        On Error GoTo 5500
10:     If osversus.dwPlatformId >= 2 And osversus.dwMajorVersion >= 5 Then
            h3 = zboxz(ascp(langue), calvers(), n1, txpink)
            transapp(h3, 0, txpink)
            initdef()
            GoTo 1
        End If
50:     R = showmess(0, mess(n1, 0), 48, mess(11, 0))
1:
        Exit Sub
5500:    'gestion des erreurs
        errorplus()
        Select Case Err.Number
            ' Error 453, a DLL entry point that cannot be found, falls back to the plain message
            ' box.
            Case 453
                Resume 50
        End Select
5550:
        n4 = showmess(1, ErrorToString() & msgplus & mess(668, 0), 21, mess(98, 0))
        ' A reply of 4 retries with the plain message; any other reply ends the run through
        ' sortie.
        If n4 = 4 Then
5560:
            Resume 50
        End If
        Resume 5580
5580:
        repet = repet + 1 : varquit = "O" : sortie()

    End Sub
    ''' <summary>
    ''' Adds WS_EX_LAYERED to the window's extended style and then applies
    ''' SetLayeredWindowAttributes with flag 1 (LWA_COLORKEY), so pixels of colour c3 become
    ''' transparent and n3 is passed as the alpha.
    ''' </summary>
    Sub transapp(ByRef h1 As Integer, ByRef n3 As Short, ByRef c3 As Integer)

        Dim n As Integer, n1 As Integer
        n = SetWindowLong(h1, GWL_EXSTYLE, GetWindowLong(h1, GWL_EXSTYLE) Or WS_EX_LAYERED)
        n1 = SetLayeredWindowAttributes(h1, c3, n3, 1)

    End Sub
    ''' <summary>
    ''' Reads cc from right to left as digits of base dd, each weighted by dd^(h-1); e.g. "1F" in
    ''' base 16 is 15 + 1*16 = 31.
    ''' </summary>
    Function deconv(ByVal cc As String, ByVal dd As Short) As Integer

        On Error GoTo 9001
        Dim h As Short, k As String, R As Short
        Dim dg As Integer = 0
        Dim v1 As String
        For h = 1 To Len(cc)
            Select Case Mid(cc, Len(cc) - h + 1, 1)
                Case "A", "a"
                    dg = CInt(dg + 10 * dd ^ (h - 1))
                Case "B", "b"
                    dg = CInt(dg + 11 * dd ^ (h - 1))
                Case "C", "c"
                    dg = CInt(dg + 12 * dd ^ (h - 1))
                Case "D", "d"
                    dg = CInt(dg + 13 * dd ^ (h - 1))
                Case "E", "e"
                    dg = CInt(dg + 14 * dd ^ (h - 1))
                Case "F", "f"
                    dg = CInt(dg + 15 * dd ^ (h - 1))
                ' Any other character is taken through Val, so non-digits add 0, and digits are
                ' not checked against the base.
                Case Else
                    dg = CInt(dg + Val(Mid(cc, Len(cc) - h + 1, 1)) * dd ^ (h - 1))
            End Select
        Next

        deconv = dg

        Exit Function
9001:

        errorplus()
        k = ErrorToString() & msgplus & ". "
        k = k & mess(257, 0)
        ' An answer of 6 skips the failing step and keeps the partial sum; any other answer ends
        ' the run.
        If showmess(1, k, 36, mess(98, 0)) = 6 Then
            Resume Next
        End If
        Resume 9101

9101:
        repet = repet + 1 : varquit = "O" : drz_mousepointer(0, 0, 0) : sortie()

    End Function
    ''' <summary>
    ''' Splits a into eight bits, where tab(Y+1) holds bit Y, and returns bit b as "1" or "0", so
    ''' b=1 is the lowest bit; e.g. a=5, b=3 gives "1".
    ''' </summary>
    Function extxco(ByRef a As Short, ByRef b As Short) As String

        Dim Y As Short

        Dim tab(8) As Short
        'convertit un nbre decimal a en un octet par divisions successives
        'extrat la valeur de l octet en case numero b
        For Y = 7 To 0 Step -1
            If a >= 2 ^ Y Then
                tab(Y + 1) = 1
                ' a is ByRef, so the caller's variable is reduced too and ends at 0 for any value
                ' from 0 to 255.
                a = CShort(a - 2 ^ Y)
            Else
                tab(Y + 1) = 0
            End If

        Next
        'precision que l'octet considere est tab(numero+1)

        If (tab(b) = 1) Then
            extxco = ("1")
        Else
            extxco = ("0")
        End If

    End Function
    ''' <summary>
    ''' Writes bb in base aa with A to F for digits 10 to 15: for each power from aa^31 down, it
    ''' subtracts repeatedly and counts the subtractions in tab(m+1).
    ''' </summary>
    Function binconv(ByVal bb As Integer, ByVal aa As Short) As String
        Dim m As Short, index As Short
        Dim jp As String
        Dim tab(32) As Short
        index = 0
        'determination du premier digit non nul en commencant par bit 31
        For m = 31 To 0 Step -1
            If bb >= aa ^ m Then
                If index = 0 Then
                    ' index records one above the highest nonzero position, so output starts at a
                    ' position holding 0; e.g. bb=31, aa=16 gives "01F", and bb=0 gives "0".
                    index = CShort(m + 1)
                End If
                GoTo 1
0:
                'label de goto
                bb = CInt(bb - aa ^ m)
                tab(m + 1) = CShort(tab(m + 1) + 1)
1:
                ' This jump back to label 0 repeats the subtraction until the remainder is smaller
                ' than aa^m.
                If bb >= aa ^ m Then GoTo 0
            Else
                tab(m + 1) = 0
            End If

        Next
        jp = ""
        For m = index To 0 Step -1
            Select Case tab(m + 1)
                Case 10 : jp = jp & "A"
                Case 11 : jp = jp & "B"
                Case 12 : jp = jp & "C"
                Case 13 : jp = jp & "D"
                Case 14 : jp = jp & "E"
                Case 15 : jp = jp & "F"
                Case Else : jp = jp & tab(m + 1)
            End Select

        Next

        binconv = jp
    End Function
    ''' <summary>
    ''' Closes through pclose(0), counts the exit in repet and clears relance; the On Error GoTo 0
    ''' line turns off error handling inside this routine.
    ''' </summary>
    Sub sortie()

        Dim R As Short
        On Error GoTo 0
        R = 0
        pclose(R)
        repet = repet + 1
        relance = "" 'met fin au parametre relance
    End Sub
    ''' <summary>
    ''' Returns pondsti of the first file-7 record in column nc's slice whose pabsci equals pt. The
    ''' match position goes to pt1; if nothing matches, pt1 is 0 and the result is 0.
    ''' </summary>
    Function f7rowcol(ByVal p1 As Short, ByVal nc As Short, ByVal pt As Single, ByRef pt1 As Integer, ByRef ptn As Integer) As Single
        '   retourne pondx a partir de la pente du profil
        Dim R, h As Short
        Dim p2 As Integer

        ' Passing ptn as 0 starts a new error count, so the subscript warning can show once again.
        If ptn = 0 Then gs = 0
        On Error GoTo 10005
        If p1 = 1 Then
            gt = 0
        End If

        ' A new column or p1 = 1 restarts the scan at the column's first entry by resetting
        ' optifor.
        If gt <> nc Then 'nc dif du passage precedent
            gt = nc
            optifor = 0
        End If
        pt1 = 0 'passe par toutes les ent de la table


        For p2 = npndc(nc) + optifor To npndc(nc) + npnd(nc) - 1
            R = fget(0, 7, 0, p2, 7, "r")
            ' A numcorbi outside 1 to nbc only gives a warning; the scan still goes on.
            If fiche7.numcorbi > nbc Or fiche7.numcorbi <= 0 Then
                h = showmess(0, mess(1137, 0), 64, "information")
            End If
            If fiche7.pabsci = pt And fiche7.numcorbi = nc Then
                f7rowcol = fiche7.pondsti
                f7roco = f7roco + 1
                pt1 = p2
                ' Only a match at the first scanned slot advances optifor; e.g. npndc(nc)=10 with
                ' a hit at 10 makes the next call start at 11, while a hit at 12 leaves the start
                ' unchanged.
                If p2 = npndc(nc) + optifor Then optifor = optifor + 1
                Exit For
            End If

        Next p2

        Exit Function
10005:
        errorplus()
        Select Case Err.Number
            Case 6
                Resume Next
            ' A subscript error warns only on the first occurrence, copies the count into ptn and
            ' leaves with a result of 0.
            Case 9
                'subscript out of range
                If gs = 0 Then h = showmess(0, mess(1178, 0), 48, "information")
                gs = gs + 1
                ptn = gs
                Resume 11820
            Case Else
11505:
                h = showmess(1, ErrorToString() & msgplus & mess(668, 0), 21, mess(98, 0))
                If h = 4 Then
11605:
                    Resume
                End If
                Resume 11815
11815:
                repet = repet + 1 : varquit = "O" : sortie()

        End Select
11820:
    End Function

    ''' <summary>
    ''' Returns 1 for a day from 1 to 31 or a month from 1 to 12, otherwise 0; any other k also
    ''' returns 0, and days are not checked against the month.
    ''' </summary>
    Function chekdat(ByRef num1 As Short, ByRef k As String) As Short
        Select Case k
            Case "d"
                If num1 >= 1 And num1 <= 31 Then
                    chekdat = 1
                Else
                    chekdat = 0
                End If
            Case "m"
                If num1 >= 1 And num1 <= 12 Then
                    chekdat = 1
                Else
                    chekdat = 0
                End If
            Case Else
        End Select
    End Function
    ''' <summary>
    ''' The colour comes from txbkcolor in OLE form; Feuille3's check box is repainted as well so
    ''' that it matches.
    ''' </summary>
    Sub bkcolor(ByRef feuille As Form)

        feuille.BackColor = System.Drawing.ColorTranslator.FromOle(txbkcolor)
        If feuille Is Feuille3 Then Feuille3.Check1.BackColor = System.Drawing.ColorTranslator.FromOle(txbkcolor)
    End Sub

    ''' <summary>
    ''' Sets picnom to the image to load: with dpixtab "O" it converts the model file, otherwise it
    ''' asks through openfile. After that it calls srcdim.
    ''' </summary>
    Sub apimage()
        bacpic = "O" 'on vient de Tbcreserv ==> ne pas refaire graphe4 avt la fin de la routine
        converted = "" 'converted nom fichier hydrolog bmprd par graphieknewbmp
        Dim tabstring As String = ""
        Dim tochan As String = ""
        Dim h, r, p3, p1, l1 As Short
        ' gotdc1 runs only when both dc1(inst) and spfm are 0.
        If dc1(inst) = 0 And spfm = 0 Then gotdc1(1, inst)

        Dim verif As Boolean = False
        'initialisations
        p3 = 0
        If dpixtab = "O" Then 'ouverture d un fichier apres batch index
            'doit preparer l'initialisation du parametre picnom
            'on va le faire par appel de la procedure convert_to_bmp
            If mdlfile1(inst) = "" Then
                Dim appmsgbox As Boolean = False
                ' With no model file recorded for this instance, mdl0.bmc in director becomes the
                ' default and is stored in mdlfile1(inst).
                varfile = director & "\mdl0.bmc" 'fichier par defaut dbase
                tabstring = director & "\mdl0.bmp"
                tochan = director & "\mdl0.bmpr"
                mdlfile1(inst) = varfile

                If Not fileexists(varfile) Then
                    h = showmess(0, mess(1053, 0), 48, mess(11, 0))
                End If
            Else
                varfile = mdlfile1(inst)
            End If


            Dim appmsgbox1 As Boolean = True
            ' The names come from varfile by changing its last character to "p" and then adding
            ' "r", e.g. "x.bmc" gives "x.bmp" and "x.bmpr".
            tabstring = Left(varfile, Len(varfile) - 1) & "p"
            tochan = tabstring & "r"
            ' transforme varfile ds un tableau a tete courte en tete de pgrme tabstring()
            Dim dummy As Boolean = True
            totab255((varfile))
            p1 = convert_to_bmp(tabval, 0, 0)
            If p1 = 1 Then
                ' After a successful conversion, the "r" file is preferred when it exists, and the
                ' plain name is used otherwise.
                If fileexists(tochan) <> 0 Then varfile = tochan Else varfile = tabstring
                converted = "o"
            End If
            If p1 = 99 Then converted = "n"
        End If 'fin traitement fichier bmp

        Dim appmsgbox2 As Boolean = True
        If dpixtab = "O" Then 'image a ouvrir existe deja 'doit recuperer le nom du fichier a ouvrir
            totab255((varfile))
            verif = False
            picnom = varfile
        Else 'doit faire appel a openfile
            ' If an earlier call left opfres1 at 1, the routine leaves here, before srcdim,
            ' without opening the dialog.
            If opfres1 = 1 Then Exit Sub 'saute list_box
            'reinit de picnom pour corriger bug rode pd1
            For l1 = 0 To vb_red
                tabstring1(l1) = 0
            Next
            picnom = ""
            'initialise à 0 à chaque ls
            verif = True
            r = 1
            opfres1 = openfile(tabstring1, r)
            If opfres1 = 1 Then
                picnom = appendchar255()

                ' Files larger than 65536 bytes set chklencaps to 1; if openfile fails, picnom
                ' stays empty and srcdim still runs.
                If FileLen(picnom) > 65536 Then 'current MDL file is wrote in extended format
                    chklencaps = 1
                Else

                    chklencaps = 0
                End If
                appmsgbox2 = False
            End If
        End If
        'p1=1 tt est ok pour loader le fichier .mdl,sinon err message dans convert_to_bmp

        'a ce niveau l'application oblige de dire ou sauvegarder le fichier format bmp
        srcdim()


    End Sub


End Module
