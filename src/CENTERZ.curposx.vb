' Positions the horizontal cursor for answer and comment text on display surface 191 and on the
' printer, and draws the column titles of a table. curposx starts from the shared cursor abscissa
' cursox and moves the display cursor for one of three layout modes chosen by S. It then reads the
' display position back into cursox, so later calls start from where the cursor really is.
' curposxp computes the same three modes as absolute printer positions and never reads a current
' position. curtitre places each column's title in a band given by the column index and count,
' colouring, marking and truncating it, and sends any run-time error to a prompt that either
' resumes or ends the run.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.PowerPacks
Partial Module CENTERZ

    ''' <summary>
    ''' S picks the mode; alp feeds mode 1 and colo2 feeds mode 3. For any other S nothing moves,
    ''' but cursox is still refreshed at the end.
    ''' </summary>
    Public Sub curposx(ByRef S As Short, ByRef alp As Single, ByRef colo2 As Short)
        ' Captures the shared cursor abscissa before any move; every case passes the new target to
        ' maxumv together with this value, or with x1 + 1 in modes 2 and 3.
        Dim x1 As Double = cursox
        'S&, pixels ou caracteres
        'ALP!, decalage question pour abscisse courante (reponses et commentaires)
        'COLO2&, nb caracde la reponse pour la question ou pixels si >= 10000
        Select Case S
            Case 1
                ' Mode 1: when x2 is not positive and cblanc is set, the column comes from cblanc
                ' scaled by screenv2/rscr at 8 units per character; otherwise it comes from the
                ' offset alp, e.g. alp = 2 gives (1 + 2) * 8 = 24.
                If x2 <= 0 And cblanc > 0 Then
                    displayz.drz_currentx(191, inst, maxumv(x1, 1 + cblanc * screenv2 / rscr * 8), 0, 0)
                Else
                    displayz.drz_currentx(191, inst, CSng(maxumv(x1, (1 + alp) * 8)), 0, 0)
                End If
            Case 2
                ' Mode 2 works from the screen width lecr plus marg2: half of lecr normally, 80
                ' percent when polar is "O".
                If polar <> "O" Then
                    displayz.drz_currentx(191, inst, maxumv(x1 + 1, lecr / 2 + marg2), 0, 0)
                Else
                    displayz.drz_currentx(191, inst, CSng(maxumv(x1 + 1, lecr * 0.8 + marg2)), 0, 0)
                End If
            Case 3
                ' Mode 3: answers wider than 70 characters are placed from colo2 scaled by 0.85, 8
                ' units per character and cores1, e.g. colo2 = 80, cores1 = 1, marg3 = 0 gives
                ' 544; shorter ones use 80 percent of lecr.
                If colo2 > 70 Then
                    displayz.drz_currentx(191, inst, maxumv(x1 + 1, colo2 * 0.85 * 8 * cores1 + marg3), 0, 0)
                Else
                    displayz.drz_currentx(191, inst, CSng(maxumv(x1 + 1, lecr * 0.8 + marg3)), 0, 0)
                End If
        End Select
        ' Reads the position back so cursox matches the display cursor for the next caller.
        cursox = displayz.drs_currentx(191, inst)
    End Sub

    ''' <summary>
    ''' Printer counterpart of curposx: positions are absolute, so there is no x1 and no comparison
    ''' with the current abscissa.
    ''' </summary>
    Public Sub curposxp(ByRef S As Short, ByRef alp As Single, ByRef colo2 As Short)
        'S&, pixels ou caracteres
        'ALP!, decalage question pour abscisse courante (reponses et commentaires)
        'COLO2&, nb caracde la reponse pour la question ou pixels si >= 10000
        Select Case S
            Case 1
                If x2 <= 0 And cblanc > 0 Then
                    ' Same cblanc rule as the screen version, but scaled by printerv2/rptr.
                    printz.prz_currentx(1 + cblanc * printerv2 / rptr * 8, 0, 0)
                Else
                    printz.prz_currentx(CSng((1 + alp) * 8), 0, 0)
                End If
            Case 2
                If polar <> "O" Then
                    ' Unlike the screen version, mode 2 counts in characters from colo2 and alp,
                    ' scaled by 8 and cores: colo2 = 60, alp = 2, cores = 1 gives (30 + 2) * 8 =
                    ' 256, or (50 + 2) * 8 = 416 when polar is "O".
                    printz.prz_currentx(CSng((colo2 / 2 + alp) * 8 * cores), 0, 0)
                Else
                    printz.prz_currentx(CSng((colo2 - 10 + alp) * 8 * cores), 0, 0)
                End If
            Case 3
                ' Mode 3 uses the same two formulas as the screen version.
                If colo2 > 70 Then
                    printz.prz_currentx(CSng(colo2 * 0.85 * 8 * cores1 + marg3), 0, 0)
                Else
                    printz.prz_currentx(CSng(lecr * 0.8 + marg3), 0, 0)
                End If
        End Select
    End Sub

    '**********************************************************************
    'nom de ce module
    'affichage du titre du tableau
    'couleur (qbcolor)
    '*****************************************************

    Public Sub curtitre(ByRef alph As Single, ByRef ores1a As Single, ByRef ores1b As Single)
        'ALPH!, espace avant debut du premier tableau
        'ORES1A!, ratio abscisse : nb lignes lcr/ecran ou 1 pour printer
        'ORES1B!, ratio abscisse : nb caractes lcou/ecran ou 1 pour printer
        Static compt, compta, comptr As Short
        ' MARGG& :Marge gauche
        Dim margg As Short
        Dim decal As Single
        On Error GoTo err1
        ' program and mmodulo name this routine for the error report built under err1.
        program = "center"
        mmodulo = "curtitre"
        ' TEST& D'ARRET -------------------------------------------
        '-----------------------------------------------------------
        Dim debv As Boolean = True
        Dim k1 As Short = 1
        GoTo tets0
