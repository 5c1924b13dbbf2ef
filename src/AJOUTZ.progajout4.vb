' Adds points to a chosen curve and keeps the record files, the per-curve counts and the date
' arrays in step. progajout4 asks which curve gets the point, grows the jour, mois and an arrays,
' shifts later point records up one slot in file 1, writes the new record, and updates the header
' in file 3 and the curve record in file 2. It then jumps back once for each further point given
' by resoaptab. decadat splits a date text by sidat in the order set by datfor, stores the parts
' at (f, limi1, ijl) and returns the result of calcul.prog1nnj. Because decadat reads f, limi1 and
' ijl from module state rather than parameters, callers must set them first.
Partial Module AJOUTZ
    ''' <summary>
    ''' Curve chosen by the user; it is module-level, so the "redir" re-entry reuses the curve
    ''' picked on an earlier call.
    ''' </summary>
    Dim al As Short

    ''' <summary>
    ''' A cancel with clstr "disp" goes straight to the closing prompt; varexit 665 with "redir"
    ''' skips the curve choice; any other call prompts for a curve.
    ''' </summary>
    Public Sub progajout4(ByRef clstr As String)
        Dim a As String
        Dim x1 As Short
        Dim cpt2 As Short
        Dim col_old As Integer
        Dim flash As Short
        Dim filt1 As Short
        Dim cpttemp As Integer
        Dim cpt As Integer
        Dim cpt23 As Integer
        Dim ijl As Integer
        Dim al2 As Integer
        Dim cpt1 As Integer
        Dim pos As Integer
        Dim pos1 As Integer
        Dim filrang As Integer
        Dim reprise As String

        ' x1 is still 0 on this path, so no further point is added after the jump.
        If intermed = "annul" And clstr = "disp" Then
            a = "o"
            GoTo Label1
        End If
        ' Resetting varexit stops the next call from being taken as a re-entry too.
        If varexit = 665 And clstr = "redir" Then
            varexit = 0
        Else

            ' Lists every curve with its number, name and current point count before asking for a
            ' choice.
            Feuille1.Commande1.Visible = False
            drz_cls(11, 0)
            col_old = drs_forecolor(11, 0)
            drz_forecolor(11, 0, 12615935)
            drz_print(11, 0, (mess(1125, 0)), 0, 0)
            drz_forecolor(11, 0, col_old)
            For f = 1 To nbc
                drz_print(11, 0, (mess(577, 0)), 1, 0)
                drz_print(11, 0, (f & Chr(9) & mess(661, 0) & Chr(9) & nom(f) & Chr(9) & mess(662, 0)), 1, 0)
                drz_print(11, 0, (nop(f)), 0, 0)
            Next f
            drz_print(11, 0, (mess(1086, 0)), 0, 0)
            drz_print(11, 0, (mess(677, 0)), 0, 0)

            keyp = "ena"
            Feuille1.Show()

            ' Repeats until the input is an integer from 0 to nbc; a cancel or testkit leaves
            ' early, and declining the retry message (result 7) exits through sortie3.
            Do 'truc1
                udrzload()
                Texte1 = concatext(1, (mess(40, 1)))
                antwort = "o"
                evalutext()
                If testkit(1) Then
                    sortie()
                    Exit Sub
                End If
                If intermed = "annul" Then
                    flash = showmess(0, mess(29, 0), 64, mess(99, 0))
                    varexit = 105
                    Exit Sub
                End If
                If chekinteger(intermed, 0, nbc) = "ok" Then Exit Do
                If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
                    Call sortie3()
                    Exit Sub
                End If
            Loop 'truc1
            ' Choosing 0 means no curve, so nothing is added.
            al = CShort(intermed)
            If al = 0 Then
                sortie()
                Exit Sub
            End If
            ' x1 holds the number of points to add, taken from the second bound of resoaptab; cpt2
            ' numbers the current one from 1.
            x1 = CShort(UBound(resoaptab, 2))
            cpt2 = 1
            drz_cls(11, 0)
            ' The count is raised before the arrays are resized below, so the new point already
            ' has a slot.
            nop(al) = nop(al) + 1
            majnop = "o"
        End If
