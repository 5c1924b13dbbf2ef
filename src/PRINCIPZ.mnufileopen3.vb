Option Strict Off
Option Explicit On
Partial Module PRINCIPZ
    '######################################################################
    'logiciel trace313 - module principz
    '######################################################################
    'modifs le 24/10/06 pour  trace313
    '...............................................................
    ' un dialog du commandialog
    'ancienne version du fichier image displayz.frm
    '------------------

    '==================================================================
    'Version 3.0.0.7 du 15/01/07
    'inscription de trace313 dans l'init.ini
    '==================================================================
    'Version 3.1.1.0 du 01/04/07
    ' ajout de l'option grille sous statistic + statistic edition
    '==================================================================
    'version trace313 3.1.3.2 juillet 2009
    ' intégration du format brut pour le mode "ajout"
    'option de sauvegarde du geometry.ini lors de l'archivage
    '=================================================================

    Public Sub mnufileopen3()
        Dim method, directory As String
700109:
        ' Every error goes to trapp, which picks where to resume from Erl() and the numeric
        ' labels, so labels such as 700320 and 700902 must stay on the lines they mark.
        On Error GoTo trapp
        '********open image fichier (new ou filexist)
        'avec gestion papier couleur et prototype
ident1:
700111:
        ' Both flags are cleared before modifia runs, because modifia can set fileopen_Renamed to
        ' "n/a" and can switch majfile to "o"; stale values would otherwise survive.
        fileopen_Renamed = ""
        majfile = ""
        Dim konfir As String
        Dim filtrplus, filtrcumul As String
        Dim filter2 As String = ""
        Dim j, codop, idx, rep, filtrplu As Short
        Dim temp As String

        ' When a file is already loaded, modifia asks the user about it; answering Yes returns
        ' "n/a", and the open is abandoned.
        Call modifia()
        If fileopen_Renamed = "n/a" Then Exit Sub
ident2:
700120:
        ' Channel 0 is closed first; filtrcumul keeps the previously loaded name and fichiers is
        ' emptied, so an abandoned open leaves no file name behind.
        idx = 0
        Call pclose(idx)
        filtrcumul = fichiers
        fichiers = ""
        dialoc = "o"
        method = ""
        vbcompat.dialog_filenameset(method)
        directory = dinitial(0)
700130:
        If program = "center" Then prevfil = urfich
ident20:
700140:
        ' ident20 sits just above this line, so an extension rejected below re-arms the dialog and
        ' shows it again with the same filter and directory.
        vbcompat.dialog_cancelerror(6)
700150:
        '.......................gestion de l' "open" au premier plan
        '******************************************************************
700160:
        ' Each filter is a sequence of description|pattern pairs, and filtrplu travels with it to
        ' dialog_fileaction; prunlock offers only the three data patterns.
        Select Case program
            Case "statistic1"
700180:
                filtrplus = "all files (*.*)" & "|*.*|" & "text files (*.txt)" & "|*.txt|" & "data files (*.xy)|*.xy|data files (*.lin)|*.lin"
700190:
                filtrplu = 4
700200:
            Case "statistic3"
700210:
                filtrplus = "all files (*.*)" & "|*.*|" & "text files (*.txt)" & "|*.txt|" & "data files (*.xy)|*.xy|data files (*.tms)|*.tms"
700220:
                filtrplu = 4
700230:
            Case "intero"
700240:
                filtrplus = "all files (*.*)" & "|*.*|" & "text files (*.txt)" & "|*.txt|" & "data files (*.xy)|*.xy|data files (*.tms)|*.tms|data files (*.lin)|*.lin"
700250:
                filtrplu = 3
700260:
            Case "édition"
700270:
                filtrplus = "all files (*.*)" & "|*.*|" & "text files (*.txt)|*.txt|" & "data files (*.xy)|*.xy|data files (*.tms)|*.tms|data files (*.lin)|*.lin"
700280:
                filtrplu = 3
            Case "prunlock" '700281 nov 2008 pour prunlock on n'utilise plus du tms
700282:
                filtrplus = "data files (*.xy)|*.xy|data files (*.tms)|*.tms|data files (*.lin)|*.lin"
700284:
                filtrplu = 1
700290:
            Case Else
