' Runs one data-entry session for a plot. It can load a saved data set (fic "L"), take typed data
' and save it ("S"), take typed data without saving ("NS") or set up a model ("M"). Every prompt
' goes through udrzload, a Texte1 built line by line and evalutext, and the reply comes back in
' intermed. The header, curve records and points pass through record files 3, 2 and 1 (fiche3,
' fiche2, fiche) into the shared coord array, which stores each curve in blocks of 32766 points.
' Bounds, axis-change flags and scales are then settled, a prog1a–prog3c routine chosen by the
' signs of the bounds draws the plot, and a True testkit after any prompt ends the procedure.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module ENTRYZ
    ''' <summary>
    ''' file1 is only read here. When it is non-empty, the menu is bypassed and that file is loaded
    ''' as a saved set in window instance 1. When it is empty, the user picks the source
    ''' interactively. Results are left in module-level state such as nbc, nop, coord, x1..y2,
    ''' chvarx, chvary and fiche3 rather than returned.
    ''' </summary>
    Public Sub progentry(ByRef file1 As String)

        ''----------------------------------------------------------------

        '---- procedure de lecture des données ----

        'ce module permet à l'utilisateur d'entrer les données
        'soit sous forme de fichier sauvegardé : entrée directe depuis
        'le clavier ou l'entrée de fichiers fichier1, fichier 2 et 3 et
        'fichier 4 de façon directe (sans passer par excel ou notepad)
        'soit sous forme de fichier ascii de 1 à 5 colonnes (excel)
        'les noms des fichiers sont demandés par la procédure DIALOC
        ''----------------------------------------------------------------

        Dim daylis2, i, acr, oneyr, monlis As Short
        ' fcr counts the points the filter keeps for the current curve, across all blocks. lfcr is
        ' its position inside block acr, and bcr with lacr2 locate the previously kept point.
        ' These counters are reset per curve only when usefil is "o".
        Dim lfcr, nopfil, fcr As Integer
        Dim lfn, flin As Short
        ' nblip is filled by f7rowcol and decides whether a weighted point is stored. ocl,
        ' together with flin and lfn, records where the first kept filtered point lies, so the x
        ' bounds can later start from it.
        Dim nblip, ocl As Integer
        Dim pond2 As Single
        ' nss and nf count abscissas and ordinates that inrange rejects. Being locals, they start
        ' at 0 on each call and then accumulate over all curves, so a count reaching 1 marks the
        ' very first bad value.
        Dim fnopi2maxi, nss, nf As Integer
        Dim repfic, repon, repmsg, ifile, popenret As Short
        Dim filtre, stop_far_less, nomautre As String
        ' clavix stays empty unless the saved filter field holds "o", "1", "2" or "3". Only then
        ' is the filter selector shown.
        Dim clavix As String = ""
        Dim nam As Integer
        Dim nopo, nompos, nc, sela, zerw As Short
        Dim nu, nfv, ipt, nopipo As Integer
        ' resp1 becomes "O" only when weighting is on, calvers() returns 1 and the user asks for
        ' per-point weights. With the empty default, pondentry is never called and npndi is never
        ' written.
        Dim resp1 As String = ""
        Dim di1, daylab As String
        Dim lacr2 As Short
        Dim monlis2 As String
        Dim iv, nop2fin, bcr As Integer
        Dim xinipnd, resinpnd1 As Single
        Dim monthyr2, resinpnd, daymon2, monthyr As Short
        Dim daymon, longyr As Integer
        Dim zrejust, reponse3, reponse1, zrejust2 As String
        Dim resp_x2, resp_x1, resinit9, resinit2 As Single
        Dim fwx11, fwx12, fwx11a, n_286 As Integer
        Dim resinrange1, erw, selres, resinrange2 As Short
        Dim resisint1 As String
        Dim lnf As Short

        ' From here every runtime error goes to label 1000. There the error number decides between
        ' resuming at the next statement, restarting at a label or quitting the session.
        On Error GoTo 1000

        ' A relaunch reuses everything the previous run computed (inst, bounds, flags). It goes
        ' straight to the star-display question and the drawing dispatch.
        If relance = "o" Then
            GoTo 2325
        End If

        ' fempty "o" forces the save path without a dialog. In the S branch the regroup of updated
        ' files and the file dialog are skipped and the current fichiers name is kept, so an empty
        ' data set is written directly.
        If fempty = "o" Then
            fic = "S"
            GoTo 67
            'par défaut on sauvegarde directement un fichier vide
            '(fichier1si fempty contient o)
        End If

        modulo = "entry"

        infoprogresf = "acquisition données"
        infoprogresa = "data loading"


        rintvarf7()
        ' réinitialiser variables sécurité
        msg987 = "" ' message velocity
        echelle = ""

        ' signy1 and signy2 at 0 mean no forced sign. The drawing dispatch at the end treats only
        ' -1 as overriding the tests y1 >= 0 and y2 > 0.
        shosel4 = "n" ' variables de sélection d'axe
        signy1 = 0 ' variables de signe d'axe y
        signy2 = 0
        visuvar = ""

        limsys()
        ' tracklin keeps any earlier choice; only an unset value gets the default "n".
        If tracklin = "" Then
            tracklin = "n" ' oui : tracer la droite qui joint 1er et dernier point
        End If

        program = "entry"

        final = "n"
        newload = "n"
        regla = "n"

        e_429()

        ' testkit(n) is the common abort test used after each interactive step. Here a True result
        ' also counts the exit in repet and calls sortie before leaving.
        If testkit(1) Then
            repet += 1
            sortie()
            Exit Sub
        End If

1:
        ' With a file name supplied, the menu and the type check are skipped. Print and view
        ' settings are reset, fic is forced to "L" and openregroup runs, then control jumps to
        ' label 90, the loading section, without passing through FINDUPROG.
        If file1 <> "" Then

            imprim = "n"
            vu = 1
            t50 = "N"
            intermin = ""

            fic = "L"
            inst = 1
            fichiers = file1

            Fichier1 = fichiers

            openregroup()

            GoTo 90

        Else

2:
            ' introduc "OOO" skips the introduction page. Otherwise introduc is set to "OO" and
            ' the first window is initialised once, while f1wasld is 0. The page is then shown
            ' modally, unless t50 is already p or P.
            If introduc = "OOO" Then
            Else
3:
                introduc = "OO"

                If f1wasld = 0 Then
                    short3 = "o"
                    initf1()

                    drz_autoredraw(11, 0, -1)
                End If

4:
                If t50 = "p" Or t50 = "P" Then
                    GoTo vig4
                End If

                pager()
                Feuille1.Commande1.Visible = False
                keyp = "ena"
                drz_showmodal(1, 0, 0)
            End If

43:
            If testkit(2) Then
                Exit Sub
            End If

            f1imag2.curtarget = 0

            f1imag2.ivisible(-1, 0)

            reponse = 0

            ' inst numbers the document window used for this plot. From 0 it becomes 1, and when
            ' it equals kinst it advances by one, up to 16. For example kinst = inst = 3 gives 4,
            ' while kinst = inst = 16 shows message 937 and quits with varquit "O". When kinst
            ' differs from inst, inst is left unchanged.
            If inst = 0 Then
                inst = 1
            Else
                If kinst = inst Then
                    If inst < 16 Then
                        inst += 1
                        short2 = ""
                    Else
                        repmsg = showmess(0, mess(937, 0), 64, "information")
                        repet += 1
                        varquit = "O"
                        Exit Sub
                    End If
                Else
                End If
            End If

            tppx = VB6.TwipsPerPixelX()

            ' PixelsToTwipsX followed by division by TwipsPerPixelX turns the screen width back
            ' into pixels. If that differs from resoh, for example 1920 against 1024, message 112
            ' warns the user but entry carries on.
            If VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) / tppx <> resoh Then
                repmsg = showmess(0, mess(112, 0), 64, mess(37, 0))
            End If

            Feuille1.Image1.Height = Feuille1.Height
            Feuille1.Image1.Width = Feuille1.Width

44:
            ' The intro surface is cleared and given a logical scale 30 units high and 80 wide
            ' before the menu text is drawn on it.
            drz_cls(11, 0)
            drz_scaleheight(11, 0, 30.0F)
            drz_scalewidth(11, 0, 80.0F)

        End If

vig4:
45:
        ' on entre dans le premier programme

        '----------------------------------------------------------
        '----explication du programme
        ' le programme demande à l'utilisateur si les données sont
        ' arrangées en colonnes (1 à 5 colonnes au maximum) de type ascii ou
        ' à entrer directement au clavier ou s'il s'agit d'un fichier stocké
        ' (fichier 1).

vig:
64:
        ' t50 "P" resumes with the data already in memory. The menu, the curve count and the array
        ' ReDims are skipped, and entry restarts at the layout questions under label 217.
        If t50 = "P" Then GoTo 217

65:
        ' From here t50 is "N", the normal entry mode tested by the layout, per-curve and save
        ' steps below.
        imprim = "n"
        vu = 1
        t50 = "N"
        intermin = ""

        msg987 = ""

        Feuille1.Hide()

66:
        udrzload()

        ' Texte1 is built one line at a time through MESSAGIZ.concatext, each later line prefixed
        ' with q. The third option line depends on pixtab, which also decides whether "M" is an
        ' acceptable answer.
        Texte1 = MESSAGIZ.concatext(1, mess(779, 1))
        Texte1 = MESSAGIZ.concatext(1, q & mess(778, 1))

        If pixtab = "o" Then
            Texte1 = MESSAGIZ.concatext(1, q & mess(1052, 1))
        Else
            Texte1 = MESSAGIZ.concatext(1, q & mess(115, 1)) 'commentaires s commentaires l
        End If

        Texte1 = MESSAGIZ.concatext(1, q & mess(344, 1))

        multilin = "o"
        antwort = "n"

        evalutext()
        If testkit(1) Then
            Exit Sub
        End If

        ' The answer is upper-cased, so the tests against "L", "S" and "M" work in either case. In
        ' English (langue "A"), "R" is accepted as "L". An empty reply defaults to "M" when pixtab
        ' is "o" and to "L" otherwise.
        fic = UCase(intermed)

        If langue = "A" And fic = "R" Then
            fic = "L"
        End If

        If pixtab = "o" And fic = "" Then
            fic = "M"
        End If

        If pixtab <> "o" And fic = "" Then
            fic = "L"
        End If

67:
        Do
68:
            ' And binds tighter than Or, so the choice is rejected in three cases: it is "ANNUL";
            ' pixtab is "o" and it is not L, S or M; or pixtab is not "o" and it is not L or S.
            ' "M" is therefore valid only with pixtab "o".
            If fic = "ANNUL" Or pixtab = "o" And fic <> "L" And fic <> "S" And fic <> "M" Or _
                pixtab <> "o" And fic <> "L" And fic <> "S" Then
70:
                repon = showmess(1, mess(116, 0), 36, mess(117, 0))
71:
                ' Yes (6) to message 116 switches to entry without saving: fic becomes "NS", any
                ' open set is regrouped first, fichiers is cleared and control goes to the
                ' curve-count prompt at label 36. No (7) returns to the menu, and any other reply
                ' ends at FINDUPROG.
                If repon = 6 Then
                    fic = "NS"
                    If fichiers <> "" Then
                        regroupall3()
                    End If

                    fichiers = ""

                    GoTo 36
                End If
72:
                If repon = 7 Then
                    GoTo 66
                End If
73:
                GoTo FINDUPROG
            End If

            If fic = "L" Then

                ' mnufileopen3 supplies the file to load. If it signals abort, the inst increment
                ' made above is undone when inst has passed kinst, so an abandoned load does not
                ' use up a window number.
                mnufileopen3()

                If testkit(1) Then
                    If inst > kinst Then
                        inst -= 1
                    End If
                    Exit Sub
                End If

                ' coreg is cleared whenever the data file, ursize or urreso has changed since the
                ' last load. A zero previous size or resolution counts as unknown: it neither
                ' clears coreg nor is replaced here. The L branch then reaches FINDUPROG through
                ' the Else of the S test.
                If prevfil <> fichiers Then
                    coreg = 0
                    prevfil = fichiers
                End If

                If prevsize <> ursize And prevsize <> 0 Then
                    coreg = 0
                    prevsize = ursize
                End If

                If prevreso <> urreso And prevreso <> 0 Then
                    coreg = 0
                    prevreso = urreso
                End If