truc2:
        ' maxxpt is only ever raised, so the arrays never shrink here.
        For f = 1 To nbc
            If nop(f) > maxxpt Then
                maxxpt = nop(f)
            Else
            End If
        Next f
        maxpt = maxxpt 'PROVISOIRE POUR TESTER LIMI.
        limi = 1
        ' Splits the largest count into blocks of 32766 and counts them in limi; with 70000 the
        ' loop leaves limi 3 and maxpt 4468, and maxpt is then set to 32766.
        Do While maxpt > 32766
            limi = limi + 1
            maxpt = maxpt - 32766
        Loop


        If limi > 1 Then
            maxpt = 32766
        Else
            maxpt = maxxpt
        End If
        ' an is resized only when eqiva reports qdat as "O"; mois and jour always are.
        If eqiva(qdat, "O") Then
            ReDim Preserve an(0 To nbc, 0 To limi, 0 To maxpt)
        End If
        ReDim Preserve mois(0 To nbc, 0 To limi, 0 To maxpt)
        ReDim Preserve jour(0 To nbc, 0 To limi, 0 To maxpt)

        npoint = nop(al)
        drz_print(11, 0, (mess(678, 0) & Chr(9) & npoint & Chr(9) & mess(679, 0) & Space(1) & al & Chr(9) & mess(661, 0) & Space(1) & nom(al)), 0, 0)

        ' cpttemp is the sum of nop(1..al) minus 1, so cpttemp+1 is the new point's overall index.
        ' With counts 5, 3, 4 and al 2 raised to 4, cpttemp is 8 and the point goes in slot 9.
        cpttemp = 0
        For f = 1 To al
            cpttemp = cpttemp + nop(f)
        Next
        f = al
        cpttemp = cpttemp - 1
        ' limi1 is the block holding this curve's last point, with inum its index inside that
        ' block.
        limi1 = 1
        inum = nop(al)
        Do While inum > 32766
            limi1 = limi1 + 1
            inum = inum - 32766
        Loop
        udrzload()
        Feuille3.Commande2.Enabled = True
        Texte1 = concatext(1, "point " & Space(1) & npoint & Space(1) & mess(577, 0) & Space(1) & al & Space(1) & nom(al))
        ' A cancel here skips all file writes.
        If intermed = "annul" Then
            flash = showmess(0, mess(29, 0), 64, mess(99, 0))
        Else
            incoord3(limi1, cpt2)
            ' Quit flags end the sub unless varcont is "O".
            If (varquit = "O" Or varquit2 = "O") And varcont <> "O" Then
                sortie()
                Exit Sub
            End If
            ' Shifting is only needed when curves follow al.
            If nbc > al Then
                cpt23 = 0
                limita = nopsum
                cpt = 0

                ' Walks from the last record back to cpttemp+1, copying each one slot higher so
                ' that none is overwritten before it moves. With nopsum 12 and cpttemp 8 it copies
                ' 12 to 13, 11 to 12, 10 to 11 and 9 to 10, freeing slot 9.
                For ijl = cpttemp + 1 To nopsum
                    cpt = cpt + 1
                    If nopsum > 10000 Then ifprgri(limita, ijl, cpt, 1)
                    If testkit(1) Then Exit Sub
                    al2 = nopsum - cpt23
                    cpt1 = nopsum - cpt23 + 1

                    ' Records start after a header of 104 + nbc*62 + 2 bytes and take 30 bytes
                    ' each; with nbc 3, record 12 starts at 622.
                    pos = 104 + nbc * 62 + 2 + (al2 - 1) * 30
                    FileGet(1, fiche, pos)
                    ' A moved record that belongs to curve al has its point number raised by one.
                    If fiche.ordcorb = al Then fiche.ordpnt = fiche.ordpnt + 1
                    pos1 = 104 + nbc * 62 + 2 + (cpt1 - 1) * 30

                    FilePut(1, fiche, pos1)
                    cpt23 = cpt23 + 1

                Next
            End If


            drz_mousepointer(0, 0, 0)
            frm_ausladen(3)
            ' The new record holds the curve, its point number npoint and the coordinates in
            ' newabs and newordo.
            cpt23 = npoint
            f = al
            fiche.ordcorb = f
            fiche.ordpnt = cpt23
            fiche.absc = newabs
            fiche.ordo = newordo
            FileGet(3, fiche3, 1)
            ' When file 3's header has a filter on the X axis, the record takes the last digit of
            ' the deposi result and the header stores the new abscissa.
            If fiche3.filtri <> "n" And fiche3.axefili = "X" And ascp(fiche3.filposi) >= 45 Then
                filt1 = deposi(fiche3.filposi)
                If filt1 <> 0 Then fiche.Filter_Renamed = Right(filt1, 1)
                fiche3.filpnti = fiche.absc
                FilePut(3, fiche3, 1)
            End If
            ' The record is written to the slot freed by the shift.
            filrang = calcnumpos1(nbc, cpttemp + 1)
            FilePut(1, fiche, filrang)
            ef_update(1, -1)
            rajou = rajou + 1  '                                                    7/12/21
            nopi2 = nopi2 + 1    '                                                  7/12/21
            ' The curve's record in file 2 is given its new point count.
            FileGet(2, fiche2, f)
            fiche2.nopi = nop(f)
            FilePut(2, fiche2, f)
            ef_update(2, -1)
        End If