700300:
                filtrplus = "all files (*.*)" & "|*.*|" & "text files (*.txt)" & "|*.txt|" & "data files (*.xy)|*.xy"
700310:
                filtrplu = 3
        End Select
        ' Mode 1 is used for an existing file and mode 2 with the default name "New file.xy" for a
        ' new one; majfile records which ("o" or "n"), and it later decides whether the
        ' companion-file size check runs.
        Select Case program
            Case "soaphard"
                konfir = mess(1238)
                Call vbcompat.dialog_fileaction(1, 0, konfir, filter2, filtrplus, filtrplu, temp, directory)
            Case "soapcall"
700312:
                If modulo = "filexist" Then
                    majfile = "o"
                    Call vbcompat.dialog_fileaction(1, 0, konfir, filter2, filtrplus, filtrplu, temp, directory)
                Else
                    majfile = "n"
                    konfir = "New file.xy"
                    Call vbcompat.dialog_fileaction(2, 0, konfir, filter2, filtrplus, filtrplu, temp, directory)
                End If
            Case "grille"
700314:
                If showmess(1, mess(871), 36, mess(573)) = vbYes Then
                    majfile = "o"
                    Call vbcompat.dialog_fileaction(1, 0, konfir, filter2, filtrplus, filtrplu, temp, directory)
                Else
                    majfile = "n"
                    konfir = "New file.xy"
                    Call vbcompat.dialog_fileaction(2, 0, konfir, filter2, filtrplus, filtrplu, temp, directory)
                End If
            Case Else
700320:
                Call vbcompat.dialog_fileaction(1, 0, konfir, filter2, filtrplus, filtrplu, temp, directory)
        End Select
        ' testkit(1) is checked right after the dialog; when it is True the routine leaves through
        ' sortie without touching the selection.
        If testkit(1) = True Then
            Call sortie()
            Exit Sub
        End If
        ' The previous file is released only if one was loaded, its fiche3.stampi holds "*****"
        ' and failaces is not "o".
        If filtrcumul <> "" And fiche3.stampi = "*****" And failaces <> "o" Then
            'si un fichier existe on libere s'il est visualise
            Call free3()
        End If
700330:
700331:
        ' restab(1) holds the chosen full path; fichier keeps only the title part of it.
        fichiers = restab(1)
        fichier = file_title(restab(1))
700340:
        ' Each program accepts its own extensions; ".XY" is tested with three characters and
        ' ".TMS"/".LIN" with four, case-insensitively through UCase, and the default case accepts
        ' only ".xy".
        Select Case program
            Case "statistic1"
700360:
                ' Yes reopens the dialog at ident20 and keeps the current initial directory.
                ' No counts a repeat, marks varquit and leaves no file loaded.
                If UCase(Right(fichiers, 4)) <> ".LIN" And UCase(Right(fichiers, 3)) <> ".XY" Then
700370:
                    If showmess(1, mess(851), 36, mess(37)) = vbYes Then
700380:
                        GoTo ident20
                    Else
700400:
                        repet = repet + 1
700410:
                        varquit = "O"
                        fichiers = ""
700420:
                        Exit Sub
700440:
                    End If
                End If
700450:
            Case "statistic3"
700460:
                If UCase(Right(fichiers, 4)) <> ".TMS" And UCase(Right(fichiers, 3)) <> ".XY" Then
700470:
                    If showmess(1, mess(852), 36, mess(37)) = vbYes Then
700480:
                        GoTo ident20
                    Else
700500:
                        repet = repet + 1
700510:
                        varquit = "O"
                        fichiers = ""
700520:
                        Exit Sub
700540:
                    End If
                End If
700550:
            Case "intero", "édition", "prunlock" '700551 prunlock nov 2008 pas de tms
700560:
                If UCase(Right(fichiers, 4)) <> ".TMS" And UCase(Right(fichiers, 3)) <> ".XY" And UCase(Right(fichiers, 4)) <> ".LIN" Then
700570:
                    If showmess(1, mess(16), 36, mess(37)) = vbYes Then
700580:
                        GoTo ident20
                    Else
700600:
                        repet = repet + 1
700610:
                        varquit = "O"
                        fichiers = ""
700620:
                        Exit Sub
