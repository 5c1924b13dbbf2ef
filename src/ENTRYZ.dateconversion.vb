' An interactive date converter plus a few independent helpers that work on module-level state.
' test asks for a conversion kind, then a day, month, year and, for kinds 2 and 3, a time. It gets
' a day count from calcul.prog1nnj and either shows that count or passes it, with the seconds of
' the day, to calforgiga, reading the result string from the shared tabval array. It then lets the
' user type a value back and turns it into a date. Control moves only by GoTo between numbered
' labels. verifname1, deposi, conversiontest and e_429 use shared variables such as varfile,
' witnes, sysdir and varquit.
Partial Module ENTRYZ
    Public Sub test()

        ' Runtime errors go to the handler at 60000, where an overflow (error 6) shows a message
        ' and resumes at the next statement instead of ending the routine.
        On Error GoTo 60000

        ' dimensions propres à cette routine
        Dim db0 As Short, db1a As Short
        Dim errnum As Short
        Dim i As Short, i1 As Short, k As Short
        Dim heures As Short, minutes As Short, secondes As Short
        Dim z As Short, z1 As Short
        Dim db2 As Integer
        Dim nbjours, resultatint, y, zj, an1, nent As Integer
        Dim mois1, jour1 As Short
        Dim zrp2, zconv, jourm, moism, anneem, query1m As String
        Dim deca0m, deca1m, jma1m As String
        Dim retour, zresb, zvar, a1m, zcar, zresult As String
        Dim resultatb, dfrac As Double
        Dim h1, m1, s1, hh, mm, ss As Short
        Dim xh, xm, xs, xreste As Single

        Dim z0 As String = ""
        retour = ""

50000:  errnum = showmess(0, mess(188, 0), 64, mess(189, 0))

        ' type de conversion (choix)
50001:  zrp2 = dinputbox(mess(1103, 0), mess(730, 0), "1", 0, 0)
        ' testkit(3) is checked after every input box; when it is True the routine leaves at once,
        ' without passing through 50490.
        If testkit(3) Then Exit Sub

        ' "1" selects the plain day count (J); "2" and "3" select S and S1 and set i to 0 or 1,
        ' which is later handed to calforgiga. Empty input calls sortie3 and leaves, and any other
        ' text asks again.
        Select Case zrp2
            Case "1"
                zconv = "J"
            Case "2"
                zconv = "S"
                i = 0
            Case "3"
                zconv = "S1"
                i = 1
            Case ""
                sortie3()
                Exit Sub
            Case Else
                GoTo 50001
        End Select

        ' saisie du jour
50020:  jourm = dinputbox(mess(33, 0), mess(730, 0), "", 0, 0)
        If testkit(3) Then Exit Sub

        ' For an empty or non-numeric day, Yes jumps straight to the reverse conversion at 50310,
        ' OK asks for the day again, and anything else ends through 50490.
        If jourm = "" Or Not isi13numerik(jourm) Then
            If showmess(1, mess(190, 0), 16 + 4 + 16, mess(191, 0)) = vbYes Then
                GoTo 50310
            End If
            If showmess(1, mess(4, 0), 48 + 1, mess(99, 0)) = vbOK Then
                GoTo 50020
            End If
            GoTo 50490
        End If

        ' test du jour
50030:  If CSng(jourm) <= 0 Then
50040:      If showmess(1, mess(190, 0), 16 + 4 + 16, mess(118, 0)) = vbYes Then
                GoTo 50310
50050:
            Else
                If showmess(1, mess(4, 0), 48 + 1, mess(118, 0)) = vbOK Then
                    GoTo 50020
                End If
                GoTo 50490
            End If
        Else
50060:      db0 = CShort(jourm)
50070:
        End If

50080:  If db0 < 1 Or db0 > 31 Then
50090:      errnum = showmess(0, mess(145, 0), 16, mess(118, 0))
50100:      GoTo 50020
50110:
        End If

        ' saisie du mois
