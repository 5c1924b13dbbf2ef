' Draws the y axis of chart instance snst with its graduations and labels, and a closing tick at
' the end of the x axis. It draws on the screen when disp is 1 and on the printer when
' imprimif(t5) is positive. It then calls the curve, last-line, comment and finishing routines.
' All working state lives in shared module variables (y1, y2, signy1, signy2, hecr, hliu, lcou,
' pve, ph1, ph2 and more), set by calls such as calcech and read by later helpers, so the order of
' calls matters. Three cases of the y range (all non-negative, all non-positive, straddling zero)
' choose axis length, label sign and graduation origin. Depending on shared flags, control may
' jump back to the start and redraw, and any runtime error is routed to ERRORZ.
Partial Module CENTERZ
    ''' <summary>
    ''' snst indexes the per-instance arrays (exx, eyy, pvee, phii, ecxx), disp equal to 1 turns on
    ''' screen drawing, and prit picks the printer context passed to every print helper.
    ''' </summary>
    Public Sub prog1a(ByRef snst As Short, ByVal disp As Short, ByVal prit As Short, Optional ByVal p4net As Short = 0)
        '------------------------------------------ PROGRAM CENTER
        Dim t5 As Short
        Dim bz As Single
        Dim f As Short
        Dim e As Short
        Dim g As Short
        Dim m As Single
        Dim lue As Short
        Dim liu2 As Single
        Dim secn As Single
        Dim j1 As Single
        Dim coz As Single
        Dim hiy As Single
        Dim col As Short
        Dim lw As Short
        Dim nprin As Short
        Dim ordiy As Short
        Dim pw As Double
        Dim vir As Integer
        Dim xb As Single
        Dim yb As Single
        Dim xe As Single
        Dim ye As Single

31000:
        ' Set after label 31000, so each jump back for a redraw re-arms the same handler.
        On Error GoTo ERRORZ
        ' The program and routine names are stored before premod runs, so the debug trace lines
        ' written further down can name this routine.
        program = "center"
        modulo = "prog1a"
        mmodulo = modulo
        premod()

        ax = 0
        f = 0

        ' t5 is kept so that each later printer step tests the same value through imprimif(t5) >
        ' 0.
        t5 = printz.detcca(prit)
        If imprimif(t5) > 0 Then
            printz.prz_forecolor(0)
        End If
        ' When barpic or pixwycur is "o", scaling, font setup and screen clearing are skipped, and
        ' the routine leaves right after the axes are drawn.
        If barpic = "o" Or pixwycur = "o" Then
        Else
            ' A reponse of 1 skips all drawing and goes straight to the finishing phase.
            If reponse = 1 Then
                GoTo 118894
            End If
31001:
            ' The scale for this instance is computed first; if visu is not "o", nothing is drawn
            ' and only the comment and finishing steps run.
            calcech((snst))
            If visu <> "o" Then
                GoTo 116998
            End If
            If imprimif(t5) > 0 Then
31002:
                If tpfm < 2 Then
                    printz.prz_scaleheight(0, hpt)
                    printz.prz_scalewidth(0, lpt)
                End If
31003:
                printz.prz_fontname(printerv1)
                printz.prz_fontsize(printerv2)
                printz.prz_fontbold(printerv3)
                printz.prz_fontitalic(printerv4)
                printz.prz_fontunderline(printerv5)
                ex2 = exx(snst)
                ' In 3D mode with cblanc 0, the width loses the horizontal part of a 10-unit depth
                ' drawn at 0.785375 (close to pi/4): 10*cos gives about 7.07. One column is also
                ' dropped.
                If t3d = "O" And cblanc = 0 Then
                    lecr2 = lecr - 10 * Math.Cos(0.785375F)
                    lcou2 = lcou - 1
                Else
                    lecr2 = lecr
                    lcou2 = lcou
                End If
            Else
                ' With no printer, only lcou2 is set: one column fewer when cblanc is 0, full lcou
                ' when it is positive, and unchanged when it is negative.
                If cblanc = 0 Then
                    lcou2 = lcou - 1
                End If
                If cblanc > 0 Then
                    lcou2 = lcou
                End If
            End If
31004:
            If disp = 1 Then
                bkc((snst))
                displayz.drz_cls(191, snst)
            End If
        End If

        '  trace des axes

31005:
        gry = 0
        ' co is later used as a divisor when working out the x-axis span.
        co = lco / lpt

        '   Determine l'orientation des trames (pour certaines imprimantes)

        If imprimif(t5) > 0 Then
