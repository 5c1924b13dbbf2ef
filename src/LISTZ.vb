' Lists and prints the contents of a curve data set: its general parameters, a table of curves,
' the point records, the variable names and the comments, plus two other layouts whose files hold
' periodic values or an x/y grid of values. progintero drives the whole run. It opens the files
' through popen and reads records by fixed record number into module-level structures such as
' fiche, fiche2, fiche3 and fiche4/fiche6. It shows each section on the drz surface with a pause
' prompt between sections, then, if asked, sends chosen sections to the printer through print_gal,
' print_cb, print_pnt, print_vnn and print_com. The print helpers read shared state left by
' progintero, chiefly rintero, fiche, pon7si and the msg fields, so their output depends on being
' called from that flow. paramfiles is a separate entry point that lists the .xy files of a folder
' with their titles and curve counts.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module LISTZ
    ''' <summary>
    ''' Message texts fetched through mess before a listing and joined into each row. progintero,
    ''' listf7 and print_cb each load the ones they use before their loops print them.
    ''' </summary>
    Private msg1117 As String
    Private msg918 As String
    Private msg759 As String
    Private msg757 As String
    Private msg662 As String
    ''' <summary>
    ''' Weight text for the current point: the value f7rowcol returned, or "n/a". progintero's
    ''' screen and print loops set it, and print_pnt reads it.
    ''' </summary>
    Private pon7si As String
    Private msg577 As String
    Private msg663 As String
    Private msg758 As String
    Private msg804 As String
    Private msg1113 As String
    Private msg1118 As String

    ''' <summary>
    ''' Shows the 25 comment records of file 4 on screen, wrapping each to numcol characters and
    ''' pausing every 25 rows. On "annul" at the final prompt it starts over from a cleared screen.
    ''' </summary>
    Sub com25()
        Dim nu, n, numcol As Short
        Dim dim0, dim00 As String
com10:      'affichage des valeurs
        drz_cls(11, 0)
        drz_print(11, 0, mess(237, 0), 0, 0)
com20:      nu = 1
' A zero printerv2 is replaced by 8 in the shared value itself. The division below is then never
' by zero, and the later printer_fontsize(printerv2) call in progintero also gets 8.
com22:      If printerv2 = 0 Then printerv2 = 8
        ' numcol is the wrap width in characters. If drs_scalewidth reports 80 and printerv2 is 8,
        ' then 80 * 6 / 8 gives 60.
        numcol = CShort(drs_scalewidth(11, 0) * 6 / printerv2)
        For n = 1 To 25
            ' xcom picks the record layout that file 4 was opened with: fiche6 for "1", fiche4
            ' otherwise. This matches the record length progintero passes to popen, so each
            ' FileGet reads a whole record.
            If xcom <> "1" Then
                FileGet(4, fiche4, n)
                dim0 = RTrim(fiche4.texti)
            Else
                FileGet(4, fiche6, n)
                dim0 = RTrim(fiche6.texti)
            End If
' nu is the screen row, and wxi converts it into the y position, so each record starts on its own
' row after its number.
com221:         drz_currenty(11, 0, wxi(0, nu, curSM, "y"), 0, 0)
            drz_currentx(11, 0, 0, 0, 0)
            drz_print(11, 0, CStr(n) & Space(1), 1, 0)
            drz_print(11, 0, Left(dim0, numcol), 0, 1)
            ' Worked case with numcol 60 and a 130-character text. The first 60 characters are
            ' printed above. The loop drops them, leaving 70, and prints 60; it then drops those,
            ' leaving 10, and prints the last 10. Each continuation row repeats the record number.
            Do While Len(dim0) > numcol
                dim0 = Right(dim0, Len(dim0) - numcol)
                dim00 = Left(dim0, numcol)
                nu = nu + 1
com223:             drz_currenty(11, 0, wxi(0, nu, curSM, "y"), 0, 0)
                drz_currentx(11, 0, 0, 0, 0)
                drz_print(11, 0, CStr(n) & Space(1), 1, 0)
                drz_print(11, 0, dim00, 0, 1)
            Loop
            nu = nu + 1
            ' The page-full test runs once per record, after all of its wrapped rows. It is
            ' skipped after the last record, because the final prompt below handles that page.
            If nu > 25 And n < 25 Then
                udrzload()
                Texte1 = concatext(1, mess(984, 1))
                Feuille3.Commande2.Enabled = False
                antwort = "n"
                evalutext()
                ' A true testkit(1) after the pause ends the listing through sortie2, without
                ' showing the remaining records.
                If testkit(1) Then sortie2() : Exit Sub
                ' Row counting restarts at the top of the cleared screen for the next batch of
                ' records.
                nu = 1
                drz_cls(11, 0)
            End If
        Next
        udrzload()
        Texte1 = concatext(1, mess(984, 1))
        antwort = "n"
        evalutext()
        If testkit(1) Then
            sortie2()
            Exit Sub
        ElseIf intermed = "annul" Then
            ' Going back to com10 also passes com20, so nu is reset to 1 and the repeat starts at
            ' the first row.
            GoTo com10
        End If
    End Sub

    ''' <summary>
    ''' Maps a stored figures code to its display text. Within each tens band, the listed codes give
    ''' "(tens - 1)+units": 34 falls in Case Is &lt; 40 and returns "2+4", and 12 to 17 give "0+2"
    ''' to "0+7". Below 10, the codes 2 to 6 map to themselves. The last listed code of each band
    ''' (17, 26, 35, 44, 53, 62, 71, 80) keeps the two parts summing to 7. Any code not matched in
    ''' its band, such as 0, 1, 10, 11, 27, a negative value or anything from 90 up, falls through
    ''' and returns "0".
    ''' </summary>
    Function sigxyint(ByRef n As Short) As String
        Dim Effect As String = "0"
        Select Case n
            Case Is < 10
                Select Case n
                    Case 2
                        Effect = "2"
                        Return Effect
                    Case 3
                        Effect = "3"
                        Return Effect
                    Case 4
                        Effect = "4"
                        Return Effect
                    Case 5
                        Effect = "5"
                        Return Effect
                    Case 6
                        Effect = "6"
                        Return Effect
                    ' 7, 8 and 9 all give "7".
                    Case Is >= 7
                        Effect = "7"
                        Return Effect
                End Select
            Case Is < 20
                Select Case n
                    Case 12
                        Effect = "0+2"
                        Return Effect
                    Case 13
                        Effect = "0+3"
                        Return Effect
                    Case 14
                        Effect = "0+4"
                        Return Effect
                    Case 15
                        Effect = "0+5"
                        Return Effect
                    Case 16
                        Effect = "0+6"
                        Return Effect
                    ' 17, 18 and 19 all give "0+7".
                    Case Is >= 17
                        Effect = "0+7"
                        Return Effect
                End Select
            Case Is < 30
                Select Case n
                    Case 21
                        Effect = "1+1"
                        Return Effect
                    Case 22
                        Effect = "1+2"
                        Return Effect
                    Case 23
                        Effect = "1+3"
                        Return Effect
                    Case 24
                        Effect = "1+4"
                        Return Effect
                    Case 25
                        Effect = "1+5"
                        Return Effect
                    Case 26
                        Effect = "1+6"
                        Return Effect
                End Select
            Case Is < 40
                Select Case n
                    Case 30
                        Effect = "2+0"
                        Return Effect
                    Case 31
                        Effect = "2+1"
                        Return Effect
                    Case 32
                        Effect = "2+2"
                        Return Effect
                    Case 33
                        Effect = "2+3"
                        Return Effect
                    Case 34
                        Effect = "2+4"
                        Return Effect
                    Case 35
                        Effect = "2+5"
                        Return Effect
                End Select
            Case Is < 50
                Select Case n
                    Case 40
                        Effect = "3+0"
                        Return Effect
                    Case 41
                        Effect = "3+1"
                        Return Effect
                    Case 42
                        Effect = "3+2"
                        Return Effect
                    Case 43
                        Effect = "3+3"
                        Return Effect
                    Case 44
                        Effect = "3+4"
                        Return Effect
                End Select
            Case Is < 60
                Select Case n
                    Case 50
                        Effect = "4+0"
                        Return Effect
                    Case 51
                        Effect = "4+1"
                        Return Effect
                    Case 52
                        Effect = "4+2"
                        Return Effect
                    Case 53
                        Effect = "4+3"
                        Return Effect
                End Select
            Case Is < 70
                Select Case n
                    Case 60
                        Effect = "5+0"
                        Return Effect
                    Case 61
                        Effect = "5+1"
                        Return Effect
                    Case 62
                        Effect = "5+2"
                        Return Effect
                End Select
            Case Is < 80
                Select Case n
                    Case 70
                        Effect = "6+0"
                        Return Effect
                    Case 71
                        Effect = "6+1"
                        Return Effect
                End Select
            Case Is < 90
                Select Case n
                    Case 80
                        Effect = "7+0"
                        Return Effect
                End Select
        End Select
        ' Reached by every code that no inner Case matches, returning the initial "0".
        Return Effect
    End Function

    ''' <summary>
    ''' Main listing routine. After the file dialog it branches on varopen. "deseas" and "linrelat"
    ''' data sets jump to their own listings at labels 2000 and 3000. All other data sets go
    ''' through, in order, the general data, the curve table, the points, the variable names and the
    ''' comments on screen, followed by an optional printed report.
    ''' </summary>
    Sub progintero()
        Dim ALEPH, OUINON, ouinon2 As String
        Dim dim0 As String
        Dim defca, momo, val1, rang, val2, nu, marco, girm, copie, cn As Short
        Dim ts, ordcor, u, bub, i1, i2, w, w1, marbas, rettd, nbplage As Short
        ' debu and fina bound the point range listed on screen. rivar and rivar2 hold the start
        ' and end of each printed range, and nbplage holds how many ranges there are.
        Dim debu, fina, rangm, poin, dida, nocor, po7i, r1, r2, j1, j2 As Integer
        Dim absc As Double
        Dim po7f As Single
        Dim rivar(), rivar2() As Integer
        ' Any runtime error goes to erreur. From there the routine may restart at label 10, retry
        ' the failing statement, skip it, or quit.
        On Error GoTo erreur