77:
            End If

            ' For a new saved set, coreg and ponduw are cleared. Unless fempty is "o", the first
            ' secondary file flagged -1 in updated(1..5) triggers a single regroupall3, so pending
            ' changes are written before the files are closed.
            If fic = "S" Then

                coreg = 0

                ponduw = ""

                If fempty <> "o" Then
                    For ifile = 1 To 5
                        If updated(ifile) = -1 Then
                            regroupall3()
                            Exit For
                        End If
                    Next
                End If

                pclose(0)

                ' The previous set's secondary files are deleted. Kill on a file that no longer
                ' exists raises error 53, which the handler resumes at the next statement, so each
                ' delete is tried independently.
                If fichier2 <> "" Then Kill(fichier2)
                If fichier3 <> "" Then Kill(fichier3)
                If fichier4 <> "" Then Kill(fichier4)

                stop_far_less = "f5"
                If fichier5 <> "" Then Kill(fichier5)
                stop_far_less = ""
                If fichier7 <> "" Then Kill(fichier7)

                If fempty <> "o" Then

                    ' dialoc marks the save dialog as active while it is open. The chosen path
                    ' comes back in restab(1), and file_title of it gives titlefile.
                    dialoc = "o" ' chargement dialoc sera défait à la fin de la procédure dialoc 1

                    nomautre = dinitial(0) ' message dialoc si nomautre <> ""

                    dialog_flags(6, 2, "save")

                    dialog_fileaction(2, 0, "", "", "data file (*.xy)|*.xy", 0, "xy", nomautre)

                    titlefile = file_title(restab(1))

                    namefile = restab(1)

                    dialoc = "n"

                    fichiers = namefile

                    ' An empty name means the dialog was abandoned. Yes to message 9 lets the Do
                    ' loop repeat and reopen the dialog; No leaves the loop, and the procedure
                    ' ends after counting the exit in repet.
                    If fichiers = "" Then

                        If showmess(1, mess(9, 0), 36, mess(118, 0)) = 6 Then
                        Else
                            Exit Do
                        End If

                    Else
                        GoTo NOMFIC
                    End If

                Else
                    GoTo NOFICH1
                End If

            Else
                GoTo FINDUPROG
            End If
        Loop

        repet += 1
        Exit Sub

NOMFIC:

        ' The last three characters are dropped, which assumes a two-letter extension with its
        ' dot: "data.xy" becomes "data".
        fichier = titlefile
        fichier = Left(fichier, Len(fichier) - 3)

NOFICH1:

        Fichier1 = fichiers
        ' on accepte 3 lettres car il peut y avoir plusieurs fichiers
        ' avec un seul sur cette adresse ; pour cette raison,
        ' l'extension .s n'est pas utile, elle est remplacée par
        ' fichier2 (ou fichier1 courant -3 lettres puis 2)
        Fichier1 = Left(Fichier1, Len(Fichier1) - 3)

        verifname1()

        dinal(fichiers, 0)

78:
        ' The secondary files share the stem, so "C:\d\data.xy" gives Fichier1 "C:\d\data" and
        ' fichier2 "C:\d\data2". fichier5 is not set here, although nomreg later uses Fichier1 &
        ' "5".
        fichier2 = Fichier1 & "2" ' fichiers secondaires créés par le programme
        fichier3 = Fichier1 & "3"
        fichier4 = Fichier1 & "4"
        fichier7 = Fichier1 & "7"

FINDUPROG:
        ' On the model path explmdl does the setup, and a return of 66 sends the user back to the
        ' menu. Error 62 resumes at label 88, which repeats the array setup below.
        If fic = "M" Then

            repfic = explmdl()

            If testkit(1) Then
                Exit Sub
            End If

            If repfic = 66 Then
                GoTo 66
            End If

88:
            sigx = 5 ' erreur incrémentale par récurrence
            sigy = 5 ' erreur incrémentale par récurrence

            ' The per-curve arrays are reallocated to nbc without Preserve, so their previous
            ' contents are cleared.
            ReDim nop(nbc)
            ReDim nom(nbc)
            ReDim pond(nbc)
            ReDim col2(nbc)
            ReDim ponder(nbc)
            ReDim npnd(nbc)
            ReDim col(nbc)
            ReDim decalx(nbc)
            ReDim nop2(nbc)
            ReDim fil(nbc)
            ReDim yy1(nbc)
            ReDim yy2(nbc)

            ' chvarx is "N" when the x range straddles zero (x1 < 0 < x2). Otherwise it is "O",
            ' and chvarx0 is "O" as well. chvary follows the same rule for y1 and y2.
            If x1 < 0 And x2 > 0 Then
                chvarx = "N"
            Else
                chvarx = "O"
                chvarx0 = "O"
            End If

            If y1 < 0 And y2 > 0 Then
                chvary = "N"
            Else
                chvary = "O"
            End If

        Else

            dpixtab = "n"

        End If

90:
        ' Label 90 is the common loading entry, also reached by the direct file1 path. nam is the
        ' running point index into record file 1 and restarts at 0 here.
        nam = 0

        ' on charge fichiers comme fichier1
        newload = "o"

        Feuille1.Hide()

92:
        ' Cursor 11, the hourglass in the VB6 MousePointer numbering, is shown while a saved file
        ' is read. It is reset to 0 once loading ends.
        If UCase(fic) = "L" Then
            drz_mousepointer(0, 0, 11)
        End If

        '----------------------------------------------------------
        '----section loading data
104:
        ' All files are closed first. For L and S they are reopened before any FileGet or FilePut
        ' below, and the channel on fichier4 gets a record length of Len(fiche6) or Len(fiche4)
        ' depending on xcom.
        pclose(0)

        If fic = "L" Or fic = "S" Then
105:
            popenret = popena(0, "111001", 0)
            If testkit(4) Then
                Exit Sub
            End If

            If xcom = "1" Then
                pocom = Len(fiche6)
            Else
                pocom = Len(fiche4)
            End If

            xfab = extxco(ascp(fiche3.xcomenti), 2)

107:
            popenret = popen(0, fichier4, 4, "r", pocom, 0) ' fichier courant positionné dans l'entrée

            If testkit(4) Then
                Exit Sub
            End If
        End If

115:
        ' Record 1 of file 3 holds the header of the data set: curve count, axis-change flags,
        ' weighting, date mode, error terms, page layout, title, filter and y-name settings.
        If fic = "l" Or fic = "L" Then
120:
            '-----------------------------------------**************
            ' cas des variables sauvegardées sur un fichier (fic "L")
            '-------------------------------------------**********
            '*lecture des variables particulières situées sur fiche3
            '*à savoir s'il s'agit d'un tableau à double entrée, nombre
            '*de courbes, présence de pondération, type des variable
            '*d'abscisse et d'ordonnée, départ de la lecture des coordonnées
            FileGet(3, fiche3, 1)

125:
            ' The flags are upper-cased, so later tests can compare against "O".
            nbc = fiche3.nbci

            chvarx = UCase(fiche3.chvarxi)
            chvary = UCase(fiche3.chvaryi)
            pondu = UCase(fiche3.ponderi)

            opcolo = fiche3.opcoli

130:
            qdat = fiche3.qdati
            daylis2 = fiche3.opdati
            sigy = fiche3.sigyi
            sigx = fiche3.sigxi

            ligne1 = fiche3.ligni
            colon1 = fiche3.coloni

132:
            titre = fiche3.titri

            ynumi = fiche3.ynomi

133:
            ' The margins are the unused part of a 25-line by 80-column page: ligne1 25 and colon1
            ' 72 give lblanc 0 and cblanc 8.
            lblanc = 25 - ligne1
            cblanc = 80 - colon1

            filtre = fiche3.filtri
            If filtre = "o" Or filtre = "1" Or filtre = "2" Or filtre = "3" Then
                clavix = "o"
            End If

            ' A positive ynumi means names are attached to the y values. ynoma is capped at 25
            ' entries (ynumi 40 gives 25), matching the 25 records written to file 4. Names placed
            ' on the X axis turn date mode off.
            If ynumi > 0 Then
                ynomu = "O"
                visuvar = "n"
                yaxo = fiche3.yaxi

                If ynumi <= 25 Then
                    ReDim ynoma(ynumi)
                Else
                    ReDim ynoma(25)
                End If

                If yaxo = "X" Then
                    qdat = "n"
                End If
            Else
                yaxo = ""
                ynomu = ""
            End If


            ' And binds tighter than Or. The header is refused when nbc, sigy, ligne1 or colon1 is
            ' 0, or when sigx is 0 outside date mode (eqiva(qdat, "o") = 0). A zero sigx is
            ' therefore tolerated for dated data.
            If nbc = 0 Or sigx = 0 And eqiva(qdat, "o") = 0 Or sigy = 0 Or ligne1 = 0 Or colon1 = 0 Then

                repmsg = showmess(0, mess(119, 0), 64, mess(58, 0))
                repet += 1
                drz_mousepointer(0, 0, 0)
                varquit = "O"

                Exit Sub

            End If

            ' choix variant selon la langue
            i = ascp(langue)

            ' The first operand compares two equal literals and is always True, so lev is 1
            ' exactly when regctl0 is "o". lev and i, the ascp of langue, are passed to showsel.
            If "eval" = "eval" And regctl0 = "o" Then
                lev = 1
            Else
                lev = 0
            End If
            shoseen = "n"

            hd2 = 0

            ' This loop exists only to redo the filter selection. Continue Do re-enters it when
            ' too few points pass and the user asks to choose again; otherwise it is left after
            ' one pass.
            Do
134:
                If clavix = "o" Then
                    ' showsel1 returns 0 for no filter, 1 to use the filter and 9 to quit. shoseen
                    ' records that the selection window is already open, so later calls reuse it
                    ' instead of opening it again.
                    selwnd = showsel(lev, i, resoh, 1, hd2)
                    shoseen = "o"

                    selres = showsel1(0, 0)
                    Select Case selres
                        Case 0
                            usefil = "n"
                        Case 1
                            usefil = "o"
                        Case 9
                            varquit = "O"
                            Exit Sub
                    End Select

                Else
                    usefil = "n"
                End If

                If usefil = "o" Then
                    ' selfil keeps only the last character of filtersel's result. Val later turns
                    ' it back into the position that filop compares with each point's filter
                    ' number.
                    selfil = Right(CStr(filtersel(filtre)), 1) ' on sélectionne un seul axe

                    If testkit(1) Then
                        Exit Sub
                    End If
                End If

135:
                ' These arrays are reallocated without Preserve on every pass, so a retried
                ' selection starts from empty counts.
                ReDim nop(nbc)
                ReDim nom(nbc)
                ReDim pond(nbc)
                ReDim col2(nbc)
                ReDim ponder(nbc)
                ReDim npnd(nbc)
                ReDim col(nbc)
                ReDim decalx(nbc)
                ReDim nop2(nbc)
                ReDim fil(nbc)
                nopsum = 0 ' calcul du nombre total de points par courbe
140:
                'lecture des différentes courbes
                For nc = 1 To nbc
145:
                    ' Record nc of file 2 describes curve nc: its point count, name, weight,
                    ' weighted-point count, colour and x offset decalx. nopsum totals the points
                    ' of all curves.
                    FileGet(2, fiche2, nc)
150:
                    nop(nc) = fiche2.nopi
                    nom(nc) = fiche2.nomi
                    pond(nc) = fiche2.pondi
                    npnd(nc) = fiche2.npndi
                    col2(nc) = fiche2.coli
152:
                    decalx(nc) = fiche2.decalxi
                    nopsum = nopsum + nop(nc)
155:
                Next nc

160:
                ' With no curve, the file is closed and the user goes back to the menu.
                If nbc < 1 Then
165:
                    repmsg = showmess(0, mess(123, 0), 64, "information")
166:
                    pclose(0)
                    GoTo 66
170:
                End If

                If usefil = "o" Then

                    drz_mousepointer(0, 0, 11)
                    ' nam counts points across all curves in file order, and calcnumpos1(nbc, nam)
                    ' turns it into a record number of file 1. nam must advance for every point,
                    ' kept or not, to stay aligned with the file.
                    nam = 1 ' selector for files
                    fnopi2maxi = 0

                    For nc = 1 To nbc
                        nop2(nc) = 0 ' initialise
                        limita = nop(nc)
                        nfv = 0

                        For ipt = 1 To nop(nc)

                            nfv = nfv + 1
                            ' ifprgri is called only for curves of more than 10000 points, so
                            ' short curves show no progress.
                            If nop(nc) > 10000 Then
                                ifprgri(limita, ipt, nfv, f)
                            End If
                            If testkit(1) Then
                                Exit Sub
                            End If

                            nu = calcnumpos1(nbc, nam)

                            FileGet(1, fiche, nu)

                            ' évaluation du filtre sur la variable extraite
                            nompos = Val(fiche.Filter_Renamed)

                            sela = Val(selfil)
                            ' A point is kept when filop accepts its numeric filter value against
                            ' the selected position, or when its filter field is "o", which always
                            ' passes. nop2 counts the kept points per curve and fnopi2maxi counts
                            ' them over all curves.
                            If filop(nompos, sela) = 1 Or fiche.Filter_Renamed = "o" Then

                                nop2(nc) = nop2(nc) + 1
                                fnopi2maxi = fnopi2maxi + 1

                            End If

                            nam = nam + 1

                        Next ipt
                    Next nc

                    ' impossible de poursuivre avec 1 seul point
                    If fnopi2maxi < 2 Then

                        ' Fewer than two kept points cannot be plotted. Yes (6) to message 1354
                        ' repeats the selection through Continue Do, and any other reply carries
                        ' on with whatever was kept.
                        repmsg = showmess(1, mess(1354, 0), 52, mess(11, 0))

                        If repmsg = 6 Then
                            Continue Do
                        End If

                    End If

                    drz_mousepointer(0, 0, 0)

                End If

                Exit Do
            Loop

        End If

