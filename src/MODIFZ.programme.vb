' Runs an interactive editing session in which the user opens a data file, picks what to change,
' and then either hands off to other editing routines or edits records directly. Control moves by
' GoTo between labelled steps. The file-opening steps lead to the main choice at query_mod, which
' dispatches to modic, modiw, modip1/modip2, modifa or textem. The p40 steps edit the
' deseasonalisation records (fiche12/fiche13) and the p25 steps edit the linear-relation records
' (fiche10/fiche11), in both cases directly on channels 2 and 3. Every prompt follows the same
' order: udrzload, build Texte1 with concatext, set antwort and multilin, call evalutext, then
' read the reply from intermed. Module-level state such as varquit, intermed, modif, repet and the
' updated array is shared with the called routines.
Option Strict Off
Option Explicit On

Partial Module MODIFZ

	Public Sub programme()
		'2
		Dim Illnr As Short
		' locval holds the position of the § marker inside mess(87) while the main choice prompt
		' is built at query_mod.
		Dim locval As Short
		Dim loctest As Short
		Dim HILFS As String
		Dim selmod As String
		Dim selpar As String
		Dim sellin As String
		Dim q2291 As String
		Dim q2297 As String
		Dim q291 As String
		Dim q51 As String
		Dim q55 As String
		Dim q47 As String
		Dim nbper As Short
		' nextval means different things in different branches: the period index at p22a, the cell
		' number at p46, and the criterion index at p27 and p27a. In every case it leads to the
		' record number used on channel 3.
		Dim nextval As Short
		Dim filenum As Short
		Dim xpos As Short
		Dim ydim As Short
		Dim xdim As Short
		Dim dimsum As Short
		Dim ypos As Short
		Dim dashpos As Short
		Dim recno As Short
		Dim xidx As Short
		Dim yidx As Short
		Dim linecount As Short
		Dim offset As Short
		Dim xpart As String
		Dim ypart As String
		' Any run-time error from here on lands at m240, including a failed conversion of a typed
		' reply into one of the Short locals. m240 may resume at the next statement, retry the
		' failing one, or abandon the routine.
		On Error GoTo m240
		' singz1 carries a one-letter code for the file family that was opened. continueop3 turns
		' it into the next step: "2" for the main data, "W" for p40 and "Y" for p25.
		Dim singz1 As String = ""
		' When modif is "o", the introduction and the file opening are skipped and the routine
		' goes straight to the parameter prompt at p15a. p33 is the one place here that resets
		' modif.
		If modif = "o" Then GoTo p15a

        '3
        'informationen zur modification
		loctest = showmess(0, mess(57, 0), 48, mess(11, 0))
		' program is set before the introduction screen is drawn.
		program = "édition"

		'4
		f1mscreen()
		' langue picks the introduction text: "F" gives the French lines, any other value gives
		' the English lines.
		If langue = "F" Then
			Call drz_print(11, 0, "ceci est un programme de modification des données et paramêtres", 0, 0)
			Call drz_print(11, 0, "entrées pour un tracé de courbe ou pour les analyses des modules statistiques. ", 0, 0)
		Else
			Call drz_print(11, 0, "this is a module to edit data and parameters entered for", 0, 0)
			Call drz_print(11, 0, "plotting curves or for doing statistical analyses. ", 0, 0)
		End If
		Feuille1.Show()
		udrzload()

		'15
		Texte1 = concatext(1, mess(622, 1))
        '16
        Texte1 = concatext(1, q & mess(623, 1))
        '17
        drz_scaleheight(11, 0, 30)
        drz_scalewidth(11, 0, 80)
        '18
        multilin = "o"
		antwort = "n"
		evalutext()
		' Either a true testkit(1) or the reply "annul" ends the session here, before any file is
		' opened.
		If testkit(1) Or intermed = "annul" Then
			sortie()
			Exit Sub
		End If

' modif03 is entered again in two cases: the chosen data file turns out to be empty and the user
' asks to try again, or the header file holds more than one record.
modif03: '19
        '20
        Dim nofile As Boolean = False
        If nofile Then
            loctest = showmess(0, mess(16, 0), vbInformation, mess(37, 0))
        Else
            loctest = showmess(0, mess(344, 0), vbInformation, mess(37, 0))
        End If
in3pa9: '21
        ' in3pa9 is the file-selection step, and most "annul" replies at the top-level menus
        ' return here to pick another file. When mnufileopen3 leaves fileopen_Renamed as "n/a",
        ' findsa runs before anything is opened.
        mnufileopen3()
        If testkit(1) Then Exit Sub
        If fileopen_Renamed = "n/a" Then Call findsa()

        '25
        popen(0, fichiers, 1, "b", 0, 0)
        ' Each popen in this routine is followed by a testkit(4) check. A true result leaves at
        ' once, without sortie.
        If testkit(4) Then Exit Sub
        Dim detect As Boolean = False
        If Not detect Then GoTo op3