10:         program = "intero"
        deboglistn = deboglistn + 1
        f1lscreen()
        If langue = "F" Then
40:             drz_print(11, 0, "ceci est un programme d'interrogation des données et paramêtres", 0, 0)
50:             drz_print(11, 0, "entrées pour un tracé de courbe ou pour les analyses des modules statistiques. ", 0, 0)
        Else
            drz_print(11, 0, "this is a module to list data and parameters entered for", 0, 0)
            drz_print(11, 0, "plotting curves or for doing statistical analyses. ", 0, 0)
        End If
        Feuille1.Show()

60:         udrzload()
180:        ALEPH = mess(344, 0)
        choofont1(1, 1)
        ' limlin is the row limit that checkl counts against, obtained by scaling 20 rows through
        ' calim.
        limlin = calim(20)
185:        defca = showmess(0, ALEPH, 64, mess(37, 0))
190:        mnufileopen3()
        ' A true testkit(1) here ends the routine before any data file is opened.
        If testkit(1) Then Exit Sub
230:        popen(0, fichiers, 1, "b", 0, 0)
        ' File 1 holds the point records that the FileGet(1, fiche, …) calls in the screen and
        ' print loops read.
        If testkit(4) Then Exit Sub
240:        If varopen = "deseas" Then
            ' For "deseas", files 2 and 3 are opened with the fiche12 and fiche13 record lengths.
            ' The listing then continues at label 2000 and skips the checks below.
            popen(0, Fichier1, 2, "r", Len(fiche12), 0)
            If testkit(4) Then Exit Sub
            popen(0, fichier2, 3, "r", Len(fiche13), 0)
            If testkit(4) Then Exit Sub
            GoTo 2000
        ElseIf varopen = "linrelat" Then
            ' For "linrelat", the same two file numbers use the fiche10 and fiche11 record
            ' lengths, and label 3000 lists them.
            popen(0, Fichier1, 2, "r", Len(fiche10), 0)
            If testkit(4) Then Exit Sub
            popen(0, fichier2, 3, "r", Len(fiche11), 0)
            If testkit(4) Then Exit Sub
            GoTo 3000
        ElseIf varopen <> "deseas" And varopen <> "linrelat" _
        And (filopsuc = "o" Or fileopen_Renamed = "n/a") Then
            ' Other data sets open their files together through popena when the open succeeded or
            ' was marked "n/a". nopi2, copied from rajou, becomes the upper bound of every
            ' point-range prompt below.
            numfic1()
            nopi2 = rajou
            popena(0, "011001", 0)
            If testkit(4) Then Exit Sub
        End If
        ' An empty fichier2 is closed and deleted. Answering Yes returns to the file dialog at
        ' label 180; otherwise the routine counts a repeat and leaves.
        If FileLen(fichier2) = 0 Then
            pclose(2)
            Kill(fichier2)
            If showmess(1, mess(228, 0), 36, mess(37, 0)) = MsgBoxResult.Yes Then GoTo 180
            repet = repet + 1
            sortie2()
            Exit Sub
        End If
255:        If LOF(3) / Len(fiche3) > 1 Then
            ' Only files with at most one general-data record get past this test. A file with more
            ' records is refused with a message, and the dialog is shown again.
            defca = showmess(0, mess(36, 0), 32, mess(58, 0))
            GoTo 180
        End If
        ' File 4 is opened with the record length of the layout that xcom selects. com25,
        ' print_vnn and print_com depend on the same xcom test when they read it.
        If xcom = "1" Then pocom = Len(fiche6) Else pocom = Len(fiche4)
        popen(0, fichier4, 4, "r", pocom, 0)
        If testkit(4) Then Exit Sub

260:        udrzload()
270:        Texte1 = concatext(1, mess(229, 1))
        Texte1 = concatext(1, q & mess(230, 1))
280:        Feuille3.Commande2.Enabled = False
        antwort = "n"
        multilin = "o"
        ' The answer is kept in OUINON. "O" later skips the point listing and jumps straight to
        ' the variable names at label 1080.
        evalutext()
        If testkit(1) Then sortie2() : Exit Sub
290:        OUINON = noyes(intermed, "")
300:        drz_cls(11, 0)
        drz_print(11, 0, mess(231, 0), 0, 0)
        ' gendata prints every general-data field of file 3 in the current language.
        gendata()

380:        udrzload()
        ' validprint's result decides whether Commande4 starts out enabled.
        momo = validprint()
        If momo = 1 Then Feuille3.Commande4.Enabled = True

390:        keyp = "ena"
        Feuille1.Show()
        ' nomodmsg(992) before the pause is paired with nomormsg after it, which hides the image
        ' again and clears witnes.
        If witnes = 1 Then nomodmsg(992)
        Texte1 = concatext(1, "appuyer sur enter/click on enter")
        Feuille3.Commande2.Enabled = False
        antwort = "n"
        evalutext()
        If witnes = 1 Then nomormsg()
        If testkit(1) Then sortie2() : Exit Sub
        suite = Feuille3.Texte2.Text
400:        drz_cls(11, 0)
        drz_print(11, 0, mess(232, 0), 0, 0)
        ' These fields feed the curve rows below. print_cb reloads the same set, and listf7
        ' reloads the ones it uses.
        msg577 = mess(577, 0)
        msg757 = mess(757, 0)
        msg758 = mess(758, 0)
        msg759 = mess(759, 0)
        msg663 = mess(663, 0)
        msg662 = mess(662, 0)
        msg918 = mess(918, 0)
        msg1113 = mess(1113, 0)
        rangm = 0
        ' Makes one pass more than there are curve records in file 2. With 3 records val1 is 4,
        ' and on that last pass only the grand total of points is printed.
        val1 = CShort(LOF(2) / Len(fiche2) + 1)

        ' nom is sized to match and keeps the padded curve names. listf7 indexes nom by curve
        ' number, so nom must be filled here before listf7 runs.
        ReDim nom(val1)
405:        val2 = 1
410:        For rang = 1 To val1
420:            fget(0, 2, rang, 0, 2, "r")
440:            If resoh < 640 Then nom(rang) = Left(fiche2.nomi, 20) Else nom(rang) = fiche2.nomi
            ' Below a resoh of 640 the name was first cut to 20 characters. It is trimmed here,
            ' and namepnt then pads it with dots in place.
            nom(rang) = RTrim(nom(rang))
            namepnt(rang)
            If rang < val1 Then
                ' rangm accumulates the points of each curve. With curves of 10 and 15 points, the
                ' wide layout (resoh 800 or more) shows 10 and then 25 on the rows, and the
                ' closing row shows 25 in both layouts.
                rangm = rangm + fiche2.nopi
                If resoh < 800 Then
                    drz_print(11, 0, msg577 & CStr(rang) & Space(2) & msg662 & CStr(fiche2.nopi) & Space(2) & msg757 & CStr(fiche2.pondi) & Space(2) & msg1113 & CStr(fiche2.npndi) & Space(2) & msg758 & nom(rang), 2, 0)
                    drz_print(11, 0, msg759 & CStr(fiche2.coli) & Space(2) & msg663 & CStr(fiche2.decalxi), 0, 0)
                Else
                    drz_print(11, 0, msg577 & CStr(rang) & Space(2) & msg662 & CStr(fiche2.nopi) & Space(2) & msg757 & CStr(fiche2.pondi) & Space(2) & msg1113 & CStr(fiche2.npndi) & Space(2) & msg758 & nom(rang), 2, 0)
                    drz_print(11, 0, msg759 & CStr(fiche2.coli) & Space(2) & msg663 & Chr(9) & CStr(fiche2.decalxi) & Space(5) & msg918 & Space(1) & CStr(rangm), 0, 0)
                End If
            Else
                drz_print(11, 0, msg918 & Chr(9) & CStr(rangm), 0, 0)
            End If
            ' checkl receives the current row count and limlin, and returns the count to continue
            ' from; the count is then advanced by one for the row just written.
            val2 = checkl(val2, limlin, "")
            If testkit(1) Then sortie2() : Exit Sub