700750:
                    End If
                End If
            Case Else
700760:
                If UCase(Right(fichiers, 3)) <> ".XY" Then
700770:
                    If showmess(1, mess(853), 36, mess(37)) = vbYes Then
700780:
                        GoTo ident20
                    Else
700800:
                        repet = repet + 1
700810:
                        varquit = "O"
                        fichiers = ""
700820:
                        Exit Sub
                    End If
                End If
700840:
700850:
        End Select
700855:
        ' The extension is stripped from the title, for example "run.lin" becomes "run" and
        ' "run.xy" becomes "run".
        If UCase(Right(fichiers, 4)) = ".TMS" Or UCase(Right(fichiers, 4)) = ".LIN" Then
            fichier = Left(fichier, Len(fichier) - 4)
        End If
        If UCase(Right(fichiers, 3)) = ".XY" Then fichier = Left(fichier, Len(fichier) - 3)

        ' For prunlock, fichier0 is built from the current directory, with a backslash added
        ' unless CurDir already ends in one: "C:\" gives "C:\run0" and "C:\data" gives
        ' "C:\data\run0"; the open and size checks are skipped by jumping to ident3.
        If program = "prunlock" Then
            '28/11/08
            If Right(CurDir(), 1) = "\" Then
                fichier0 = CurDir() & fichier & "0"
            Else
                fichier0 = CurDir() & "\" & fichier & "0"
            End If
            GoTo ident3
        Else
700860:
            verifname()
700870:
            ' verifname sets resel to "O" when the name must be chosen again, which restarts from
            ' ident2 and closes channel 0 again.
            If resel = "O" Then GoTo ident2
        End If
700880:
        titlefile = file_title(restab(1))
700890:
        namefile = restab(1)
        dialoc = "n"
700900:
        If program <> "statistic1" And program <> "statistic3" Then
            Fichier1 = fichiers
        Else
            Fichier1 = fichiers
        End If
        idx = 1
        method = "b"
        ' Opening on channel 1 proves the file is reachable; a non-zero codop goes to trapp, where
        ' it takes precedence over Err().Number.
        codop = popen(idx, fichiers, 1, method, 0, 0)
        If testkit(4) = True Then Exit Sub
        If codop <> 0 Then GoTo trapp
700902:
        ' A file of 5 bytes or fewer counts as empty; a FileLen error 53 here is also sent back to
        ' ident21 by trapp, so a missing file gets the same prompt.
        If FileLen(fichiers) <= 5 Then
ident21:
700905:
            fempty = "o"
            idx = 0
            Call pclose(idx)
            ' Yes continues the open, and for the entry program it first runs progentry; No counts
            ' a repeat and quits.
            If showmess(1, mess(423), 36, mess(58)) = vbYes Then
                If program = "entry" Then
                    method = ""
                    progentry(method)
                End If
            Else
                repet = repet + 1
                varquit = "O"
                Exit Sub
            End If
        Else
            ' For a non-empty file, failaces is reset and openregroup loads it after channel 0 is
            ' closed.
            failaces = "n"
700910:
            idx = 0
            Call pclose(idx)
            Call openregroup()
        End If
        If testkit(1) = True Then Exit Sub
701000:
        ' On a support ending in "dro" or starting with "f", only intero and entry may go on; the
        ' others get a message and stop with fileopen_Renamed set to "n".
        If Right(support, 3) = "dro" Or Left(support, 1) = "f" Then
            If program <> "intero" And program <> "entry" Then
701010:
                rep = showmess(0, mess(884), 32, "information")
                fileopen_Renamed = "n"
                repet = repet + 1
                varquit = "O"
                Exit Sub
            End If
        End If
701030:
        If fichiers <> "" Then
701040:
            idx = 1
            method = "b"
            codop = popen(idx, fichiers, 1, method, 0, 0)
            If testkit(4) = True Then Exit Sub
            If codop <> 0 Then GoTo trapp
701050:
        End If
701060:
        ' With no file name left, OK returns to ident2 for a new choice and cancel quits.
        If fichiers = "" Then
ident333:
701070:
            If showmess(1, mess(17), 33, mess(118)) = vbOK Then
701080:
                GoTo ident2
            Else