50120:  moism = dinputbox(mess(32, 0), mess(730, 0), "", 0, 0)
        If testkit(3) Then Exit Sub

        ' An empty or non-numeric month is turned into "0" so the non-positive test below handles
        ' it.
        If moism = "" Or Not isi13numerik(moism) Then
            moism = "0"
        End If
50130:  If CSng(moism) <= 0 Then
50132:      If showmess(1, mess(9, 0), 16 + 4 + 16, mess(191, 0)) = vbYes Then
                GoTo 50120
            End If
            GoTo 50490
50134:
        End If
50150:
        ' convert
50160:  db1a = CShort(moism)
50170:
        ' test du mois
50180:  If db1a < 1 Or db1a > 12 Then
50190:      errnum = showmess(0, mess(142, 0), 16, mess(118, 0))
50200:      GoTo 50030
        End If
50210:

        ' saisie de l'annee
50220:  anneem = dinputbox(mess(31, 0), mess(730, 0), "", 0, 0)
        If testkit(3) Then Exit Sub

        ' An empty year offers to retype it; No ends through 50490.
        If anneem = "" Then
            If showmess(1, mess(9, 0), 16 + 4 + 16, mess(118, 0)) = vbYes Then
                GoTo 50220
            End If
            GoTo 50490
        End If

50230:  If Not isi13numerik(anneem) Then
50240:      If showmess(1, mess(8, 0), 16 + 4 + 16, mess(191, 0)) = vbYes Then
                GoTo 50220
50242:
            Else
                GoTo 50490
            End If
50250:
        Else
            ' convert
50260:      db2 = CLng(anneem)
50270:
        End If

        ' Only kinds S and S1 need a time; kind J uses the date alone.
        If zconv = "S" Or zconv = "S1" Then
            ' saisie de l'heure
50272:      query1m = dinputbox(mess(1104, 0), mess(730, 0), "", 0, 0)
            If testkit(3) Then Exit Sub

            ' An empty time means midnight, 0:0:0.
            If query1m = "" Then
                deca0m = "0"
                deca1m = "0"
                jma1m = "0"
            Else
                ' The time must be h:m:s with two colons; "13:05:09" gives z = 3 and z1 = 6, so
                ' deca0m = "13", deca1m = "05" and jma1m = "09". Each part out of range asks for
                ' the time again.
                z = InStr(1, query1m, ":", CompareMethod.Binary)
                deca0m = Left(query1m, z - 1)
                If CShort(deca0m) > 23 Or CShort(deca0m) < 0 Then
                    GoTo 50272
                End If

                z1 = InStr(z + 1, query1m, ":", CompareMethod.Binary)
                deca1m = Mid(query1m, z + 1, z1 - z - 1)
                If CShort(deca1m) > 59 Or CShort(deca1m) < 0 Then
                    GoTo 50272
                End If

                jma1m = Right(query1m, Len(query1m) - z1)
                If CShort(jma1m) > 59 Or CShort(jma1m) < 0 Then
                    GoTo 50272
                End If
            End If

50276:      heures = CShort(deca0m)
            minutes = CShort(deca1m)
            secondes = CShort(jma1m)
        End If

        ' calcul du nombre de Julian days
50280:  nbjours = calcul.prog1nnj(db0, db1a, db2)

50290:  If zconv = "J" Then
            retour = CStr(nbjours)
            GoTo test143a
        End If

        ' partie secondes
        totab255("0")
        resultatint = 1
        ' Starting from 1 makes the product equal to heures * 3600, so this is the seconds into
        ' the day; 13:05:09 gives 46800 + 300 + 9 = 47109.
        resultatint = resultatint * heures * 3600 + minutes * 60 + secondes
        ' calforgiga gets the days, 86400 seconds per day, the seconds of the day and i; a return
        ' of 0 is treated as failure.
        i1 = calforgiga(nbjours - 1, 24 * 3600, resultatint, 3, 1, tabval, i, 0)

        If i1 = 0 Then
            If showmess(1, mess(196, 0), 16 + 4 + 16, mess(98, 0)) = vbYes Then
                GoTo 50220
            End If
            GoTo 50490
        End If

        ' conversion des tab-val en form
        a1m = ""
        ' tabval(0) holds the count and tabval(1..n) hold character codes, so this loop rebuilds
        ' the result as text.
        For k = 1 To tabval(0)
            a1m = a1m & Chr(tabval(k))
        Next

        retour = a1m