36:
185:
        ' Only typed entry (S or NS) asks for the number of curves. Saved and model data already
        ' have nbc and skip to label 382.
        If fic <> "M" And fic <> "L" Then
            coreg = 0
        Else
            GoTo 382
        End If

37:
190:
        udrzload()

        Texte1 = MESSAGIZ.concatext(1, mess(124, 1))

        antwort = "o"

        evalutext()
        If testkit(1) Then
            Exit Sub
        End If

        If intermed = "annul" Then
            GoTo 66
        End If

        ' isint rejects non-integer text before any range check. falsantwort "o" marks the retry
        ' so the next prompt can flag the wrong answer.
        If isint(intermed) = 0 Then
            falsantwort = "o"
            GoTo 37
        End If

195:
        ' chekinteger checks the reply against the range 1..15 and returns "nonum", "noint",
        ' "tosmal", "tobig" or "ok". Non-numbers and values below 1 show message 125 and ask
        ' again.
        resisint1 = chekinteger(intermed, 1, 15)

        Select Case resisint1

            Case "nonum", "noint", "tosmal"
200:
                Texte1 = MESSAGIZ.concatext(1, mess(125, 1))

                antwort = "n"

                Feuille3.Commande2.Enabled = False

                evalutext()
                If testkit(1) Then
                    Exit Sub
                End If
205:
                GoTo 37

            ' For a value above 15, message 126 shows the current nbc. Yes continues with that
            ' nbc, not with the number typed; No asks again.
            Case "tobig"

                di1 = mess(126, 0) & Space(2) & nbc

                If showmess(1, di1, 36, mess(102, 0)) <> 6 Then
                    GoTo 37
                End If

            Case "ok"

                nbc = CShort(intermed)

        End Select
215:

        ' The curve arrays are sized to the confirmed nbc. npndc is reallocated only on this path.
        ReDim nop(nbc)
        ReDim nom(nbc)
        ReDim pond(nbc)
        ReDim ponder(nbc)
        ReDim npnd(nbc)
        ReDim npndc(nbc)
        ReDim col2(nbc)
        ReDim col(nbc)
        ReDim fil(nbc)

217:
        If t50 = "P" Or t50 = "N" Then
218:
            Texte1 = ""

            '---- lecture des commentaires, ligne 1, limites de la sortie
            '---- papier en caractères et en ligne
219:
            ' For a loaded file, the user is first told how many columns (80 - colon1) the
            ' comments were laid out in, then asked for the new width.
            If UCase(fic) = "L" Then

                If langue = "F" Then
                    Texte1 = MESSAGIZ.concatext(1, "les commentaires éventuels ont été entrés dans un espace de " & Space(1) & 80 - colon1 & Space(1) & "colonnes")
                    Texte1 = MESSAGIZ.concatext(1, q & "ils peuvent être tronqués si le nombre de colonnes est supérieur à :" & Space(1) & colon1)

                Else
                    Texte1 = MESSAGIZ.concatext(1, "Comments may have been entered in a space of " & Space(1) & 80 - colon1 & Space(1) & "columns")
                    Texte1 = MESSAGIZ.concatext(1, q & "they could be pruned if the number of columns is above :" & Space(1) & colon1)
                End If

            End If

            ' A width of 0 from an empty header becomes 80, so the prompt has a usable default.
            ' intermin carries the current value as the proposed answer.
            If colon1 = 0 Then
                colon1 = 80
            End If

220:
            udrzload()

            Texte1 = MESSAGIZ.concatext(1, mess(127, 1))

            Texte1 = MESSAGIZ.concatext(1, q & mess(128, 1) & Space(1) & colon1)

            antwort = "n"

            intermin = colon1

            multilin = "o"

            evalutext()
            If testkit(1) Then
                Exit Sub
            End If

222:
            If intermed = "annul" Then
                GoTo 66
            End If

223:
            ' The width must lie in 20..80. Bad text asks again with falsantwort set; out-of-range
            ' values show message 129 first.
            resisint1 = chekinteger(intermed, 20, 80)

225:
            Select Case resisint1

                Case "nonum", "noint"

                    falsantwort = "o"
                    GoTo 220

                Case "tobig", "tosmal"
230:
                    Texte1 = MESSAGIZ.concatext(1, mess(129, 1))

                    antwort = "n"

                    Feuille3.Commande2.Enabled = False

                    evalutext()
                    If testkit(1) Then
                        Exit Sub
                    End If
235:
                    GoTo 220

                Case "ok"

                    colon1 = CShort(intermed)

            End Select

            ' Lines per page default to 25 and must lie in 5..25. They are checked the same way as
            ' the width.
            If ligne1 = 0 Then
                ligne1 = 25
            End If

245:
            udrzload()

            Texte1 = ""

            Texte1 = MESSAGIZ.concatext(1, mess(130, 1))

            Texte1 = MESSAGIZ.concatext(1, q & mess(131, 1) & Space(1) & ligne1)

            antwort = "n"

            intermin = ligne1

            multilin = "o"

            evalutext()
            If testkit(1) Then
                Exit Sub
            End If

247:
            If intermed = "annul" Then
                GoTo 66
            End If

248:
            resisint1 = chekinteger(intermed, 5, 25)

250:
            Select Case resisint1

                Case "nonum", "noint"

                    falsantwort = "o"
                    GoTo 245

                Case "tobig", "tosmal"
255:
                    Texte1 = MESSAGIZ.concatext(1, mess(129, 1))

                    antwort = "n"
260:
                    Feuille3.Commande2.Enabled = False

                    evalutext()
                    If testkit(1) Then
                        Exit Sub
                    End If

                    GoTo 245

                Case "ok"
265:
                    ligne1 = CShort(intermed)

            End Select

266:
            ' The margins are recomputed from the answers: colon1 60 and ligne1 20 give cblanc 20
            ' and lblanc 5.
            lblanc = 25 - ligne1
            cblanc = 80 - colon1

270:
            udrzload()

            Texte1 = MESSAGIZ.concatext(1, mess(133, 1))

            Texte1 = MESSAGIZ.concatext(1, q & mess(134, 1) & Space(1) & titre)

            antwort = "n"

            intermin = titre

            multilin = "o"

            evalutext()
            If testkit(1) Then
                Exit Sub
            End If

            ' The title is stored before the cancel test, so a reply of "annul" returns to the
            ' menu with titre already set to that text.
            titre = intermed

271:
            If titre = "annul" Then
                GoTo 66
            End If
273:
        End If

274:
        If t50 = "N" Then
275:
            ' nopo collects the largest point count of any curve, later used as the number of y
            ' names; nopsum collects the total.
            nopo = 0 ' variable vide pour contenir le nombre maximum de point par courbe

            nopsum = 0 ' calcul du nombre total de points par courbe

            ' f is the module-level loop variable, also passed to ifprgri. A GoTo 275 from inside
            ' the loop leaves it and starts again at curve 1 with the counts reset.
            For f = 1 To nbc
276:
                udrzload()

                Texte1 = MESSAGIZ.concatext(1, mess(135, 1) & Space(1) & f)

                antwort = "o"

                evalutext()
                If testkit(1) Then
                    Exit Sub
                End If

                If intermed = "annul" Then
                    GoTo 275
                End If

277:
                ' The point count must lie in 2..32767. Out-of-range values go to label 278, where
                ' 0 restarts all curves, values below 2 show message 136 and anything above 32767
                ' just asks again. Any other code goes to label 300 without storing nop(f).
                resisint1 = chekinteger(intermed, 2, 32767)
                Select Case resisint1
                    Case "nonum", "noint"
                        falsantwort = "o"
                        GoTo 276
                    Case "tobig", "tosmal"
                        GoTo 278
                    Case "ok"
                        GoTo 279
                    Case Else
                        GoTo 300
                End Select

278:
                If Val(intermed) = 0 Then
                    GoTo 275
                End If

                If Val(intermed) < 2 Then
285:
                    udrzload()

                    Texte1 = MESSAGIZ.concatext(1, mess(136, 1))

                    antwort = "n"

                    Feuille3.Commande2.Enabled = False

                    evalutext()
                    If testkit(1) Then
                        Exit Sub
                    End If
290:
                    GoTo 276

                End If

                falsantwort = "o"
                GoTo 276

279:
                ' Counts above 50 need confirmation; No asks for the count again.
                If CShort(intermed) > 50 Then
                    repmsg = showmess(1, mess(1176, 0), 36, "confirmation")
                    If repmsg <> 6 Then GoTo 276
                End If

                nop(f) = CShort(intermed)

                nopsum = nopsum + nop(f)

                If nop(f) > nopo Then
                    nopo = nop(f)
                End If

300:
                ' The weighting, per-point weight and y-name questions are asked once, while the
                ' first curve is entered, and then apply to every curve.
                If f = 1 Then
301:
                    udrzload()

                    Texte1 = MESSAGIZ.concatext(1, mess(137, 1))

                    antwort = "o"

                    evalutext()
                    If testkit(1) Then
                        Exit Sub
                    End If

                    pondu = UCase(intermed)

                    ' pondu takes the result of noyes, which replaces the UCase value assigned
                    ' just before. Per-point weights (resp1) are offered only when pondu is "O"
                    ' and calvers() returns 1.
                    pondu = noyes(intermed, "")

                    If pondu = "O" And calvers() = 1 Then

                        udrzload()

                        Texte1 = MESSAGIZ.concatext(1, mess(1124, 1))

                        antwort = "o"

                        evalutext()
                        If testkit(1) Then
                            Exit Sub
                        End If

                        If intermed = "annul" Then
                            GoTo 66
                        End If

                        resp1 = noyes(intermed, "")

                    Else
                        resp1 = "n"
                    End If

302:
                    udrzload()

                    Texte1 = MESSAGIZ.concatext(1, mess(905, 1))

                    antwort = "o"

                    evalutext()
                    If testkit(1) Then
                        Exit Sub
                    End If

                    If ynomu = "ANNUL" Then
                        ynomu = "N"
                    End If

                    ynomu = noyes(intermed, "")

                    If ynomu = "O" Then
303:
                        udrzload()

                        Texte1 = MESSAGIZ.concatext(1, mess(916, 1))

                        antwort = "o"

                        evalutext()
                        If testkit(1) Then
                            Exit Sub
                        End If

                        ' Only the first letter counts. Cancelling picks "Y", and anything other
                        ' than X or Y asks again.
                        yaxo = UCase(Left(intermed, 1))

                        If intermed = "annul" Then
                            yaxo = "Y"
                        End If

                        If yaxo <> "X" And yaxo <> "Y" Then
                            GoTo 303
                        End If

                    End If
                End If

304:
                ' Names and weights are asked here only for a saved set, and the curve record is
                ' written at once. Unsaved typed entry asks for names later, after the bounds are
                ' known.
                If fic = "s" Or _
                    fic = "S" Then
305:
                    udrzload()

                    Texte1 = MESSAGIZ.concatext(1, mess(138, 1))
310:
                    ' The proposed name width is the page width shared among the curves: colon1 72
                    ' with 3 curves gives 24 columns.
                    Texte1 = MESSAGIZ.concatext(1, q & mess(139, 1) & Space(1) & Int(colon1 / nbc))
316:
317:
                    Texte1 = MESSAGIZ.concatext(1, q & mess(577, 1) & Space(1) & f)

                    antwort = "o"
                    multilin = "o"

                    evalutext()
                    If testkit(1) Then
                        Exit Sub
                    End If

                    nom(f) = intermed
320:
                    If nom(f) = "annul" Then
                        GoTo 275
                    End If

335:
                    '---- insertion des noms et pondérations ----
                    If pondu = "O" Then
340:
                        udrzload()

                        Texte1 = MESSAGIZ.concatext(1, mess(140, 1) & Space(1) & f)

                        antwort = "o"

                        evalutext()
                        If testkit(1) Then
                            Exit Sub
                        End If

                        If intermed = "annul" Then
                            GoTo 275
                        End If
                        'ATTENTION INTERMED = PONDERATION de courbe

                        If isi13numerik(intermed) = False Then

                            falsantwort = "o"

                            GoTo 340
                        End If

                        ' The weight is accepted only after isi13numerik validates the text;
                        ' otherwise the prompt at label 340 repeats. Without weighting, every
                        ' curve gets weight 1.
                        pond(f) = CSng(intermed)
345:
                    Else
350:
                        pond(f) = 1
355:
                    End If

                    ' Y names allow at most 25 points per curve and require the same count on
                    ' every curve, since one name list serves all curves. Above 25 points the
                    ' names are dropped after message 906.
                    If ynomu = "O" Then

                        If nop(f) > 25 Then
                            repmsg = showmess(0, mess(906, 0), 64, "information")
                            ynomu = "n"
                        End If

                        ' When counts differ, Yes (the default is No, style 292) copies the
                        ' previous curve's count. Otherwise style 34 offers Abort, Retry or
                        ' Ignore: Retry (4) restarts all counts at label 274, Ignore (5) keeps the
                        ' mismatch, and any other reply quits the session.
                        If f > 1 And nop(f) <> nop(f - 1) Then
                            If showmess(1, mess(907, 0), 292, mess(102, 0)) = 6 Then
                                nop(f) = nop(f - 1)
                                nopo = nop(f - 1)
                            Else
                                zerw = showmess(1, mess(908, 0), 34, mess(271, 0))
                                If zerw = 4 Then
                                    GoTo 274
                                ElseIf zerw = 5 Then
                                Else
                                    varquit = "O"
                                    repet += 1
                                    Exit Sub
                                End If
                            End If
                        End If

                    End If