701100:
                repet = repet + 1
701110:
                varquit = "O"
                Exit Sub
            End If
        End If
701135:
        ' Except for grille and soapcall, a zero-length file is closed on channel 1 and deleted,
        ' then the user gets the ident333 prompt.
        If (program <> "grille") And (program <> "soapcall") Then
701140:
            If FileLen(fichiers) = 0 Then
701150:
                idx = 1
                Call pclose(idx)
                Kill(fichiers)
701160:
                GoTo ident333
            End If
        End If
ident3:
701190:
        ' For varopen "deseas" and "linrelat" no companion names are derived and the size check is
        ' skipped.
        If varopen <> "deseas" And varopen <> "linrelat" Then
701200:
            ' Drops the extension, for example "c:\d\a.xy" gives "c:\d\a". The
            ' companion names below then become "c:\d\a2", "c:\d\a3" and so on.
            Fichier1 = Left(fichiers, Len(fichiers) - 3)
            ' Four-character extensions need one more character removed: "c:\d\a.tms" first gives
            ' "c:\d\a." and this line corrects it to "c:\d\a".
            If UCase(Right(fichiers, 4)) = ".TMS" Or UCase(Right(fichiers, 4)) = ".LIN" Then Fichier1 = Left(fichiers, Len(fichiers) - 4)
            ' On a "dro" support the companion names keep whatever values they already held.
            If Right(support, 3) <> "dro" Then
701210:
                ' fich, fich2 and fich3 are built from the bare title, so "a" gives "a2" and "a3"
                ' without a directory.
                fich = fichier
                fich2 = fich & "2"
                fich3 = fich & "3"
701220:
                fichier2 = Fichier1 & "2"
                fichier3 = Fichier1 & "3"
                fichier4 = Fichier1 & "4"
                fichier5 = Fichier1 & "5"
                fichier7 = Fichier1 & "7"
            End If
701230:
            If program = "ajout" Then detec = 1
701240:
            idx = 0
            Call pclose(idx)
701250:
701260:
701270:
            If majfile <> "n" Then
701280:
                ' When the file is not new, the "3" companion may hold at most one fiche3-sized
                ' record: with a record of 100 bytes a 250-byte file gives 2.5, so a message is
                ' shown and the choice restarts at ident2.
                If FileLen(fichier3) / Len(fiche3) > 1 Then
701290:
                    rep = showmess(0, mess(36), 32, mess(58))
701300:
                    GoTo ident2
                End If
            End If
        End If
701320:
        ' dinal, globattr and findsa run in this order on the accepted file; findsa sets resfsa to
        ' "op1" when the open must stop.
        Call dinal(fichiers, 0)
701330:
        Call globattr(fichiers)
701340:
        Call findsa()

        If resfsa = "op1" Then
            repet = repet + 1
            varquit = "O"
            Exit Sub
        End If
701570:
        Exit Sub
trapp:
702000:
        errorplus()
        ' A popen failure code is used first and then cleared; otherwise the runtime error number
        ' decides.
        If codop <> 0 Then
            j = codop : codop = 0
        Else
            j = Err().Number
        End If
        Select Case j
            ' For these two codes, No resets the dialog to start in "c:\" and resumes at the
            ' generic dialog call; Yes ends through out1.
            Case 32755, 380
                If showmess(1, mess(953), 36, "information") = vbNo Then
                    dialoc = "o"
                    method = ""
                    vbcompat.dialog_filenameset(method)
                    Feuille6.Dialogue1Open.InitialDirectory = "c:\"
                    Resume 700320
                Else
                    Resume out1
                End If
            Case 53
                ' Error 53 is recovered only when raised at label 700902 (the FileLen test); any
                ' other 53 falls through to the general prompt.
                If Erl() = 700902 Then Resume ident21
        End Select

702005:
        ' Yes restarts the whole open from ident1, resetting the flags and asking again about
        ' unsaved work.
        If showmess(1, ErrorToString() + mess(668) & ". " & mess(196), 36, "information") = vbYes Then
            Resume ident1
        Else
            Resume out1
        End If