550:            val2 = val2 + 1
        Next rang
570:        If impress = "o" Then
580:            Feuille3.Commande4.Enabled = False
        Else
600:            Feuille3.Commande4.Enabled = True
        End If
        Feuille1.Commande1.Enabled = True
        Feuille1.Show()
        udrzload()
        Texte1 = concatext(1, "appuyez sur enter/click on enter")
        Feuille3.Commande2.Enabled = False
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie2() : Exit Sub
        suite = Feuille3.Texte2.Text
        ' When numpnd is within limlin, the fiche7 listing comes here, before the points.
        ' Otherwise it follows the point listing, and with OUINON at "O" that later call is
        ' skipped.
        If numpnd <= limlin Then
            listf7()
        End If
630:        If OUINON = "O" Then GoTo 1080
        If testkit(1) Then sortie2() : Exit Sub
        ' stagelist marks the point-listing stage; f1lscreen clears it at the start of a listing.
        stagelist = "coordinates"

640:        udrzload()
        ' The yes/no answer, kept in ouinon2, decides whether a start and an end are asked for or
        ' the whole range 1 to nopi2 is listed. "annul" goes back to the general-data prompt at
        ' label 270.
        Texte1 = concatext(1, mess(233, 1))
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie2() : Exit Sub
650:        If intermed = "annul" Then defca = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo 270
660:        ouinon2 = noyes(intermed, "")
670:        If ouinon2 <> "O" Then GoTo 790
680:        udrzload()
        ' A blank start means record 1. A typed start must be a whole number from 1 to nopi2;
        ' otherwise the prompt repeats, after an error message when the number is out of range.
        Texte1 = concatext(1, mess(234, 1))
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie2() : Exit Sub
690:        If intermed = "annul" Then defca = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo 270

695:        If intermed = "" Then
            debu = 1
        Else
710:            If isi13numerik(intermed) = False Then GoTo 680
            ' Rejects fractions: for "2.5", CInt gives 2 and CSng gives 2.5, so they differ and
            ' the start is asked for again.
            If CInt(intermed) <> CSng(intermed) Then GoTo 680
715:            debu = CInt(intermed)
720:            If debu < 1 Or debu > nopi2 Then defca = showmess(0, mess(236, 0), 16, mess(98, 0)) : GoTo 680
        End If

730:        udrzload()
        ' The end prompt shows nopi2 as its limit. A blank end means nopi2, and a typed end must
        ' lie between debu and nopi2. "annul" here goes back to the yes/no question at label 640.
        Texte1 = concatext(1, mess(235, 1) & Space(1) & CStr(nopi2) & Space(1) & ")")
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie2() : Exit Sub
740:        If intermed = "annul" Then defca = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo 640
745:        If intermed = "" Then fina = nopi2 : GoTo 810
760:        If Not isi13numerik(intermed) Then GoTo 730
        If CInt(intermed) <> CSng(intermed) Then GoTo 730
765:        fina = CInt(intermed)
770:        If fina < debu Or fina > nopi2 Then defca = showmess(0, mess(236, 0), 16, mess(98, 0)) : GoTo 730

780:        GoTo 810

790:        debu = 1
        fina = nopi2
800:
810:        drz_cls(11, 0)
        ' Rows 1 and 2 hold the title and a blank line, so records start on row 3.
        nu = 3
        drz_print(11, 0, Space(20) & mess(1392, 0) & " : " & fichiers, 0, 0)
        drz_print(11, 0, "", 0, 0)

        ' nocor starts at zero for the range, and its value is shown after the loop if it is above
        ' zero.
        nocor = 0
820:        r1 = debu
        r2 = fina
        ' rintero is the shared record number. print_pnt and the print loop read the same
        ' variable.
        For rintero = r1 To r2
830:            poin = calcnumpos1(nbc, rintero)
            ' calcnumpos1 turns the record number rintero, together with nbc, into the position
            ' read from file 1.
            FileGet(1, fiche, poin)
            ordcor = fiche.ordcorb
            absc = fiche.absc

            ' ts is 1 only for the first record of the range. f7rowcol receives it together with
            ' the curve number and abscissa of that record.
            If rintero = debu Then ts = 1 Else ts = 0
            po7f = f7rowcol(ts, ordcor, absc, po7i, nocor)
            ' A positive po7i after the call means the returned weight is shown; otherwise the
            ' weight column reads "n/a".
            If po7i > 0 Then
                pon7si = CStr(po7f)
            Else
                pon7si = "n/a"
            End If

840:            drz_currenty(11, 0, wxi(0, nu, curSM, "y"), 0, 0)
            drz_currentx(11, 0, 0, 0, 0)

850:            If UCase(fiche3.qdati) = "O" Then
860:                dida = CInt(fiche.absc)
870:                drz_print(11, 0, "enr. :" & rintero & Space(5) & "courbe/curve  : " & CStr(fiche.ordcorb) & Space(5) & "point   :" & fiche.ordpnt & Space(5) & " absc. :" & calcul.day2(dida) & "/" & calcul.month2(dida) & "/" & calcul.year2(dida) & Space(10) & " ordo. :" & fiche.ordo & Space(5) & " poids :" & pon7si & Space(5) & fiche.Filter_Renamed & Space(5) & fiche.minrepi, 0, 0)
            Else
890:                drz_print(11, 0, "enr. :" & rintero & Space(5) & "courbe/curve  : " & CStr(fiche.ordcorb) & Space(5) & "point   :" & fiche.ordpnt & Space(5) & " absc. :" & CStr((fiche.absc)) & Space(10) & " ordo. :" & fiche.ordo & Space(5) & " poids :" & pon7si & Space(5) & fiche.Filter_Renamed & Space(5) & fiche.minrepi, 0, 0)
            End If

910:            nu = checkl(nu, limlin, Space(20) & mess(1392, 0) & " : " & fichiers)
            ' The header handed to checkl is the same file title printed at the top of this
            ' listing.
            If testkit(1) Then sortie2() : Exit Sub
            nu = nu + 1
        Next
        If nocor > 0 Then
            defca = showmess(0, mess(1179, 0) & " = " & CStr(nocor), 48, "information")
        End If
        ' Only after a chosen range: Yes to mess 855 goes back to ask for a new start at label
        ' 680, so several ranges can be listed one after another.
        If ouinon2 = "O" Then
            If showmess(1, mess(855, 0), 36, mess(856, 0)) = MsgBoxResult.Yes Then GoTo 680
        End If

1030:       If impress = "o" Then
1040:           Feuille3.Commande4.Enabled = False
        Else
1060:           Feuille3.Commande4.Enabled = True
        End If
1072:       If nu > 1 Then
            Feuille1.Commande1.Enabled = True
            Feuille1.Show()
            udrzload()
            Texte1 = concatext(1, "appuyez sur enter/click on enter")
            Feuille3.Commande2.Enabled = False
            antwort = "n"
            evalutext()
            If testkit(1) Then sortie2() : Exit Sub
            suite = Feuille3.Texte2.Text
        End If
        ' With more points than limlin, the fiche7 listing comes after the points instead of
        ' before them.
        If numpnd > limlin Then listf7()

1080:       drz_cls(11, 0)

1082:       If fiche3.ynomi > 0 Then
1084:           drz_print(11, 0, mess(911, 0), 0, 0)
1090:           For u = 1 To 25
                ' Uses the same xcom layout choice as com25. All 25 name records are shown, one
                ' per row, numbered from 1.
                If xcom <> "1" Then
1100:                   FileGet(4, fiche4, u)
                    dim0 = fiche4.varnomi
                Else
                    FileGet(4, fiche6, u)
                    dim0 = fiche6.varnomi
                End If
1110:               drz_currenty(11, 0, wxi(0, u, curSM, "y"), 0, 0)
                drz_currentx(11, 0, 0, 0, 0)
                drz_print(11, 0, CStr(u) & Space(1), 1, 0)
                drz_print(11, 0, dim0, 1, 1)
            Next
1130:           If impress = "o" Then
1140:               Feuille3.Commande4.Enabled = False
            Else
1160:               Feuille3.Commande4.Enabled = True
            End If
        Else
            ' With ynomi at zero or below there are no variable names to show, and mess 912 is
            ' printed under the heading instead of a list.
            drz_print(11, 0, mess(911, 0), 0, 0)
            drz_print(11, 0, "", 0, 0)
            drz_print(11, 0, mess(912, 0), 0, 0)
        End If

        udrzload()
        Texte1 = concatext(1, "appuyez sur enter/click on enter")
        Feuille3.Commande2.Enabled = False
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie2() : Exit Sub
        suite = Feuille3.Texte2.Text
        ' com25 shows the comments with its own pauses, and can repeat itself on "annul".
        com25()
1185:       If impress = "o" Then
1186:           Feuille3.Commande4.Enabled = False
        Else