360:
                    '---- sauvegarde des fichiers ----
                    fiche2.nopi = nop(f)
                    ' npndi is set only when per-point weights are used; otherwise fiche2 keeps
                    ' its last npndi when record f is written. ef_update(2, -1) follows each write
                    ' to file 2.
                    fiche2.nomi = nom(f)
                    fiche2.pondi = pond(f)
                    If resp1 = "O" Then
                        fiche2.npndi = nop(f)
                    End If
365:
                    FilePut(2, fiche2, f)

                    ef_update(2, -1)
370:
                End If
375:
            Next f
376:
            wilgues()

            If testkit(1) Then
                Exit Sub
            End If

            If intermed = "annul" Then
            End If

378:
            ' ---- sauvegarde ordonnée ----
            If ynomu = "O" Then
                ' With y names, the header stores the largest point count as the name count, and
                ' ynoma is sized to it. Without names, the header count is 0.
                fiche3.ynomi = nopo
                ynumi = fiche3.ynomi

                visuvar = "n"

                ReDim ynoma(nopo)
            Else
                fiche3.ynomi = 0
            End If
380:
        End If

382:
385:
        ' nop(0) and npnd(0) are never filled by the curve loops, so the maxima start from 0.
        ' rajou ends as the total number of points and nopipo as the total of weighted points.
        nop(0) = 0 ' variable vide pour contenir le nombre maximum de point par courbe
        maxxpt = nop(0) ' nombre maxi de points par colonne
        rajou = 0 ' valeur porteur du nombre total de points par courbe
        nopipo = 0
        maxpnd = npnd(0)

        If fic <> "M" Then
390:
            For f = 1 To nbc
395:
                rajou = rajou + nop(f)

                If nop(f) > maxxpt Then
400:
                    maxxpt = nop(f)
                End If
410:
                If pondu = "O" Then
                    nopipo = nopipo + npnd(f)

                    If npnd(f) > maxpnd Then
                        maxpnd = npnd(f)
                    End If
                End If
415:
            Next f

            ' limi is the number of 32766-point blocks the longest curve needs, and maxpt is the
            ' size allocated per block. For maxxpt 70000 the loop subtracts twice (37234, then
            ' 4468), giving limi 3 and maxpt 32766. For 20000 it gives limi 1 and maxpt 20000.
            limi = 1

            maxpt = maxxpt

            ' With weighting, the weighted points counted from the curve records must equal
            ' numpnd. A mismatch is reported with message 1115 and entry goes on; a match with
            ' numpnd > 0 raises vu.
            If pondu = "O" Then
                If nopipo <> numpnd Then
                    repmsg = showmess(0, mess(1115, 0), 16, "information")
                Else
                    If numpnd > 0 Then vu += 1
                End If
            End If

417:
            Do While maxpt > 32766

                limi += 1
                maxpt = maxpt - 32766

            Loop

            If limi > 1 Then
                maxpt = 32766
            Else
                maxpt = maxxpt
            End If

420:
            ' For typed entry these model-reading counters start from zero; nopi2 then counts the
            ' points written to file 1.
            If fic <> "l" And fic <> "L" Then
                'initialise ces variables de lecture de modèle
                fac = 0
                nopi2 = 0
                numpnd = 0
            End If

422:
            If t50 = "N" Or t50 = "P" Then
425:
                ' All per-point arrays are indexed by curve, block and point within the block, and
                ' the weight array adds a slot for x and y. With per-point weights, maxpnd widens
                ' to maxpt so that every point can carry a weight.
                erw = redimerr(limi)

                ' stockage des coordonnées courbe par courbe
                ' j1 = numéro de courbe
                ' j2 = numéro du point dans la courbe
                ' f = 1 : valeur d'abscisse
                ' f = 2 : valeur d'ordonnée

                If pondu = "O" Then
                    ReDim pndcoordl(nbc, limi, maxpnd, 2)
                End If

                If resp1 = "O" Then
                    maxpnd = maxpt
                    ReDim pndcoords(nbc, limi, maxpt)
                    ReDim pndcoordl(nbc, limi, maxpnd, 2)
                End If

                ReDim sx(nbc, limi, maxpt)
                ReDim sy(nbc, limi, maxpt)
                ReDim sx2(nbc, limi, maxpt)
                ReDim sy2(nbc, limi, maxpt)
                ReDim sy3(nbc, limi, maxpt)
427:
                ' coord2 holds the step-display series, two entries per point. It is allocated
                ' only for a loaded file within the limits limop1 and limop2. Otherwise visuvar
                ' "n" disables every coord2 write below and the later step-display offer.
                If UCase(fic) = "L" Then

                    If maxpt * 2 < limop1 And _
                        nbc <= limop2 Then

                        ReDim coord2(nbc, maxpt * 2, 2)

                    Else

                        repmsg = showmess(0, mess(749, 0), 64, mess(37, 0))
                        visuvar = "n"

                    End If

                Else
                    visuvar = "n"
                End If

                ReDim yy1(nbc)
                ReDim yy2(nbc)

                ReDim sign(nbc, limi, maxpt)

440:
                ' Saved files take the date mode from their header; typed entry asks for it with
                ' message 141.
                If fic <> "l" And fic <> "L" Then
                Else
                    GoTo 450
                End If

445:
                udrzload()

                Texte1 = MESSAGIZ.concatext(1, mess(141, 1))

                antwort = "o"

                evalutext()
                If testkit(1) Then
                    Exit Sub
                End If
446:
                If intermed = "annul" Then
                    GoTo 66
                End If

                qdat = noyes(intermed, "")

450:
455:
                ' In date mode, the year, month and day arrays receive each typed date, and
                ' step-display rates are annualised over 365 days.
                If eqiva(qdat, "o") <> 0 Then
457:
                    ReDim an(nbc, limi, maxpt)
                    ReDim mois(nbc, limi, maxpt)
                    ReDim jour(nbc, limi, maxpt)

qrst0:
460:
                    ' Only typed entry asks for the date format: 1 complete, 2 without day, 3
                    ' without month, 4 without year. topdat turns the choice into oneyr, which is
                    ' passed to evalu_dt later.
                    If fic <> "M" And fic <> "L" Then

                        Do
465:
                            udrzload()

                            If langue = "F" Then

                                Texte1 = MESSAGIZ.concatext(1, "voulez-vous entrer dates complètes (1):")
466:
                                Texte1 = MESSAGIZ.concatext(1, q & "ou sans jours (2) ou sans mois (3) ou sans année (4)")

                            Else

                                Texte1 = MESSAGIZ.concatext(1, "Do you want to enter complete dates (1):")
                                Texte1 = MESSAGIZ.concatext(1, q & "or without days (2) or without month (3) or without year (4)")
                            End If

470:
                            multilin = "o"
                            antwort = "o"

                            evalutext()
                            If testkit(1) Then
                                Exit Sub
                            End If
471:
                            If intermed = "annul" Then
                                GoTo 445
                            End If
472:
                            If isint(intermed) = 0 Then
                                falsantwort = "o"
                            Else

                                daylab = intermed
473:
                                If daylab <> "1" And _
                                 daylab <> "2" And _
                                 daylab <> "3" And _
                                 daylab <> "4" Then

                                    falsantwort = "o"

                                Else
                                    Exit Do
                                End If
                            End If

                        Loop

                        daylis2 = CShort(daylab)

                        oneyr = topdat(daylis2)

475:
                        ' Formats 2 and 3 also ask for monlis, limited to "0".."3". Other formats
                        ' leave monlis at its previous value.
                        If daylis2 = 2 Or _
                        daylis2 = 3 Then

                            Do
476:
                                udrzload()

                                Texte1 = MESSAGIZ.concatext(1, mess(1143, 1))

                                antwort = "o"

                                evalutext()
                                If testkit(1) Then
                                    Exit Sub
                                End If

                                If intermed = "annul" Then
                                    monlis2 = "0"
                                End If

                                If isint(intermed) = 0 Then
                                    falsantwort = "o"

                                Else

                                    monlis2 = intermed
477:
                                    If monlis2 <> "1" And monlis2 <> "2" _
                                        And monlis2 <> "3" And monlis2 <> "0" Then

                                        falsantwort = "o"
                                    Else
                                        Exit Do
                                    End If
                                End If

                            Loop

                            monlis = CShort(monlis2)

                        End If

                    End If

                    nam = 0
                    nopfil = 0

480:
                    ' Label 480 restarts the whole point entry after a cancel, so nam must return
                    ' to 0 to keep the record numbers of file 1 in step with the curves.
                    nam = 0
                    For f = 1 To nbc

                        ' The filtered counters restart for each curve, so the kept points of
                        ' every curve are packed from block 1, position 1.
                        If usefil = "o" Then
                            fcr = 1
                            lfcr = 1
                            acr = 1
                        End If

                        limi1 = 1

                        limita = nop(f)

                        nfv = 0
                        nop2fin = 0 ' pondération ; nombre de point pondéré

485:
                        For iv = 1 To nop(f)

                            nfv = nfv + 1
                            If nop(f) > 10000 Then
                                ifprgri(limita, iv, nfv, f)
                            End If
                            If testkit(1) Then
                                Exit Sub
                            End If

                            ' Point iv is stored at block limi1, slot ijl. Up to 32766 the slot is
                            ' iv itself; beyond that, modnlg computes both. limi2 and ijl2 address
                            ' the previous point, which is slot 32766 of the block before when ijl
                            ' is 1 in a later block.
                            If iv > 32766 Then
                                limi1 = modnlg(limi1, iv, ijl)
                            Else
                                ijl = iv
                            End If

                            If ijl = 1 And limi1 > 1 Then
                                ijl2 = 32766
                                limi2 = limi1 - 1
                            Else
                                ijl2 = ijl - 1
                                limi2 = limi1
                            End If

                            ' bcr and lacr2 do the same for the packed filtered position: lfcr 1
                            ' in block 2 points back to slot 32766 of block 1.
                            If lfcr = 1 And acr > 1 Then
                                bcr = 32766
                                lacr2 = acr - 1
                            Else
                                bcr = lfcr - 1
                                lacr2 = acr
                            End If

490:
                            If fic = "l" Or fic = "L" Then
492:
                                nam = nam + 1
494:
                                nu = calcnumpos1(nbc, nam)

                                FileGet(1, fiche, nu)

                                If usefil = "n" Then