31006:
            ' adj0yp is the label offset later passed to locatepr: 6 in landscape and 8 when
            ' mportrait is "O".
            If mportrait <> "O" Then
31007:
                adj0yp = 6
31008:
            Else
31009:
                adj0yp = 8
31010:
            End If
31012:
        End If

31020:
        ' The whole y-axis block runs only when x1 is non-negative.
        If x1 >= 0 Then

31022:
            ' m is the printer y coordinate where the axis line starts: 24 when the range is all
            ' non-positive, 17 otherwise.
            If y2 <= 0 Or signy2 = -1 Then
                m = 24 'ordonnee extremité axe
            Else
                m = 17
            End If

31026:
            ' h2 extends the screen axis line below hecr by 32 when the range straddles zero and
            ' by 16 otherwise.
            If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
                h2 = 32
            Else
                h2 = 16
            End If

            axe = "y"
            If dpixtab <> "O" Then
31030:
                ' pve is rounded to a multiple of 16 after adding 16; for example, hecr 300 gives
                ' 316, then Int(19.75) = 19, so pve is 304.
                If showax = "O" Then
                    pve = hecr + 16
                    g = Int(pve / 16)
                    pve = g * 16 - 0
                    pvee(snst) = pve
                Else
                    pve = hecr
                End If
            Else
                e = e + 1
                ' With dpixtab on, the height is rescaled by cores/cores1p and passed to echelley
                ' together with the y range.
                pve = (hecr + 16) * cores / cores1p
                pvee(snst) = pve
                bz = pve

                Call echelley(y1, y2, pve)
            End If

            If debogwr = "O" Then
                Call newfprint(3, "prog1a " + fonktion + " pve =" & pve)
            End If
            If showax = "O" Then
                ' ph1 is the screen x of the y axis: (label digits + 2) * 8 scaled by
                ' screenv2/rscr, plus 12. With 4 digits and equal scales this gives 60. ph2 is the
                ' printer counterpart, using imod and printerv2/rptr plus 5.
                ph1 = (sigf(sigy) + 2) * 8 * screenv2 / rscr + 12
                If dpixtab = "O" Then
                    Call echellex(ph1)
                End If

                ph2 = (sigf(sigy) + imod) * 8 * printerv2 / rptr + 5
                phii(snst) = ph1
            Else
                ph1 = 0
                ph2 = 0
                phii(snst) = 0
            End If

            If (barpic <> "o") And (0) And (bacpic = "O") And (imprim = "o") Then
                Call backpic3(prit)
            End If
            If "oui" = "oui" And bacpic = "O" Then
                Call backpic1(snst, prit)
            End If

31032:
            ' The left margin strip and the region right of lecr are filled with vir (style "BF"),
            ' and then the axis line is drawn. With dpixtab on, the line is at ph from 5 to hecr -
            ' 5; otherwise it is at ph1 from margey to hecr + h2.
            If showax = "O" And disp = 1 Then
                If t3d <> "O" Then
                    If dpixtab = "O" Then
                        vir = &HC080FF
                    Else
                        vir = &HC0C0C0
                    End If
                    displayz.drz_line(191, snst, ph1, 0, -ph1, pve, 0, 1, vir, "BF")
                    Call gdscr((snst))
                    displayz.drz_line(191, snst, lecr, 0, resohs, resovs, 0, 1, vir, "BF")
                    If dpixtab = "O" Then
                        lncol = vbBlue
                        displayz.drz_line(191, snst, ph, 5, ph, hecr - 5, 0, 0, lncol, "")
                    Else
                        lncol = vbBlack
                        displayz.drz_line(191, snst, ph1, margey, ph1, hecr + h2, 0, 0, lncol, "")
                    End If
                Else
                    displayz.drz_line(191, snst, ph1, 0, -ph1, pve, 0, 1, &HC0C0C0, "BF")
                    Call gdscr((snst))
                    displayz.drz_line(191, snst, lecr, 0, resohs, resovs, 0, 1, &HC0C0C0, "BF")
                    ' In 3D mode the axis gets a 45-degree depth of 10 through line3e instead of a
                    ' flat line.
                    Call line3e(snst, ph1, margey, ph1, pve, 0.785375F, 10, QBColor(0))
                End If
            End If

