' Turns one opened data file into the random-access working files the rest of the program reads,
' choosing among three layouts by a four-character tag in its header. The main layout is cut at
' fixed byte offsets into a header record, nbc records of 62 bytes, 25 segment records of 82 or
' 212 bytes and up to 21 trailing 46-byte records, each copied to its own file named from Fichier1
' plus a digit. The two tagged layouts copy a point series or a grid of values instead. Results go
' back through shared module fields: filopsuc becomes "o" on success and "n" on failure, while
' varquit and repet mark an abandoned open.
Partial Module CENTERZ
    ''' <summary>
    ''' Error handling is switched by label: 100001 for open and format failures, 90000 while
    ''' deleting files, and 99900 around the record-count conversion.
    ''' </summary>
    Sub openregroup()
        Dim f0 As Short, ctrlconf As Short, verM5 As String, nopoints As Short
        On Error GoTo 100001
        filopsuc = ""
        support = ""
        msg902 = ""
        Dim retour As Short, vardoc As String = "", ret As Short
        Const filetype As String = "O"
        Dim laenr As Integer, fic As Short, pnk As Short, debug As Short, pfc As Short, dimlig As Integer
        Dim nseg As Short, pdep As Integer, vardate As String
        Dim i2 As Short, vadt As String, dplf As Single, pfp As Integer, nb3 As Short, pdo As Integer, laenr3 As Integer
        Dim pfc2 As Integer, reg As Integer, laenr2 As Short, valf As Single, usrs As Short
        Dim pointeur As Integer, err1 As Integer
        ' During a fusion the old working files are kept when file2(nfus) is empty or already
        ' matches fichier2 (its name minus three characters plus "2"). A name of three characters
        ' or fewer shows message 58 and also keeps them.
        If program = "fusion" And file2(nfus) = "" Then GoTo 100
        If program = "fusion" And Len(file2(nfus)) > 3 Then
            If program = "fusion" And (fichier2 = Left(file2(nfus), Len(file2(nfus)) - 3) & "2") Then GoTo 100
        ElseIf program = "fusion" Then
            retour = showmess(0, mess(58, 0), 48, mess(37, 0))
            GoTo 100
        End If
        On Error GoTo 90000
        ' Error 53 from Kill on a missing file resumes at the next line through the 90000 handler,
        ' so absent files are skipped.
        If fichier0 <> "" Then Kill(fichier0)
        If fichier2 <> "" Then Kill(fichier2)
        If fichier3 <> "" Then Kill(fichier3)
        If fichier4 <> "" Then Kill(fichier4)
        If fichier5 <> "" Then Kill(fichier5)
        If fichier7 <> "" Then Kill(fichier7)
        filstdses = ""
        On Error GoTo 100001
100:    If UCase(filetype) = "O" Then
            nopi2 = 0
            chaine = filetitle(fichiers)
120:        ctrlconf = popen(1, fichiers, 1, "b", 0, 0)
            If testkit(4) Then Exit Sub
            If ctrlconf <> 0 Then GoTo 100001
            ' An empty source leaves filopsuc as "" and not "o", with varquit and repet flagging
            ' the failed open.
            If LOF(1) = 0 Then
                varquit = "O"
                repet = repet + 1
                pclose(1)
                Exit Sub
            End If
            draps(1) = 0
130:        vardate = Space(4)
            ' The tag at byte 9 selects the point-series layout and the tag at byte 10 selects the
            ' grid layout; any other header is treated as the main layout.
            FileGet(1, vardate, 9)
            If vardate = "deas" Then
                If UCase(Right(Fichier1, 4)) = ".TMS" Then Fichier1 = Left(Fichier1, Len(Fichier1) - 4)
                GoTo 800
            Else
                FileGet(1, vardate, 10)
                If vardate = "linr" Then
                    If UCase(Right(Fichier1, 4)) = ".LIN" Then Fichier1 = Left(Fichier1, Len(Fichier1) - 4)
                    GoTo 5500
                Else
                    Fichier1 = Left(Fichier1, Len(Fichier1) - 3)
                End If
            End If
        Else
            GoTo 800
        End If
140:    If ioaxess = 1 And altioaxess = 1 Then usrs = chkusrs()
        If testkit(1) Then sortie() : Exit Sub
150:    FileGet(1, f0, 6)
170:    nbc = f0
180:    ReDim rgnop(nbc), npnd(nbc), npndc(nbc)
        ' nopi2 and numpnd are zero here, so dimlig reduces to 110 + 62*nbc; for nbc = 3 the
        ' 62-byte records sit at 104, 166 and 228 and the segments start at 296.
        numpnd = 0
        ponsup = 0
        vadt = Space(1)