505:
                                    ' inrange classifies each coordinate. 0 keeps it, with x
                                    ' shifted by the curve's decalx. -2 and 2 clamp it to the most
                                    ' negative or most positive Single (3.402823E+38). -1 and 1
                                    ' replace x by decalx alone and y by 0.
                                    resinrange1 = inrange(fiche.absc)

                                    resinrange2 = inrange(fiche.ordo)

                                    Select Case resinrange1

                                        Case 0

                                            coord(f, limi1, ijl, 1) = fiche.absc + decalx(f)

                                        Case -2

                                            coord(f, limi1, ijl, 1) = -3.402823E+38F

                                        Case -1, 1

                                            coord(f, limi1, ijl, 1) = decalx(f)

                                        Case 2

                                            coord(f, limi1, ijl, 1) = 3.402823E+38F

                                    End Select

                                    Select Case resinrange2

                                        Case 0

                                            coord(f, limi1, ijl, 2) = fiche.ordo

                                        Case -2

                                            coord(f, limi1, ijl, 2) = -3.402823E+38F

                                        Case -1, 1

                                            coord(f, limi1, ijl, 2) = 0

                                        Case 2

                                            coord(f, limi1, ijl, 2) = 3.402823E+38F

                                    End Select

                                    ' The first rejected value of either kind sets visuvar to "n",
                                    ' which stops the step-display series for the rest of the
                                    ' load.
                                    If resinrange1 <> 0 Then
                                        nss = nss + 1
                                    End If

                                    If resinrange2 <> 0 Then
                                        nf = nf + 1
                                    End If

                                    If nss = 1 Or nf = 1 Then
                                        visuvar = "n"
                                    End If

                                    ' With weighting, f7rowcol receives the raw abscissa and a
                                    ' start flag that is 1 only for the first point of the first
                                    ' curve. When it reports nblip > 0, the pair is appended to
                                    ' block 1 of pndcoordl and counted in nop2fin.
                                    If pondu = "O" Then

                                        xinipnd = fiche.absc

                                        If f = 1 And iv = 1 Then
                                            resinpnd = 1
                                        Else
                                            resinpnd = 0
                                        End If

                                        n_286 = 0

                                        resinpnd1 = f7rowcol(resinpnd, f, xinipnd, nblip, n_286)

                                        If nblip > 0 Then

                                            nop2fin = nop2fin + 1

                                            pndcoordl(f, 1, nop2fin, 1) = xinipnd
                                            pndcoordl(f, 1, nop2fin, 2) = resinpnd1

                                        End If

                                    End If

                                    ' The date-mode step series gives each point two entries in
                                    ' coord2, after two fixed entries (0, 0) and (first x, 0).
                                    ' Entry 2iv holds the relative change of y from the previous
                                    ' point, and entry 2iv-1 holds the same value at the previous
                                    ' x, so each rate spans its own interval.
                                    If visuvar <> "n" Then

                                        coord2(f, 1, 2) = 0 : coord2(f, 1, 1) = 0

                                        coord2(f, 2, 2) = 0
                                        coord2(f, 2, 1) = coord(f, 1, 1, 1)

                                        If iv > 1 Then

                                            If coord(f, limi1, ijl - 1, 2) <> 0 Then

                                                coord2(f, iv * 2, 2) = (coord(f, limi1, ijl, 2) - coord(f, limi2, ijl2, 2)) / coord(f, limi2, ijl2, 2)

                                                coord2(f, 2 * iv, 1) = coord(f, limi1, ijl, 1)

                                            Else

                                                coord2(f, 2 * iv, 2) = 0
                                                coord2(f, 2 * iv, 1) = coord(f, limi1, ijl, 1)

                                            End If

                                            coord2(f, 2 * iv - 1, 2) = coord2(f, 2 * iv, 2)

                                            coord2(f, 2 * iv - 1, 1) = coord2(f, (iv - 1) * 2, 1)

                                            ' The relative change is annualised by 365 over the x
                                            ' gap. For example, y 100 then 110 with x 73 apart
                                            ' gives 0.1 × 365 / 73 = 0.5, stored as (previous x,
                                            ' 0.5) and (x, 0.5). A zero previous y or a zero gap
                                            ' stores 0.
                                            If coord(f, limi1, ijl, 1) - coord(f, limi2, ijl2, 1) <> 0 Then

                                                If eqiva(qdat, "o") <> 0 Then

                                                    coord2(f, 2 * iv, 2) = coord2(f, 2 * iv, 2) * 365 / (coord(f, limi1, ijl, 1) - _
                                                    coord(f, limi2, ijl2, 1))

                                                    coord2(f, 2 * iv - 1, 2) = coord2(f, 2 * iv - 1, 2) * 365 / (coord(f, limi1, ijl, 1) - _
                                                    coord(f, limi2, ijl2, 1))

                                                Else

                                                End If

                                            Else

                                                coord2(f, 2 * iv, 2) = 0

                                                coord2(f, 2 * iv - 1, 2) = 0

                                            End If

                                        End If

                                    End If

                                Else

                                    ' In a filtered load, kept points are packed at (acr, lfcr)
                                    ' rather than at their file position, so coord holds only kept
                                    ' points. flin, ocl and lfn record the curve, counter and
                                    ' block at the first kept point.
                                    nompos = Val(fiche.Filter_Renamed) ' numéro sur le fichier filtre multi
                                    sela = Val(selfil) ' ce n'est pas la valeur du filtre qui est choisie
                                    ' mais son emplacement.

                                    If filop(nompos, sela) = 1 Or fiche.Filter_Renamed = "o" Then

                                        nopfil = nopfil + 1

                                        If nopfil = 1 Then
                                            flin = f
                                            ocl = fcr
                                            lfn = limi1
                                        End If

                                        coord(f, acr, lfcr, 1) = fiche.absc + decalx(f)
                                        coord(f, acr, lfcr, 2) = fiche.ordo

                                        If pondu = "O" Then

                                            xinipnd = fiche.absc

                                            If f = 1 And iv = 1 Then
                                                resinpnd = 1
                                            Else
                                                resinpnd = 0
                                            End If

                                            n_286 = 0

                                            resinpnd1 = f7rowcol(resinpnd, f, xinipnd, nblip, n_286)

                                            If nblip > 0 Then

                                                nop2fin = nop2fin + 1

                                                pndcoordl(f, 1, nop2fin, 1) = xinipnd
                                                pndcoordl(f, 1, nop2fin, 2) = resinpnd1

                                            End If

                                        End If

                                        If visuvar <> "n" Then

                                            coord2(f, 1, 2) = 0 : coord2(f, 1, 1) = 0
                                            coord2(f, 2, 2) = 0
                                            coord2(f, 2, 1) = coord(f, 1, 1, 1)

                                            ' Rates are computed from the previously kept point,
                                            ' not from the previous point in the file.
                                            If fcr > 1 Then

                                                If coord(f, lacr2, bcr, 2) <> 0 Then

                                                    coord2(f, 2 * lfcr, 2) = (coord(f, acr, lfcr, 2) - coord(f, lacr2, bcr, 2)) / coord(f, lacr2, bcr, 2)
                                                    coord2(f, 2 * lfcr, 1) = coord(f, acr, lfcr, 1)

                                                Else

                                                    coord2(f, 2 * lfcr, 2) = 0
                                                    coord2(f, 2 * lfcr, 1) = coord(f, acr, lfcr, 1)

                                                End If

                                                coord2(f, 2 * lfcr - 1, 2) = coord2(f, 2 * lfcr, 2)
                                                coord2(f, 2 * lfcr - 1, 1) = coord2(f, (lfcr - 1) * 2, 1)

                                                If coord(f, acr, lfcr, 1) - coord(f, lacr2, bcr, 1) <> 0 Then

                                                    If eqiva(qdat, "o") <> 0 Then

                                                        coord2(f, 2 * lfcr, 2) = coord2(f, 2 * lfcr, 2) * 365 / (coord(f, acr, lfcr, 1) - _
                                                     coord(f, lacr2, bcr, 1))

                                                        coord2(f, 2 * lfcr - 1, 2) = coord2(f, 2 * lfcr - 1, 2) * 365 / (coord(f, acr, lfcr, 1) - _
                                                        coord(f, lacr2, bcr, 1))

                                                    Else

                                                    End If

                                                Else

                                                    coord2(f, 2 * lfcr, 2) = 0
                                                    coord2(f, 2 * lfcr - 1, 2) = 0
                                                End If

                                            End If

                                        End If

                                        ' The packed counter wraps every 32766 points: fcr 32767
                                        ' with acr 1 moves acr to 2, and lfcr becomes 32767 -
                                        ' 32766 = 1.
                                        fcr = fcr + 1

                                        If fcr > 32766 Then
                                            If fcr > 32766 * acr Then acr = acr + 1
                                            lfcr = fcr - 32766 * (acr - 1)
                                        Else
                                            lfcr = fcr
                                        End If
510:
                                    End If

                                End If

                            End If

511:
                            ' In typed date entry, evalu_dt collects the date of point iv in the
                            ' format chosen earlier. calcul.prog1nnj then turns that day, month
                            ' and year into the abscissa.
                            If fic <> "l" And fic <> "L" Then

                                evalu_dt(oneyr, monlis, iv)

                                If testkit(1) Then
                                    repet += 1
                                    Exit Sub
                                End If

                                ' A cancel shows message 29. On the very first point it goes back
                                ' to the date-format question (qrst0); otherwise all curves are
                                ' entered again from label 480.
                                If intermed = "annul" Then

                                    repmsg = showmess(0, mess(29, 0), 64, mess(99, 0))

                                    If f = 1 And limi1 = 1 And ijl = 1 Then
                                        GoTo qrst0
                                    Else
                                        GoTo 480
                                    End If

                                End If

575:
                                monthyr = mois(f, limi1, ijl)
580:
                                daymon = jour(f, limi1, ijl)
                                daymon2 = jour(f, limi1, ijl)
                                monthyr2 = mois(f, limi1, ijl)
                                longyr = an(f, limi1, ijl)
585:
                                coord(f, limi1, ijl, 1) = calcul.prog1nnj(daymon2, monthyr2, longyr)
590:
                                ' mindat, pond2, minord and maxord are seeded from the first point
                                ' here. The real extents are computed after all points are in.
                                mindat = coord(1, 1, 1, 1)
                                pond2 = coord(1, 1, 1, 1)

591:
                                udrzload()

                                Texte1 = MESSAGIZ.concatext(1, " valeur y, point" & Space(1) & iv & Space(1) & " courbe" & Space(1) & f)

                                antwort = "o"

                                evalutext()
                                If testkit(1) Then
                                    Exit Sub
                                End If

592:
                                If intermed = "annul" Then

                                    repmsg = showmess(0, mess(29, 0), 64, mess(99, 0))

                                    If f = 1 And limi1 = 1 And ijl = 1 Then
                                        GoTo qrst0
                                    Else
                                        GoTo 480
                                    End If

                                End If

                                If isi13numerik(intermed) = False Then
593:
                                    falsantwort = "o"
                                    GoTo 591
                                End If

595:
                                coord(f, limi1, ijl, 2) = CSng(intermed)

596:
598:
                                ' Per-point weights follow each y value through pondentry. A wrong
                                ' weight (falsantwort "o") repeats only that step.
                                If resp1 = "O" Then
                                    pondentry(iv)
                                End If

                                If testkit(1) Then
                                    Exit Sub
                                End If

                                If intermed = "annul" Then
                                    GoTo 480
                                End If

                                If falsantwort = "o" Then
                                    GoTo 596
                                End If

600:
                                minord = coord(1, 1, 1, 2)
                                maxord = coord(1, 1, 1, 2)

605:
                                ' sauvegarde des fichiers
                                If fic = "s" Or fic = "S" Then
610:
                                    ' For a saved set, each point is written at once as record
                                    ' calcnumpos1(nbc, nam) of file 1, with its curve in ordcorb
                                    ' and its index in ordpnt. nopi2 counts the records written;
                                    ' unsaved entry keeps points in memory only.
                                    fiche.absc = coord(f, limi1, ijl, 1)

                                    fiche.ordcorb = f
615:
                                    fiche.ordo = coord(f, limi1, ijl, 2)

                                    fiche.ordpnt = iv
620:
                                    nam = nam + 1
625:
                                    nu = calcnumpos1(nbc, nam)

                                    FilePut(1, fiche, nu)

                                    nopi2 = nopi2 + 1
630:
                                End If
635:
                            End If
640:
                        Next iv

                        drz_mousepointer(0, 0, 0)
642:
                    Next f
644:
                Else

                    nam = 0
                    nopfil = 0

646:
                    nam = 0
                    For f = 1 To nbc

                        If usefil = "o" Then
                            fcr = 1
                            lfcr = 1
                            acr = 1
                        End If

                        limi1 = 1

                        limita = nop(f)

                        nfv = 0
                        nop2fin = 0 ' nombre de points pondérés

                        ' nombre de coordonnées distinctes possibles
                        ' on suppose a priori que les abscisses sont
                        ' identiques. on dispose de decalx sur le
                        ' fichier2 qui sert à éviter de faire
                        ' coïncider deux bouts de fichiers.

648:
                        For iv = 1 To nop(f)

                            nfv = nfv + 1
                            If nop(f) > 10000 Then
                                ifprgri(limita, iv, nfv, f)
                            Else
                                ' Curves of up to 10000 points report progress through wart with
                                ' the total rajou, instead of through ifprgri.
                                wart(rajou, 0)
                            End If

                            If testkit(1) Then
                                Exit Sub
                            End If

                            If iv > 32766 Then
                                limi1 = modnlg(limi1, iv, ijl)
                            Else
                                ijl = iv
                            End If

                            If ijl = 1 And limi1 > 1 Then
                                ijl2 = 32766
                                limi2 = limi1 - 1
                            Else
                                ijl2 = ijl - 1
                                limi2 = limi1
                            End If

                            If lfcr = 1 And acr > 1 Then
                                bcr = 32766
                                lacr2 = acr - 1
                            Else
                                bcr = lfcr - 1
                                lacr2 = acr
                            End If

650:
                            If fic = "l" Or fic = "L" Then
651:
                                nam = nam + 1
652:
                                nu = calcnumpos1(nbc, nam)

                                FileGet(1, fiche, nu)

                                If usefil = "n" Then