op3b: '26
        ' test of existence of a file of parameters of desaisonalisation
        If varopen = "deseas" Then
            popen(0, Fichier1, 2, "r", Len(fiche12), 0)
            If testkit(4) Then Exit Sub
            popen(0, fichier2, 3, "r", Len(fiche13), 0)
            If testkit(4) Then Exit Sub
            singz1 = "W"
        End If

        If varopen = "linrelat" Then
            popen(0, Fichier1, 2, "r", Len(fiche10), 0)
            If testkit(4) Then Exit Sub
            popen(0, fichier2, 3, "r", Len(fiche11), 0)
            If testkit(4) Then Exit Sub
            singz1 = "Y"
        End If

        'test of existence of the others files
        If varopen <> "deseas" And varopen <> "linrelat" And (filopsuc = "o" Or fileopen_Renamed = "n/a") Then
            popen(0, fichier2, 2, "r", Len(fiche2), 0)
            If testkit(4) Then Exit Sub
            singz1 = "2"
        End If

        If FileLen(fichier2) = 0 Then
            pclose(2)
            Kill(fichier2)
            loctest = showmess(0, mess(36, 0), vbCritical, mess(37, 0))
            sortie()
            Exit Sub
        End If
        GoTo continueop3

' op3 opens the main data file on channel 2 with the fiche2 record length. A zero-length file is
' closed and deleted before the user is asked whether to choose again; any reply other than Yes
' ends the session.
op3:
        popen(0, fichier2, 2, "r", Len(fiche2), 0)
        If testkit(4) Then Exit Sub
        If FileLen(fichier2) = 0 Then
            If FileLen(fichier2) = 0 Then
                pclose(2)
                Kill(fichier2)
            End If
            If showmess(1, mess(85, 0), vbYesNo + vbQuestion, mess(37, 0)) = vbYes Then GoTo modif03
            sortie()
            Exit Sub
        End If
        singz1 = "2"

continueop3:
        ' Dispatch on singz1: "W" goes to the deseasonalisation editor at p40 and "Y" to the
        ' linear-relation editor at p25. Any other value except "2" goes to the common end at q99.
        ' Only "2" falls through to read the header file on channel 3.
        If singz1 <> "2" Then
            If singz1 = "W" Then GoTo p40
            If singz1 = "Y" Then GoTo p25
            GoTo q99
        End If

        '28
        popen(0, fichier3, 3, "r", Len(fiche3), 0)
        If testkit(4) Then Exit Sub

        '29
        If LOF(3) / Len(fiche3) > 1 Then
            ' The header file must hold exactly one fiche3 record. The record count LOF(3) /
            ' Len(fiche3) is checked: for example, 40 bytes with a 20-byte record gives 2 and is
            ' refused. pclose(0) then closes the channels before returning to modif03.
            loctest = showmess(0, mess(36, 0), vbQuestion, mess(58, 0))
            pclose(0)
            GoTo modif03
        End If
        ' Record 1 supplies nbc and qdat. nbc later sizes the nom and nop arrays at p15 and
        ' decides whether modip2 runs first.
        FileGet(3, fiche3, 1)
        nbc = fiche3.nbci
        qdat = fiche3.qdati
        ' pocom is the record length handed to popena: the fiche6 layout when xcom is "1",
        ' otherwise the fiche4 layout.
        If xcom = "1" Then
            pocom = Len(fiche6)
        Else
            pocom = Len(fiche4)
        End If

        popena(0, "000101", pocom)

        If testkit(4) Then Exit Sub

' query_mod builds the main choice prompt, and mess(87) must contain a § marker. With calvers() =
' 1 the marker is replaced by a comma; otherwise everything up to and including the character
' after the marker is dropped. For "AB§ CD" that gives "AB, CD" or just "CD".
query_mod: '30
        udrzload()
        Texte1 = concatext(1, mess(86, 1))
        locval = InStr(mess(87, 0), "§")
        If calvers() = 1 Then
            HILFS = Left(mess(87, 0), locval - 1) & "," & Right(mess(87, 0), Len(mess(87, 0)) - locval)
        Else
            HILFS = Right(mess(87, 0), Len(mess(87, 0)) - (locval + 1))
        End If

        Texte1 = concatext(1, q & HILFS)
        antwort = "o"
        multilin = "o"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub
        ' selmod is the upper-cased reply, so "c" and "C" select the same branch. The cancel test,
        ' however, compares the raw reply with lowercase "annul".
        selmod = UCase(intermed)
        If intermed = "annul" Then
            loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
            GoTo in3pa9
        End If

        ' "C" runs modic directly, while "W", "P", "F" and "T" jump to their branches. Any other
        ' reply goes to q90, which offers another try.
        If selmod <> "C" Then
            If selmod = "W" Then GoTo p11
            If selmod = "P" Then GoTo p15
            If selmod = "F" Then GoTo p21
            If selmod = "T" Then GoTo p33
            GoTo q90
        End If
        ' After a delegated editor returns, varquit steers the next step. "O" leaves the routine
        ' without sortie, "files" returns to query_mod, "param" goes to the parameter prompt at
        ' p15a, and anything else goes to the common end at q210.
        modic()
        If varquit <> "O" Then
            If varquit = "files" Then
                GoTo query_mod
            ElseIf varquit = "param" Then
                GoTo p15a
            Else
                GoTo q210
            End If
        End If
        Exit Sub

