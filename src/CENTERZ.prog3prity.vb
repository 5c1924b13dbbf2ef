' Formats one scale value as text and draws a radar-style chart, on screen and optionally on the
' printer. prog4d lays out the screen chart: centre, outer radius lax, one spoke per axis and five
' rings. It also hands off to prog4dp for the printer copy and to the end-of-page and repeat
' logic. For each ring, both drawing routines store the ring's data value in the shared gry before
' calling a label routine; prog3prity is the printer one, turning abs(gry) into text according to
' echelle and sigy. Much of the state is module-wide (lax, pc1, pc2, nax, angle, varnoma), so the
' order of the calls matters.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Module CENTERZ
    ''' <summary>
    ''' Set to "o" once the error-52 message has been shown, so later passes through prog4d's error
    ''' handler skip the message box.
    ''' </summary>
    Private cq As String
    ''' <summary>
    ''' Prints abs(gry) at the printer's current position. sigy picks the pattern: below 10 it goes
    ''' through formax, and from 12 up it is a fixed VB6.Format pattern.
    ''' </summary>
    Public Sub prog3prity(ByVal prit As Short)
        Dim tata As Double
        Dim ii As Short
        Dim xxx As String
        Dim lg As Short
        Dim lgmot As Short
        Dim lgmax As Short
        Dim nomstr As String

        ' imp is only used later to ask imprimif about the output mode; the formatting itself does
        ' not depend on it.
        Dim imp As Short = detcca(prit)

        ' Any scale except "semilog" uses the sigy table; semilog always gets scientific notation.
        If echelle <> "semilog" Then
            tata = System.Math.Abs(gry)
            xxx = ""

            ' Codes 2 to 6 pass their own value to formax as the length, and 7 or more is capped
            ' at 7. Codes 0 and 1 match nothing here and fall through to the later groups.
            If sigy < 10 Then
                If sigy = 2 Then
                    lg = 2 : Dim v1 = "y" : xxx = formax(lg, v1, tata) : GoTo fin
                ElseIf sigy = 3 Then
                    lg = 3 : Dim v1 = "y" : xxx = formax(lg, v1, tata) : GoTo fin
                ElseIf sigy = 4 Then
                    lg = 4 : Dim v1 = "y" : xxx = formax(lg, v1, tata) : GoTo fin
                ElseIf sigy = 5 Then
                    lg = 5 : Dim v1 = "y" : xxx = formax(lg, v1, tata) : GoTo fin
                ElseIf sigy = 6 Then
                    lg = 6 : Dim v1 = "y" : xxx = formax(lg, v1, tata) : GoTo fin
                ElseIf sigy >= 7 Then
                    lg = 7 : Dim v1 = "y" : xxx = formax(lg, v1, tata) : GoTo fin
                End If
            End If

            ' The tens digit sets the zero-padded integer width and the units digit mostly sets
            ' the decimals. Any code with no branch (for example 10, 11, 17 to 20 or 36 to 39)
            ' leaves xxx as "" and prints an empty string.
            If sigy < 20 Then
                If sigy = 12 Then
                    xxx = VB6.Format(tata, "0.00") : GoTo fin
                ElseIf sigy = 13 Then
                    xxx = VB6.Format(tata, "0.000") : GoTo fin
                ElseIf sigy = 14 Then
                    xxx = VB6.Format(tata, "0.0000") : GoTo fin
                ElseIf sigy = 15 Then
                    xxx = VB6.Format(tata, "0.00000") : GoTo fin
                ElseIf sigy = 16 Then
                    xxx = VB6.Format(tata, "0.000000") : GoTo fin
                End If
            End If
            ' Because this group is tested only when sigy < 30, the ">= 27" branch covers just 27,
            ' 28 and 29.
            If sigy < 30 Then
                If sigy = 21 Then
                    xxx = VB6.Format(tata, "0.0") : GoTo fin
                ElseIf sigy = 22 Then
                    xxx = VB6.Format(tata, "0.00") : GoTo fin
                ElseIf sigy = 23 Then
                    xxx = VB6.Format(tata, "0.000") : GoTo fin
                ElseIf sigy = 24 Then
                    xxx = VB6.Format(tata, "0.0000") : GoTo fin
                ElseIf sigy = 25 Then
                    xxx = VB6.Format(tata, "0.00000") : GoTo fin
                ElseIf sigy = 26 Then
                    xxx = VB6.Format(tata, "0.000000") : GoTo fin
                ElseIf sigy >= 27 Then
                    xxx = VB6.Format(tata, "0.0000000") : GoTo fin
                End If
            End If
            If sigy < 40 Then
                If sigy = 30 Then
                    xxx = VB6.Format(tata, "00") : GoTo fin
                ElseIf sigy = 31 Then
                    xxx = VB6.Format(tata, "00.0") : GoTo fin
                ElseIf sigy = 32 Then
                    xxx = VB6.Format(tata, "00.00") : GoTo fin
                ElseIf sigy = 33 Then
                    xxx = VB6.Format(tata, "00.000") : GoTo fin
                ElseIf sigy = 34 Then
                    xxx = VB6.Format(tata, "00.0000") : GoTo fin
                ElseIf sigy = 35 Then
                    xxx = VB6.Format(tata, "00.00000") : GoTo fin
                End If
            End If
            ' Example: sigy = 42 and gry = -3.5 give tata = 3.5, and "000.00" yields "003.50".
            If sigy < 50 Then
                If sigy = 40 Then
                    xxx = VB6.Format(tata, "000") : GoTo fin
                ElseIf sigy = 41 Then
                    xxx = VB6.Format(tata, "000.0") : GoTo fin
                ElseIf sigy = 42 Then
                    xxx = VB6.Format(tata, "000.00") : GoTo fin
                ElseIf sigy = 43 Then
                    xxx = VB6.Format(tata, "000.000") : GoTo fin
                ElseIf sigy = 44 Then
                    xxx = VB6.Format(tata, "000.0000") : GoTo fin
                End If
            End If
            If sigy < 60 Then
                If sigy = 50 Then
                    xxx = VB6.Format(tata, "0000") : GoTo fin
                ElseIf sigy = 51 Then
                    xxx = VB6.Format(tata, "0000.0") : GoTo fin
                ElseIf sigy = 52 Then
                    xxx = VB6.Format(tata, "0000.00") : GoTo fin
                ElseIf sigy = 53 Then
                    xxx = VB6.Format(tata, "0000.000") : GoTo fin
                End If
            End If
            If sigy < 70 Then
                If sigy = 60 Then
                    xxx = VB6.Format(tata, "00000") : GoTo fin
                ElseIf sigy = 61 Then
                    xxx = VB6.Format(tata, "00000.0") : GoTo fin
                ElseIf sigy = 62 Then
                    xxx = VB6.Format(tata, "00000.00") : GoTo fin
                End If
            End If
            If sigy < 80 Then
                If sigy = 70 Then
                    xxx = VB6.Format(tata, "000000") : GoTo fin
                ElseIf sigy = 71 Then
                    xxx = VB6.Format(tata, "000000.0") : GoTo fin
                End If
            End If
            If sigy < 90 Then
                If sigy = 80 Then
                    xxx = VB6.Format(tata, "0000000") : GoTo fin
                End If
            End If
        Else
            ' Example: gry = 1234 prints as "1.23e+003"; negative values lose their sign through
            ' Abs.
            tata = System.Math.Abs(gry)
            xxx = VB6.Format(tata, "0.00e+000")
            GoTo fin
        End If