190:    FileGet(1, vadt, 97)
        ' The byte at 97 sets the segment size: "X", or an extxco result of "1", gives 212-byte
        ' records, and anything else gives 82-byte records.
        If vadt = "X" Then
            pocom = 5300
            si4s = 212
            xcom = "1"
        Else
            xcom = extxco(ascp(vadt), 1)
            If xcom <> "1" Then
                pocom = 2050
                si4s = 82
            Else
                pocom = 5300
                si4s = 212
            End If
        End If
200:    laenr = calvarst(1)
270:    dimlig = 104S + (nbc * 62S) + 2S + (nopi2 * 30) + (numpnd * 14) + 4
280:    nseg = 0
285:
290:    If FileLen(fichiers) > (dimlig + pocom - 1) Then
300:        fichier4 = Fichier1 & "4"
            ' pocom equals 25 times the segment size (2050 = 25*82, 5300 = 25*212), so this test
            ' passes only when the file holds all 25 segments; otherwise message 839 is shown and
            ' fichier4 and fichier5 are not written.
            If xcom <> "1" Then
                ret = 82
            Else
                ret = 212
            End If
        Else
            GoTo 400
        End If
310:    ctrlconf = popen(1, fichier4, 2, "r", ret, 1)
        If testkit(4) Then Exit Sub
        If ctrlconf <> 0 Then GoTo 100001
315:    If support = "dro" And vardoc <> "o" Then
            ' After a drive or path error the handler sets support to "dro" and jumps back here;
            ' vardoc allows the redirect to prefix only once.
            fichier4 = prefix & fichier & "4"
            vardoc = "o"
            GoTo 310
        End If
320:    i2 = 1
330:    nseg = nseg + 1
        ' Copies 25 segments in order, advancing dimlig by one record each time, so dimlig ends
        ' just past the last one (296 + 2050 = 2346 in the example, giving pdo = 2348).
        If xcom <> "1" Then
340:        FileGet(1, fiche4, dimlig)
350:        FilePut(2, fiche4, nseg)
360:        dimlig += 82
        Else
            FileGet(1, fiche6, dimlig)
            FilePut(2, fiche6, nseg)
            dimlig += 212
        End If
370:    i2 += 1
        If i2 > 25 Then
380:        pclose(2)
390:        GoTo 430
        End If
        GoTo 330
400:    retour = showmess(0, mess(839, 0), 32, mess(37, 0))
410:    GoTo 580
430:    pdo = dimlig + 2
        nb3 = 0
        nbtun = 0
431:    laenr3 = FileLen(fichiers) - (pdo - 1)
        ' laenr3 is the byte count left after the segments; a value that is not a multiple of 46
        ' warns with message 861, and a value below -1 asks with message 863, where answer 7
        ' abandons the open.
        If laenr3 = 0 Or laenr3 = -1 Then
            nbtun = 0
        ElseIf laenr3 > 0 Then
            dplf = laenr3 / 46
            ' An overflow while converting dplf to an integer lands in 99900 as error 6.
            On Error GoTo 99900
            pfp = dplf
            If Math.Abs(dplf - pfp) > 0 Then
                retour = showmess(0, mess(861, 0), 64, mess(37, 0))
            End If
        Else
            If showmess(1, mess(863, 0), 36, mess(58, 0)) = 7 Then
                repet = repet + 1
                varquit = "O"
                pclose(1)
                Exit Sub
            End If
        End If
435:    Do While FileLen(fichiers) > pdo
440:        If nb3 = 0 Then
                ' fichier5 is opened only once, before the first trailing record is copied.
                If support <> "dro" Then
450:                fichier5 = Fichier1 & "5"
                Else
                    fichier5 = prefix & fichier & "5"
                End If
460:            ctrlconf = popen(1, fichier5, 2, "r", Len(fiche5), 1)
                If testkit(4) Then Exit Sub
                If ctrlconf <> 0 Then GoTo 100001
470:
            End If
480:        nb3 = nb3 + 1
490:        FileGet(1, fiche5, pdo)
495:        If fiche5.checki <> "*" Then FilePut(2, fiche5, nb3)
500:        pdo += 46
510:        If nbtun < 20 Then
                ' nbtun goes from 0 to 20 over the first 20 records, and the 21st record closes
                ' the file, so at most 21 are copied. Records whose checki is "*" are read but not
                ' written, yet they still use up a record number nb3, which leaves gaps in
                ' fichier5.
                nbtun = nbtun + 1
            Else
                pclose(2)
                GoTo 570
            End If
520:
        Loop
        If nb3 > 0 Then
            'si important nb3 est positionné au nombre TOTAL d'enregistrements lus
540:
550:        pclose(2)
        Else
            ' With no trailing records the name fichier5 is still set, although no file is
            ' created.
            If support <> "dro" Then
                fichier5 = Fichier1 & "5"
            Else
                fichier5 = prefix & fichier & "5"
            End If
        End If