p11:
        'choice from the desaisonalisation module
        If calvers() = 1 Then modiw()
        If varquit <> "O" Then
            If varquit = "files" Then
                GoTo query_mod
            ElseIf varquit = "param" Then
                GoTo p15a
            Else
                '230
                GoTo q210
            End If
        End If
        Exit Sub

p15: '234
        ' ReDim without Preserve gives nom and nop empty elements 0 to nbc before parameter
        ' editing starts. With nbc = 0, modip2 runs once here, and the normal prompt at p15a is
        ' still reached afterwards.
        ReDim nom(nbc)
        ReDim nop(nbc)
        '235
        If nbc = 0 Then Call modip2()

' p15a asks whether to take the modip1 path. noyes is called with an empty second argument, and
' only a result of "O" selects modip1; every other result selects modip2.
p15a: '252
        udrzload()
        Texte1 = concatext(1, mess(627, 1))
        Texte1 = concatext(1, q & mess(628, 1))
        Texte1 = concatext(1, q & mess(629, 1))
        antwort = "n"
        multilin = "o"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub
        '253
        If intermed = "annul" Then
            loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
            GoTo query_mod
        End If
        ' HILFS is reused here for the noyes result; at query_mod it held prompt text.
        HILFS = noyes(intermed, "")

        '254
        If HILFS = "O" Then
            Call modip1()
        Else
            Call modip2()
        End If

        ' This varquit set differs from the one at query_mod: "parasel" repeats this prompt and
        ' "textes" goes on to text editing at p33. Unlisted values end at q218.
        If varquit <> "O" Then
            If varquit = "files" Then
                GoTo query_mod
            ElseIf varquit = "parasel" Then
                GoTo p15a
            ElseIf varquit = "textes" Then
                GoTo p33
            Else
                '490
                GoTo q218
            End If
        End If
        Exit Sub

p21:
        ' modifa follows the same varquit protocol, with "parasel" leading back to p15a and
        ' unlisted values ending at q210.
        Call modifa()
        If varquit <> "O" Then
            If varquit = "files" Then
                GoTo query_mod
            ElseIf varquit = "parasel" Then
                GoTo p15a
            Else
                GoTo q210
            End If
        End If
        Exit Sub

p33:
        '770
        modif = ""
        Call textem()
        If testkit(1) Then Exit Sub
        GoTo q210