31033:
            If imprimif(t5) > 0 And showax = "O" Then
                If t3d <> "O" Then
                    ' The printer axis uses width tunax, and the width is set back to 1 so later
                    ' lines are thin.
                    Call prz_drawwidth(tunax)
                    Call prz_line(ph2, m, ph2, pve, 0, 0, -1, "", "prog1a-axe Oy")
                    Call prz_drawwidth(1)
                Else
                    Call line3pe(ph2, m, ph2, pve, 0.785375F, 10, QBColor(0), prit)
                End If
            End If

            If showax = "O" Then
                Call prefix1(snst, disp, prit)
31040:
                li = hliu / hecr

31041:
                ' For a one-sided range, maxi comes from the drawable height divided by eyy plus
                ' |epsilon|. For a straddling range it is the larger of |y1| and |y2|; for
                ' example, y1 = -5 and y2 = 3 give 5.
                If y2 <= 0 Or signy2 = -1 Or (y1 >= 0 And signy1 <> -1) Then
                    maxi = (hecr - margey) / eyy(snst) + Math.Abs(epsilon)
                End If

31042:
                If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
31043:
                    If Math.Abs(y1) >= Math.Abs(y2) Then
                        maxi = Math.Abs(y1) 'ne pas forcer en +
                    End If
31044:
                    If Math.Abs(y2) > Math.Abs(y1) Then
                        maxi = Math.Abs(y2)
                    End If
31045:
                End If

31050:
                Call semilog()

31060:
                Call ynom()

31191:
                ' lue is the last graduation index; a straddling range uses hliu + 1 so that the
                ' graduations below zero are included.
                lue = hliu + 1 - k4
                migry = 0

31192:
                ' The loop keeps in migry the signed graduation value closest to zero, starting
                ' from the secn = 1 value and trying each step of sgrad1 up to hliu. Values come
                ' from (hliu - secn)*16*cores/eyy + y1.
                If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
31194:
                    liu2 = y1
                    lue = hliu + 1
31198:
                    secn = 1
                    gry = (hliu - secn) * (16 * cores) / eyy(snst) + liu2
                    migry = gry
31200:
                    For secn = sgrad1 To hliu Step sgrad1
31202:
                        gry = (hliu - secn) * (16 * cores) / eyy(snst) + liu2
31204:
                        If Math.Abs(gry) < Math.Abs(migry) Then
31206:
                            If gry < 0 Then
                                migry = -Math.Abs(gry)
                            End If
31208:
                            If gry >= 0 Then
                                migry = Math.Abs(gry)
                            End If
31210:
                        Else
31211:
                        End If
31214:
                    Next secn
31216:
                Else
31218:
                    liu2 = 0
31220:
                End If

                nprin = 0

                forcol((snst))
31221:
                ' coz is the spacing per graduation over the height minus one cell; hliu must be
                ' greater than 1 for this division.
                coz = (hecr - 16 * cores) / (hliu - 1)

31222:
                ' Each pass draws one tick or grid line and one label. ordiy comes from borbin,
                ' and nprin counts the passes for the yaxo "Y" numbering.
                For j1 = igrad1 To lue Step sgrad1
                    ordiy = borbin(j1, igrad1, lue, sgrad1)
                    nprin = nprin + 1

31224:
                    ' The three range tests run in order, so for a graduation the later matching
                    ' case sets hiy, lw and col. Positive ranges count hiy down from the top,
                    ' negative ones use -j1, and straddling ones use hliu + 1 - j1 with lw 1.
                    If y1 >= 0 And signy1 <> -1 Then
31226:
                        If yaxo <> "Y" Then
                            hiy = hliu + 1 - j1
                        Else
                            hiy = ynumi - nprin + 1
                        End If

                        If yaxo <> "Y" Then
                            col = -1
                        Else
                            col = 0
                        End If
                        lw = k4
31228:
                    End If

31230:
                    If y2 <= 0 Or signy2 = -1 Then
31232:
                        hiy = -j1
                        lw = -1
                        col = -1
31234:
                    End If

31236:
                    If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
31238:
                        hiy = hliu + 1 - j1
                        lw = 1
                        col = -1
31240:
                    End If

31250:
                    If imprimif(t5) > 0 Then