Label1:
        a = ""
        ' While x1 is above 1 another point remains, so the counters advance and control returns
        ' to truc2.
        If x1 > 1 Then
            reprise = "O"
            x1 = x1 - 1
            cpt2 = cpt2 + 1
        Else
            reprise = "N"
        End If
        If reprise <> "N" Then
            ' The curve count and the total are raised before the jump, so truc2 resizes the
            ' arrays and recomputes the slots for the next point.
            nop(f) = nop(f) + 1
            nopsum = nopsum + 1
            majnop = "o"
            majnopsum = "o"
            GoTo truc2
        End If
        ' The closing prompt runs with the Feuille3 buttons disabled.
        udrzload()
        Feuille3.Commande2.Enabled = False
        Texte1 = concatext(1, (mess(682, 1)))
        Feuille3.Commande2.Enabled = False
        antwort = "n"
        Feuille3.Commande4.Enabled = False
        Feuille3.Commande3.Enabled = False
        evalutext()
        If testkit(1) Then
            sortie()
        Else
        End If

    End Sub

    ''' <summary>
    ''' Returns 0 when a part fails the checks, when day or month is rejected outside "soapcall", or
    ''' when a message is shown.
    ''' </summary>
    Public Function decadat(ByRef testvar As String) As Integer
        Dim valajour As Short
        Dim valajour1 As Single
        Dim valajour2 As Short
        Dim valajour3 As String
        Dim valajlog1 As String
        Dim valajlog2 As String
        Dim valajlog3 As String
        Dim valajlog4 As String
        Dim valajour4 As Integer
        Dim rast5 As String
        Dim varmessb As String
        Dim flash As Short

        ' An empty testvar means the date is read from koord at the current point and turned into
        ' text.
        If testvar = "" Then
            valajour1 = koord(f, limi1, ijl, 1)
            rast5 = valajour1
        Else
            rast5 = testvar
        End If
        valajour3 = rast5
        Select Case datfor
            Case "fr"

                GoTo Label7
            Case "us"

                GoTo Label8
            Case "ansi"

                GoTo Label9
            Case Else

                GoTo Label2
        End Select

Label7:
        ' Needs a non-empty first part and a second separator; with sidat "/" and "1/2/3",
        ' valajlog1 is "2/3", and the parts are "1", "2" and "3".
        If InStr(rast5, sidat) > 1 Then
            valajlog1 = Right(valajour3, Len(valajour3) - InStr(valajour3, sidat))
            If InStr(valajlog1, sidat) > 1 Then
                valajlog2 = Left(rast5, InStr(valajour3, sidat) - 1)
                If (isi13numerik(valajlog2)) Then
                    ' CShort equal to CSng accepts only whole numbers, so "1.5" goes to the
                    ' message.
                    If CShort(valajlog2) = CSng(valajlog2) Then
                        valajour = CShort(valajlog2)
                        valajlog3 = Left(valajlog1, InStr(valajlog1, sidat) - 1)
                        If Not isi13numerik(valajlog3) Then
                            GoTo Label4
                        End If
                        If CShort(valajlog3) = CSng(valajlog3) Then
                            valajour2 = CShort(valajlog3)
                            valajlog4 = Right(valajlog1, Len(valajlog1) - InStr(valajlog1, sidat))
                            If (isi13numerik(valajlog4)) Then
                                If CShort(valajlog4) = CSng(valajlog4) Then
                                    valajour4 = CInt(valajlog4)
                                Else
                                    GoTo Label4
                                End If
                            Else
                                GoTo Label4
                            End If
                        Else
                            GoTo Label4
                        End If
                    Else
                        GoTo Label4
                    End If
                Else
                    GoTo Label4
                End If
            Else
                GoTo Label4
            End If
        Else
            GoTo Label4
        End If
        GoTo Label3