q90:
        ' q90 is reached for an unknown menu letter: Yes asks the main question again, any other
        ' answer ends the session.
        If showmess(1, mess(89, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo query_mod
        sortie()
        Exit Sub
' q210 and q218 share one exit: repet is counted up and control passes to q99.
q210:
q218:
        '1000
        repet = repet + 1

        '2000
        GoTo q99
' p40 is the menu of the deseasonalisation editor. "P" shows and edits the parameter record, "C"
' edits single period values, and any other reply goes to q36.
p40: '2001
        drz_cls(11, 0)
        udrzload()
        Texte1 = concatext(1, mess(82, 1))
        antwort = "o"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub
        selpar = UCase(intermed)
        If intermed = "annul" Then
            loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
            GoTo in3pa9
        End If

        Select Case selpar
            Case "P"
                GoTo p12
            Case "C"
                GoTo p22
            Case Else
                GoTo q36
        End Select

p12: '2268
        ' Channel 2 holds a single fiche12 parameter record at position 1, carrying the
        ' periodicity code perio and the period count numb.
        FileGet(2, fiche12, 1)
        If langue = "F" Then
            '2270
            drz_cls(11, 0)
            drz_print(11, 0, "...................paramêtres module désaisonnalisation :", 0, 0)
            '2272
            drz_print(11, 0, "1 : périodicité ('t' : trimestre, 'm' : mois, 'a' : année :)  " & Space(1) & fiche12.perio, 0, 0)
            '2274
            drz_print(11, 0, "2 : nombre de périodes        :" & Space(1) & CStr(fiche12.numb), 0, 0)
            '2277
            keyp = "ena"
            Feuille1.Show()
        Else
            drz_cls(11, 0)
            drz_print(11, 0, "...................parameters deseason module :", 0, 0)
            drz_print(11, 0, "1 : periodicity ('t' : term, 'm' : month, 'a' : year :)  " & Space(1) & fiche12.perio, 0, 0)
            drz_print(11, 0, "2 : number of periods        :" & Space(1) & CStr(fiche12.numb), 0, 0)
            keyp = "ena"
            Feuille1.Show()
        End If

q277: '2278
        udrzload()
        ' q277 asks which of the two displayed parameters to change; the choice text is the number
        ' 1 or 2.
        Texte1 = concatext(1, mess(76, 1) & " (1->2)")
        antwort = "o"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub

        '2279
        If intermed = "annul" Then
            loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
            GoTo p40
        End If

        '2281
        If Not isi13numerik(intermed) Then
            ' A non-numeric reply sets varprg to "278" and calls modip1 before the conversion
            ' below is attempted.
            varprg = "278"
            modip1()
        End If
        ' The assignment relies on implicit conversion under Option Strict Off. A number too large
        ' for a Short, such as 99999, raises error 6; m240 reports it and skips this line, so
        ' Illnr keeps its earlier value and the check for other choices applies. Other text that
        ' does not convert gets m240's retry or cancel choice.
        Illnr = intermed

        '2282
        If Illnr = 1 Then 'periodicité
            '2283
            udrzload()
            Texte1 = concatext(1, mess(635, 0) & mess(636, 1))
            Texte1 = concatext(1, q & "périodicité/periodicity " & mess(638, 0) & Space(1) & fiche12.perio)
            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub
            ' perio takes the reply without validation, so any text becomes the new periodicity
            ' code.
            q291 = intermed
            If intermed = "annul" Then
                loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                GoTo q277
            End If
            '2284
            fiche12.perio = q291
            ' The record is written back to position 1 of channel 2. ef_update is passed 12 and
            ' -1, the same file number and value that q36 tests in updated.
            FilePut(2, fiche12, 1)
            ef_update(12, -1)
            '2285
        End If

        '2286
        If Illnr = 2 Then
            '2287
            udrzload()
            Texte1 = concatext(1, mess(635, 0) & mess(636, 1))
            Texte1 = concatext(1, q & "nombre de périodes/number of periods " & mess(638, 0) & Space(1) & CStr(fiche12.numb))
            multilin = "o"
            antwort = "O"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub
            If intermed = "annul" Then
                loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                GoTo q277
            End If
            ' nbper comes from the reply by implicit conversion. The new count also becomes the
            ' upper bound for period indexes at p22a.
            nbper = intermed
            '2288
            fiche12.numb = nbper
            FilePut(2, fiche12, 1)
            ef_update(12, -1)
            '2289
        End If

        ' Any choice other than 1 or 2 offers another try at q277. Refusing sets varquit to "O"
        ' and ends the session.
        If Illnr <> 1 And Illnr <> 2 Then
            If showmess(1, mess(89, 0), vbYesNo + vbQuestion, mess(98, 0)) = vbYes Then GoTo q277
            varquit = "O"
            sortie()
            Exit Sub
        End If

' q2290 asks whether to continue, passing "oui" as the second argument to noyes. "O" redisplays
' the parameters at p12. Otherwise mess(90) is printed, and a second question chooses between the
' p40 menu ("O") and finishing through q36.
q2290: '2290
        udrzload()
        Texte1 = concatext(1, mess(67, 1))
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub
        '2291
        If intermed = "annul" Then
            loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
            GoTo p40
        End If
        q2291 = noyes(intermed, "oui")
        '2292
        If q2291 = "O" Then
            '2293
            GoTo p12
            '2294
        Else
            '2295
            drz_print(11, 0, mess(90, 0), 0, 0)
            '2296
            udrzload()
            Texte1 = concatext(1, mess(69, 0) & Space(2) & mess(62, 1))
            antwort = "n"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub
            '2297
            If intermed = "annul" Then
                loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                GoTo p40
            End If
            q2297 = noyes(intermed, "")
            '2298
            If q2297 = "O" Then GoTo p40
            '2299
        End If
        GoTo q36

p22:
        ' p22 reads the parameter record only to learn numb, the valid range for period indexes.
        FileGet(2, fiche12, 1)

p22a: '2338
        udrzload()
        Texte1 = concatext(1, mess(83, 1))
        antwort = "o"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub
        If intermed = "annul" Then
            loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
            GoTo p40
        End If

        '2339
        If Not isi13numerik(intermed) Then
            If showmess(1, mess(8, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo p22a
            sortie()
            Exit Sub
        End If
        ' The period index must lie in 1..numb; with numb = 12, both 0 and 13 are refused with an
        ' offer to retry. The index is also the record number of that period's fiche13 record on
        ' channel 3.
        nextval = intermed

        '2340
        If nextval < 1 Or nextval > fiche12.numb Then
            If showmess(1, mess(89, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo p22a
            sortie()
            Exit Sub
        End If

        '2341
        FileGet(3, fiche13, nextval)

p17:
        '2400
        drz_print(11, 0, mess(659, 0) & Space(1) & CStr(nextval) & Space(1) & "=" & Space(1) & CStr(fiche13.valabs), 0, 0)
        ' p17 shows the stored valabs of the chosen period and asks whether to change it. "annul"
        ' skips the change and goes straight back to p22a for another index.
        keyp = "ena"
        Feuille1.Show()
        '2402
        udrzload()
        Texte1 = concatext(1, mess(61, 0) & Space(2) & mess(62, 1))
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub
        '2403
        If intermed = "annul" Then
            loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
        Else
            q2291 = noyes(intermed, "")
            '2404
            If q2291 = "O" Then
p18:
                '2406
                udrzload()
                Texte1 = concatext(1, mess(71, 1))
                antwort = "o"
                evalutext()
                If testkit(1) Then sortie() : Exit Sub
                q51 = intermed
                '2407
                If intermed = "annul" Then
                    loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                    GoTo p17
                End If
                If Not isi13numerik(q51) Then
                    If showmess(1, mess(9, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo p18
                    sortie()
                    Exit Sub
                End If
                '2408
                fiche13.valabs = CDbl(q51)
                FilePut(3, fiche13, nextval)
                ef_update(13, -1)
                '2410
            End If
            '2470
            udrzload()
            Texte1 = concatext(1, mess(67, 1))
            antwort = "n"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub
            '2475
            If intermed = "annul" Then
                loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                GoTo p40
            End If
            ' A reply of "O" falls through to p22a for another period; any other reply goes to
            ' q91.
            q2291 = noyes(intermed, "oui")
            '2480
            If q2291 = "O" Then
                '2490
            Else
                GoTo q91
            End If
        End If
        GoTo p22a

' q91 prints mess(91) and offers a return to the parameter display at p12. Any other reply falls
' through into q36.
q91:
        '2510
        drz_print(11, 0, mess(91, 0), 0, 0)
        '2512
        udrzload()
        Texte1 = concatext(1, mess(69, 0) & Space(2) & mess(62, 1))
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub
        '2513
        If intermed = "annul" Then
            loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
            GoTo in3pa9
        End If
        q2297 = noyes(intermed, "")
        '2514
        If q2297 = "O" Then GoTo p12
        '2520

q36:
        ' q36 calls regroupall at most once, when updated holds -1 for file 12 or file 13. Exit
        ' For prevents a second call when both files were changed.
        For filenum = 12 To 13
            If updated(filenum) = -1 Then
                regroupall()
                Exit For
            End If
        Next filenum
        '3000
        GoTo q99

' p25 is the menu of the linear-relation editor. "P" edits the dimensions, "V" lists and edits
' cell values, "C" edits the criterion values, and anything else goes to q86.
p25: '3001
        drz_cls(11, 0)
        udrzload()
        Texte1 = concatext(1, mess(654, 1))
        antwort = "o"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub
        sellin = UCase(intermed)
        If intermed = "annul" Then
            loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
            GoTo in3pa9
        End If

        Select Case sellin
            Case "P"
                GoTo p13
            Case "V"
                GoTo p14
            Case "C"
                GoTo p30
            Case Else
                GoTo q86
        End Select

p13: '3268
        ' Record 1 of channel 2 is the fiche10 header with dimx and dimy. These two values fix the
        ' layout of the value file on channel 3.
        FileGet(2, fiche10, 1)

        If langue = "F" Then
            '3270
            drz_cls(11, 0)
            drz_print(11, 0, "...................paramêtres du module  : relation linéaire entre critères " & "qualitatifs :", 0, 0)
            '3272
            drz_print(11, 0, "1 : dimension x  :" & Space(1) & CStr(fiche10.dimx), 0, 0)
            '3274
            drz_print(11, 0, "2 : dimension y  :" & Space(1) & CStr(fiche10.dimy), 0, 0)
            '3277
            keyp = "ena"
            Feuille1.Show()
        Else
            drz_cls(11, 0)
            drz_print(11, 0, "...................parameters for the module" & " : linear relation between discrete variables :", 0, 0)
            drz_print(11, 0, "1 : dimension x  :" & Space(1) & CStr(fiche10.dimx), 0, 0)
            drz_print(11, 0, "2 : dimension y  :" & Space(1) & CStr(fiche10.dimy), 0, 0)
            keyp = "ena"
            Feuille1.Show()
        End If

q57: '3278
        udrzload()
        Texte1 = concatext(1, mess(76, 1) & " (1->2)")
        antwort = "o"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub
        '3279
        If intermed = "annul" Then
            loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
            GoTo p25
        End If
        '3281
        If Not isi13numerik(intermed) Then GoTo q57
        ' Unlike q277, a non-numeric choice here loops back to q57 without a message. The implicit
        ' conversion below follows the same error rules as in the deseasonalisation editor.
        Illnr = intermed

        '3282
        If Illnr = 1 Then 'dimension de x
            '3283
            udrzload()
            Texte1 = concatext(1, mess(635, 0) & mess(636, 1))
            Texte1 = concatext(1, q & "dimension x:" & mess(638, 0) & Space(1) & CStr(fiche10.dimx))
            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub
            q291 = intermed
            If intermed = "annul" Then
                loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                GoTo q57
            End If
            '3284
            fiche10.dimx = q291
            ' The dimension is written without a range check. Changing it moves every record
            ' position on channel 3, because the listing and edit steps compute record numbers
            ' from dimx and dimy.
            FilePut(2, fiche10, 1)
            ef_update(10, -1)
            '3285
        End If

        '3286
        If Illnr = 2 Then 'dimension de y
            '3287
            udrzload()
            Texte1 = concatext(1, mess(635, 0) & mess(636, 1))
            Texte1 = concatext(1, q & "dimension y :" & mess(638, 1) & Space(1) & CStr(fiche10.dimy))
            multilin = "o"
            antwort = "O"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub
            q291 = intermed
            If intermed = "annul" Then
                loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                GoTo q57
            End If
            '3288
            fiche10.dimy = q291
            FilePut(2, fiche10, 1)
            ef_update(10, -1)
            '3289
        End If

        ' Any choice other than 1 or 2 offers another try at q57. Refusing sets varquit to "O" and
        ' ends the session.
        If Illnr <> 1 And Illnr <> 2 Then
            If showmess(1, mess(9, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo q57
            varquit = "O"
            sortie()
            Exit Sub
        End If

' q31 returns to the p25 menu on "O". Otherwise mess(90) is printed, and a second question either
' returns to p25 or finishes through q86.
q31: '3290
        udrzload()
        Texte1 = concatext(1, mess(67, 1))
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub
        '3291
        If intermed = "annul" Then
            loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
            GoTo p25
        End If

        q2291 = noyes(intermed, "oui")
        '3293
        If q2291 = "O" Then
            '3295
            GoTo p25
            '3300
        Else
            '3310
            drz_print(11, 0, mess(90, 0), 0, 0)
            '3312
            udrzload()
            Texte1 = concatext(1, mess(92, 1))
            antwort = "n"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub
            '3313
            If intermed = "annul" Then
                loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                GoTo p25
            End If
            q2297 = noyes(intermed, "")
            '3314
            If q2297 = "O" Then GoTo p25
            '3320
        End If
        GoTo q86

' Channel 3 stores dimx x-criterion records, then dimy y-criterion records, then the dimx * dimy
' cell values with y varying fastest. With dimx = 2 and dimy = 3 the cells are records 6 to 11:
' record 6 is (1,1), 8 is (1,3) and 9 is (2,1).
p14:
        'listing of the values
        FileGet(2, fiche10, 1)
        xidx = 1
        yidx = 1
        ' linecount starts at 3 and is passed to checkl with 25 and the header text. When checkl
        ' hands back 3 after the first record, mess(1352) is printed before the next line. A
        ' varquit of "O" stops the listing and leaves the routine.
        linecount = 3
        offset = fiche10.dimx + fiche10.dimy
        drz_print(11, 0, Space(20) & mess(1390, 0) & " : " & fichiers, 0, 0)
        drz_print(11, 0, "", 0, 0)
        For recno = offset + 1 To fiche10.dimx * fiche10.dimy + offset
            FileGet(3, fiche11, recno)
            drz_print(11, 0, "valeur (x,y) " & Space(1) & "(" & CStr(xidx) & "," & CStr(yidx) & ")" & Space(10) & CStr(fiche11.valxy), 0, 0)
            linecount = checkl(linecount, 25, Space(20) & mess(1390, 0))
            If linecount = 3 And recno > offset + 1 Then
                drz_print(11, 0, mess(1352, 0), 0, 0)
            End If
            If varquit = "O" Then Exit Sub
            linecount = linecount + 1
            ' yidx runs 1..dimy and then wraps back to 1 while xidx advances, mirroring the record
            ' order on channel 3.
            yidx = yidx + 1
            If yidx > fiche10.dimy Then
                xidx = xidx + 1
                yidx = 1
            End If
        Next recno
        drz_print(11, 0, "dimension x = " & CStr(fiche10.dimx) & " ; dimension y = " & CStr(fiche10.dimy), 0, 0)

' p46 accepts either a cell number or an "x-y" pair. Both parts of a pair must pass IsNumeric, and
' a failure offers a retry or ends the session.
p46: '3338
        udrzload()
        Texte1 = concatext(1, mess(83, 1))
        Texte1 = concatext(1, q & mess(658, 1))
        Texte1 = concatext(1, q & mess(1353, 1))
        multilin = "o"
        antwort = "o"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub
        If intermed = "annul" Then
            loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
            GoTo p25
        End If
        dashpos = InStr(intermed, "-")
        If dashpos > 0 Then
            xpart = Left(intermed, dashpos - 1)
            ypart = Right(intermed, Len(intermed) - dashpos)
            If Not IsNumeric(xpart) Then
                If showmess(1, mess(9, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo p46
                sortie()
                Exit Sub
            End If
            If Not IsNumeric(ypart) Then
                If showmess(1, mess(9, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo p46
                sortie()
                Exit Sub
            End If
            ' For "x-y", the index is dimy * (x - 1) + y. With dimy = 3, "2-1" gives 4.
            nextval = fiche10.dimy * (CShort(xpart) - 1) + CShort(ypart)
        Else
            '3339
            If Not IsNumeric(intermed) Then
                If showmess(1, mess(9, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo p46
                sortie()
                Exit Sub
            End If
            ' A single number is taken directly as the cell number.
            nextval = intermed
        End If
        '3340
        If nextval <= 0 Or nextval > fiche10.dimx * fiche10.dimy Then
            ' Cell numbers outside 1..dimx * dimy are refused; with dimx = 2 and dimy = 3, the
            ' value 7 is rejected.
            If showmess(1, mess(89, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo p46
            sortie()
            Exit Sub
        End If
        ' xpos and ypos feed only the display line at p44. The record read and written is nextval
        ' + dimsum, so cell 4 with dimx = 2 and dimy = 3 is record 9.
        xdim = fiche10.dimx
        ydim = fiche10.dimy
        dimsum = xdim + ydim
        If nextval \ xdim = Int(nextval / xdim) Then
            ypos = nextval \ xdim
        Else
            ypos = Int(nextval / xdim)
        End If
        If ypos > 1 Then
            xpos = nextval - xdim * ypos
        Else
            xpos = nextval
        End If
        '3341
        FileGet(3, fiche11, nextval + dimsum)

' p44 shows the cell and asks whether to change it. "annul" skips the change and returns to p46
' for another cell.
p44: '3400
        drz_print(11, 0, mess(657, 0) & Space(1) & CStr(xpos) & Space(1) & " y :" & Space(1) & CStr(ypos) & Space(1) & "=" & Space(1) & CStr(fiche11.valxy), 0, 0)
        keyp = "ena"
        Feuille1.Show()
        '3402
        udrzload()
        Texte1 = concatext(1, mess(61, 0) & mess(62, 1))
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub
        '3403
        If intermed = "annul" Then
            loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
        Else
            q2291 = noyes(intermed, "")
            '3404
            If q2291 = "O" Then
p45:
                '3406
                udrzload()
                Texte1 = concatext(1, mess(71, 1))
                antwort = "o"
                evalutext()
                If testkit(1) Then sortie() : Exit Sub
                q55 = intermed
                '3407
                If intermed = "annul" Then
                    loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                    GoTo p44
                End If
                If Not isi13numerik(q55) Then
                    If showmess(1, mess(9, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo p45
                    sortie()
                    Exit Sub
                End If
                '3408
                fiche11.valxy = q55
                ' valxy takes the reply by implicit conversion once isi13numerik accepts it, and
                ' the record goes back to the same position. ef_update is passed 11 and -1, which
                ' q86 checks.
                FilePut(3, fiche11, nextval + dimsum)
                ef_update(11, -1)
                '3410
            End If
            '3470
            udrzload()
            Texte1 = concatext(1, mess(67, 1))
            antwort = "n"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub
            '3475
            If intermed = "annul" Then
                loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                GoTo p25
            End If
            ' A reply of "O" returns to p46 for another cell; any other reply goes to q991.
            q2291 = noyes(intermed, "oui")
            '3480
            If q2291 = "O" Then
                '3490
            Else
                GoTo q991
            End If
        End If
        GoTo p46

' q991 prints mess(93) and offers a return to the p25 menu. Any other reply ends through q86.
q991:
        '3510
        drz_print(11, 0, mess(93, 0), 0, 0)
        '3512
        udrzload()
        Texte1 = concatext(1, mess(84, 1))
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub
        '3513
        If intermed = "annul" Then
            loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
            GoTo in3pa9
        End If
        q2297 = noyes(intermed, "")
        '3514
        If q2297 = "O" Then GoTo p25
        '3520
        GoTo q86

' p30 reads the header for dimx and dimy. p14a then asks whether the x criterion ("X") or the y
' criterion ("Y") is meant, in either upper or lower case.
p30: 'CRITERE C
        FileGet(2, fiche10, 1)

p14a: '3521
        udrzload()
        Texte1 = concatext(1, mess(615, 1))
        antwort = "o"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub
        If intermed = "annul" Then
            loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
            GoTo p25
        End If

        q47 = intermed
        If UCase(q47) = "X" Then
p27:
            '3638
            udrzload()
            Texte1 = concatext(1, mess(616, 1))
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub
            If intermed = "annul" Then
                loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                GoTo p14a
            End If
            '3639
            If Not isi13numerik(intermed) Then
                If showmess(1, mess(9, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo p27
                sortie()
                Exit Sub
            End If
            ' x-criterion indexes run 1..dimx, and each index is itself the record number on
            ' channel 3.
            nextval = intermed
            '3640
            If nextval < 1 Or nextval > fiche10.dimx Then
                If showmess(1, mess(9, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo p27
                sortie()
                Exit Sub
            End If
            '3641
            FileGet(3, fiche11, nextval)

p50: '3700
            drz_print(11, 0, mess(656, 0) & Space(1) & CStr(fiche11.valxy), 0, 0)
            keyp = "ena"
            Feuille1.Show()
            '3702
            udrzload()
            Texte1 = concatext(1, mess(61, 0) & mess(62, 1))
            antwort = "n"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub
            '3703
            If intermed = "annul" Then
                loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
            Else
                q2291 = noyes(intermed, "")
                '3704
                If q2291 = "O" Then
p51:
                    '3706
                    udrzload()
                    Texte1 = concatext(1, mess(71, 1))
                    antwort = "o"
                    evalutext()
                    If testkit(1) Then sortie() : Exit Sub
                    q55 = intermed
                    '3707
                    If intermed = "annul" Then
                        loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                        GoTo p50
                    End If
                    If Not isi13numerik(q55) Then
                        If showmess(1, mess(9, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo p51
                        sortie()
                        Exit Sub
                    End If
                    '3708
                    fiche11.valxy = q55
                    FilePut(3, fiche11, nextval)
                    ef_update(11, -1)
                    '3710
                End If
                '3770
                udrzload()
                Texte1 = concatext(1, mess(67, 1))
                antwort = "n"
                evalutext()
                If testkit(1) Then sortie() : Exit Sub
                '3775
                If intermed = "annul" Then
                    loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                    GoTo p25
                End If
                q2291 = noyes(intermed, "oui")
                '3780
                If q2291 = "O" Then
                    '3790
                Else
                    GoTo q173a
                End If
            End If
            ' This line is reached after "annul" at the change question or after "O" to continue;
            ' both cases ask for another x index.
            GoTo p27
' q173a either returns to p25 or leaves the X block. Because q47 is "X", the Y block and the final
' check are then skipped and control reaches q86.
q173a:
            '3810
            drz_print(11, 0, mess(94, 0), 0, 0)
            '3812
            udrzload()
            Texte1 = concatext(1, mess(92, 1))
            antwort = "n"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub
            '3813
            If intermed = "annul" Then
                loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                GoTo p25
            End If
            q2297 = noyes(intermed, "")
            '3814
            If q2297 = "O" Then GoTo p25
            '3820
        End If
        If UCase(q47) = "Y" Then
p27a:
            '3838
            udrzload()
            Texte1 = concatext(1, mess(617, 1))
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub
            If intermed = "annul" Then
                loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                GoTo p14a
            End If
            '3839
            If Not isi13numerik(intermed) Then
                If showmess(1, mess(9, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo p27a
                sortie()
                Exit Sub
            End If
            ' y-criterion records follow the x ones, so index nextval is record nextval + dimx.
            ' With dimx = 2, y index 3 is record 5.
            nextval = intermed
            '3840
            If nextval < 1 Or nextval > fiche10.dimy Then
                If showmess(1, mess(89, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo p27a
                sortie()
                Exit Sub
            End If
            '3841
            FileGet(3, fiche11, nextval + fiche10.dimx)

p44a: '3900
            drz_print(11, 0, mess(655, 0) & Space(1) & CStr(fiche11.valxy), 0, 0)
            keyp = "ena"
            Feuille1.Show()
            '3902
            udrzload()
            Texte1 = concatext(1, mess(61, 0) & mess(62, 1))
            antwort = "n"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub
            '3903
            If intermed = "annul" Then
                loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
            Else
                q2291 = noyes(intermed, "")
                '3904
                If q2291 = "O" Then
p45a:
                    '3906
                    udrzload()
                    Texte1 = concatext(1, mess(71, 1))
                    antwort = "o"
                    evalutext()
                    If testkit(1) Then sortie() : Exit Sub
                    q55 = intermed
                    '3907
                    If intermed = "annul" Then
                        loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                        GoTo p44a
                    End If
                    If Not isi13numerik(q55) Then
                        If showmess(1, mess(8, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo p45a
                        sortie()
                        Exit Sub
                    End If
                    '3908
                    fiche11.valxy = q55
                    FilePut(3, fiche11, nextval + fiche10.dimx)
                    ef_update(11, -1)
                    '3910
                End If
                '3970
                udrzload()
                Texte1 = concatext(1, mess(67, 1))
                antwort = "n"
                evalutext()
                If testkit(1) Then sortie() : Exit Sub
                '3975
                If intermed = "annul" Then
                    loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                    GoTo p25
                End If
                q2291 = noyes(intermed, "oui")
                '3980
                If q2291 = "O" Then
                    '3990
                Else
                    GoTo q991a
                End If
            End If
            ' This line is reached after "annul" at the change question or after "O" to continue;
            ' both cases ask for another y index.
            GoTo p27a
q991a:
            '4010
            drz_print(11, 0, mess(93, 0), 0, 0)
            '4012
            udrzload()
            Texte1 = concatext(1, mess(92, 1))
            antwort = "n"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub
            '4013
            If intermed = "annul" Then
                loctest = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                GoTo p25
            End If
            q2297 = noyes(intermed, "")
            '4014
            If q2297 = "O" Then GoTo p25
            '4020
        End If
        ' Only replies other than X or Y in any case reach this retry. Refusing sets varquit to
        ' "O" and ends the session.
        If UCase(q47) <> "X" And UCase(q47) <> "Y" Then
            If showmess(1, mess(9, 0), vbYesNo + vbQuestion, mess(118, 0)) = vbYes Then GoTo p14a
            varquit = "O"
            sortie()
            Exit Sub
        End If

' q86 works like q36 for the linear-relation files 10 and 11: regroupall runs at most once if
' either file was flagged.
q86:
        For filenum = 10 To 11
            If updated(filenum) = -1 Then
                regroupall()
                Exit For
            End If
        Next filenum
' q99 is the common end: frm_ausladen(3) is called, repet is counted up, and sortie follows.
q99:
        vbcompat.frm_ausladen(3)
        repet = repet + 1
        sortie()
        Exit Sub

' m240 runs errorplus first, and both messages append msgplus to the error text. Error 6
' (overflow) is reported and execution resumes after the failing statement. For any other error,
' Retry re-runs the same statement and Cancel goes to p240.
m240: '4100
        errorplus()
        '4110
        If Err.Number = 6 Then
            '4120
            loctest = showmess(0, ErrorToString() & msgplus & mess(667, 0), vbCritical, mess(98, 0))
            '4130
            Resume Next
            '4140
        Else
            '4150
            If showmess(1, ErrorToString() & msgplus & mess(668, 0), vbRetryCancel + vbCritical, mess(98, 0)) = vbRetry Then
                '4160
                Resume
            End If
            Resume p240
        End If
' p240 leaves with varquit set to lowercase "o" and without calling sortie.
p240: '4162
        varquit = "o"
        '4165
        Exit Sub
        '4170
    End Sub
End Module