560:
570:    pointeur = 104S + (nbc * 62S) + 2S
580:    pfc = 104
        ' This step is also reached straight from the short-file message, so fichier2 and fichier3
        ' are written even when the segments are missing.
        If support <> "dro" Then
590:        fichier2 = Fichier1 & "2"
        Else
            fichier2 = prefix & fichier & "2"
        End If
600:    ctrlconf = popen(1, fichier2, 2, "r", Len(fiche2), 1)
        If testkit(4) Then Exit Sub
        If ctrlconf <> 0 Then GoTo 100001
610:    For i2 = 1 To nbc
620:        FileGet(1, fiche2, pfc)
630:        FilePut(2, fiche2, i2)
640:        pfc += 62
650:
        Next
660:    pclose(2)
        ' fichier3 receives one header record, read from byte 1 of the source.
        If support <> "dro" Then
670:        fichier3 = Fichier1 & "3"
        Else
            fichier3 = prefix & fichier & "3"
        End If
680:    ctrlconf = popen(1, fichier3, 2, "r", Len(fiche3), 1)
        If testkit(4) Then Exit Sub
        If ctrlconf <> 0 Then GoTo 100001
690:    FileGet(1, fiche3, 1)
700:    FilePut(2, fiche3, 1)
710:    pclose(2)
715:    opnrgf7()
720:    fromz = "openregroup"
        ' fromz is set only for the duration of numfic1, so that call can tell it was made from
        ' this routine.
        numfic1()
        fromz = ""
740:    pclose(1)
        If testkit(1) Then Exit Sub
        filopsuc = "o"
750:    GoTo 80000
800:    fichiers = namefile
        ' In the point-series layout the on-error target stays at 90000. The previous Fichier1 and
        ' fichier2 are deleted before both names are rebuilt from namefile.
        On Error GoTo 90000
        If Fichier1 <> "" Then Kill(Fichier1)
        If fichier2 <> "" Then Kill(fichier2)
        fichier = titlefile
        fichier = Left(fichier, Len(fichier) - 4)
        Fichier1 = Left(fichiers, Len(fichiers) - 4)
        fichier2 = Fichier1 & "W"
        ctrlconf = popen(1, Fichier1, 2, "r", Len(fiche12), 1)
        If testkit(4) Then Exit Sub
        If ctrlconf <> 0 Then GoTo 100001
        ctrlconf = popen(1, fichier2, 3, "r", Len(fiche13), 1)
        If testkit(4) Then Exit Sub
        If ctrlconf <> 0 Then GoTo 100001
        verM5 = Space(1)
        FileGet(1, verM5, 6)
        If verM5 = "M" Or verM5 = "T" Or verM5 = "S" Then
            ' Passing -1 reads the point count at the current position, which is byte 7, right
            ' after the one-character period code.
            FileGet(1, nopoints, -1)
            fiche12.perio = verM5
            fiche12.numb = nopoints
            FilePut(2, fiche12, 1)
            ' The expected length is 13 + 8*nopoints; for example, 10 points give 93 bytes, with a
            ' Single read at 14, 22, ..., 86. On a mismatch the difference is shown, and answer 7
            ' stops the copy.
            pfc2 = 13 + (nopoints * 8)
            If LOF(1) <> pfc2 Then
                If showmess(1, mess(877, 0) & LOF(1) - pfc2 & Space(1) & mess(755, 0) & fichiers, 36, mess(37, 0)) = 7 Then pclose(0) : filopsuc = "n" : Exit Sub
            End If
            pointeur = 14
            For debug = 1 To nopoints
                FileGet(1, valf, pointeur)
                fiche13.valabs = valf
                FilePut(3, fiche13, debug)
                pointeur += 8
            Next
            varopen = "deseas"
            pclose(1)
            pclose(2)
            pclose(3)
            filopsuc = "o"
            GoTo 80000
        Else
            retour = showmess(0, mess(36, 0), 16, mess(37, 0))
            pclose(0)
            filopsuc = "n"
            Exit Sub
        End If