653:
                                    resinrange1 = inrange(fiche.absc)

                                    resinrange2 = inrange(fiche.ordo)

                                    Select Case resinrange1

                                        Case 0

                                            coord(f, limi1, ijl, 1) = fiche.absc + decalx(f)

                                        Case -2

                                            coord(f, limi1, ijl, 1) = -3.402823E+38F

                                        Case -1, 1

                                            coord(f, limi1, ijl, 1) = decalx(f)

                                        Case 2

                                            coord(f, limi1, ijl, 1) = 3.402823E+38F

                                    End Select

                                    Select Case resinrange2

                                        Case 0

                                            coord(f, limi1, ijl, 2) = fiche.ordo

                                        Case -2

                                            coord(f, limi1, ijl, 2) = -3.402823E+38F

                                        Case -1, 1

                                            coord(f, limi1, ijl, 2) = 0

                                        Case 2

                                            coord(f, limi1, ijl, 2) = 3.402823E+38F

                                    End Select

                                    If resinrange1 <> 0 Then
                                        nss = nss + 1
                                    End If

                                    If resinrange2 <> 0 Then
                                        nf = nf + 1
                                    End If

                                    If nss = 1 Or nf = 1 Then
                                        visuvar = "n"
                                    End If

                                    If pondu = "O" Then

                                        xinipnd = fiche.absc

                                        If f = 1 And iv = 1 Then
                                            resinpnd = 1
                                        Else
                                            resinpnd = 0
                                        End If

                                        n_286 = 0

                                        resinpnd1 = f7rowcol(resinpnd, f, xinipnd, nblip, n_286)

                                        If nblip > 0 Then

                                            nop2fin = nop2fin + 1

                                            pndcoordl(f, 1, nop2fin, 1) = xinipnd
                                            pndcoordl(f, 1, nop2fin, 2) = resinpnd1

                                        End If

                                    End If

                                    ' Outside date mode the step series holds the slope between
                                    ' consecutive points. For example, (2, 10) then (4, 16) gives
                                    ' (16 - 10) / (4 - 2) = 3 at both the previous and the current
                                    ' x. Equal abscissas store 0 for both entries at the current
                                    ' x.
                                    If visuvar <> "n" Then

                                        coord2(f, 1, 2) = 0
                                        coord2(f, 1, 1) = 0

                                        coord2(f, 2, 2) = 0
                                        coord2(f, 2, 1) = coord(f, 1, 1, 1)

                                        If iv > 1 Then

                                            If coord(f, limi1, ijl, 1) - coord(f, limi1, ijl - 1, 1) <> 0 Then

                                                coord2(f, 2 * iv, 2) = (coord(f, limi1, ijl, 2) - coord(f, limi1, ijl - 1, 2)) / (coord(f, limi1, ijl, 1) - _
                                                        coord(f, limi1, ijl - 1, 1))
                                                coord2(f, 2 * iv, 1) = coord(f, limi1, ijl, 1)
                                                coord2(f, 2 * iv - 1, 2) = coord2(f, 2 * iv, 2)
                                                coord2(f, 2 * iv - 1, 1) = coord2(f, 2 * (iv - 1), 1)

                                            Else

                                                coord2(f, 2 * iv, 2) = 0
                                                coord2(f, 2 * iv, 1) = coord(f, limi1, ijl, 1)
                                                coord2(f, 2 * iv - 1, 2) = 0
                                                coord2(f, 2 * iv - 1, 1) = coord(f, limi1, ijl, 1)

                                            End If

                                        End If

                                    End If

                                Else

                                    nompos = Val(fiche.Filter_Renamed) ' numéro sur le fichier filtre multi
                                    sela = Val(selfil) ' ce n'est pas la valeur du filtre qui est choisie
                                    ' mais son emplacement.

                                    If filop(nompos, sela) = 1 Or fiche.Filter_Renamed = "o" Then

                                        nopfil = nopfil + 1

                                        If nopfil = 1 Then
                                            flin = f
                                            ocl = fcr
                                            lfn = limi1
                                        End If

                                        coord(f, acr, lfcr, 1) = fiche.absc + decalx(f)
                                        coord(f, acr, lfcr, 2) = fiche.ordo

                                        If pondu = "O" Then

                                            xinipnd = fiche.absc

                                            If f = 1 And iv = 1 Then
                                                resinpnd = 1
                                            Else
                                                resinpnd = 0
                                            End If

                                            n_286 = 0

                                            resinpnd1 = f7rowcol(resinpnd, f, xinipnd, nblip, n_286)

                                            If nblip > 0 Then

                                                nop2fin = nop2fin + 1

                                                pndcoordl(f, 1, nop2fin, 1) = xinipnd
                                                pndcoordl(f, 1, nop2fin, 2) = resinpnd1

                                            End If

                                        End If

                                        If visuvar <> "n" Then

                                            coord2(f, 1, 2) = 0 : coord2(f, 1, 1) = 0
                                            coord2(f, 2, 2) = 0
                                            coord2(f, 2, 1) = coord(f, 1, 1, 1)

                                            If fcr > 1 Then

                                                If coord(f, acr, lfcr, 1) - coord(f, lacr2, bcr, 1) <> 0 Then

                                                    coord2(f, 2 * lfcr, 2) = (coord(f, acr, lfcr, 2) - coord(f, lacr2, bcr, 2)) / (coord(f, acr, lfcr, 1) - _
                                                    coord(f, lacr2, bcr, 1))

                                                    coord2(f, 2 * lfcr, 1) = coord(f, acr, lfcr, 1)

                                                    coord2(f, 2 * lfcr - 1, 2) = coord2(f, 2 * lfcr, 2)

                                                    coord2(f, 2 * lfcr - 1, 1) = coord2(f, 2 * (lfcr - 1), 1)

                                                Else

                                                    coord2(f, 2 * lfcr, 2) = 0
                                                    coord2(f, 2 * lfcr, 1) = coord(f, acr, lfcr, 1)
                                                    coord2(f, 2 * lfcr - 1, 2) = 0
                                                    coord2(f, 2 * lfcr - 1, 1) = coord(f, acr, lfcr, 1)

                                                End If

                                            End If

                                        End If

                                        fcr = fcr + 1

                                        If fcr > 32766 Then
                                            If fcr > 32766 * acr Then acr = acr + 1
                                            lfcr = fcr - 32766 * (acr - 1)
                                        Else
                                            lfcr = fcr
                                        End If

                                    End If
654:
                                End If

                            End If

655:
                            If fic <> "l" And fic <> "L" Then
656:
                                udrzload()

                                Texte1 = MESSAGIZ.concatext(1, mess(147, 0) & Space(1) & iv & Space(1) & " courbe/curve : " & Space(1) & f)

                                antwort = "o"

                                ' The proposed abscissa depends on gesabs. "inter" offers the same
                                ' point's x on the previous curve, and "intra" offers the previous
                                ' point's x on this curve. A value of 0 counts as none and leaves
                                ' the proposal empty.
                                Select Case gesabs

                                    Case "inter"

                                        If f > 1 And coord(f - 1, limi1, ijl, 1) <> 0 Then
                                            intermin = coord(f - 1, limi1, ijl, 1)
                                        Else
                                            intermin = ""
                                        End If

                                    Case "intra"

                                        If ijl > 1 And coord(f, limi1, ijl - 1, 1) <> 0 Then
                                            intermin = coord(f, limi1, ijl - 1, 1)
                                        Else
                                            intermin = ""
                                        End If

                                    Case Else
                                        intermin = ""

                                End Select

                                Texte2 = intermin

                                evalutext()

                                If testkit(1) Then
                                    Exit Sub
                                End If

657:
                                ' Cancelling an x or y value restarts the entry of all curves at
                                ' label 646, which resets nam.
                                If intermed = "annul" Then
                                    GoTo 646
                                End If

662:
                                If isi13numerik(intermed) = False Then
                                    falsantwort = "o"
                                    GoTo 656
                                End If

                                coord(f, limi1, ijl, 1) = CSng(intermed)

663:
                                udrzload()

                                Texte1 = MESSAGIZ.concatext(1, mess(148, 0) & Space(1) & iv & Space(1) & " courbe/curve : " & Space(1) & f)

                                antwort = "o"

                                evalutext()

                                If testkit(1) Then
                                    Exit Sub
                                End If

664:
                                If intermed = "annul" Then
                                    GoTo 646
                                End If

                                If isi13numerik(intermed) = False Then
                                    falsantwort = "o"
                                    GoTo 663
                                End If

                                coord(f, limi1, ijl, 2) = CSng(intermed)

665:
                                If resp1 = "O" Then
                                    pondentry(iv)
                                End If

                                If testkit(1) Then
                                    Exit Sub
                                End If

                                If intermed = "annul" Then
                                    GoTo 646
                                End If

                                If falsantwort = "o" Then
                                    GoTo 665
                                End If

666:
                                mindat = coord(1, 1, 1, 1)

                                pond2 = coord(1, 1, 1, 1)
667:
                                minord = coord(1, 1, 1, 2)
                                maxord = coord(1, 1, 1, 2)
668:
                                ' sauvegarde des fichiers
                                If fic = "s" Or fic = "S" Then
669:
                                    fiche.absc = coord(f, limi1, ijl, 1)

                                    fiche.ordcorb = f
670:
                                    fiche.ordo = coord(f, limi1, ijl, 2)

                                    fiche.ordpnt = iv
672:
                                    nam = nam + 1
674:
                                    nu = calcnumpos1(nbc, nam)

                                    FilePut(1, fiche, nu)

                                    nopi2 = nopi2 + 1
676:
                                End If
678:
                            End If
680:
                        Next iv

                        drz_mousepointer(0, 0, 0)
682:
                    Next f

683:
                    ' After a load with rejected values, the numbers of bad abscissas and bad
                    ' ordinates are shown together with message 1345.
                    If nss > 0 Or nf > 0 Then

                        erw = showmess(0, mess(1345, 0) & Str(nss) & "-" & Str(nf), 48, mess(11, 0))

                    End If

                End If

684:
                ' A saved set with y names asks for one name per value, up to ynumi. Cancelling
                ' restarts the name list from the first name.
                If ynomu = "O" Then

                    If fic = "S" Or _
                        fic = "s" Then

                        For nc = 1 To ynumi

                            udrzload()

                            Texte1 = MESSAGIZ.concatext(1, mess(377, 1) & yaxo & " ; point" & Space(1) & nc & Space(1) & mess(926, 1))

                            antwort = "o"

                            evalutext()

                            If testkit(1) Then
                                Exit Sub
                            End If

                            If intermed = "annul" Then
                                GoTo 684
                            End If

                            ynoma(nc) = intermed

                        Next nc
                    Else
                    End If
                End If
685:
            End If

        End If

        ' fil(f) is the number of usable points per curve for the loops below. With a filter it is
        ' the kept count, and maxfil is the largest such count; otherwise it is the full count and
        ' maxfil is maxpt.
        If usefil = "o" Then

            maxfil = 0

            For f = 1 To nbc

                fil(f) = nop2(f)

                If fil(f) > maxfil Then
                    maxfil = fil(f)
                End If

            Next f

        Else
            For f = 1 To nbc

                fil(f) = nop(f)

            Next

            maxfil = maxpt

        End If

686:
        ' And binds tighter than Or, so extents are recomputed in P mode or for any typed entry,
        ' over fil(f) - varlim points per curve. mindat ends as the smallest x, pond2 as the
        ' largest x, and minord and maxord as the y range.
        If t50 = "P" Or UCase(fic) <> "L" And UCase(fic) <> "M" Then
687:
            mindat = coord(1, 1, 1, 1)
            pond2 = coord(1, 1, 1, 1)
            minord = coord(1, 1, 1, 2)
            maxord = coord(1, 1, 1, 2)

688:
            For f = 1 To nbc

                limi1 = 1
689:
                For iv = 1 To fil(f) - varlim

                    If iv > 32766 Then
                        limi1 = modnlg(limi1, iv, ijl)
                    Else
                        ijl = iv
                    End If
691:
                    If coord(f, limi1, ijl, 1) < mindat Then
                        mindat = coord(f, limi1, ijl, 1)
                    End If
692:
                    If coord(f, limi1, ijl, 1) > pond2 Then
                        pond2 = coord(f, limi1, ijl, 1)
                    End If
694:
                    If coord(f, limi1, ijl, 2) < minord Then
                        minord = coord(f, limi1, ijl, 2)
                    End If
696:
                    If coord(f, limi1, ijl, 2) > maxord Then
                        maxord = coord(f, limi1, ijl, 2)
                    End If
698:
                Next iv
700:
            Next f
701:
        End If
702:
703:
        ' ---- verification des limites sur les variables ----
        If t50 = "P" Or fic <> "M" And fic <> "L" Then
704:
            ' This block also runs only in P mode or for typed entry. No x variable change ("n")
            ' is set when the x range contains 0 or has zero width. Otherwise chkchvar may first
            ' show an advisory, and then the user confirms chvarx, with the current value as the
            ' default in P mode.
            If mindat <= 0 And pond2 >= 0 Then
                chvarx = "n"
            Else
705:
                If pond2 - mindat = 0 Then
                    chvarx = "n"
                Else
706:
                    If chkchvar() Then
707:
                        udrzload()

                        Texte1 = MESSAGIZ.concatext(1, q)
708:
                        Texte1 = MESSAGIZ.concatext(1, mess(149, 1))
709:
                        Texte1 = MESSAGIZ.concatext(1, q & mess(150, 1))
                        Texte1 = MESSAGIZ.concatext(1, q & "Cliquez sur 'ok'")

                        antwort = "n"

                        Feuille3.Commande2.Enabled = False

                        multilin = "o"

                        evalutext()
710:
711:
                    End If
712:
                    udrzload()

                    Texte1 = MESSAGIZ.concatext(1, mess(152, 1))

                    Texte1 = MESSAGIZ.concatext(1, q & mess(153, 1) & Space(1) & chvarx)

                    If t50 = "P" Then

                        antwort = "n"
                        intermin = chvarx

                    Else

                        antwort = "O"
                    End If

                    Feuille3.Commande2.Enabled = False

                    multilin = "o"

                    evalutext()
                    If testkit(1) Then
                        Exit Sub
                    End If

                    chvarx = UCase(intermed)
713:
                    ' Declining a recommended change leads to a second question: Yes there sets
                    ' chvarx to "n", No restores "O".
                    If chkchvar() And chvarx <> "O" Then