tets0:
        ' decal is a vertical nudge applied after the marker: -6 units when testpfm("std") returns
        ' 0, otherwise none.
        If testpfm("std") = 0 Then
            decal = -6
        Else
            decal = 0
        End If

        ' The static counters persist across calls. A change of inst restarts compta at 1, while
        ' repeated calls for the same inst advance it modulo limnbc(inst), e.g. with limnbc = 4 it
        ' runs 2, 3, 0, 1, 2.
        If compt <> inst Then
            compt = inst
            compta = 1
            comptr = 1
        Else
            compta = (compta + 1) Mod limnbc(inst)
        End If
        ' Titles are drawn only when minumi of nbcp1 and limnbc(inst) is at most 15; otherwise the
        ' routine draws nothing.
        If minumi(nbcp1, limnbc(inst)) <= 15 Then
            Dim nufil As Short
            Dim ptbu As Short
            Dim attx As Single
            ' With filtering on, a column f whose filterc entry is 0 ends the routine, and the
            ' band position comes from tg(f) rather than from f itself.
            If filterco = "o" Then
                If filterc(f) = 0 Then Exit Sub
                nufil = tg(f)
            Else
                nufil = f
            End If
            Dim dist1 As Single, coulox As Integer
            ' dist1 is the horizontal offset handed to drz_currentx before the marker. It is
            ' interspc1 per step of compta when interspc1 is set, else 10 per step, e.g. compta =
            ' 3 gives 20; a compta of 1 or 0 gives 5.
            If interspc1 > 0 Then
                dist1 = interspc1 * (compta - 1)
            Else
                If compta > 1 Then
                    dist1 = 10 * (compta - 1)
                Else
                    dist1 = 5
                End If
            End If
            ' Colours within 1000 of this constant are replaced by QBColor(0); any other couleur
            ' is used as is.
            If Math.Abs(couleur - 12632256) < 1000 Then
                coulox = QBColor(0)
            Else
                coulox = couleur
            End If
113780:
            ' The title row sits at (hliu + 3) * 16 scaled by ores1a, and x is the start of band
            ' nufil, e.g. lcou = 80, nbcp1 = 4, nufil = 3, alph = 2, ores1b = 1 gives 20 * 2 + 3 =
            ' 43.
            displayz.drz_currenty(191, inst, CSng(((hliu + 3) * 16) * ores1a), 0, 0)
            displayz.drz_currentx(191, inst, CSng((lcou / nbcp1 * (nufil - 1) + alph + 1) * ores1b), 0, 0)