' Every failed exit counts a repeat, sets varquit and dialoc, and calls sortie.
out1:
702010:
        repet = repet + 1
        varquit = "O"
        dialoc = "n"
        Call sortie()
    End Sub


    ''' <summary>
    ''' modifia decides what happens to the loaded file before another is opened: it either stops
    ''' the open by returning "n/a" or saves pending updates, releasing the file when there are
    ''' none.
    ''' </summary>
    Public Sub modifia()
        'utilisé dans file open principalement
        'on verifie si tous les fichiers sont sauvegardés avant de charger un nouveau fichier
        Dim rep As Short
        ' With nothing loaded there is nothing to save or release.
        If fichiers = "" Then Exit Sub
        ' équation and any program containing "progsuit" skip the prompt and go straight to the
        ' save loop.
        If program <> "équation" And InStr(1, program, "progsuit") = 0 Then
            ' And binds tighter than Or here, so the test passes when the support does not end in
            ' "dro", or when it does and the program is entry or intero.
            If Right(support, 3) = "dro" And (program = "entry" Or program = "intero") Or Right(support, 3) <> "dro" Then
                If failaces <> "o" Then
                    ' Yes stops the open; for grille a pending new file (majfile "n") is switched
                    ' to "o".
                    If showmess(1, mess(755) & fichiers, 36, mess(756)) = vbYes Then
                        fileopen_Renamed = "n/a"
                        If program = "grille" And majfile = "n" Then majfile = "o"
                        Exit Sub
                    Else
                        Dim idx As Short
                        ' The first slot from 2 to 5 whose updated value is -1 triggers a single
                        ' regroupall3; if no slot is set, free3 runs at idx 5, for example
                        ' updated(3) = -1 saves once and never frees.
                        For idx = 2 To 5
                            If updated(idx) = -1 Then
                                Call regroupall3()
                                Exit For
                            End If
                            If idx = 5 Then Call free3()
                        Next idx
                    End If
                End If
            Else
                ' On a "dro" support for other programs, only a message is shown and nothing is
                ' saved or freed.
                rep = showmess(0, mess(885), 16, mess(11))
            End If
        Else
            Dim idx As Short
            For idx = 2 To 5
                If updated(idx) = -1 Then
                    Call regroupall3()
                    Exit For
                End If
                If idx = 5 Then Call free3()
            Next idx
        End If
    End Sub


    ''' <summary>
    ''' nodispo shows a message and counts a repeat, nothing more.
    ''' </summary>
    Public Sub nodispo()
        Dim rep As Short

        rep = showmess(0, mess(836), 64, mess(11))
        repet = repet + 1

    End Sub


    ''' <summary>
    ''' oldmancol fills col(f) for index f; with opcolo 0 and at most 8 colours it uses f + 7 with
    ''' fixed overrides (f = 2 gives 9, f = 7 gives 4, f = 8 gives 0).
    ''' </summary>
    Public Sub oldmancol(ByRef f As Short)
        'gestion de couleurs anciennes index virtuels
        'ancien ordre dusseldorf
        If opcolo = 0 Then
            If nbc <= 8 Then 'ancien ordre jusqu'a 8
                col(f) = f + 7
                If f = 7 Then col(f) = 4
                If f = 8 Then col(f) = 0
                If f = 1 Then col(f) = 12 'ldb
                If f = 5 Then col(f) = 8
            Else
                'nouvelle couleur de 8 à ... on revient aux couleurs vb
                'on boucle sur les 16 couleurs de base (13 couleurs)
                If f > 13 Then
                    col(f) = colfix(f Mod 13)
                Else
                    col(f) = colfix(f)
                End If
            End If
        Else
            ' With opcolo set, the colour comes from col2 unchanged.
            col(f) = col2(f)
        End If
    End Sub


    ''' <summary>
    ''' pictur lets the user pick a display instance from 1 to kinst, restores its bounds and graph
    ''' mode, shows it modally and loops until declined.
    ''' </summary>
    Public Sub pictur()
        'gestion de l'affichage des instances en simultané,
        'maximum 5
        ' ou a la may :) 10 dans ce cas
        On Error GoTo trapp
90:
        program = "pictur"
95:
        Dim rep As Short
        Dim tempo As String
        Dim x0 As Short

        ' With no instances there is nothing to show.
        If kinst = 0 Then
            rep = showmess(0, mess(109), 48, mess(37))
            repet = repet + 1
            Exit Sub
        End If