1188:           Feuille3.Commande4.Enabled = True
        End If
        Feuille1.Commande1.Enabled = True
        Feuille1.Show()
        udrzload()
        Texte1 = concatext(1, mess(238, 1))
        Feuille3.Commande2.Enabled = False
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie2() : Exit Sub
1191:       repet = repet + 1
1200:       If impress <> "o" Then GoTo 1920
        ' From here on, printing has been requested (impress is "o"). The print dialog is set up,
        ' any open document is ended, and the copy count is read from the dialog's
        ' PrinterSettings.
        dialoc = "o"
        dialog_printerdefault(6, -1)
        dialog_cancelerror(6, -1, "")
1204:       printer_enddoc()
1206:       printdialog()
1208:       copie = Feuille6.Dialogue1Print.PrinterSettings.Copies
        ' cn counts the copies printed. Each copy is a separate document, built by repeating the
        ' sections from label 1470.
        cn = 1
        dialoc = "n"
1210:       udrzload()
        Texte1 = concatext(1, mess(239, 1))
1212:       Texte1 = concatext(1, q & mess(240, 1))
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie2() : Exit Sub
        ' noyes is given "oui" as its second argument here. Any mportrait other than "N" takes the
        ' first pair of line limits below.
        mportrait = noyes(intermed, "oui")

1214:       If intermed = "annul" Then defca = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo 1206
1215:       printer_fontname(printerv1)
        ' printerv1 to printerv4 set the printer font name, size, bold and italic, in that order
        ' of calls.
        printer_fontsize(printerv2)

1216:       printer_fontbold(printerv3)
        printer_fontitalic(printerv4)

1220:       udrzload()
        Texte1 = concatext(1, mess(241, 1))
1222:       Texte1 = concatext(1, mess(242, 1))

1230:       antwort = "o"
        evalutext()
        If testkit(1) Then sortie2() : Exit Sub

1240:       If intermed = "annul" Then defca = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo 270
        ' The section number must be numeric and, per chekinteger, a whole number from 1 to 6.
        ' Otherwise an error message is shown and the prompt repeats.
        If isi13numerik(intermed) = False Then defca = showmess(0, mess(18, 0), 16, mess(96, 0)) : GoTo 1220

1250:       If chekinteger(intermed, 1, 6) <> "ok" Then defca = showmess(0, mess(18, 0), 16, mess(96, 0)) : GoTo 1220
1252:       girm = CShort(intermed)
        ' Both arrays are sized so that index 1 exists before any range is stored, including the
        ' single full range set when no ranges are chosen.
        ReDim rivar(1), rivar2(1)
1260:       If girm = 3 Or girm = 6 Then
1270:           udrzload()
            Texte1 = concatext(1, mess(233, 1))
            antwort = "n"
            evalutext()
            If testkit(1) Then sortie2() : Exit Sub
1280:           If intermed = "annul" Then defca = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo 270
1290:           ouinon2 = noyes(intermed, "")
1300:           If ouinon2 = "O" Then
                nbplage = 0
1305:               nbplage = nbplage + 1
                ' Each new range adds one slot, and ReDim Preserve keeps the ranges already
                ' entered.
                ReDim Preserve rivar(nbplage), rivar2(nbplage)

1310:               udrzload()
                ' The start and end prompts follow the same rules as on screen. "annul" in either
                ' one returns to the orientation question at label 1210.
                Texte1 = concatext(1, mess(234, 1))
                antwort = "n"
                evalutext()
                If testkit(1) Then sortie2() : Exit Sub

1320:               If intermed = "annul" Then defca = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo 1210

1330:               If intermed = "" Then rivar(nbplage) = 1 : GoTo 1370

1350:               If Not isi13numerik(intermed) Then GoTo 1310
                If CInt(intermed) <> CSng(intermed) Then GoTo 1310

1355:               rivar(nbplage) = CInt(intermed)
1360:               If rivar(nbplage) < 1 Or rivar(nbplage) > nopi2 Then defca = showmess(0, mess(236, 0), 16, mess(98, 0)) : GoTo 1310
1370:               udrzload()
                Texte1 = concatext(1, mess(235, 1) & Space(1) & CStr(nopi2) & Space(1) & ")")
                antwort = "n"
                evalutext()
                If testkit(1) Then sortie2() : Exit Sub

1380:               If intermed = "annul" Then defca = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo 1210

1390:               If intermed = "" Then rivar2(nbplage) = nopi2 : GoTo 1470

1410:               If Not isi13numerik(intermed) Then GoTo 1370
                If CInt(intermed) <> CSng(intermed) Then GoTo 1370

1415:               rivar2(nbplage) = CInt(intermed)
1420:               If rivar2(nbplage) < rivar(nbplage) Or rivar2(nbplage) > nopi2 Then defca = showmess(0, mess(236, 0), 16, mess(98, 0)) : GoTo 1370

                ' ouinon2 is always "O" inside this branch, so the question about another range is
                ' always asked. Yes adds a range at label 1305.
                If ouinon2 = "O" Then
                    If showmess(1, mess(855, 0), 36, mess(856, 0)) = MsgBoxResult.Yes Then GoTo 1305
                End If
            Else
1440:               rivar(1) = 1 : rivar2(1) = nopi2
                ' Without chosen ranges, a single range covers every record from 1 to nopi2.
                nbplage = 1
            End If
        End If

1470:       If girm = 1 Or girm = 6 Then
            ' girm selects the sections: 1 general data, 2 curve table, 3 points, 4 comments,
            ' 5 variable names, 6 all of them. Point ranges are asked for only when girm is 3
            ' or 6.
            print_gal()
        End If
1580:       If girm = 2 Or girm = 6 Then
            print_cb()
        End If
1660:       If girm = 3 Or girm = 6 Then
1670:           printer_print(mess(244, 0), 0, 0)
1680:           marco = 1
1690:           If mportrait <> "N" Then
                ' Lines per page before the font adjustment: when calvers() is 1, 79 if mportrait
                ' is not "N" and 50 if it is. In any other case it is 25, after a warning.
                If calvers() = 1 Then
                    marbas = 79
                Else
                    defca = showmess(0, mess(876, 0), 64, mess(37, 0))
                    marbas = 25
                End If
            Else
                If calvers() = 1 Then
                    marbas = 50
                Else
                    defca = showmess(0, mess(876, 0), 64, mess(37, 0))
                    marbas = 25
                End If
            End If

1702:           For bub = 1 To nbplage
                ' nocor restarts for each range, so its count is reported per range.
                nocor = 0
                j1 = rivar(bub)
                j2 = rivar2(bub)
                For rintero = j1 To j2
                    poin = calcnumpos1(nbc, rintero)
                    FileGet(1, fiche, poin)
                    ordcor = fiche.ordcorb
                    absc = fiche.absc

                    ' ts is 1 whenever the record equals the start of the first range. This
                    ' mirrors the screen loop's test on debu.
                    If rintero = rivar(1) Then ts = 1 Else ts = 0
                    po7f = f7rowcol(ts, ordcor, absc, po7i, nocor)
                    If po7i > 0 Then
                        pon7si = CStr(po7f)
                    Else
                        pon7si = "n/a"
                    End If

1710:                   If marco > marbas * 8 / printz.prs_fontsize(1) Then
                        ' A page holds marbas * 8 / font size lines. With marbas 79 and a 10-point
                        ' font the limit is 63.2, so a new page starts when marco reaches 64; at 8
                        ' points the limit is exactly 79.
                        printer_newpage()
                        marco = 1
                    End If
                    ' print_pnt prints the record just read, using fiche, rintero and pon7si as
                    ' set above.
                    print_pnt()
1780:                   marco = marco + 1
                Next
                If nocor > 0 Then
                    defca = showmess(0, mess(1179, 0) & " = " & CStr(nocor), 48, "information")
                End If
            Next
1800:           printer_newpage()
        End If

1820:       If girm = 5 Or girm = 6 Then
            print_vnn()
        End If
        If girm = 4 Or girm = 6 Then
            print_com()
        End If
1882:       If cn < copie Then
1890:           printer_enddoc()
1892:           cn = cn + 1
            ' Goes back to reprint every chosen section for the next copy. The section and range
            ' prompts are not asked again.
            GoTo 1470
        End If

1898:       printer_enddoc()

1920:       pclose(0)
        ' impress is set back to "n" on the way out.
        impress = "n"
        sortie2()
        Exit Sub

2000:       FileGet(2, fiche12, 1)
        ' Periodic data set: record 1 of file 2 gives the periodicity and numb, the number of
        ' fiche13 records then listed from file 3.
        drz_cls(11, 0)
        drz_print(11, 0, mess(231, 0), 0, 0)
        drz_print(11, 0, "périodicité/periodicity" & Chr(9) & (fiche12.perio), 0, 0)
        drz_print(11, 0, "nombre de périodes/number of periods" & Chr(9) & CStr(fiche12.numb), 0, 0)
        udrzload()
        Feuille3.Commande4.Enabled = True
