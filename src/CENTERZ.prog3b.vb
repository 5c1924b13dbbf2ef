' Draws one chart instance on the screen and/or the printer. It places the vertical axis where the
' x range crosses zero, writes its graduations, works out the x-axis scale, then hands over to the
' curve, last-line and comment routines. The routine talks to its helpers almost entirely through
' module-level state. The range flags (y1, y2, signy1, signy2, x1, x2) and mode strings such as
' showax, t3d, dpixtab and tracklin decide which branch runs. After printing, several final-state
' flags can send control back to the start, so the whole drawing runs again.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.PowerPacks

Partial Module CENTERZ
    ''' <summary>
    ''' snst selects the instance whose per-instance arrays (exx, eyy, pvee, phii, ecxx) are read
    ''' and written. Screen drawing happens only when disp is 1. prit is turned into a printer
    ''' selector through detcca.
    ''' </summary>
    Sub prog3b(ByRef snst As Short, ByVal disp As Short, ByVal prit As Short, Optional ByVal p4net As Short = 0)
        Dim ticka As Single
        Dim x_ticka_sign As Short
        Dim x_sublegender As Short
absbas:
38000: On Error GoTo err_Renamed
        program = "center"
        modulo = "prog3b"
        mmodulo = modulo
        ' An x-flavoured y axis switches ynomu to "n" before premod runs.
        If yaxo = "X" Then
            ynomu = "n"
        End If
        premod()
        ax = 0
        Dim ii As Short
        ii = 0
        Dim bom2 As Short
        Dim e As Short
        ' Every printer step below is gated on imprimif(bom2) > 0, so one routine serves both
        ' preview-only and printed output.
        bom2 = detcca(prit)
        If imprimif(bom2) > 0 Then
            Dim png As Integer = 0
            prz_forecolor(png)
        End If
        ' Picture and pixel-cursor modes skip the scale, font and clear setup and jump to the axis
        ' layout. They leave again at fin_baby before any curves are drawn.
        If barpic = "o" Or pixwycur = "o" Then GoTo suit0_absolute_rare
        ' A reponse of 1 skips all drawing and goes straight to the print-finishing and re-run
        ' logic.
        If reponse = 1 Then GoTo ter3
        '38001 
        Dim pnst As Short
        ' calcech gets a local copy, so snst stays unchanged even if calcech takes its parameter
        ' ByRef. psnst and whocsnst below follow the same pattern.
        pnst = snst
        Call calcech(pnst)
        ' When visu is not "o", no axes or curves are drawn; only the comment block and the
        ' finishing steps run.
        If visu <> "o" Then GoTo suit2_absolute_rare
        If imprimif(bom2) > 0 Then
            '38004
            If tpfm < 2 Then
                Call prz_scaleheight(0, hpt)
                Call prz_scalewidth(0, lpt)
            End If
            '38005
            Call prz_fontname(printerv1)
            Call prz_fontsize(printerv2)
            Call prz_fontbold(printerv3)
            Call prz_fontitalic(printerv4)
            Call prz_fontunderline(printerv5)
            ex2 = exx(snst)
            ' In 3D mode without cblanc, the printable width is reduced by the depth offset. For
            ' example, lecr = 600 gives lecr2 = 600 - 10*cos(0.785375), about 592.9, and one
            ' column less in lcou2.
            If t3d = "O" And cblanc = 0 Then
                lecr2 = lecr - 10 * Math.Cos(0.785375F)
                lcou2 = lcou - 1
            Else
                lecr2 = lecr
                lcou2 = lcou
            End If
        End If
        '38010
        If disp = 1 Then
            Dim psnst As Short
            psnst = snst
            bkc(psnst)
            Call drz_cls(191, snst)
        End If

suit0_absolute_rare:
        '38011
        gry = 0
        ' co is the horizontal units-per-point ratio used later for the x-axis scale factor.
        co = lco / lpt
        If imprimif(bom2) > 0 Then
            '38012
            If mportrait <> "O" Then
                '38013
                adj0yp = 6
                '38014
            Else
                '38015
                adj0yp = 8
                '38016
            End If ' mportrait
            '38017
        End If
        ' li is the inverse of the pixels per graduation line. pve is the y position of the first
        ' graduation, one line height plus 16*cores.
        li = 1 / (hecr / hliu)
        If showax = "O" Then
            pve = 1 / li + (16 * cores)
            ' Assigning to the Short e rounds the quotient, so pve snaps to a multiple of
            ' 16*cores, minus 3. For example, hecr = 400, hliu = 10, cores = 1 gives pve = 56, e =
            ' 3.5, which rounds to 4, so pve = 61.
            e = pve / (16 * cores)
            pve = e * (16 * cores) - 3
            If dpixtab = "O" Then Call echelley(y1, y2, pve)
            pvee(snst) = pve
        Else
            pve = 1 / li + (16 * cores)
            pvee(snst) = pve
        End If
        If debogwr = "O" Then
            Call newfprint(3, "prog3b " + fonktion + " pve =" + CStr(pve))
        End If
        '58000
        If x1 < 0 And x2 > 0 Then
            ' posaxe is the top y of the axis line. It is 24*cores (capped at pve) when all y
            ' values are non-positive, otherwise 17*cores.
            Dim posaxe As Single
            '58002
            If y2 <= 0 Or signy2 = -1 Then
                '58004
                posaxe = 24 * cores
                If posaxe > pve Then posaxe = pve
                '58006
            Else
                '58008
                posaxe = 17 * cores
                '58010
            End If
            axe = "y"
            Dim psi As Single
            psi = calko()
            If dpixtab <> "O" Then
                '58012
                Dim glrf As Single
                Dim glx1, glx2 As Single
                Dim glpint As Single
                Dim glom As Single
                ' ph is the axis x position. It is the usable width lecr - 16 scaled by what
                ' gicalpd returns for the magnitudes of x1 and x2 and the psi-weighted x1.
                glom = (lecr - 16) * 1
                glx1 = Math.Abs(x1)
                glx2 = Math.Abs(x2)
                glpint = Math.Abs(x1) * psi
                glrf = glom / gicalpd((glx1), (glx2), (glpint))
                ph = (glrf)
                '58014 
                Dim phi As Short
                ' ph snaps down to an 8-unit cell plus 5. For example, ph = 100.3 gives Int(12.5)
                ' = 12 and ph = 101.
                phi = Int(ph / 8)
                '58016
                ph = phi * 8 + 5
                ' If the snapped axis would run into the y-label margin (8 units per sigf(sigy)
                ' digit), it is recomputed with that margin removed from the width. The three
                ' arguments carry the same values as in the first call.
                If ph < lecr - (8 * sigf(sigy)) Then
                    ph1 = ph : ph2 = ph
                Else
                    glom = (lecr - 16 - (8 * sigf(sigy))) * 1
                    glpint = Math.Abs(x1)
                    glx2 = Math.Abs(x2)
                    glx1 = Math.Abs(x1) * psi
                    glrf = glom / gicalpd((glpint), (glx2), (glx1))
                    ph = (glrf)
                    Dim phi2 As Short
                    phi2 = Int(ph / 8)
                    ph = phi2 * 8 + 5
                    ph1 = ph : ph2 = ph
                End If
                phii(snst) = ph1
            Else
                Dim glrf As Single
                Dim glx1 As Single
                Dim glpint As Single
                ' In pixel-table mode ph is not snapped. It is lecr scaled by gicald over |x1| and
                ' the magnitude of gicalp(x1, -x2).
                glrf = lecr
                glx1 = Math.Abs(x1)
                glpint = -x2
                ph = CShort(glrf * gicald(glx1, Math.Abs(gicalp(x1, glpint))))
                phii(snst) = ph
                ph1 = ph : ph2 = ph
            End If

            If barpic <> "o" And False And bacpic = "O" And imprim = "o" Then backpic3(prit)
            If "oui" = "oui" And bacpic = "O" Then
                backpic1(snst, prit)
            End If
            ' On screen the axis area is filled first, then the axis is drawn. In pixel-table mode
            ' it is blue from 5 to hecr - 5; otherwise black from posaxe down by hecr. In 3D mode
            ' line3e draws it with depth.
            If showax = "O" And disp = 1 Then
                Dim colo As Integer
                If dpixtab = "O" Then
                    colo = &HC080FF
                Else
                    colo = &HC0C0C0
                End If
                '58020
                If t3d <> "O" Then
                    Call drz_line(191, snst, lecr, 0, resoh - lecr, resovs, 0, 1, colo, "BF")
                    Call gdscr((snst))
                    If dpixtab = "O" Then
                        lncol = &HFF0000
                        Call drz_line(191, snst, ph, 5, ph, hecr - 5, 0, 0, lncol, "")
                    Else
                        lncol = 0
                        Call drz_line(191, snst, ph, posaxe, ph, hecr + posaxe, 0, 0, lncol, "")
                    End If
                Else '58020
                    Call drz_line(191, snst, lecr, 0, resoh - lecr, resovs, 0, 1, colo, "BF")
                    Call gdscr((snst))
                    'draw new vertical line
                    Call line3e(snst, ph, posaxe, ph, hecr + posaxe, 0.785375F, 10, QBColor(0))
                End If '58020

            End If '58020
            '58021
            If imprimif(bom2) > 0 And showax = "O" Then
                ' The printed axis uses width tunax, and the width is reset to 1 afterwards so
                ' later lines are not thickened.
                If t3d <> "O" Then
                    Call prz_drawwidth(CShort(tunax))
                    Call prz_line(ph, posaxe, ph, hecr + posaxe, 0, 0, -1, "", "prog3b")
                    Call prz_drawwidth(1)
                Else
                    Call line3pe(ph, posaxe, ph, hecr + posaxe, 0.785375F, 10, QBColor(0), prit)
                End If
            End If '58021
            If showax = "O" Then
                Call prefix3(snst, disp, prit)
                '58070
                li = 1 / (hecr / hliu)
                '58071
                If y2 <= 0 Or signy2 = -1 Or (y1 >= 0 And signy1 <> -1) Then
                    ' maxi is the largest absolute y to label. For one-sided ranges it comes from
                    ' the drawable height over eyy; when y straddles zero it is the larger of |y1|
                    ' and |y2|.
                    maxi = ((hecr - margey) / (eyy(snst))) + Math.Abs(epsilon)
                End If
                '58072
                If (y1 < 0 Or signy1 = -1) And y2 > 0 And signy2 <> -1 Then
                    '58073
                    If Math.Abs(y1) >= Math.Abs(y2) Then maxi = Math.Abs(y1)
                    '58074
                    If Math.Abs(y2) > Math.Abs(y1) Then maxi = Math.Abs(y2)
                    '58075
                End If
                '58150
                Call semilog()
                '58160
                Call ynom()
                '58214
                Dim i As Single
                Dim grya As Single
                ' When y straddles zero, migry becomes the graduation value nearest zero. The loop
                ' keeps each gry whose magnitude is smaller than the current best, keeping its
                ' sign. Otherwise migry is 0.
                If (y1 < 0 Or signy1 = -1) And y2 > 0 And signy2 <> -1 Then
                    '58216
                    grya = y1
                    '58218
                    i = 1
                    ' A graduation value is its distance from the bottom line, (hliu - i) lines of
                    ' 16*cores each, divided by eyy and offset by grya.
                    gry = (hliu - i) * 16 * cores / (eyy(snst)) + grya
                    migry = gry
                    '58220
                    For i = sgrad1 To hliu Step sgrad1
                        '58222
                        gry = (hliu - i) * 16 * cores / (eyy(snst)) + grya
                        '58224
                        If Math.Abs(gry) < Math.Abs(migry) Then
                            '58226
                            If gry < 0 Then migry = -Math.Abs(gry)
                            '58228
                            If gry >= 0 Then migry = Math.Abs(gry)
                            '58230
                        Else
                            '58232 
                        End If
                        '58234
                    Next i
                    '58236
                Else
                    '58238
                    grya = 0
                    migry = 0
                    '58240
                End If
                Dim j As Short
                j = 0
                Dim whocsnst As Short
                whocsnst = snst
                Call forcol(whocsnst)
                '58241
                Dim cink As Single
                ' cink is the spacing between successive graduations over the height left after
                ' the top margin.
                cink = (hecr - 16 * cores) / (hliu - 1)
                '58242
                For i = sgrad1 To hliu Step sgrad1
                    Dim ktp As Short
                    ktp = borbin(i, sgrad1, hliu, sgrad1)
                    ' j counts the graduations actually visited, which differs from i whenever
                    ' sgrad1 is not 1. It is used as the label in the y-axis "Y" branch.
                    j = j + 1
                    '58244
                    If y1 >= 0 And signy1 <> -1 Then
                        '58246
                        ticka = hliu + 1 - i
                        ' For all-non-negative y, labels count down from the top: with hliu = 10,
                        ' i = 1 gives ticka = 10.
                        x_ticka_sign = 1
                        '58248
                    End If
                    '58250
                    If y2 <= 0 Or signy2 = -1 Then
                        '58252
                        If yaxo <> "Y" Then
                            ' For all-non-positive y, labels are -i, positive downwards.
                            ' x_sublegender is 0 in pixel-table mode, -1 otherwise, and 0 in the
                            ' "Y" branch.
                            ticka = -i
                            x_ticka_sign = -1
                            If dpixtab = "O" Then
                                x_sublegender = 0
                            Else
                                x_sublegender = -1
                            End If
                        Else
                            ticka = j
                            x_ticka_sign = -1
                            x_sublegender = 0
                        End If
                        '58254
                    End If
                    '58258
                    If (y1 < 0 Or signy1 = -1) And y2 > 0 And signy2 <> -1 Then
                        '58260
                        grya = y1
                        '58262
                        ticka = hliu + 1 - i
                        ' The straddling case overrides the earlier assignments and offsets values
                        ' by y1 through grya.
                        x_ticka_sign = 1
                        x_sublegender = 0
                        '58264 
                    Else
                        '58266
                        grya = 0
                        '58268 
                    End If
                    '58270
                    If imprimif(bom2) > 0 Then
                        Dim xprr, ypr As Single
                        ' The tick's y is pve plus (i - loin) lines scaled by coin. The printer
                        ' cursor is placed there at ph, and its actual position is read back for
                        ' drawing.
                        Call prz_currenty(pve + (i - loin) * 16 * cores * coin, 0, 0)
                        Call prz_currentx(ph, 0, 0)
                        xprr = prs_currentx(pzcase)
                        ypr = prs_currenty(pzcase)
                        If tracklin = "n" Then
                            If t3d <> "O" Then   '<<28.9.2005
                                Call prz_line(xprr, ypr, xprr + 5, ypr, 0, 0, -1, "", "prog3b")
                            Else
                                Call prz_line(xprr, ypr, xprr + Math.Cos(0.785375F) * 10 * 2, ypr - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "", "prog3b")
                            End If
                        ElseIf Int((i - 1) / 5) = ((i - 1) / 5) Then
                            Call prz_drawwidth(1)
                            Call prz_drawstyle(1)
                            ' In grid mode only i = 1, 6, 11, ... get a dotted line across the
                            ' plot, and only below pve*1.01, so nothing is drawn at the top line.
                            ' Other ticks get a short 5-unit mark, or a slanted mark in 3D.
                            If ypr > pve * 1.01 Then
                                If t3d <> "O" Then   '<<28.9.2005
                                    Call prz_line(xprr, ypr, xprr - ph2, ypr, 0, 0, QBColor(8), "", "prog3b")
                                    Call prz_line(xprr, ypr, xprr + (lcou * 8) - ph2, ypr, 0, 0, QBColor(8), "", "prog3b")
                                Else
                                    Call line3pe(xprr, ypr, xprr - ph2, ypr, 0.785375F, 10, QBColor(8), prit)
                                    'draw new vertical line
                                    Call line3pe(xprr, ypr, xprr + (lcou2 * 8) - ph2, ypr, 0.785375F, 10, QBColor(8), prit)
                                End If
                            End If
                            ' Pen width and style are restored after the dotted grid line so the
                            ' labels and curves that follow use the axis pen.
                            Call prz_drawwidth(CShort(tunax))
                            Call prz_drawstyle(0)
                        Else
                            If t3d <> "O" Then   '<<28.9.2005
                                Call prz_line(xprr, ypr, xprr + 5, ypr, 0, 0, -1, "", "prog3b")
                            Else
                                Call prz_line(xprr, ypr, xprr + Math.Cos(0.785375F) * 10 * 2, ypr - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "", "prog3b")
                            End If
                        End If
                    End If
                    If disp = 1 Then
                        '58272
                        Dim xd, yd As Single
                        ' The screen path repeats the printer tick logic, with QBColor(7) for grid
                        ' lines. In 3D it uses lcou rather than lcou2 for the right-hand extent.
                        Call drz_currenty(191, snst, pve + (i - loin) * 16 * cores * coin, 0, 0)
                        Call drz_currentx(191, snst, ph, 0, 0)
                        xd = drs_currentx(191, snst)
                        yd = drs_currenty(191, snst)
                        If tracklin = "n" Then
                            If t3d <> "O" Then   '<<28.9.2005
                                Call drz_line(191, snst, xd, yd, xd + 5, yd, 0, 0, 0, "")
                            Else
                                Call drz_line(191, snst, xd, yd, xd + Math.Cos(0.785375F) * 10 * 2, yd - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "")
                            End If
                        ElseIf Int((i - 1) / 5) = ((i - 1) / 5) Then '28.9.2005
                            If t3d <> "O" Then   '<<28.9.2005
                                If yd > pve * 1.01 Then
                                    Call drz_line(191, snst, xd, yd, xd - ph2, yd, 0, 0, QBColor(7), "")
                                    Call drz_line(191, snst, xd, yd, xd + (lcou * 8) - ph2, yd, 0, 0, QBColor(7), "")
                                End If
                            Else
                                If yd > pve * 1.01 Then
                                    Call line3e(snst, xd, yd, xd - ph2, yd, 0.785375F, 10, QBColor(7))
                                    'draw new vertical line
                                    Call line3e(snst, xd, yd, xd + (lcou * 8) - ph2, yd, 0.785375F, 10, QBColor(7))
                                End If
                            End If
                        Else
                            If t3d <> "O" Then   '<<28.9.2005
                                Call drz_line(191, snst, xd, yd, xd + 5, yd, 0, 0, 0, "")
                            Else
                                Call drz_line(191, snst, xd, yd, xd + Math.Cos(0.785375F) * 10 * 2, yd - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "")
                            End If
                        End If
                        ' loscry writes the screen label for graduation i, using x_sublegender and
                        ' ady.
                        Call loscry(snst, i, x_sublegender, ady)

                    End If
                    '58276
                    Call expolog(ticka, x_ticka_sign, cink, migry, grya, snst, ktp)
                    ' expolog has already derived the tick value from ticka, its sign, cink, migry
                    ' and grya. The printer label is placed afterwards only when printing.
                    If imprimif(bom2) > 0 Then
                        Call locatepr(i, x_sublegender, adj0yp, ady, prit)
                    End If
                    Call aproxo(prit)
                    '58432
                    Call prog1prity(snst, sigy, disp, prit)
                    If debogwr = "O" Then
                        Call newfprint(3, "module = " + modulo + " : " + fonktion + " : instance = " & CStr(snst) & "valeur graduation y = " & CStr(gry))
                    End If
                    '58434
                    '58440
                Next i
                '58450
            End If
        End If
        '68000
        axe = "x"
        Dim expopax As Double
        If showax = "O" Then
            '68010
            If qdat <> "o" And qdat <> "O" Then
                '68019
                expopax = (lcou - (sigf(sigy) + 2.625)) / co / exx(snst) + Math.Abs(delta)
                '68020 
                Call factorfax(expopax)
                ' ecx is a power of ten chosen by factorfax from the x range per usable column. It
                ' is stored per instance for the x-axis labels.
                ecx = 10 ^ fax
                ecxx(snst) = ecx
                '68039
            Else
                '68040
                ecx = 0
                ' In qdat mode no x scale factor is applied.
                ecxx(snst) = 0
                '68041
            End If
            '78010
            If y2 <= 0 Or signy2 = -1 Then
                If imprimif(bom2) > 0 And barpic <> "o" Then
                    Call prz_drawwidth(CShort(tunax))
                End If
                '78500
                If x1 < 0 And x2 > 0 Then
                    ' grax3 draws the x axis through ph only when all y values are non-positive
                    ' and the x range contains zero.
                    Call grax3(snst, ph, 0, "3b", disp, prit)
                    '78750
                End If
                '78760
            End If
        End If
fin_baby:
        ' Picture and pixel-cursor modes end here, after the axes, without curves or finishing.
        If barpic = "o" Or pixwycur = "o" Then Exit Sub
        '180000
        If visu = "o" Then
            ' Curves are drawn only when visu is "o". lastlin always runs on this path.
            Call wart(nopsum, 0)
            Call courbes(snst, disp, prit)
        End If
        '183600
        Call lastlin(snst, disp, prit)
suit2_absolute_rare:
        '183898
        Call comment(lblanc, cblanc, 1, prit)
        '183899
        If testkit(1) Then Exit Sub
        '184893
        If InStr(preview, "o") > 0 Then Exit Sub
' Test kits and previews stop before printfin. In selection mode printfin is skipped and the
' routine exits.
ter3:
        '184894
        If selmodinlauf = 0 Then Call printfin()
        '184895
        If testkit(1) Then Exit Sub
        ' If none of the exits below apply, pondu with testvu(0) = 0, final or final2 restart the
        ' whole routine at absbas for another pass. relance exits instead.
        If selmodinlauf = 1 Then Exit Sub
        '184896
        If t50 = "X" Then GoTo fin_abs
        '184897
        If pondu = "O" And testvu(0) = 0 Then GoTo absbas
        '184898
        If final = "o" Then GoTo absbas
        '184899
        If final2 = "o" Then GoTo absbas
        If relance = "o" Then Exit Sub
' Reaching fin_abs ends the whole application through End, not just this routine.
fin_abs:
        '185000
        End
err_Renamed:
185600: errorplus()
        ' If the user answers yes, execution continues after the failing statement. Otherwise it
        ' resumes at bas, which counts the repeat, sets varquit to "O" and calls sortie.
        If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = vbYes Then
185610:     Resume Next
        End If
        Resume bas
bas:
        '185630
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub
End Module