test143a:
        ' Both kinds reach this display; for J, retour is the day count itself.
        errnum = showmess(0, "le résultat est/the result is :" & Space(2) & retour, 64, "information")
50300:  zvar = CStr(nbjours)
50302:
50304:  If showmess(1, mess(192, 0), 16 + 4 + 16, mess(37, 0)) = vbYes Then
50306:      GoTo 50020
50308:
        End If

        ' For S and S1 the reverse prompt gets the extra text mess(1106); the prompt is prefilled
        ' with the last result.
        If zconv = "J" Then
            z0 = ""
        Else
            z0 = ". " & mess(1106, 0)
        End If

        ' test de validite totale
50310:  zresb = dinputbox(mess(193, 0) & z0, mess(730, 0), retour, 0, 0)
        If testkit(3) Then Exit Sub

        ' An empty answer offers a new date (50020), then a retype (50310), and otherwise ends.
        If zresb = "" Then
            If showmess(1, mess(194, 0), 16 + 4 + 16, mess(195, 0)) = vbYes Then
                GoTo 50020
            End If
            If showmess(1, mess(196, 0), 16 + 4 + 16, mess(118, 0)) = vbYes Then
                GoTo 50310
            End If
            GoTo 50490
        End If

        If zconv = "J" Then
50320:      If Not isi13numerik(zresb) Then
50330:          If showmess(1, mess(196, 0), 16 + 4 + 16, mess(118, 0)) = vbYes Then
                    GoTo 50310
50340:
                Else
                    GoTo 50490
                End If
50342:
            Else
50350:          y = CLng(zresb)
50360:
            End If
        Else
            ' For S and S1, input longer than 20 characters is refused. If the whole string is not
            ' numeric, each character must then be a digit, "+" or "-".
            If Len(zresb) > 20 Then
                If showmess(1, mess(1105, 0) & ". " & mess(196, 0), 16 + 4 + 16, mess(118, 0)) = vbYes Then
                    GoTo 50310
                End If
                GoTo 50490
            End If

            ' test caracter numerical
            If Not isi13numerik(zresb) Then
                For k = 1 To Len(zresb)
                    zcar = Mid(zresb, k, 1)
                    If Not isi13numerik(zcar) Then
                        If zcar <> "+" And zcar <> "-" Then
                            If showmess(1, mess(196, 0), 16 + 4 + 16, mess(118, 0)) = vbYes Then
                                GoTo 50310
                            End If
                            GoTo 50490
                        End If
                    End If
                Next
            End If
        End If

        ' test-calculation-affichage
        If zconv = "J" Then
            ' The typed day count is split into year, month and day by calcul's year2, month2 and
            ' day2.
            zj = y