2010:       keyp = "ena"
        Feuille1.Show()
        Texte1 = concatext(1, "appuyer sur enter/click on enter")
        antwort = "n"
        evalutext()
        ' "annul" at this pause reopens the file dialog at label 190.
        If intermed = "annul" Then GoTo 190
        If testkit(1) Then sortie2() : Exit Sub
        suite = Feuille3.Texte2.Text
        'valeurs périodiques/periodic values
        drz_cls(11, 0)
        nu = 1
        drz_print(11, 0, "valeurs périodiques/periodic values", 0, 0)
        ' One row per period. When checkl hands back 1 after the first period, a fresh screen has
        ' started, and the heading is printed again.
        For i2 = 1 To fiche12.numb
            FileGet(3, fiche13, i2)
            drz_print(11, 0, "période n° " & Space(1) & CStr(i2) & Chr(9) & CStr(fiche13.valabs), 0, 0)

            nu = checkl(nu, 25, "")
            If nu = 1 And i2 > 1 Then drz_print(11, 0, "valeurs périodiques/periodic values", 0, 0)
            If testkit(1) Then sortie2() : Exit Sub
            nu = nu + 1
        Next
2030:       udrzload()
        Texte1 = concatext(1, mess(245, 1))
        antwort = "n"
        evalutext()
        ' "annul" at the closing prompt lists the periodic data again from label 2000.
        If intermed = "annul" Then GoTo 2000
        If testkit(1) Then sortie2() : Exit Sub
        suite = Feuille3.Texte2.Text
        repet = repet + 1
        sortie2()
        sortie2()
        Exit Sub

3000:       FileGet(2, fiche10, 1)
        ' Grid data set: record 1 of file 2 gives dimx and dimy. File 3 holds dimx x-criteria,
        ' then dimy y-criteria, then dimx * dimy values.
        drz_cls(11, 0)
        drz_print(11, 0, mess(231, 0), 0, 0)
        drz_print(11, 0, "dimension x" & Chr(9) & CStr(fiche10.dimx), 0, 0)
        drz_print(11, 0, "dimension y" & Chr(9) & CStr(fiche10.dimy), 0, 0)

        udrzload()
        Feuille3.Commande4.Enabled = True
        keyp = "ena"
        Feuille1.Show()
        Texte1 = concatext(1, "appuyer sur enter/click on enter")
        antwort = "n"
3010:       evalutext()
        If intermed = "annul" Then GoTo 190
        ' This listing tests varquit rather than testkit(1) to decide whether to leave.
        If varquit = "O" Then sortie2() : Exit Sub
        suite = Feuille3.Texte2.Text

        drz_cls(11, 0)
        nu = 1
        drz_print(11, 0, mess(1351, 0) & " : X", 0, 0)
        For i1 = 1 To fiche10.dimx
            FileGet(3, fiche11, i1)
            drz_print(11, 0, "critère x/criterium x " & Space(1) & CStr(i1) & Space(10) & CStr(fiche11.valxy), 0, 0)

            nu = checkl(nu, 25, "")
            If nu = 1 And i1 > 1 Then drz_print(11, 0, mess(1351, 0) & " : X", 0, 0)
            If varquit = "O" Then Exit Sub
            nu = nu + 1
        Next

        drz_print(11, 0, "", 0, 0)
        drz_print(11, 0, mess(1351, 0) & ": Y", 0, 0)

        nu = nu + 1

        w = 1
        ' The y-criteria follow the x ones in file 3, while w numbers them from 1 on screen.
        For i1 = fiche10.dimx + 1 To fiche10.dimx + fiche10.dimy
            FileGet(3, fiche11, i1)
            drz_print(11, 0, "critère y/criterium y " & Space(1) & CStr(w) & Space(10) & CStr(fiche11.valxy), 0, 0)

            nu = checkl(nu, 25, "")
            If nu = 1 And w > 1 Then drz_print(11, 0, mess(1351, 0) & " : Y", 0, 0)
            If varquit = "O" Then Exit Sub
            nu = nu + 1
            w = w + 1
        Next
        w1 = 1
        w = 1
        drz_print(11, 0, "", 0, 0)
        drz_print(11, 0, mess(1352, 0), 0, 0)
        ' Values are stored x-major. With dimx 2 and dimy 3, records 6 to 11 hold (1,1), (1,2),
        ' (1,3), (2,1), (2,2) and (2,3). w1 is the x index and w the y index; w wraps to 1 after
        ' dimy and steps w1 on.
        For i1 = fiche10.dimx + fiche10.dimy + 1 To fiche10.dimx * fiche10.dimy + fiche10.dimx + fiche10.dimy
            FileGet(3, fiche11, i1)
            drz_print(11, 0, "valeur (x,y) " & Space(1) & "(" & CStr(w1) & "," & CStr(w) & ")" & Space(10) & CStr(fiche11.valxy), 0, 0)

            nu = checkl(nu, 25, "")
            If nu = 1 And i1 > 1 Then drz_print(11, 0, mess(1352, 0), 0, 0)

            If varquit = "O" Then Exit Sub
            nu = nu + 1
            w = w + 1
            If w > fiche10.dimy Then w1 = w1 + 1 : w = 1
        Next
        udrzload()
        Texte1 = Texte1 & mess(245, 0)
        antwort = "n"
3050:       evalutext()
        ' "annul" at the closing prompt lists the grid again from label 3000.
        If intermed = "annul" Then GoTo 3000
        If testkit(1) Then sortie2() : Exit Sub
        suite = Feuille3.Texte2.Text
        repet = repet + 1
        sortie2()

        Exit Sub
erreur:
5100:       errorplus()
        ' Errors 380 and 32755 offer a restart. A Yes (result 6) resumes at label 10 and runs the
        ' whole listing again; any other answer goes to the cleanup at 5180.
        Select Case Err.Number
            Case 380, 32755
                rettd = showmess(1, ErrorToString() & "." & Space(1) & mess(196, 0), 36, mess(98, 0))
                If rettd = 6 Then Resume 10
                Resume 5180
            ' An overflow shows a message, and execution continues with the statement after the
            ' failing one.
            Case 6 'overflow
5120:               defca = showmess(0, ErrorToString() & msgplus & mess(667, 0), 16, mess(98, 0))
5130:               Resume Next
            ' Other errors offer a Retry (result 4), which resumes the failing statement; any
            ' other answer goes to the cleanup.
            Case Else
5150:               If showmess(1, ErrorToString() & msgplus & mess(668, 0), 21, mess(98, 0)) = 4 Then
5160:                   Resume
                End If
                Resume 5180
        End Select
5180:       repet = repet + 1
        ' The cleanup counts a repeat, sets varquit to "O" and leaves through sortie rather than
        ' sortie2.
        varquit = "O"
        sortie()
    End Sub

    ''' <summary>
    ''' Hides the image shown while witnes is 1 and clears witnes, so a second call does nothing.
    ''' </summary>
    Sub nomormsg()
        If witnes = 1 Then imgdefhide() : witnes = 0
    End Sub

    ''' <summary>
    ''' Lists the records of file 7, one entry per record, showing record number, curve number,
    ''' padded curve name, abscissa and weight, then pauses. The curve names come from nom, so
    ''' progintero's curve loop must have filled it, and every numcorbi must lie within its bounds.
    ''' </summary>
    Sub listf7()
        Dim val1, val2, val0, val3, So As Short
        Dim val6, val7 As Single
        Dim val8 As Integer
        On Error GoTo erreur
        'affichage des valeurs
500:        drz_cls(11, 0)
        drz_print(11, 0, mess(1116, 0), 0, 0)
        msg577 = mess(577, 0)
        msg757 = mess(757, 0)
        msg804 = mess(804, 0)
        msg1117 = mess(1117, 0)
        msg1118 = mess(1118, 0)
        ' Record count of file 7: its length divided by the fiche7 record length.
        val1 = LOF(7) / Len(fiche7)
505:        val2 = 1
510:        For val0 = 1 To val1
520:            So = fget(0, 7, val0, 0, 7, "r")
            val3 = fiche7.numcorbi
            val6 = fiche7.pabsci
            val7 = fiche7.pondsti
            val8 = fiche7.nureci
            ' The name is trimmed and padded again on each use, because namepnt pads nom in place.
            nom(val3) = RTrim(nom(val3))
            namepnt(val3)
            ' Both resolution branches print the same two rows.
            If resoh < 800 Then
                drz_print(11, 0, CStr(val0) & Space(1) & msg804 & Space(1) & CStr(val8) & Space(2) & msg577 & Space(1) & CStr(val3) & Space(1) & nom(val3), 2, 0)
                drz_print(11, 0, msg1117 & Space(1) & CStr(val6) & Space(2) & msg1118 & Space(1) & CStr(val7), 0, 0)
            Else
                drz_print(11, 0, CStr(val0) & Space(1) & msg804 & Space(1) & CStr(val8) & Space(2) & msg577 & Space(1) & CStr(val3) & Space(1) & nom(val3), 2, 0)
                drz_print(11, 0, msg1117 & Space(1) & CStr(val6) & Space(2) & msg1118 & Space(1) & CStr(val7), 0, 0)
            End If
            ' checkl gets the row count against limlin, and returns the count to continue from
            ' before it is advanced.
            val2 = checkl(val2, limlin, "")
            If testkit(1) Then sortie2() : Exit Sub