714:
                        udrzload()

                        Texte1 = MESSAGIZ.concatext(1, mess(154, 1))

                        Texte1 = MESSAGIZ.concatext(1, q & mess(155, 1))

                        antwort = "o"

                        Feuille3.Commande2.Enabled = False

                        multilin = "o"

                        evalutext()
                        If testkit(1) Then
                            Exit Sub
                        End If
715:
                        reponse3 = noyes(intermed, "")
716:
                        If reponse3 = "O" Then
717:
                            chvarx = "n"
718:
                        Else
719:
                            chvarx = "O"
720:
                        End If
721:
                    End If
                End If
            End If
722:
F704:
723:
            ' Y names force chvary "n", as do a zero-width range and a range that contains 0. The
            ' advisory appears when the distance from zero exceeds the spread: minord 100 and
            ' maxord 120 give 100 > 20.
            If ynomu = "O" Then
                chvary = "n"
            Else

                If maxord - minord = 0 Then
                    chvary = "n"
                Else
724:
                    If minord <= 0 And maxord >= 0 Then
                        chvary = "n"
                    Else
725:
                        If Math.Abs(minord) > Math.Abs(maxord - minord) _
                        And maxord - minord <> 0 Then
726:
                            udrzload()

                            Texte1 = MESSAGIZ.concatext(1, mess(149, 1))
728:
                            Texte1 = MESSAGIZ.concatext(1, q & mess(156, 1))

                            Texte1 = MESSAGIZ.concatext(1, q & mess(151, 1))

                            antwort = "n"

                            Feuille3.Commande2.Enabled = False

                            multilin = "o"
                            evalutext()
729:
730:
                        End If
732:
                        udrzload()

                        Texte1 = MESSAGIZ.concatext(1, mess(152, 1))

                        Texte1 = MESSAGIZ.concatext(1, q & mess(157, 1) & Space(1) & chvary)

                        If t50 = "P" Then

                            antwort = "n"
                            intermin = chvary

                        Else

                            antwort = "O"
                        End If

                        Feuille3.Commande2.Enabled = False

                        evalutext()
                        If testkit(1) Then
                            Exit Sub
                        End If

                        chvary = UCase(intermed)
734:
                        If Math.Abs(minord) > Math.Abs(maxord - minord) _
                        And maxord - minord <> 0 And chvary <> "O" Then
735:
                            udrzload()

                            Texte1 = MESSAGIZ.concatext(1, mess(154, 1))

                            Texte1 = MESSAGIZ.concatext(1, q & mess(158, 1))

                            antwort = "o"

                            Feuille3.Commande2.Enabled = False

                            multilin = "o"

                            evalutext()
                            If testkit(1) Then
                                Exit Sub
                            End If
736:
                            reponse3 = noyes(intermed, "")
737:
                            If reponse3 = "O" Then
738:
                                chvary = "n"
739:
                            Else
740:
                                chvary = "O"
741:
                            End If
743:
                        End If
                    End If
                End If
            End If

746:
            ' sigxyi(0) settles the error terms. A cancel there goes back to the y question at
            ' F704.
            sigxyi(0)

            If intermed = "annul" Then
                GoTo F704
            End If

768:
            '---- delta et epsilon ----
            If t50 <> "P" And UCase(fic) <> "S" Then
770:
                ' Within this block, a run that is neither P mode nor S is unsaved typed entry.
                ' Weights are confirmed again per curve, with vu reset to 1, and names are asked
                ' with the proposed width Int((80 - cblanc) / nbc), which equals colon1 / nbc.
                If pondu = "O" Then
772:
                    'coeff pondérant la pondération
                    vu = 1
774:
                    For f = 1 To nbc
775:
                        udrzload()

                        Texte1 = MESSAGIZ.concatext(1, mess(162, 1) & Space(1) & nom(f) & Space(1) & mess(163, 1) & Space(1) & pond(f))

                        If t50 = "P" Then

                            antwort = "n"
                            intermin = pond(f)

                        Else

                            antwort = "O"

                        End If

                        evalutext()
                        If testkit(1) Then
                            Exit Sub
                        End If

                        If intermed = "annul" Then
                            GoTo 774
                        End If

                        If isi13numerik(intermed) = False Then
                            falsantwort = "o"
                            GoTo 775
                        End If

                        pond(f) = CSng(intermed)
780:
                    Next f
790:
                End If

792:
                For f = 1 To nbc
794:
                    udrzload()

                    Texte1 = MESSAGIZ.concatext(1, mess(138, 1))
795:
                    Texte1 = MESSAGIZ.concatext(1, q & mess(139, 1) & Space(1) & Int((80 - cblanc) / nbc))
796:
                    Texte1 = MESSAGIZ.concatext(1, q & " courbe/curve : " & Space(1) & f & Space(1) & "nom actuel/present name =" & Space(1) & nom(f))

                    If t50 = "P" Then

                        antwort = "n"
                        intermin = nom(f)

                    Else

                        antwort = "O"

                    End If

                    multilin = "o"

                    evalutext()
                    If testkit(1) Then
                        Exit Sub
                    End If

                    nom(f) = intermed
797:
                    If nom(f) = "annul" Then
                        GoTo 792
                    End If
798:
                Next f
799:
            End If
800:
        End If

801:
        If UCase(fic) = "L" Then
            drz_mousepointer(0, 0, 0)
        End If

802:
        '---- sauvegarde du troisième fichier si c'est option S
803:
        ' A new saved set ends by writing its header to record 1 of file 3, with the filter fields
        ' reset to "n", empty and zero. It also writes 25 records to file 4, whose names hold
        ' ynoma up to ynumi and are empty beyond.
        If t50 = "N" Then

            If fic = "s" Or _
                fic = "S" Then
805:
810:
                fiche3.nbci = nbc
                fiche3.chvarxi = chvarx
                fiche3.chvaryi = chvary
                fiche3.qdati = qdat
                fiche3.opdati = daylis2
811:
                ' insertion variables particulières en fiche 3
                fiche3.ponderi = pondu
                fiche3.sigyi = sigy
                fiche3.sigxi = sigx

                fiche3.coloni = colon1
                fiche3.ligni = ligne1

                fiche3.titri = titre
                fiche3.filtri = "n"
                fiche3.axefili = ""
                fiche3.chmani = ""
                fiche3.filpnti = 0#
                fiche3.filposi = ""
                fiche3.filscopi = 0
                fiche3.opcoli = 0
                fiche3.yaxi = yaxo
812:
                FilePut(3, fiche3, 1)

                ef_update(3, -1)
815:
                For nc = 1 To 25
816:
                    fiche4.texti = ""
                    If ynomu = "O" And nc <= ynumi Then fiche4.varnomi = ynoma(nc) Else fiche4.varnomi = ""
                    FilePut(4, fiche4, nc)
817:
                Next nc

                ef_update(4, -1)
819:
            End If
820:
        End If

821:
        ' In P mode the user may store the edited settings back. The header fields and every curve
        ' record are then rewritten; cancelling skips to the bound adjustment.
        If t50 = "P" Then
822:
            udrzload()

            Texte1 = MESSAGIZ.concatext(1, mess(166, 1))

            antwort = "n"

            evalutext()
            If testkit(1) Then
                Exit Sub
            End If

            If intermed = "annul" Then
                GoTo avReajustx
            End If

            reponse1 = noyes(intermed, "")
824:
            If reponse1 = "O" Then
826:
                fiche3.nbci = nbc
                fiche3.ponderi = pondu

                fiche3.qdati = qdat
                fiche3.chvarxi = chvarx
                fiche3.chvaryi = chvary

                fiche3.titri = titre
                fiche3.sigyi = sigy
                fiche3.sigxi = sigx
                fiche3.coloni = colon1
                fiche3.ligni = ligne1
828:
                FilePut(3, fiche3, 1)

                ef_update(3, -1)
830:
                For f = 1 To nbc
832:
                    fiche2.nopi = nop(f)

                    fiche2.nomi = nom(f)

                    fiche2.pondi = pond(f)

                    fiche2.coli = col2(f)

                    If resp1 = "O" Then
                        fiche2.npndi = nop(f)
                    End If
834:
                    FilePut(2, fiche2, f)

                    ef_update(2, -1)
836:
                Next f
837:
            End If
838:
        End If

avReajustx:
839:
        ' Model data skip this whole bound adjustment. With at most 10 points per block, x1..y2
        ' are first set to the true minima and maxima of block 1.
        If fic <> "M" Then

            If maxpt <= 10 Then

                x1 = coord(1, 1, 1, 1)
                x2 = coord(1, 1, 1, 1)

                y1 = coord(1, 1, 1, 2)
                y2 = coord(1, 1, 1, 2)

                For f = 1 To nbc

                    lnf = fil(f)

                    For nc = 1 To lnf

                        If coord(f, 1, nc, 1) < x1 Then x1 = coord(f, 1, nc, 1)
                        If coord(f, 1, nc, 1) > x2 Then x2 = coord(f, 1, nc, 1)
                        If coord(f, 1, nc, 2) < y1 Then y1 = coord(f, 1, nc, 2)
                        If coord(f, 1, nc, 2) > y2 Then y2 = coord(f, 1, nc, 2)

                    Next nc

                Next f

            End If

            ' The step display is offered only when coord2 was built (visuvar not "n"), starif()
            ' returns 0 and there are more than two points in all.
            If visuvar <> "n" And starif() = 0 And nopsum > 2 Then

                If shoseen <> "o" Then
                    selwnd = showsel(lev, i, resoh, 1, hd2)
                    shoseen = "o"
                End If

                dwart(rajou)

                selres = showsel2(0, 0)
                Select Case selres

                    Case 0
                        varlim = 0

                    ' Choosing the step display replaces coord with a single block built from
                    ' coord2. It doubles fil, turns weighting off and sets varlim to 1, so
                    ' coord2's first entry (0, 0) is dropped. For example, fil 3 becomes 6, and
                    ' coord receives coord2 entries 2..6.
                    Case 1
                        visuvar = "o"
                        varlim = 1

                        pondu = "n"

                        ReDim coord(nbc, 1, 2 * maxpt, 2)
                        ReDim sx(nbc, 1, maxpt * 2)
                        ReDim sx2(nbc, 1, maxpt * 2)
                        ReDim sy(nbc, 1, maxpt * 2)
                        ReDim sy2(nbc, 1, maxpt * 2)
                        ReDim sign(nbc, 1, maxpt * 2)

                        For f = 1 To nbc

                            fil(f) = fil(f) * 2
                            limi1 = 1

                            For iv = 1 To fil(f) - varlim

                                If iv > 32766 Then
                                    limi1 = modnlg(limi1, iv, ijl)
                                Else
                                    ijl = iv
                                End If

                                coord(f, limi1, ijl, 1) = coord2(f, iv + 1, 1)
                                coord(f, limi1, ijl, 2) = coord2(f, iv + 1, 2)

                            Next iv
                        Next f

                    Case 9
                        varquit = "O"
                        Exit Sub

                End Select

            Else

            End If

            If usefil = "o" Then
                axefil = fiche3.axefili ' contenir X ou Y
            End If

            ' With a filter on axis X, the x window comes from the header point p and scope s. "+"
            ' gives p..p+s, "-" gives p-s..p and "0" gives p-s..p+s, so p 10 and s 5 give 5..15.
            ' Any other position starts from the first kept point.
            If usefil = "o" And _
                (UCase(axefil) = "X" Or UCase(axefil) = "Y") Then

                filpnto = fiche3.filpnti
                filscopo = fiche3.filscopi
                filposo = fiche3.filposi

                If UCase(axefil) = "X" Then

                    Select Case filposo

                        Case "+"
                            x1 = filpnto
                            x2 = filpnto + filscopo

                        Case "-"
                            x1 = filpnto - filscopo
                            x2 = filpnto
                        Case "0"
                            x1 = filpnto - filscopo
                            x2 = filpnto + filscopo
                        Case Else
                            x1 = coord(flin, lfn, ocl, 1)
                            x2 = coord(flin, lfn, ocl, 1)
                    End Select
                End If

                ' On axis Y, the x bounds start from the first kept point, or from the first
                ' stored point when nothing was kept.
                If UCase(axefil) = "Y" Then
                    If nopfil > 0 Then
                        x1 = coord(flin, lfn, ocl, 1)
                        x2 = coord(flin, lfn, ocl, 1)
                    Else
                        x1 = coord(1, 1, 1, 1)
                        x2 = coord(1, 1, 1, 1)
                    End If

                End If

            Else
854:
                x1 = coord(1, 1, 1, 1)
                x2 = coord(1, 1, 1, 1)

            End If

            zrejust = mess(919, 0)

            zrejust2 = ""

856:
            ' The loop only widens x1 and x2 from their starting values. With more than 2000
            ' points, a jump that makes x2 grow more than tenfold (50 then 600), or makes x1 fall
            ' below a tenth, is added to zrejust. Each report gives the curve and the overall
            ' index (limi1 - 1) * 32766 + ijl.
            For f = 1 To nbc

                limi1 = 1
858:
                For iv = 1 To fil(f) - varlim

                    If iv > 32766 Then
                        limi1 = modnlg(limi1, iv, ijl)
                    Else
                        ijl = iv
                    End If

                    resp_x1 = x1
                    resp_x2 = x2