50370:      an1 = calcul.year2(zj)
50380:      mois1 = calcul.month2(zj)
50390:      jour1 = calcul.day2(zj)
50392:      errnum = showmess(0, mess(197, 0) & zj & " : " & Space(2) & jour1 & Space(2) & mois1 & Space(2) & an1, 64, "information")
        Else
            zresult = ""
            totab255((zresb))
            ' The typed string goes back through calforgiga with 86400 seconds per day and last
            ' argument 1. The characters it returns are parsed by CDbl as a day count with a
            ' fraction.
            i1 = calforgiga(0, 86400, 0, 5, 0, tabval, i, 1)
            If i1 = 0 Then
                If showmess(1, mess(196, 0), 16 + 4 + 16, mess(98, 0)) = vbYes Then
                    GoTo 50310
                End If
                GoTo 50490
            End If

            ' conversion des tab-val en form
            For k = 1 To tabval(0)
                zresult = zresult & Chr(tabval(k))
            Next

            ' conversion du resultat final en value numerique
            resultatb = CDbl(zresult)
            ' nent is the whole-day part and dfrac the fraction of a day. The date is taken from
            ' nent + 1, matching the nbjours - 1 of the forward path.
            nent = CInt(Int(resultatb))
            dfrac = resultatb - nent

            an1 = calcul.year2(nent + 1)
            mois1 = calcul.month2(nent + 1)
            jour1 = calcul.day2(nent + 1)

            ' Hours and minutes are truncated and seconds rounded: 47109 / 86400 gives dfrac * 24
            ' = 13.0858, so hour 13, then 0.0858 * 60 = 5.15 gives minute 5, and 0.15 * 60 = 9
            ' gives second 9.
            h1 = CShort(Int(dfrac * 24))
            xh = CSng(dfrac * 24 - h1)
            hh = h1
            m1 = CShort(Int(xh * 60))
            xm = xh * 60 - m1
            mm = m1
            s1 = CShort(Math.Round(xm * 60, 0))
            xs = xm * 60 - s1
            ss = s1
            xreste = xs
            ' Rounding can give 60 seconds, which carries into minutes and then hours. A full 24
            ' hours moves the date to nent + 2.
            If ss = 60 Then
                ss = 0
                mm += 1
                If mm = 60 Then
                    mm = 0
                    hh += 1
                    If hh = 24 Then
                        hh = 0
                        an1 = calcul.year2(nent + 2)
                        mois1 = calcul.month2(nent + 2)
                        jour1 = calcul.day2(nent + 2)
                    End If
                End If
            End If

50400:      errnum = showmess(0, mess(197, 0) & resultatb & " : " & Space(2) & jour1 & Space(2) & mois1 & Space(2) & an1 & " at " & hh & ":" & mm & ":" & ss, 64, "information")
        End If

        ' test sortie ou reboucle ou new-type conv
50410:
50420:  If showmess(1, mess(198, 0), 16 + 4 + 16, mess(37, 0)) = vbYes Then
50430:      GoTo 50310
        End If
50440:
50450:
        ' reboucle ou non
50460:  If showmess(1, mess(192, 0), 16 + 4 + 16, mess(37, 0)) = vbYes Then
50470:      GoTo 50020
        End If
50480:
50490:  repet += 1
        Exit Sub

60000:  errorplus()
        ' After errorplus, an overflow shows mess(1484) and continues with the statement after the
        ' failing one.
        Select Case Err.Number
            Case 6
                errnum = showmess(0, mess(1484, 0), 64, mess(98, 0))
                Resume Next
        End Select

        ' Yes resumes after the failing statement. Otherwise control reaches 62630, which
        ' increments repet, sets varquit to "O" and calls sortie.
        If showmess(1, ErrorToString() & ". " & msgplus & ". " & mess(698, 0), 16 + 4 + 0, mess(98, 0)) = vbYes Then
62610:      Resume Next
        End If

        Resume 62630