530:            val2 = val2 + 1
        Next
555:        udrzload()
        Texte1 = concatext(1, "appuyez sur enter/click on enter")
        Feuille3.Commande2.Enabled = False
        antwort = "n"

575:        If impress = "o" Then
            Feuille3.Commande4.Enabled = False
        Else
            Feuille3.Commande4.Enabled = True
        End If
700:        evalutext()
        If testkit(1) Then sortie2() : Exit Sub
        suite = Feuille3.Texte2.Text

        Exit Sub
erreur:
905:        errorplus()
        ' Yes (result 6) continues after the failing statement; any other answer quits through
        ' label 915.
        So = showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0))
        If So = 6 Then Resume Next
        Resume 915
915:        varquit = "O"
        sortie()
    End Sub

    ''' <summary>
    ''' Scales a line count by resov / 640 and then by 8 / screenv2, truncating after each step.
    ''' With ll 20, resov 480 and screenv2 8 this gives Int(15) = 15, then Int(15 * 8 / 8) = 15.
    ''' </summary>
    Function calim(ByRef ll As Short) As Short
        Dim t As Short = Int(ll * resov / 640)
        Return Int(t * 8 / screenv2)
    End Function

    ''' <summary>
    ''' Prints strvar in bold with colour 8388613, then restores regular weight and colour 0. An nl0
    ''' of 1 passes 1 to drz_print, the same value gendata passes with its labels; any other value
    ''' passes 0. Returns 0 unless the error path quits.
    ''' </summary>
    Function decorate(ByRef strvar As String, ByRef nl0 As Short) As Short
        On Error GoTo erreur
        Feuille1.Image1.Font = VB6.FontChangeBold(Feuille1.Image1.Font, True)
        drz_forecolor(11, 0, 8388613)
        If nl0 = 1 Then
            drz_print(11, 0, strvar, 1, 0)
        Else
            drz_print(11, 0, strvar, 0, 0)
        End If

        Feuille1.Image1.Font = VB6.FontChangeBold(Feuille1.Image1.Font, False)
        drz_forecolor(11, 0, 0)

        decorate = 0
        Exit Function

erreur:
1555:       errorplus()
        ' Yes (result 6) continues after the failing statement. Otherwise varquit is set to "O"
        ' and sortie is called.
        If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then Resume Next
        Resume 1558
1558:       varquit = "O"
        sortie()
    End Function

    ''' <summary>
    ''' Prints the general-data fields with labels from lab, taking column 1 for French and column 2
    ''' for English, one pass per record of file 3. Each value goes through decorate, so it is drawn
    ''' bold and coloured beside its plain label.
    ''' </summary>
    Sub gendata()
        Dim d1 As String
        Dim test As Short
        Dim g1 As Short
        ' Rows 1 to 22 hold labels. Rows 23 to 25 are empty in both languages and are never
        ' printed.
        Dim lab(25, 2) As String

        lab(1, 1) = "  nombre de courbes :  "
        lab(2, 1) = "  changt. var. x :  "
        lab(3, 1) = "  changt. var. y :  "
        lab(4, 1) = "  pondération :  "
        lab(5, 1) = "  dates :  "
        lab(6, 1) = "  option date :  "
        lab(7, 1) = "  chiffres significatifs y :  "
        lab(8, 1) = "  chiffres significatifs x :  "
        lab(9, 1) = "  option couleurs :  "
        lab(10, 1) = "  valeur changt. var. x  ="
        lab(11, 1) = "  nombre de lignes  ="
        lab(12, 1) = "  nombre de colonnes   ="
        lab(13, 1) = "  filtre des données :  "
        lab(14, 1) = "  ancrage du filtre des données :  "
        lab(15, 1) = "  étendue du filtre des données :  "
        lab(16, 1) = "  position ancrage du filtre des données :  "
        lab(17, 1) = "  mise à jour changement de variable :"
        lab(18, 1) = "  axe filtré :"
        lab(19, 1) = "  nombre de points pour variable non numérique :"
        lab(20, 1) = "  axe de la variable non numérique : "
        lab(21, 1) = "  activation commentaires étendus : "
        lab(22, 1) = "  titre :"
        lab(23, 1) = ""
        lab(24, 1) = ""
        lab(25, 1) = ""
        lab(1, 2) = "  number of curves :  "
        lab(2, 2) = "  shifting var. x :  "
        lab(3, 2) = "  shifting var. y :  "
        lab(4, 2) = "  weight :  "
        lab(5, 2) = "  dates :  "
        lab(6, 2) = "  date option :  "
        lab(7, 2) = "  number of figures on oy :  "
        lab(8, 2) = "  number of figures on ox :  "
        lab(9, 2) = "  color option :  "
        lab(10, 2) = "  value of shifting of var. x  ="
        lab(11, 2) = "  number of lines  ="
        lab(12, 2) = "  number of columns   ="
        lab(13, 2) = "  data filtering :  "
        lab(14, 2) = "  origin of data filter :  "
        lab(15, 2) = "  scope of data filter :  "
        lab(16, 2) = "  position of origin of data filter:  "
        lab(17, 2) = "  update of shifting on var. x  :"
        lab(18, 2) = "  filterd axis :"
        lab(19, 2) = "  number of points for non-numerical variable :"
        lab(20, 2) = "  axis of the non-numerical variable : "
        lab(21, 2) = "  extended comments enabled : "
        lab(22, 2) = "  title :"
        lab(23, 2) = ""
        lab(24, 2) = ""
        lab(25, 2) = ""

        ' Record count of file 3. progintero lets at most one record through, but the loop handles
        ' any count and leaves rintero one past the last record.
        Dim n0 As Integer = LOF(3) / Len(fiche3)
        rintero = 1
        Do While rintero <= n0
            ' ficheo3 runs for the record numbered rintero, before its values are formatted below.
            ficheo3()
            ' An x-figures code of 1 or less is shown as "n/a" instead of going through sigxyint,
            ' which would return "0". The y code always goes through sigxyint.
            If sigxo > 1 Then
                sigxinto = sigxyint(sigxo)
            Else
                sigxinto = "n/a"
            End If
            sigyinto = sigxyint(sigyo)
            If langue = "F" Then g1 = 1 Else g1 = 2

            drz_print(11, 0, lab(1, g1) & Space(1), 1, 0)
            d1 = CStr(nbcou)
            ' The number of curves, both shift values and the dates value pass 1 to decorate, like
            ' their labels; every other value passes 0.
            test = decorate(d1, 1)
            drz_print(11, 0, lab(2, g1) & Space(1), 1, 0)
            test = decorate(chvarxo, 1)
            drz_print(11, 0, lab(3, g1) & Space(1), 1, 0)
            test = decorate(chvaryo, 1)
            drz_print(11, 0, lab(4, g1) & Space(1), 1, 0)
            test = decorate(pondero, 0)
            drz_print(11, 0, lab(5, g1) & Space(1), 1, 0)
            test = decorate(qdato, 1)
            drz_print(11, 0, lab(6, g1) & Space(1), 1, 0)
            d1 = CStr(opdato)
            test = decorate(d1, 0)
            drz_print(11, 0, lab(7, g1) & Space(1), 1, 0)
            test = decorate(sigyinto, 0)
            drz_print(11, 0, lab(8, g1) & Space(1), 1, 0)
            test = decorate(sigxinto, 0)
            drz_print(11, 0, lab(9, g1) & Space(1), 1, 0)
            d1 = CStr(opcolo)
            test = decorate(d1, 0)
            drz_print(11, 0, lab(10, g1) & Space(1), 1, 0)
            d1 = CStr(delto)
            test = decorate(d1, 0)
            drz_print(11, 0, lab(11, g1) & Space(1), 1, 0)
            d1 = CStr(ligno)
            test = decorate(d1, 0)
            drz_print(11, 0, lab(12, g1) & Space(1), 1, 0)
            d1 = CStr(colono)
            test = decorate(d1, 0)
            drz_print(11, 0, lab(13, g1) & Space(1), 1, 0)
            test = decorate(filtro, 0)
            drz_print(11, 0, lab(14, g1) & Space(1), 1, 0)
            d1 = CStr(filpnto)
            test = decorate(d1, 0)
            drz_print(11, 0, lab(15, g1) & Space(1), 1, 0)
            d1 = CStr(filscopo)
            test = decorate(d1, 0)
            drz_print(11, 0, lab(16, g1) & Space(1), 1, 0)
            test = decorate(filposo, 0)
            drz_print(11, 0, lab(17, g1) & Space(1), 1, 0)
            test = decorate(chmano, 0)
            drz_print(11, 0, lab(18, g1) & Space(1), 1, 0)
            test = decorate(axefilo, 0)
            drz_print(11, 0, lab(19, g1) & Space(1), 1, 0)
            d1 = CStr(ynumo)
            test = decorate(d1, 0)
            drz_print(11, 0, lab(20, g1) & Space(1), 1, 0)
            test = decorate(yaxo, 0)

            d1 = lab(21, g1) & Space(1)
            drz_print(11, 0, d1, 1, 0)
            test = decorate(xcomento, 0)
            drz_print(11, 0, lab(22, g1) & Space(1), 1, 0)
            test = decorate(titro, 0)

            rintero = rintero + 1
        Loop

    End Sub

    ''' <summary>
    ''' Pads nom(il) with dots in place. Names under 11 characters become 30 long, names of 11 to 20
    ''' characters become 20 long, and longer names are left alone. "abc" gets 27 dots, and an
    ''' 11-character name gets 9.
    ''' </summary>
    Sub namepnt(ByRef il As Short)
        Dim vina As Short = 30
        Dim vinu As Short = 20
        If Len(nom(il)) < 11 Then
            nom(il) = Left((nom(il) & New String("."c, vina)), vina)
        Else
            If Len(nom(il)) < 21 Then
                nom(il) = Left((nom(il) & New String("."c, vinu)), vinu)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Printed form of gendata. It reads fiche3 directly for every record of file 3, with its
    ''' labels written in the code rather than taken from lab. Two empty lines close the section.
    ''' rintero serves as the loop counter, overwriting the shared record number.
    ''' </summary>
    Sub print_gal()
        Dim var2 As Short
        Dim i14 As Integer = LOF(3) / Len(fiche3)

        For rintero = 1 To i14
            FileGet(3, fiche3, rintero)
            If langue = "F" Then
                printer_print("DONNEES GENERALES", 0, 0)
                printer_print("nombre de courbes :  ", 1, 0)
                printer_print(CStr(fiche3.nbci), 1, 0)
                printer_print("  changt. var. x :  ", 1, 0)
                printer_print(fiche3.chvarxi, 1, 0)
                printer_print("  changt. var. y :  ", 1, 0)
                printer_print(fiche3.chvaryi, 1, 0)
                printer_print("  pondération :  ", 1, 0)
                printer_print(fiche3.ponderi, 0, 0)
                printer_print("dates :  ", 1, 0)
                printer_print(fiche3.qdati, 1, 0)
                printer_print("  option date :  ", 1, 0)
                printer_print(CStr(fiche3.opdati), 1, 0)
                printer_print("  chiffres significatifs y :  ", 1, 0)
                printer_print(CStr(fiche3.sigyi), 1, 0)
                printer_print("  chiffres significatifs x :  ", 1, 0)
                printer_print(CStr(fiche3.sigxi), 1, 0)
                printer_print("  option couleurs :  ", 1, 0)
                printer_print(CStr(fiche3.opcoli), 0, 0)
                printer_print("valeur changt. var. x  =", 1, 0)
                printer_print(CStr(fiche3.delti), 0, 0)
                printer_print("nombre de lignes  =", 1, 0)
                printer_print(CStr(fiche3.ligni), 0, 0)
                printer_print("nombre de colonnes   =", 1, 0)
                printer_print(CStr(fiche3.coloni), 0, 0)
                printer_print("filtre des données :  ", 1, 0)
                printer_print(fiche3.filtri, 0, 0)
                printer_print("ancrage du filtre des données :  ", 1, 0)
                printer_print(CStr(fiche3.filpnti), 0, 0)
                printer_print("étendue du filtre des données :  ", 1, 0)
                printer_print(CStr(fiche3.filscopi), 0, 0)
                printer_print("position ancrage du filtre des données :  ", 1, 0)
                printer_print(fiche3.filposi, 0, 0)
                printer_print("axe filtré :", 1, 0)
                printer_print(fiche3.axefili, 0, 0)
                printer_print("mise à jour changement de variable :", 1, 0)
                printer_print(fiche3.chmani, 0, 0)
                printer_print("nombre de points pour variable non numérique :", 1, 0)
                printer_print(CStr(fiche3.ynomi), 0, 0)
                printer_print("axe de la variable non numérique : ", 1, 0)
                printer_print(fiche3.yaxi, 0, 0)
                printer_print("activation commentaires étendus : ", 1, 0)
                ' xcomenti is turned into a code by ascp, and the text that extxco returns for
                ' that code is printed.
                var2 = ascp(fiche3.xcomenti)
                printer_print(extxco(var2, 1), 0, 0)
                printer_print("titre :", 1, 0)
                printer_print(fiche3.titri, 0, 0)
            Else
                printer_print(" GENERAL DATA", 0, 0)
                printer_print("number of curves :  ", 1, 0)
                printer_print(CStr(fiche3.nbci), 1, 0)
                printer_print("  shift of var. x :  ", 1, 0)
                printer_print(fiche3.chvarxi, 1, 0)
                printer_print("  shift of var. y :  ", 1, 0)
                printer_print(fiche3.chvaryi, 1, 0)
                printer_print("  weight :  ", 1, 0)
                printer_print(fiche3.ponderi, 0, 0)
                printer_print("dates :  ", 1, 0)
                printer_print(fiche3.qdati, 1, 0)
                printer_print("  date option :  ", 1, 0)
                printer_print(CStr(fiche3.opdati), 1, 0)
                printer_print("  significative figures y :  ", 1, 0)
                printer_print(CStr(fiche3.sigyi), 1, 0)
                printer_print("  significative figures x :  ", 1, 0)
                printer_print(CStr(fiche3.sigxi), 1, 0)
                printer_print("  color option :  ", 1, 0)
                printer_print(CStr(fiche3.opcoli), 0, 0)
                printer_print("value of var. x shift=", 1, 0)
                printer_print(CStr(fiche3.delti), 0, 0)
                printer_print("number of lines  =", 1, 0)
                printer_print(CStr(fiche3.ligni), 0, 0)
                printer_print("number of columns   =", 1, 0)
                printer_print(CStr(fiche3.coloni), 0, 0)
                printer_print("filter of data :  ", 1, 0)
                printer_print(fiche3.filtri, 0, 0)
                printer_print("origin of data filter :  ", 1, 0)
                printer_print(CStr(fiche3.filpnti), 0, 0)
                printer_print("scope of data filter :  ", 1, 0)
                printer_print(CStr(fiche3.filscopi), 0, 0)
                printer_print("position of origin of data filter :  ", 1, 0)
                printer_print(fiche3.filposi, 0, 0)
                printer_print("filtered axis :", 1, 0)
                printer_print(fiche3.axefili, 0, 0)
                printer_print("update of shift of var. :", 1, 0)
                printer_print(fiche3.chmani, 0, 0)
                printer_print("number of points for non-numerical variable :", 1, 0)
                printer_print(CStr(fiche3.ynomi), 0, 0)
                printer_print("axis of the non-numerical variable :", 1, 0)
                printer_print(fiche3.yaxi, 0, 0)
                printer_print("activation extended comments : ", 1, 0)
                var2 = ascp(fiche3.xcomenti)
                printer_print(extxco(var2, 1), 0, 0)
                printer_print("title :", 1, 0)
                printer_print(fiche3.titri, 0, 0)
            End If
        Next
        printer_print("", 0, 0)
        printer_print("", 0, 0)
    End Sub

    ''' <summary>
    ''' Printed curve table: one row per curve record of file 2, with the running point total at the
    ''' end of each row, then a new page. Unlike the screen table, there is no extra pass for a
    ''' separate total row. rangm is local and starts at 0 on each call.
    ''' </summary>
    Sub print_cb()
        msg577 = mess(577, 0)
        msg757 = mess(757, 0)
        msg758 = mess(758, 0)
        msg759 = mess(759, 0)
        msg663 = mess(663, 0)
        msg662 = mess(662, 0)
        msg918 = mess(918, 0)
        msg1113 = mess(1113, 0)

        printer_print(mess(243, 0), 0, 0)
        Dim rangm As Integer = 0
        Dim i14 As Integer = LOF(2) / Len(fiche2)

        For rintero = 1 To i14
            FileGet(2, fiche2, rintero)
            rangm = rangm + fiche2.nopi

            printer_print(msg577, 1, 0)
            printer_print(CStr(rintero), 1, 0)
            printer_print(Space(2) & msg662, 1, 0)
            printer_print(CStr(fiche2.nopi), 1, 0)
            printer_print(Space(2) & msg757, 1, 0)
            printer_print(CStr(fiche2.pondi), 1, 0)
            printer_print(Space(2) & msg1113, 1, 0)
            printer_print(CStr(fiche2.npndi), 1, 0)
            printer_print(Space(2) & msg758, 1, 0)
            printer_print(Trim(fiche2.nomi), 1, 0)
            printer_print(Space(2) & msg759, 1, 0)
            printer_print(CStr(fiche2.coli), 1, 0)
            printer_print(Space(2) & msg663, 1, 0)
            printer_print(CStr(fiche2.decalxi), 1, 0)
            printer_print(Space(5) & msg918, 1, 0)
            printer_print(CStr(rangm), 0, 0)
        Next

        printer_newpage()
    End Sub

    ''' <summary>
    ''' Prints one point record from the shared fiche, rintero and pon7si, so the caller must read
    ''' the record and set the weight text first. With dates on (fiche3.qdati "O" in any case), the
    ''' abscissa is converted to an integer and printed as day/month/year through calcul. Otherwise
    ''' it is printed as stored.
    ''' </summary>
    Sub print_pnt()
        Dim dida As Integer
        If UCase(fiche3.qdati) = "O" Then
            dida = CInt(fiche.absc)
            printer_print("enr./record :", 1, 0)
            printer_print(CStr(rintero), 1, 0)
            printer_print("", 1, 5)
            printer_print("courbe/curve  : ", 1, 0)
            printer_print(CStr(fiche.ordcorb), 1, 0)
            printer_print("", 1, 5)
            printer_print("point   :", 1, 0)
            printer_print(CStr(fiche.ordpnt), 1, 0)
            printer_print("", 1, 5)
            printer_print(" absc. :", 1, 0)
            printer_print(CStr(calcul.day2(dida)), 1, 0)
            printer_print("/", 1, 0)
            printer_print(CStr(calcul.month2(dida)), 1, 0)
            printer_print("/", 1, 0)
            printer_print(CStr(calcul.year2(dida)), 1, 0)
            printer_print("", 1, 10)
            printer_print(" ordo. :", 1, 0)
            printer_print(CStr(fiche.ordo), 1, 0)
            printer_print("", 1, 5)
            printer_print(" poids :", 1, 0)
            printer_print(pon7si, 1, 0)
            printer_print("", 1, 5)
            printer_print(fiche.Filter_Renamed, 1, 0)
            printer_print("", 1, 5)
            printer_print(fiche.minrepi, 0, 0)
        Else
            printer_print("enr./record :", 1, 0)
            printer_print(CStr(rintero), 1, 0)
            printer_print("", 1, 5)
            printer_print("courbe/curve  : ", 1, 0)
            printer_print(CStr(fiche.ordcorb), 1, 0)
            printer_print("", 1, 5)
            printer_print("point   :", 1, 0)
            printer_print(CStr(fiche.ordpnt), 1, 0)
            printer_print("", 1, 5)
            printer_print(" absc. :", 1, 0)
            printer_print(CStr((fiche.absc)), 1, 0)
            printer_print("", 1, 10)
            printer_print(" ordo. :", 1, 0)
            printer_print(CStr(fiche.ordo), 1, 0)
            printer_print("", 1, 5)
            printer_print(" poids :", 1, 0)
            printer_print(pon7si, 1, 0)
            printer_print("", 1, 5)
            printer_print(fiche.Filter_Renamed, 1, 0)
            printer_print("", 1, 5)
            printer_print(fiche.minrepi, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Prints the 25 variable-name records of file 4 under mess 911, in the layout that xcom
    ''' selects.
    ''' </summary>
    Sub print_vnn()
        Dim lk As Short
        printer_print(mess(911, 0), 0, 0)
        For lk = 1 To 25
            If xcom <> "1" Then
                FileGet(4, fiche4, lk)
                printer_print(CStr(lk), 1, 0)
                printer_print("", 1, 1)
                printer_print(fiche4.varnomi, 0, 0)
            Else
                FileGet(4, fiche6, lk)
                printer_print(CStr(lk), 1, 0)
                printer_print("", 1, 1)
                printer_print(fiche6.varnomi, 0, 0)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Prints the 25 comment records of file 4 under mess 237 in the layout that xcom selects.
    ''' Unlike com25, it does not wrap the text.
    ''' </summary>
    Sub print_com()
        Dim lk As Short
        printer_print(mess(237, 0), 0, 0)
        For lk = 1 To 25
            If xcom <> "1" Then
                FileGet(4, fiche4, lk)
                printer_print(CStr(lk), 1, 0)
                printer_print("", 1, 1)
                printer_print(fiche4.texti, 0, 0)
            Else
                FileGet(4, fiche6, lk)
                printer_print(CStr(lk), 1, 0)
                printer_print("", 1, 1)
                printer_print(fiche6.texti, 0, 0)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resets the listing surface to 80 by 30 scale units with scale mode 4, clears it and hides
    ''' image target 0. It also sets short3 and f3cd4 and empties stagelist for a new listing.
    ''' </summary>
    Sub f1lscreen()
        short3 = "o"
        Feuille1.Commande1.Visible = False
        f3cd4 = "O"

        drz_scalewidth(11, 0, 80)
        drz_scaleheight(11, 0, 30)

        drz_scalemode(11, 0, 4)
        stagelist = ""
        curcolor = System.Drawing.ColorTranslator.FromWin32(14548991)

        drz_cls(11, 0)
        f1imag2.curtarget = 0
        f1imag2.ivisible(0, 0)
    End Sub

    ''' <summary>
    ''' Lists every .xy file in the folder of the file picked in the dialog, with its title and
    ''' curve count taken from record 1. The list is shown on screen and also written through
    ''' printz.newfprint.
    ''' </summary>
    Sub paramfiles()
        Dim rang, rettd, defca, val2 As Short
        Dim pathr As String
        Dim tyti() As String
        Dim nbaci() As Short
        Dim fila As String
        Dim tyxy() As String
        Dim val3 As String
        Dim val4 As String
        Dim val1 As String
        Dim val5 As Short = 0
        On Error GoTo erreur