100:
        If maxinst <> "o" Then
            tempo = mess(105) & Space(2) & CStr(kinst)
        Else
            tempo = mess(106) & Space(2) & CStr(kinst)
        End If


110:
        ' The suggested answer is "1"; an empty answer offers to ask again or leaves with fonktion
        ' cleared.
        tempo = dinputbox(tempo, mess(107), "1")
        If testkit(3) = True Then Exit Sub
        If tempo = "" Then
            If showmess(1, mess(101), 36, mess(98)) = vbYes Then GoTo 100
            repet = repet + 1
            fonktion = ""
            Exit Sub
        End If
        ' Non-numeric input becomes "0", which the range check then rejects.
        If isi13numerik(tempo) = False Then tempo = "0"
        ' On an out-of-range number, Yes falls through to GoTo 100 and asks again, No quits.
        If CShort(tempo) <= 0 Or CShort(tempo) > kinst Then
            If showmess(1, mess(108), 36, mess(98)) = vbNo Then
                repet = repet + 1
                Exit Sub
            End If
        Else
            see = CShort(tempo)
            fonktion = "pictur"
            ' short3 is set only when the chosen instance differs from the current one.
            If see <> inst Then short3 = "o"
            ' When drs_autoredraw returns 0, the saved bounds, colours and graph type of the
            ' instance are restored; otherwise only defmod runs.
            If displayz.drs_autoredraw(191, see) = 0 Then
                x0 = see
                Call inipoly(x0)
                x1 = x1i(see)
                x2 = x2i(see)
                y1 = y1i(see)
                y2 = y2i(see)
                x0 = see
                Call hlilco(x0)
                If opgraf(see, 1) = "polar" Then modulo = "prog4d" Else Call defmod()
                x0 = see
                Call deftypgraf(x0)
                ' Surface and polar graphs use gotdc1; backpic also uses it and, unless typmtiv is
                ' "vb", loads its source through gotdcsrc1 and backpic2.
                If typgraf = "surface" Or typgraf = "polar" Then
                    x0 = 1
                    Call gotdc1(x0, see)
                End If
                If typgraf = "backpic" Then
                    x0 = 1
                    Call gotdc1(x0, see)
                    If typmtiv <> "vb" Then
                        Call gotdcsrc1(see)
                        Call backpic2(see)
                    End If
                End If
                ' A backpic graph with typmtiv "vb" is redrawn through dmandel.
                If typgraf = "backpic" And typmtiv = "vb" Then
                    x0 = see
                    Call dmandel(x0)
                End If
            Else
                Call defmod()
            End If
120:
            Call displayz.drz_showmodal(0, see, 0)
            If testkit(2) = True Then Exit Sub
130:
            ' Yes falls to the GoTo 100 below and asks for another instance; No jumps to 160,
            ' which clears fonktion.
            If showmess(1, mess(110), 36, mess(111)) = vbYes Then
140:
            Else
                GoTo 160
            End If
        End If
        GoTo 100
150:
        GoTo ident196
160:
ident196:
        fonktion = ""
        Exit Sub
trapp:
6666:
        ' Yes resumes at the statement after the failure; No counts a repeat and exits through
        ' sortie.
        errorplus()
        If showmess(1, ErrorToString() + msgplus & ". " + mess(698), 20, mess(98)) = vbYes Then
6668:
            Resume Next
        End If
        Resume 7778
7778:
        repet = repet + 1
        varquit = "O"
        Call sortie()
    End Sub

    ''' <summary>
    ''' calvers returns 1 when versus is "complete" or regctl0 is "o", and 0 otherwise.
    ''' </summary>
    Public Function calvers() As Short
        If versus = "complete" Or regctl0 = "o" Then
            calvers = 1
        Else
            calvers = 0
        End If
    End Function

    ''' <summary>
    ''' checkerror1 runs errorplus, then shows the current error text followed by msgplus; the
    ''' answer is not used.
    ''' </summary>
    Public Sub checkerror1()
        errorplus()
        Dim rep As Short
        rep = showmess(0, ErrorToString() & msgplus, 64, mess(98))
    End Sub
End Module