5500:   fichiers = namefile
        ' The grid layout keeps a header holding dimx and dimy, followed by x values, y values and
        ' then dimx*dimy cells, each 8 bytes apart starting at byte 15.
        On Error GoTo 90000
        If Fichier1 <> "" Then Kill(Fichier1)
        If fichier2 <> "" Then Kill(fichier2)
        fichier = titlefile
        fichier = Left(fichier, Len(fichier) - 4)
        Fichier1 = Left(fichiers, Len(fichiers) - 4)
        fichier2 = Fichier1 & "Y"
        ctrlconf = popen(0, Fichier1, 2, "r", Len(fiche10), 1)
        If testkit(4) Then Exit Sub
        ctrlconf = popen(0, fichier2, 3, "r", Len(fiche11), 1)
        If testkit(4) Then Exit Sub
        FileGet(1, fiche10, 1)
        FilePut(2, fiche10, 1)
        On Error GoTo 100001
        fic = fiche10.dimx
        pnk = fiche10.dimy
        laenr2 = 15
        ' For example, dimx = 2 and dimy = 3 give 14 + (2+3+6)*8 = 102 bytes.
        pdep = 14 + ((fic + pnk + (fic * pnk)) * 8)
        If LOF(1) <> pdep Then
            If showmess(1, mess(877, 0) & LOF(1) - pdep & Space(1) & mess(755, 0) & fichiers, 36, mess(37, 0)) = 7 Then pclose(0) : filopsuc = "n" : Exit Sub
        End If
        For i2 = 1 To fic
            FileGet(1, fiche11, laenr2)
            laenr2 += 8
            FilePut(3, fiche11, i2)
        Next
        For debug = 1 To pnk
            FileGet(1, fiche11, laenr2)
            laenr2 += 8
            ' i2 finishes at fic+1 and debug at pnk+1, so the record numbers continue without a
            ' break: in the example, x values go to 1-2, y values to 3-5 and cells to 6-11.
            FilePut(3, fiche11, debug + (i2 - 1))
        Next
        For reg = 1 To (fic * pnk)
            FileGet(1, fiche11, laenr2)
            laenr2 += 8
            FilePut(3, fiche11, reg + (debug - 1) + (i2 - 1))
        Next
        varopen = "linrelat"
        pclose(1)
        pclose(2)
        pclose(3)
        filopsuc = "o"
80000:
        Exit Sub
90000:
        errorplus()
        ' Any error other than 53 falls through into the 99900 logic below.
        If Err.Number = 53 Then Resume Next
99900:
        ' Outside "détection", an overflow abandons the open; in "détection" the loop at 435 is
        ' resumed instead.
        If Err.Number = 6 Then
            If program <> "détection" Then
                retour = showmess(0, mess(862, 0), 16, mess(58, 0))
                repet = repet + 1
                varquit = "O"
                pclose(0)
                Exit Sub
            Else
                Resume 435
            End If
        End If
        ' Answer 6 continues after the failing line; any other answer abandons the open and closes
        ' all channels.
        If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(11, 0)) = 6 Then Resume Next
        Resume 99905
99905:  varquit = "O"
        repet = repet + 1
        pclose(0)
        Exit Sub
100001:
        ' A nonzero ctrlconf from popen is treated as the error code even when no runtime error
        ' was raised.
        If ctrlconf <> 0 Then err1 = ctrlconf Else err1 = Err.Number
        ' Resume leaves the error state, so that the On Error statements and jumps in the cases
        ' below take effect.
        If Err.Number <> 0 Then Resume 100100
100100:
        Select Case err1
            Case 6
                retour = showmess(0, mess(883, 0), 16, mess(98, 0))
                varquit = "O"
                repet = repet + 1
            Case 9
                retour = showmess(0, mess(1115, 0), 16, mess(98, 0))
                varquit = "O"
                repet = repet + 1
            Case 52
                retour = showmess(0, mess(1115, 0), 16, mess(98, 0))
                varquit = "O"
                repet = repet + 1
            ' For drive and path errors, work is redirected to c:\mimenex\ and restarted at the
            ' fichier4 step.
            Case 53, 57, 61, 67, 68, 70, 71
                support = "dro"
                ChDrive("c:")
                On Error Resume Next
                MkDir("c:\mimenex")
                On Error GoTo 100001
                prefix = "c:\mimenex\"
                If usrs <= 0 Then usrs = chkusrs()
                GoTo 315
            Case 75
                ' Error 75 after a successful open only prefixes support with "f"; before one,
                ' answer 6 retries from 140 with ioaxess cleared so chkusrs is skipped.
                If filopsuc = "o" Then
                    support = "f" & support
                    pclose(0)
                    Exit Sub
                Else
                    retour = showmess(1, mess(902, 0), 19, mess(37, 0))
                    If retour = 6 Then
                        accesop = 1 : ioaxess = 0 : GoTo 140
                    Else
                        varquit = "O"
                        repet = repet + 1
                        msg902 = "o"
                        pclose(0)
                        ' The names are blanked so that the deletion step at the start of a later
                        ' call does not try to delete these files.
                        If fichier4 <> "" Then fichier4 = ""
                        If fichier2 <> "" Then fichier2 = ""
                        If fichier3 <> "" Then fichier3 = ""
                        If fichier5 <> "" Then fichier5 = ""
                    End If
                    Exit Sub
                End If
            Case Else
                retour = showmess(0, mess(36, 0), 16, mess(37, 0))
                varquit = "O"
                repet = repet + 1
        End Select
        ' Every remaining case closes all channels and reports failure through filopsuc.
        pclose(0)
105000: filopsuc = "n"
    End Sub

End Module