debut:      program = "paramfiles"
        defca = showmess(0, mess(1389, 0), 64, mess(37, 0))
        mnufileopen2("")
        If testkit(1) Then Exit Sub
        pathr = filepath(fichiers)

        ' Dir returns bare names, so the folder is made current to let popen open each file by
        ' name.
        ChDir(pathr)
        ' With the ReadOnly attribute, Dir returns normal files as well as read-only ones.
        fila = Dir(pathr & "\*.xy", Microsoft.VisualBasic.FileAttribute.ReadOnly)
        altaccesop = 1
        Do While fila <> ""
            If InStr(fila, ".xy") > 0 Then
                ' The three arrays grow ten slots at a time: at counts 0, 10, 20 and so on they
                ' are resized to 10, 20, 30, keeping the earlier entries.
                If val5 Mod 10 = 0 Then
                    ReDim Preserve tyxy(val5 + 10), nbaci(val5 + 10), tyti(val5 + 10)
                End If
                val5 = val5 + 1
                tyxy(val5) = fila
                rettd = popen(1, fila, 1, "b", 0, 0)
                ' A file that fails to open keeps its name in the list, with an empty title and a
                ' curve count of 0.
                If testkit(4) Then GoTo 310
                FileGet(1, fiche3, 1)
                nbaci(val5) = fiche3.nbci
                tyti(val5) = fiche3.titri
                pclose(1)
            End If