fin: 
        ' checkleng runs once per lcheck reset, only in output mode 2. Setting lcheck to 1 stops
        ' later ring labels from repeating the check.
        If imprimif(imp) = 2 And lcheck = 0 Then
            lgmot = checkleng(2, prs_currentx(2), ph2, xxx)
            lcheck = 1
        End If
        ' The caller must have placed currentx/currenty before calling, as prog4dp does for each
        ' ring.
        prz_print(xxx, 0)
    End Sub

    ''' <summary>
    ''' Draws the chart for series snst, then handles page-end output and either exits, restarts at
    ''' prov or ends the program. The labels jump around a lot: barpic "o" skips the background,
    ''' reponse = 1 goes straight to the end handling, and visu other than "o" skips all drawing.
    ''' </summary>
    Public Sub prog4d(ByRef snst As Short, ByVal disp As Short, ByVal prit As Short, Optional ByVal p4net As Short = 0)
prov: 
        Dim redraw As String = ""
        Dim ut As Single
        Dim i As Short
        Dim v As Short
        Dim affprov As Short
        Dim lpax As Short

        Dim jj As Integer
        Dim cn As Integer
        Dim cn2 As Integer
        Dim bco As Integer

7000: 
        ' Every runtime error below lands at 8000, where it is either resumed, skipped or turned
        ' into a quit.
        On Error GoTo 8000

        Dim d As Short
        Dim xxx As String
        Dim s As Short
        Dim j As Short
        Dim k As Short
        Dim n As Short
        Dim p As Short
        Dim xp As Short
        Dim yp As Short
        Dim a As Single
        Dim sta As String
        Dim f As Short
        Dim PZN As Short
        ' When PZN is 1, the curves and image are drawn first and the axes and rings are then laid
        ' over them on a second pass (see 23000).
        PZN = testpfm("std")

        program = "center"
        modulo = "prog4d"
        mmodulo = modulo
        Dim imp As Short = detcca(prit)
        premod()

        If barpic = "o" Then GoTo 7015
        If reponse = 1 Then GoTo 24894
        calcech(snst)
        If visu <> "o" Then GoTo 23898
        If lax = 0 Then staraf(snst)
        maxi = y2
        semilog()
        '   Cercle de fond
        pve = hecr + 32
        ' Rounds hecr + 32 down to a multiple of 16. For example, hecr = 300 gives 332, then
        ' Int(332/16) = 20, so pve = 320.
        f = Int(pve / 16)
        pve = f * 16 - 0
        pvee(snst) = pve
        ' Without disp = 1, the screen is not cleared or drawn at all, and control goes directly
        ' to the printer step.
        If disp = 1 Then
            displayz.drz_autoredraw(191, snst, -1)
7010: 
            bkc(snst)
            displayz.drz_cls(191, snst)
        Else
            GoTo 7100
        End If
7015: 
        ' mise en place du graphe
        If barpic <> "o" Then
            ' These three filled boxes paint the areas below pve, the top margin strip and the
            ' region right of lecr. Barpic mode keeps whatever is already there.
            displayz.drz_line(191, snst, 0.0F, pve, lecr, resov - pve, 0, 1, 12632256, "BF")
            displayz.drz_line(191, snst, 0.0F, margey / 2, lecr, -margey / 2, 0, 1, 12632256, "BF")
            displayz.drz_line(191, snst, lecr, 0.0F, resohs, resovs, 0, 1, 12632256, "BF")
        End If

        displayz.drz_scalemode(191, snst, 3)

        cn = QBColor(10)
        cn2 = QBColor(12)
        jj = QBColor(1)
        bco = 14548991
        ' The axis count comes from x2; naxmax keeps the largest count seen across series.
        nax(snst) = CShort(x2)
        If nax(snst) > naxmax Then naxmax = nax(snst)

7030: 
        ' Slot 0 of varnoma acts as a "labels filled" flag. The first and last axes ask getf4 with
        ' 0 and the rest with 1, and all of this happens only once per series.
        If varnoma(snst, 0) = "" Then
            Dim kmin As Short
            For kmin = 1 To nax(snst)
                If kmin = 1 Or kmin = nax(snst) Then
                    varnoma(snst, kmin) = getf4(kmin, 0)
                Else
                    varnoma(snst, kmin) = getf4(kmin, 1)
                End If
            Next kmin
            varnoma(snst, 0) = "1"
        End If
7040: 
4020: 
        pc1 = lecr / 2
        pc16(snst, 1) = pc1

        ' For example, hecr = 400 puts the centre at 205 when hliu > 20 and at 212.5 otherwise.
        If hliu > 20 Then
            pc2 = (hecr + 10) / 2
        Else
            pc2 = (hecr + 25) / 2
        End If
        pc16(snst, 2) = pc2

7050: 
        calangle(nax(snst))
        displayz.prochangecol(snst, PZN, "form", 0, 0, bco)
        displayz.drz_circle(191, snst, pc1, pc2, lax, cn, 0.0F, 0.0F, 0.0F, 2)

        ' On the first PZN = 1 pass, spokes and rings are skipped here and drawn later through the
        ' redraw jump back to 7060.
        If PZN = 1 Then GoTo 23000
7060: 
        displayz.prochangecol(snst, PZN, "form", 1, cn2, cn2)
        displayz.drz_pset(191, snst, pc1, pc2, 1, cn2, cn2)
        displayz.prochangecol(snst, PZN, "draw", 0, jj, jj)

7070: 
        ' Each spoke runs from the centre to radius lax at angle(v); the minus sign on Sin flips
        ' it for a downward-growing y axis. The label is printed where the line ends.
        For v = 1 To nax(snst)
            displayz.drz_line(191, snst, pc1, pc2, lax * System.Math.Cos(angle(v)), -lax * System.Math.Sin(angle(v)), 0, 1, jj, "")
            ' Labels on roughly the first half of the axes, and always on axes 1 and 2, are raised
            ' by 10 units scaled to a 480-high reference.
            If v < nax(snst) / 2 Or v <= 2 Then
                displayz.drz_currenty(191, snst, (-10 * (resov / 480)), 1, 0)
            End If
            ' Only an axis within 0.1 of this angle is shifted left by 30 units scaled to a
            ' 640-wide reference.
            If System.Math.Abs(angle(v) - 4.7122498) < 0.1 Then
                displayz.drz_currentx(191, snst, (-30 * (resoh / 640)), 1, 0)
            End If

            displayz.drz_fontbold(191, snst, True)
            displayz.drz_fontunderline(191, snst, True)
            displayz.prochangecol(snst, PZN, "print", 0, jj, jj)
            displayz.drz_print(191, snst, RTrim(varnoma(snst, v)), 0, 0)
        Next v
7080: 
        displayz.drz_fontunderline(191, snst, False)

        k = 0
        Do
            ' The rings shrink by fifths. For example, lax = 200 gives radii 200, 160, 120, 80 and
            ' 40.
            ut = lax - (lax / 5) * k
            ' Converts the ring radius back into data units (divided by the series scale eyy and
            ' by 10^fac) for the label call below. Each label is placed straight below the centre
            ' at pc2 + ut.
            gry = ut / eyy(snst) * (10 ^ -(fac))
            ' IMPORTANT
            displayz.prochangecol(snst, PZN, "form", 1, 0, bco)
            displayz.drz_circle(191, snst, pc1, pc2, ut, cn, 0.0F, 0.0F, 0.0F, 2)
            displayz.drz_currentx(191, snst, pc1, 0, 0)
            displayz.drz_currenty(191, snst, pc2 + ut, 0, 0)
            displayz.prochangecol(snst, PZN, "print", 0, cn2, cn2)

            prog2prity(snst)

            k = k + 1
        Loop Until k > 4

7090: 
        displayz.drz_fontunderline(191, snst, False)

        displayz.prochangecol(snst, PZN, "print", 1, jj, jj)

        ' This is set only on the PZN = 1 second pass, which must stop here instead of drawing the
        ' printer copy and curves again.
        If redraw = "redraw" Then GoTo 23300

        ' ***************************************************
        '   Dessin graphe IMPRIMANTE
        ' ***************************************************
7100: 
        ' The printer copy is drawn only when imprimif reports a positive mode.
        If imprimif(imp) <= 0 Then GoTo 23000

        prog4dp(prit)
23000: 
        '   FACULTATIF
        If visu = "o" Then courbes(snst, disp, prit)

        ' ImPOrTANT
        If PZN = 1 Then paintimage(inst, prit)

        ' The second pass comes back through 7060 with redraw set, so the loop ends at 7090.
        If PZN = 1 Then
            redraw = "redraw"
            GoTo 7060
        End If
23300: 
        ' Barpic mode skips the page footer and the whole repeat/quit logic.
        If barpic = "o" Then Exit Sub

        displayz.drz_autoredraw(191, snst, -1)
        '   bas de la page d'affichage
23600: 
        lastlin(snst, disp, prit)

        If barpic = "o" Then
            GoTo 23898
        End If
        lastlinp(hliu, prit)

23898: 
        comment(lblanc, cblanc, 1, prit)
        displayz.drz_autoredraw(191, snst, False)
23899: 
        If testkit(1) = True Then Exit Sub
24893: 
        If InStr(preview, "o") > 0 Then
            Exit Sub
        End If
        ' repetition program in progress or return to screen
24894: 
        ' printfin runs only when no selection module is in progress; with selmodinlauf = 1 the
        ' routine exits just after.
        If selmodinlauf = 0 Then printfin()

24895: 
        If testkit(1) = True Then Exit Sub
        If selmodinlauf = 1 Then Exit Sub


24896: 
        ' End stops the whole application, not just this routine.
        If t50 = "X" Then GoTo 25000

24897: 
        ' Each of these flags restarts the chart from prov, which resets redraw to "".
        If pondu = "O" And testvu(0) = 0 Then GoTo prov

24898: 
        If final = "o" Then GoTo prov
24899: 
        If final2 = "o" Then GoTo prov
        If relance = "o" Then Exit Sub
25000: 
        End
8000: 
25600: 
        ' errorplus runs first for every error, before Err.Number is examined.
        errorplus()
25605: 
        ' affichage en reboucle (affichage direct Fichier PMF impossible)
        If Err.Number = 52 Then
            'et affichage d'un message
            If cq <> "o" And enapers = 0 Then ut = showmess(0, mess(1502, 0), 16, mess(98, 0))
            ' After the one-time message, drawing resumes at the centre calculation, skipping the
            ' clearing and background steps.
            cq = "o"
            Resume 7040
        End If
        ' A reply of 6 (Yes) resumes after the failing statement; any other reply increments
        ' repet, sets varquit and calls sortie.
        If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
25610: 
            Resume Next
        End If
        Resume 25630
25630: 
        repet = repet + 1
        varquit = "O"
        sortie()
25700: 
        Exit Sub
    End Sub
    ''' <summary>
    ''' Printer version of the chart: five rings with value labels, then spokes with names, in page
    ''' units derived from nlpt2, nhpt2 and lpt. It uses series inst and the shared angle array
    ''' prepared by calangle.
    ''' </summary>
    Public Sub prog4dp(ByVal prit As Short)
        ' degrade de couleur
        Dim lim As Single
        Dim lim2 As Single
        Dim colabis As Single

        Dim lig2X As Single
        Dim sta As Single
        Dim jd As Single


        Dim simp As Short
        Dim cn As Integer
        Dim cn2 As Integer
        Dim nmot As Integer
        Dim bco As Integer

        Dim nv As Short
        Dim i As Short
        Dim k As Short
        Dim fam As Short


        colabis = 1
        prz_scalemode(0, 3)
        cn = QBColor(10)
        cn2 = QBColor(12)
        nmot = QBColor(1)
        bco = 13434879

        prz_forecolor(cn2)
        prz_fontunderline(0)
        prz_fillstyle(1, 1)
        ' Centres on the part of the page left after cblanc blank columns. For example, nlpt2 =
        ' 2000, lco = 80 and cblanc = 8 give pc1p = 900.
        pc1p = (nlpt2 - (nlpt2 / lco) * cblanc) / 2
        pc2p = (nhpt2 - 50 * factory - (nhpt2 / hli) * lblanc) / 2
        ' Scales the screen radius lax to printer units by the ratio nlpt2/lpt.
        lim = lax * nlpt2 / lpt
        For k = 0 To 4
            lim2 = lax - (lax / 5) * CShort(k)
            ' Unlike the screen loop, the value uses ey rather than eyy of a series.
            gry = lim2 / ey * (10 ^ -fac)

            '   numeros rouges
            ' numeros axes (format echelle)
            lig2X = lim2 * nlpt2 / lpt
            ' The sweep from 0 to 6.283 draws a full circle.
            prz_circle(pc1p, pc2p, lig2X, cn, 0, 6.283, 1, 2)
            prz_currentx(pc1p, 0, 0)
            ' colabis is 1, so the label sits directly below the centre at the ring radius.
            prz_currenty(pc2p + lig2X * colabis, 0, 0)
            prog3prity(prit)
        Next k

        prz_fontbold(-1)
        prz_fontunderline(-1)
        prz_forecolor(nmot)
        For i = 1 To nax(inst)
            sta = lim * System.Math.Cos(angle(i))
            jd = -(lim / colabis) * System.Math.Sin(angle(i))
            prz_line(pc1p, pc2p, sta, jd, 0, 1, -1, "", "prog4dp")
            ' Same label nudges as on screen, further scaled by factory and factorx for the
            ' printer.
            If i < nax(inst) / 2 Or i <= 2 Then
                nv = prs_currenty(pzcase)
                prz_currenty(nv - (10 * (resov / 480)) * factory, 0, 0)
            End If
            If System.Math.Abs(angle(i) - 4.7122498) < 0.1 Then
                fam = prs_currentx(pzcase)
                prz_currentx(fam - (30 * (resoh / 640)) * factorx, 0, 0)
            End If
            prz_print(RTrim(varnoma(inst, i)), 0)
        Next i

        prz_fontunderline(0)
        prz_forecolor(QBColor(0))
        ' The printer scale is set back to lpt by hpt units afterwards, so later printing is not
        ' left in mode 3.
        prz_scalewidth(0, lpt)
        prz_scaleheight(0, hpt)

    End Sub
End Module