113800:
            ' This branch draws the marker and the name; the other branch also prints the weight
            ' ponder(f) before the name.
            If testvu(0) = 1 Or (testvu(0) = 0 And vupond = "histo") Then
                Dim nabr As Short
                ' With regres on, the length of the prefix progres(f) counts toward the overflow
                ' test below.
                If regres = "o" Then
                    nabr = Len(progres(f))
                Else
                    nabr = 0
                End If
                '--------------------------------------------------------------
                '******************* LOOP CENTREZ TIRET ***********************
                '--------------------------------------------------------------
113810:
                ' A name plus prefix longer than the band width in characters minus 4 is truncated
                ' to ptbu characters, where ptbu comes from maxumi of the whole band width and 3.
                If Len(nom(f)) + nabr > lcou / nbcp1 - 4 Then
                    '--------------------------------------------------------------
                    '******************* PASSAGE A LA LIGNE ***********************
                    '        ON COMMENCE PAR FIX ET ON REDUIT OU NON SELON LE CAS :
                    '          1) NON, SI l'ecriture de la ponderation n'empiete pas
                    '             sur celle de la derniere question
                    '          2) OUI SI NECESSAIRE, ET++ OU -- SELON LE CAS
                    '--------------------------------------------------------------
113820:
                    ptbu = maxumi(Fix(lcou / nbcp1) - margg, 3)
                    '            PTBU& = ESPACE DISPONIBLE POUR LA TRONCATURE
113830:
                    displayz.drz_forecolor(191, inst, coulox)
113831:
                    displayz.drz_currentx(191, inst, dist1, 1, 0)
113832:
                    ' Few points or a cloud plot get a legend marker from legmark; otherwise only
                    ' a 12-unit vertical step is passed instead.
                    If maxpt < 100 Or nuage = "O" Then
                        legmark()
                    Else
                        displayz.drz_currenty(191, inst, 12, 1, 0)
                    End If
                    displayz.drz_currenty(191, inst, decal, 1, 0)
113833:
                    If regres = "o" Then
                        If nbcp1 <= 10 Then
                            ' Up to 10 columns keep the start of the name. Beyond that, Right
                            ' keeps the tail of name:number so the column number survives, e.g.
                            ' nom = "AGE", f = 7 gives "AGE:7". The progres prefix is not counted
                            ' in ptbu.
                            displayz.drz_print(191, inst, progres(f) & Space(1) & Left(nom(f), ptbu), 0, 0)
                        Else
                            displayz.drz_print(191, inst, progres(f) & Space(1) & Right(RTrim(nom(f)) & ":" & _
                            CStr(f), ptbu), 0, 0)
                        End If
113840:
                    Else
                        If nbcp1 <= 10 Then
                            displayz.drz_print(191, inst, Left(nom(f), ptbu), 0, 0)
                        Else
                            displayz.drz_print(191, inst, Right(RTrim(nom(f)) & ":" & _
                            CStr(f), ptbu), 0, 0)
                        End If
                    End If
                    '******************* FIN LOOP CENTREZ TIRET *******************
                    attx = displayz.drs_currentx(191, inst)
113880:
                Else
                    '--------------------------------------------------------------
                    '******************* LOOP CENTREZ TIRET ***********************
                    '--------------------------------------------------------------
113890:
                    displayz.drz_forecolor(191, inst, coulox)
113891:
                    displayz.drz_currentx(191, inst, dist1, 1, 0)
113892:
                    If maxpt < 100 Or nuage = "O" Then
                        legmark()
                    Else
                        displayz.drz_currenty(191, inst, 12, 1, 0)
                    End If
                    displayz.drz_currenty(191, inst, decal, 1, 0)
                    ' No truncation is needed here: the full name is printed, with its prefix when
                    ' regres is on.
                    If regres = "o" Then
113893:
                        displayz.drz_print(191, inst, progres(f) & Space(1) & nom(f), 0, 0)
                    Else
                        displayz.drz_print(191, inst, nom(f), 0, 0)
113900:
                    End If
                    '******************* FIN LOOP CENTREZ TIRET *******************
                    attx = displayz.drs_currentx(191, inst)
113940:
                End If
113950:
            Else
                ' PAS DE TIRET