864:
                    If coord(f, limi1, ijl, 1) < x1 Then
                        x1 = coord(f, limi1, ijl, 1)
                    End If
866:
                    If coord(f, limi1, ijl, 1) > x2 Then
                        x2 = coord(f, limi1, ijl, 1)
                    End If

                    If nopsum > 2000 Then

                        ' The ratio tests are skipped when the previous bound is 0 or when
                        ' checksngbnd flags the new one, which also avoids dividing by zero.
                        If resp_x2 = 0 _
                            Or checksngbnd(x2) <> 0 Then GoTo 867

                        If x2 / resp_x2 > 10.0! Then
                            zrejust = zrejust + q & mess(920, 0) & _
                             mess(924, 0) & Space(1) & mess(577, 0) & f & " point : " & (limi1 - 1) * 32766 + ijl & Space(1) & _
                         mess(922, 0) & Space(1) & x2 & " ; " & resp_x2
                            zrejust2 = "o"
                        End If

867:
                        If resp_x1 = 0 _
                            Or checksngbnd(x1) <> 0 Then GoTo 868

                        If x1 / resp_x1 < 0.1 Then
                            zrejust = zrejust + q & mess(921, 0) & _
                      mess(924, 0) & Space(1) & mess(577, 0) & f & " point : " & (limi1 - 1) * 32766 + ijl & Space(1) & _
                         mess(922, 0) & Space(1) & x1 & " ; " & resp_x1
                            zrejust2 = "o"

                        End If

                    End If

868:
                Next iv
870:
            Next f

            If zrejust2 = "o" Then

                repmsg = showmess(0, zrejust, 64, mess(11, 0))

            End If

            resinit9 = x1

            pond2 = x2

        End If

        ' cores compares the vertical resolution with 480, so resov 960 gives 2. cores1p keeps a
        ' copy of it.
        cores = resov / 480 ' logiciel créé sous cette résolution

        'on rappelle le facteur multiplicatif des tailles de caractère
        'par rapport à l'écran windows

        cores1p = cores

874:
        hpt = resov
        lpt = resoh

        ' hli = resov / 16 / cores simplifies to 480 / 16 = 30 for any nonzero resov. lco is resoh
        ' / 8, for example 128 for 1024.
        hli = resov / 16 * (1 / cores)
        lco = resoh / 8

        cof8 = 8 ' taille ecran
        cof9 = 8 ' taille texte ecran
        cof81 = cof8
        cof91 = cof9

        ' The bottom margin shrinks so the y names fit: with hli 30, lblanc 10 and 20 names, 20 >
        ' 15, so lblanc becomes 5.
        If fiche3.ynomi > hli - 5 - lblanc Then lblanc = hli - 5 - fiche3.ynomi ' verifie que les noms des variables ne
        ' sont pas trop longs

        hlilco(inst)
        nlcou = lcou
        nresoh = resoh

        ' Names placed on the X axis use lcou as the number of graduations; otherwise hliu is
        ' used.
        If yaxo = "Y" Or _
           ynomu <> "O" Then ' on tient compte de ynoma avant de faire l'axe

            ngrad = hliu
        Else
            ngrad = lcou
        End If

        ' Drawing surface 191 of this instance switches to ScaleMode 3 (pixels in the VB6
        ' numbering) and is scaled to resov by resoh.
        drz_scalemode(191, inst, 3)
        drz_scaleheight(191, inst, hpt)
        drz_scalewidth(191, inst, lpt)

878:
        ' For the plot area, hecr is resov scaled by hliu / hli, and lecr is the width less 8
        ' pixels per blank column, for example 1024 - 8 × 8 = 960.
        hecr = resov * (hliu / hli)
        lecr = resoh - 8 * cblanc

        hecr1 = hecr
        lecr1 = lecr

        ' And binds before Or, so this covers lowercase "l", or "L" with chvarx "O". A stored
        ' delta lying beyond the data side of zero (below a positive x1 or above a negative x2)
        ' goes to showsel3. There 0 keeps chvarx0 "O", 1 sets it to "n" and 9 quits.
        If fic = "l" Or fic = "L" And UCase(chvarx) = "O" Then

            delma = fiche3.delti

            If delma < x1 And x1 > 0 _
                Or delma > x2 And x2 < 0 Then

                resinit2 = delma

                If shoseen <> "o" Then
                    selwnd = showsel(lev, i, resoh, 1, hd2)
                    shoseen = "o"
                End If

                selres = showsel3(0, resinit2, 0)
                Select Case selres
                    Case 0
                        chvarx0 = "O"

                    Case 1
                        chvarx0 = "n"

                    Case 9
                        varquit = "O"
                        Exit Sub

                End Select

            Else
                chvarx0 = "O"

                delma = 0

            End If

        Else

            If UCase(fic) = "S" Then

                chvarx0 = "O"

            End If

            delma = 0

        End If

        ' With names on X, sigxy combines half the x error term with the y term; otherwise only
        ' the y term counts.
        If yaxo = "X" Then
            sigxy = sigf(sigx) / 2 + sigf(sigy)
        Else
            sigxy = sigf(sigy)
        End If

        grad()

        ' grad and echellex(0) come before the delta use below. A saved set then stores delta in
        ' its header.
        echellex(0)

        If testkit(1) Then
            Exit Sub
        End If

898:
        '---- delta et epsilon ----
        If fic = "s" Or _
            fic = "S" Then
900:
            fiche3.delti = delta
            FilePut(3, fiche3, 1)
            ef_update(3, -1)

        End If

        ' When the header marks manual scaling (chmani "O"), chvarx is "O" and the new delta
        ' differs from the stored one, Yes to message 170 writes the new delta.
        If UCase(fiche3.chmani) = "O" And _
       chvarx = "O" And delta <> delma Then

            If showmess(1, mess(170, 0), 36, mess(169, 0)) = 6 Then

                fiche3.delti = delta
902:
                FilePut(3, fiche3, 1)
                ef_update(3, -1)
904:
            End If

        End If

905:
        '---- echelles même échelles pour les deux axes? ----
        echelley(y1, y2, 0)

        If testkit(1) Then
            Exit Sub
        End If

1936:
        ' visu is always "n" here, so only r = "I" skips the final preparation block.
        visu = "n"

2000:
        If r = "I" Or _
       visu = "o" Then

        Else
2001:
            short1 = "n"

            ' le programme calcule le siècle courant le siècle d'avant ou le
            ' siècle -2 pour savoir si on est dans le siècle actuel ou avant
2098:
            ' In date mode, the period comes from the years of x1 and x2. A start before 1900 or
            ' an end in 2100 or later gives "histo", an end in 2000..2099 gives "actuel+", and
            ' anything else stays "actuel". For example, x1 in 1985 and x2 in 2010 give "actuel+".
            If eqiva(qdat, "o") Then
2100:
                century = "actuel"
2102:
                fwx11 = x1
2104:
                fwx11a = calcul.year2(fwx11)
2106:
                If calcul.year2(fwx11) < 1900 Then

                    century = "histo"
                Else
2108:
                    fwx11 = x2
2110:
                    fwx12 = calcul.year2(fwx11)
2112:
                    If calcul.year2(fwx11) >= 2100 Then

                        century = "histo"

                    Else
2114:
                        If fwx12 >= 2000 And fwx12 < 2100 Then

                            century = "actuel+"
                        End If
2116:
                    End If

                End If
            End If

2300:
2320:
            ' co relates the column width to the plot width: 128 / 960 ≈ 0.133.
            co = lco / lecr
2322:
            ' nomreg is the file name passed to subreg. It is Fichier1 & "5" unless support ends
            ' in "dro", in which case fichier5 is used.
            If fic <> "M" Then
                If Right(support, 3) <> "dro" Then
                    nomreg = Fichier1 & "5"
                Else
                    nomreg = fichier5
                End If

                subreg()

            End If

2324:
            ' qdat, delta and epsilon are copied per window instance, so each open plot keeps its
            ' own settings.
            qdatt(inst) = qdat
            deltaa(inst) = delta
            epslon(inst) = epsilon

            If fic = "S" Then
                regroupall3()
            End If

            aproxor = ""
            cx3 = 0
            cy3 = 0
            px3 = 0
            py3 = 0
            gry3 = 0

            If IsDBNull(screenv2) Then
                screenv2 = 8
            End If

            If IsDBNull(printerv2) Then
                printerv2 = 8
            End If

2325:
            ' Label 2325 is also the relaunch entry, so everything below relies only on state left
            ' by earlier steps or runs.
            doc(inst).Commande1.Visible = False

            ' When starif() returns 1, the star display is offered. Yes builds it with staraf and
            ' prog4d, calling gotdc1 first when dc1 is 0 and testpfm("std") returns 0, and then
            ' leaves. No drops the y names unless they were placed on an axis.
            If starif() = 1 Then

                If showmess(1, mess(974, 0), 36, mess(102, 0)) = 6 Then
                    starof(inst) = "o"

                    ' fixopti becomes "polar" only when it already holds a value.
                    If fixopti <> "" Then
                        fixopti = "polar"
                    End If

                    staraf(inst)

                    If dc1(inst) = 0 And testpfm("std") = 0 Then

                        gotdc1(1, inst)

                    End If

                    prog4d(inst, 1, 0, 0)

                    GoTo 2400

                Else
                    starof(inst) = "n"

                    If yaxo <> "X" And _
                yaxo <> "Y" Then
                        ynomu = "N"
                    End If

                End If

            Else

                starof(inst) = "n"

            End If

            opdato = fiche3.opdati

        End If

2330:
        ' The drawing routine follows a 3 × 3 grid. Rows are x all non-negative (x1 >= 0, tested
        ' first), all non-positive (x2 <= 0) or straddling zero; columns are the same for y, and
        ' signy1 or signy2 at -1 overrides the y test. For example, x 2..9 with y -3..4 gives
        ' prog1c, and x -1..5 with y 0..8 gives prog3a.
        If x1 >= 0 And (y1 >= 0 And signy1 <> -1) Then

            prog1a(inst, 1, 0, 0)

        Else
2332:
            If x1 >= 0 And (y2 <= 0 Or signy2 = -1) Then

                prog1b(inst, 1, 0, 0)

            Else
2334:
                If x1 >= 0 And ((y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1)) Then

                    prog1c(inst, 1, 0, 0)

                Else
2336:
                    If x2 <= 0 And (y1 >= 0 And signy1 <> -1) Then

                        prog2a(inst, 1, 0, 0)

                    Else
2338:
                        If x2 <= 0 And (y2 <= 0 Or signy2 = -1) Then

                            prog2b(inst, 1, 0, 0)

                        Else
2340:
                            If x2 <= 0 And ((y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1)) Then

                                prog2c(inst, 1, 0, 0)
                            Else
2342:
                                If x1 < 0 And x2 > 0 And (y1 >= 0 And signy1 <> -1) Then

                                    prog3a(inst, 1, 0, 0)

                                Else
2344:
                                    If x1 < 0 And x2 > 0 And (y2 <= 0 Or signy2 = -1) Then

                                        prog3b(inst, 1, 0, 0)

                                    Else
2346:
                                        If x1 < 0 And x2 > 0 And ((y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1)) Then
                                            prog3c(inst, 1, 0, 0)
                                        Else
                                            ' When no case matches, error trapping is switched off
                                            ' and no drawing routine is called.
                                            On Error GoTo 0
                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If
2400:
        Exit Sub


        ' ---- erreurs et sortie en cours de programme ----

2500:
1000:
        ' errorplus runs first for every error, and the Select then uses standard VB run-time
        ' numbers. 53 and 55 (file not found, file already open) resume at the next statement. 62
        ' (input past end of file) is reported through fileror and restarts the model setup at
        ' label 88.
        errorplus()

        Select Case Err.Number

            Case 53, 55
                Resume Next

            Case 62
                fileror()
                Resume 88

            ' For error 380 or 32755, when Erl() reports 54, the dialog font is reset to Arial for
            ' both printer and screen and control returns to the menu at vig. Otherwise nothing is
            ' done here and the procedure ends.
            Case 380, 32755
                If Erl() = 54 Then

                    Feuille6.Dialogue1Font.Font = VB6.FontChangeName(Feuille6.Dialogue1Font.Font, "arial")

                    printerv1 = Feuille6.Dialogue1Font.Font.Name
                    screenv1 = Feuille6.Dialogue1Font.Font.Name

                    Resume vig

                End If

            ' For an overflow (error 6), Yes to the message sets nomorovrcap "o", so later
            ' overflows resume silently. No resumes at decision2510, which clears the error state
            ' before the session is quit through sortie.
            Case 6

                If nomorovrcap <> "o" Then

                    If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
                        nomorovrcap = "o"
2510:
                        Resume Next
                    End If

                    Resume decision2510
decision2510:
2530:
                    repet += 1
                    varquit = "O"
                    sortie()

                Else
                    Resume Next

                End If

            ' Any other error asks the same question every time. Yes continues after the failing
            ' statement; No resumes at decision2611 and quits the session.
            Case Else

                If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
2610:
                    Resume Next
                End If

                Resume decision2611
decision2611:
2630:
                repet += 1
                varquit = "O"
                sortie()

        End Select

    End Sub

End Module