310:            fila = LCase(Dir())
        Loop
        ' The listing window is made ready before its font is chosen, as progintero does: loaded
        ' earlier, it would get no drawing surface.
        f1lscreen()
        Feuille1.Show()
        choofont1(1, 1)
        limlin = calim(20)

        ' Rows 1 and 2 hold the folder heading and a blank line.
        val2 = 2

        drz_print(11, 0, Space(20) & mess(1388, 0) & pathr, 0, 0)
        drz_print(11, 0, "", 0, 0)
        For rang = 1 To val5
            val3 = "----- "
            val1 = RTrim(tyti(rang))
            val4 = val1
            ' Names are padded to 20 characters and titles to 60. Titles under 25 characters get
            ' three tabs before the count, others get two.
            Do Until Len(tyxy(rang)) >= 20
                tyxy(rang) = tyxy(rang) & " "
            Loop

            val3 = val3 & tyxy(rang) & Chr(9)
            Do Until Len(val4) >= 60
                val4 = val4 & " "
            Loop
            If Len(val1) < 25 Then val3 = val3 & val4 & Chr(9) & Chr(9) & Chr(9) Else val3 = val3 & val4 & Chr(9) & Chr(9)
            val3 = val3 & CStr(nbaci(rang))
            drz_print(11, 0, val3, 0, 0)

            ' The printed copy uses the padded name but the title as stored, with single tabs
            ' between the fields.
            printz.newfprint(8, "----- " & tyxy(rang) & Chr(9) & tyti(rang) & Chr(9) & CStr(nbaci(rang)))
            val2 = checkl(val2, limlin, mess(1388, 0) & pathr)

            If varquit = "O" Then sortie2() : Exit Sub
            val2 = val2 + 1
        Next

        udrzload()
        Texte1 = Texte1 & mess(1387, 0)
        antwort = "n"
        f3cd2 = "N"
        f3cd3 = "N"
        f3cd4 = "N"
        f3txt2 = "N"
        evalutext()
        If varquit = "O" Then sortie2() : Exit Sub
        repet = repet + 1
        sortie2()

fin:        Exit Sub
erreur:
        errorplus()
        ' Errors 380 and 32755 offer to start again from debut. Other errors offer to continue
        ' after the failing statement. Any answer other than Yes (result 6) leaves through fin.
        Select Case Err.Number
            Case 380, 32755
                rettd = showmess(1, ErrorToString() & "." & Space(1) & mess(196, 0), 36, mess(98, 0))
                If rettd = 6 Then Resume debut
                Resume fin
            Case Else
                rettd = showmess(1, ErrorToString() & "." & Space(1) & mess(101, 0), 36, mess(98, 0))
                If rettd = 6 Then Resume Next
                Resume fin
        End Select

    End Sub

End Module