113960:
                ' Here the band width is (lcou - 2 * nbcp1) / nbcp1, e.g. lcou = 80, nbcp1 = 4
                ' gives 18; longer names are cut to that many characters.
                If Len(nom(f)) > (lcou - nbcp1 * 2) / nbcp1 Then
                    '--------------------------------------------------------------
                    '******************* PASSAGE A LA LIGNE ***********************
                    '        ON COMMENCE PAR FIX ET ON REDUIT OU NON SELON LE CAS :
                    '          1) NON, SI l'ecriture de la ponderation n'empiete pas
                    '             sur celle de la derniere question
                    '          2) OUI SI NECESSAIRE, ET++ OU -- SELON LE CAS
                    '--------------------------------------------------------------
113970:
                    ' Assigning to a Short rounds the quotient, e.g. 73 / 4 = 18.25 becomes 18.
                    ptbu = (lcou - nbcp1 * 2) / nbcp1
                    '            PTBU& = ESPACE DISPONIBLE POUR LA TRONCATURE
113980:
                    displayz.drz_forecolor(191, inst, coulox)
113981:
                    ' The offset is 5 less than in the tiret branch.
                    displayz.drz_currentx(191, inst, dist1 - 5, 1, 0)
                    If maxpt < 100 Or nuage = "O" Then
                        legmark()
                    Else
                        displayz.drz_currenty(191, inst, 12, 1, 0)
                    End If
                    ' The weight and the name sit 4 units below the title row set earlier, at an
                    ' absolute y.
                    displayz.drz_currenty(191, inst, ((hliu + 3) * 16 + 4) * ores1a, 0, 0)
113982:
                    displayz.drz_print(191, inst, CStr(ponder(f)), 0, 0)
113983:
                    ' After the weight, x is set back to the band start and advanced by the
                    ' weight's length plus one character, e.g. a weight of 12 shifts the name by 3
                    ' * ores1b. y is reset to the same row so the name lines up with the weight.
                    displayz.drz_currentx(191, inst, CSng((lcou / nbcp1 * (nufil - 1) + alph + 1) * ores1b + (Len(CStr(ponder(f))) + 1) * ores1b), 0, 0)
                    displayz.drz_currenty(191, inst, ((hliu + 3) * 16 + 4) * ores1a, 0, 0)
113984:
                    If nbcp1 <= 10 Then
                        ' Same Left/Right truncation as the tiret branch; the name is printed with
                        ' k1 as the last argument, unlike the weight.
                        displayz.drz_print(191, inst, Left(nom(f), ptbu), 0, k1)
                    Else
                        displayz.drz_print(191, inst, Right(RTrim(nom(f)) & ":" & _
                        CStr(f), ptbu), 0, k1)
                    End If
114030:
                Else
114040:
                    displayz.drz_forecolor(191, inst, coulox)
114041:
                    displayz.drz_currentx(191, inst, dist1 - 5, 1, 0)
114042:
                    If maxpt < 100 Or nuage = "O" Then
                        legmark()
                    Else
                        displayz.drz_currenty(191, inst, 12, 1, 0)
                    End If
                    displayz.drz_currenty(191, inst, ((hliu + 3) * 16 + 4) * ores1a, 0, 0)
114043:
                    displayz.drz_print(191, inst, CStr(ponder(f)), 0, 0)
114044:
                    displayz.drz_currentx(191, inst, CSng((lcou / nbcp1 * (nufil - 1) + alph + 1) * ores1b + (Len(CStr(ponder(f))) + 1) * ores1b), 0, 0)
                    displayz.drz_currenty(191, inst, ((hliu + 3) * 16 + 4) * ores1a, 0, 0)
114045:
                    ' Short names are printed whole after the weight.
                    displayz.drz_print(191, inst, nom(f), 0, k1)
114090:
                End If
114100:
            End If
        End If
        ' Normal exit, so the handler below runs only on error.
        Exit Sub
err1:
115000:
        errorplus()
        ' errorplus is called before msgplus is read into the message. A reply of 6 from showmess
        ' resumes at the statement after the failing one; any other reply ends the run.
        If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
115010:
            Resume Next
        End If
        Resume finish
finish:
115020:
        ' Counts the abort in repet and sets varquit before sortie is called.
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub
End Module