31252:
                        ' Tick height goes up 16*cores*coin per step from pve; for example, pve
                        ' 304, loin 1, cores 1, coin 1 and j1 3 give 272.
                        printz.prz_currenty(pve - (j1 - loin) * 16 * cores * coin, 0, 0)
                        printz.prz_currentx(ph2, 0, 0)
                        xb = printz.prs_currentx(printz.pzcase)
                        yb = printz.prs_currenty(printz.pzcase)
                        ' With tracklin "n", every graduation gets a 5-unit tick (a 20-unit
                        ' slanted one in 3D). Otherwise, the graduations where j1 - 1 is a
                        ' multiple of 5 (1, 6, 11 and so on) get a dotted grid line across the
                        ' plot, unless yb is within 1% of pve, the axis base.
                        If tracklin = "n" Then
                            If t3d <> "O" Then
                                Call prz_line(xb, yb, xb - 5, yb, 0, 0, -1, "", "prog1a")
                            Else
                                Call prz_line(xb, yb, xb + Math.Cos(0.785375F) * 10 * 2, yb - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "", "prog1a")
                            End If
                        Else
                            If Int((j1 - 1) / 5) = (j1 - 1) / 5 Then
                                Call prz_drawwidth(1)
                                Call prz_drawstyle(1)
                                If t3d <> "O" Then
                                    If yb < pve * 0.99 Then
                                        Call prz_line(xb, yb, xb + lcou * 8 - ph2, yb, 0, 0, QBColor(8), "", "prog1a")
                                    End If
                                Else
                                    If yb < pve * 0.99 Then
                                        Call line3pe(xb, yb, xb + lcou2 * 8 - ph2, yb, 0.785375F, 10, QBColor(7), prit)
                                    End If
                                End If
                                Call prz_drawwidth(tunax)
                                Call prz_drawstyle(0)
                            Else
                                If t3d <> "O" Then
                                    Call prz_line(xb, yb, xb - 5, yb, 0, 0, -1, "", "prog1a")
                                Else
                                    Call prz_line(xb, yb, xb + Math.Cos(0.785375F) * 10 * 2, yb - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "", "prog1a")
                                End If
                            End If
                        End If
31254:
                    End If

                    If disp = 1 Then
31260:
                        ' The same tick logic is repeated on the screen from ph1, and loscry then
                        ' handles the screen label for this graduation.
                        displayz.drz_currenty(191, snst, pve - (j1 - loin) * 16 * cores * coin, 0, 0)
31262:
                        displayz.drz_currentx(191, snst, ph1, 0, 0)
                        xe = displayz.drs_currentx(191, snst)
                        ye = displayz.drs_currenty(191, snst)
                        If tracklin = "n" Then
                            If t3d <> "O" Then
                                displayz.drz_line(191, snst, xe, ye, xe - 5, ye, 0, 0, 0, "")
                            Else
                                displayz.drz_line(191, snst, xe, ye, xe + Math.Cos(0.785375F) * 10 * 2, ye - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "")
                            End If
                        Else
                            If Int((j1 - 1) / 5) = (j1 - 1) / 5 Then
                                If t3d <> "O" Then
                                    If ye < pve * 0.99 Then
                                        displayz.drz_line(191, snst, xe, ye, xe + lcou * 8 - ph1, ye, 0, 0, QBColor(7), "")
                                    End If
                                Else
                                    If ye < pve * 0.99 Then
                                        Call line3e(snst, xe, ye, xe + lcou2 * 8 - ph1, ye, 0.785375F, 10, QBColor(7))
                                    End If
                                End If
                            Else
                                If t3d <> "O" Then
                                    displayz.drz_line(191, snst, xe, ye, xe - 5, ye, 0, 0, 0, "")
                                Else
                                    displayz.drz_line(191, snst, xe, ye, xe + Math.Cos(0.785375F) * 10 * 2, ye - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "")
                                End If
                            End If
                        End If
                        Call loscry(snst, j1, col, ady)
                    End If
31280:
                    ' expolog gets this graduation's case values and the zero search results; on
                    ' the printer, locatepr then positions the label using adj0yp before it is
                    ' written.
                    Call expolog(hiy, lw, coz, migry, liu2, snst, ordiy)
                    If imprimif(t5) > 0 Then
                        Call locatepr(j1, col, adj0yp, ady, prit)
                    End If
                    Call aproxo(prit)
31380:
                    ' In a straddling range, the label is skipped when the shared gry is within
                    ' 0.00001 of zero.
                    If Not ((y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) And Math.Abs(gry) < 0.00001) Then
                        Call prog1prity(snst, sigy, disp, prit)
                    End If
                    If debogwr = "O" Then
                        Call newfprint(3, "module = " & modulo & " : " & fonktion & " : instance = " & snst & "valeur graduation y = " & gry)
                    End If
31390:
31400:
                Next j1
                ' Channel 4 is closed after the loop only if popeni reports it open.
                If popeni(4) = 1 Then Call pclose(4)
            End If
31420:
        End If