Label8:
        ' US order: month, day, year.
        If InStr(rast5, sidat) > 1 Then
            valajlog1 = Right(valajour3, Len(valajour3) - InStr(valajour3, sidat))
            If InStr(valajlog1, sidat) > 1 Then
                valajlog3 = Left(rast5, InStr(valajour3, sidat) - 1)
                If (isi13numerik(valajlog3)) Then
                    If CShort(valajlog3) = CSng(valajlog3) Then
                        valajour2 = CShort(valajlog3)
                        valajlog2 = Left(valajlog1, InStr(valajlog1, sidat) - 1)
                        If Not isi13numerik(valajlog2) Then
                            GoTo Label4
                        End If
                        If CShort(valajlog2) = CSng(valajlog2) Then
                            valajour = CShort(valajlog2)
                        End If
                        valajlog4 = Right(valajlog1, Len(valajlog1) - InStr(valajlog1, sidat))
                        If (isi13numerik(valajlog4)) Then
                            If CShort(valajlog4) = CSng(valajlog4) Then
                                valajour4 = CInt(valajlog4)
                            Else
                                GoTo Label4
                            End If
                        Else
                            GoTo Label4
                        End If
                    Else
                        GoTo Label4
                    End If
                Else
                    GoTo Label4
                End If
            Else
                GoTo Label4
            End If
        Else
            GoTo Label4
        End If
        GoTo Label3

Label9:
        ' ANSI order: year, month, day.
        If InStr(rast5, sidat) > 1 Then
            valajlog1 = Right(valajour3, Len(valajour3) - InStr(valajour3, sidat))
            If InStr(valajlog1, sidat) > 1 Then
                valajlog4 = Left(rast5, InStr(valajour3, sidat) - 1)
                If (isi13numerik(valajlog4)) Then
                    If CShort(valajlog4) = CSng(valajlog4) Then
                        valajour4 = CInt(valajlog4)
                        valajlog3 = Left(valajlog1, InStr(valajlog1, sidat) - 1)
                        If Not isi13numerik(valajlog3) Then
                            GoTo Label4
                        End If
                        If CShort(valajlog3) = CSng(valajlog3) Then
                            valajour2 = CShort(valajlog3)
                        End If
                        valajlog2 = Right(valajlog1, Len(valajlog1) - InStr(valajlog1, sidat))
                        If (isi13numerik(valajlog2)) Then
                            If CShort(valajlog2) = CSng(valajlog2) Then
                                valajour = CShort(valajlog2)
                            Else
                                GoTo Label4
                            End If
                        Else
                            GoTo Label4
                        End If
                    Else
                        GoTo Label4
                    End If
                Else
                    GoTo Label4
                End If
            Else
                GoTo Label4
            End If
        Else
            GoTo Label4
        End If
        GoTo Label3

' An unknown datfor stores zeros for all three parts.
Label2:
Label3:
        ' f, limi1 and ijl here are module state, not the locals of progajout4.
        jour(f, limi1, ijl) = valajour
        mois(f, limi1, ijl) = valajour2
        an(f, limi1, ijl) = valajour4

        If program = "soapcall" Then
            decadat = calcul.prog1nnj(valajour, valajour2, valajour4)
        Else
            ' Outside "soapcall", only a day and month accepted by chekdat give a result;
            ' otherwise the point index is kept in n1159.
            If chekdat(valajour, "d") = 1 And chekdat(valajour2, "m") = 1 Then
                decadat = calcul.prog1nnj(valajour, valajour2, valajour4)
            Else
                decadat = 0
                n1159 = ijl
            End If
        End If
        GoTo label5

' A malformed part shows the message and returns 0 without storing anything.
Label4:
        varmessb = mess(463, 0)
        flash = showmess(0, varmessb, 16, mess(464, 0))

label5:
    End Function

End Module