62630:  repet += 1
        varquit = "O"
        Call sortie()

    End Sub

    ''' <summary>
    ''' Copies filfus or fichier into varfile depending on whether program is "fusion", sets
    ''' curdir1, then writes varfile back to the same variable.
    ''' </summary>
    Public Sub verifname1()

        If program = "fusion" Then
            varfile = filfus
        Else

            varfile = fichier
        End If

        ' curdir1 always ends with exactly one backslash, so a file name can be appended to it
        ' directly.
        If Right(CurDir(), 1) = "\" Then
            curdir1 = CurDir()
        Else
            curdir1 = CurDir() & "\"
        End If

        Dim idir As Boolean = False

        If program = "fusion" Then
            filfus = varfile
        Else

            fichier = varfile
        End If

    End Sub

    ''' <summary>
    ''' Takes the code from vbcompat.ascp: 0 or 32 return 0, and codes 97 to 103 return 1 to 7 (99
    ''' gives 3). Any other code sets witnes to 1 and returns 0.
    ''' </summary>
    Public Function deposi(ByRef condefpos As String) As Short
        ' declarations propres
        Dim defpos, defpos2 As Short


        defpos = vbcompat.ascp(condefpos)
        If defpos = 0 Or defpos = 32 Then
            deposi = 0
            Exit Function
        End If

        defpos2 = defpos - 96

        Select Case defpos2

            Case 1, 2, 3, 4, 5, 6, 7
                deposi = defpos2

            Case Else

                witnes = 1
                deposi = 0

        End Select

    End Function

    ''' <summary>
    ''' Returns 1 when CSng reads the test number with the separator found in chtest as a decimal
    ''' point. A comma in chtest tests "1780,89" and otherwise "1780.89" is tested. A result outside
    ''' 1780..1781, such as a separator read as a thousands mark, returns 0.
    ''' </summary>
    Public Function conversiontest(ByRef chtest As String) As Short
        ' dimensions propres à cette routine
        Dim result As Short
        Dim c1 As Short
        Dim vr1m As String
        Dim zl1m As Single

        On Error GoTo 2221

        c1 = InStr(chtest, ",")
        If c1 > 0 Then
            vr1m = "1780,89"
            zl1m = CSng(vr1m)
            If zl1m > 1780 And zl1m < 1781 Then
                conversiontest = 1
            Else
                conversiontest = 0
            End If
        Else
            vr1m = "1780.89"
            zl1m = CSng(vr1m)
            If zl1m > 1780 And zl1m < 1781 Then
                conversiontest = 1
            Else
                conversiontest = 0
            End If
        End If

        Exit Function

2221:   result = 0
        ' A conversion error lands here and makes the function return 0.
        Resume 2222

2222:   conversiontest = result

    End Function


    ''' <summary>
    ''' Calls calcul.registri. On error 429, when regsvr32.exe is found in the system directory, it
    ''' offers to register center6a.dll and retry.
    ''' </summary>
    Public Sub e_429()
        On Error GoTo 55555

        Dim errnum, res, zpid As Integer
        Dim bStr, zcmd As String
        Dim reponse1 As Short

        Dim boucle As Short = 0

55551:
        Dim zf As Boolean = True
        ' Reached again through Resume 55551 after a registration attempt that returned 0.
        res = calcul.registri()
        Exit Sub

55555:  errorplus()
        bStr = ErrorToString()
        errnum = Err.Number

        sysdir = GetwindowsSysDir()

        ' The errnum = 429 condition means only that error enters the block. Other errors fall
        ' through to 55570 and set varquit.
        If fileexists(sysdir & "regsvr32.exe") And True And errnum = 429 Then

            Select Case errnum

                Case -2147024770, 429
                    'dans un cas, le composant n'est plus enregistré
                    ' dans l'autre, il a été effacé.

                    If showmess(1, bStr & q & msgplus & q & mess(1074, 0) & q & mess(1075, 1) & q & mess(698, 0), 16 + 4 + 0, mess(98, 0)) = vbYes Then

                        zcmd = sysdir & "regsvr32.exe " & sysdir & "center6a.dll"

                        ' Shell with Wait = True blocks until regsvr32 ends, and then returns 0.
                        zpid = Shell(zcmd, AppWinStyle.MinimizedNoFocus, True, -1)
                        ' boucle is declared above label 55551, so Resume 55551 keeps its count. A
                        ' second failure shows mess(1324) and quits instead of retrying.
                        boucle += 1

                        If boucle = 1 Then

                            If zpid = 0 Then
                                Resume 55551
                            End If

                            ' On the first attempt, a nonzero return shows mess(1076) and ends
                            ' with varquit set.
                            reponse1 = showmess(0, mess(1076, 0), 16 + 0, "information")
                            Resume 55570

                        End If

                        reponse1 = showmess(0, mess(1324, 0), 16 + 0, mess(1325, 0))
                        Resume 55570

                    Else
                        ' Answering No resumes at 55571, leaving varquit unchanged.
                        Resume 55571
                    End If

                Case Else
                    reponse1 = showmess(0, bStr & msgplus, 16 + 0, mess(98, 0))
                    Resume 55570

            End Select

        End If

55570:  varquit = "O"
55571:
    End Sub

End Module