61000:
        If showax = "O" Then
            axe = "x"
61010:
            If qdat <> "o" And qdat <> "O" Then
61019:
                ' pw is the x span left after the label columns: (lcou minus digits minus 2.625) /
                ' co / exx plus |delta|. factorfax turns it into fax, and ecx is 10 to that power.
                ' Date axes (qdat "o" or "O") use 0.
                pw = (lcou - (sigf(sigy) + 2.625)) / co / exx(snst) + Math.Abs(delta)
61020:
                factorfax(pw)
                ecx = (10 ^ fax)
                ecxx(snst) = ecx
61039:
            Else
61040:
                ecx = 0
                ecxx(snst) = 0
            End If

61041:
            ' The x-axis part runs here only when the y range is non-negative and x1 is
            ' non-negative.
            If y1 >= 0 And signy1 <> -1 Then
                If imprimif(t5) > 0 And barpic <> "o" Then
                    Call prz_drawwidth(tunax)
                End If

61056:
                If x1 >= 0 Then
                    Call pasx()
                    axe = "y/x"
                    Call grax1(snst, 0, "1a", disp, prit)
                    esp = calesp()
                    If disp = 1 Then
61260:
                        ' « TRAIT SUP GRID »
                        If limd1 < lecr Then
61270:
                            displayz.drz_currenty(191, snst, pve, 0, 0)
                            displayz.drz_currentx(191, snst, (lcou - esp) * cof8, 0, 0)
                            xe = displayz.drs_currentx(191, snst)
                            ye = displayz.drs_currenty(191, snst)
                            If ynomu <> "O" Or yaxo = "Y" Then
                                displayz.drz_line(191, snst, xe, ye, xe, ye - 8, 0, 0, 0, "")
                            End If
61275:
                        Else
61280:
                        End If
                    End If

                    If imprimif(t5) > 0 And limd2 < lecr Then
                        printz.prz_currenty(pve, 0, 0)
                        printz.prz_currentx((lcou - esp) * cof8, 0, 0)
                        xb = printz.prs_currentx(printz.pzcase)
                        yb = printz.prs_currenty(printz.pzcase)
                        printz.prz_drawwidth(1)
                        If ynomu <> "O" Or yaxo = "Y" Then
                            Call prz_line(xb, yb, xb, yb - 8, 0, 0, -1, "", "prog1a")
                        End If
61290:
                    End If
                End If
61300:
            End If
        End If
        If barpic = "o" Or pixwycur = "o" Then
            Exit Sub
        End If

100000:
        ' Curves are drawn only when visu is "o"; lastlin always runs, and label 116998 is where
        ' the visu test near the top jumps to.
        If visu = "o" Then
            Call wart(nopsum, 0)
            Call courbes(snst, disp, prit)
        End If

114400:
        Call lastlin(snst, disp, prit)

116998:
        Call comment(lblanc, cblanc, 1, prit)
116999:
        If testkit(1) = True Then Exit Sub

118893:
        ' A preview containing "o" stops before printfin, which runs only when selmodinlauf is 0.
        If InStr(preview, "o") > 0 Then
            Exit Sub
        End If
        'fin phase 1
118894:
        If selmodinlauf = 0 Then
            Call printfin()
        End If

118895:
        If testkit(1) = True Then Exit Sub
        If selmodinlauf = 1 Then
            Exit Sub
        End If

118896:
        If t50 = "X" Then
        Else

118897:
            ' Each of these flags restarts the whole drawing from 31000. The loop ends only if
            ' called routines change pondu, testvu(0), final or final2, since nothing here clears
            ' them.
            If pondu = "O" And testvu(0) = 0 Then
                GoTo 31000
            End If

118898:
            If final = "o" Then
                GoTo 31000
            End If

118899:
            If final2 = "o" Then
                GoTo 31000
            End If
            ' If relance is not "o", control falls through to End, which stops the whole
            ' application.
            If relance = "o" Then Exit Sub

        End If

        ' gestion des erreurs

119590:
        End

ERRORZ:
119600:
        ' A Yes answer resumes at the statement after the failing one. Any other answer goes to
        ' 119630, which increments repet, sets varquit to "O" and calls sortie.
        errorplus()
        If showmess(1, ErrorToString & Space(1) + msgplus + ". " + mess(698, 0), 20, mess(98, 0)) = vbYes Then
119610:
            Resume Next
        End If
        Resume 119630
119630:
        repet = repet + 1
        varquit = "O"
        Call sortie()

    End Sub
End Module
