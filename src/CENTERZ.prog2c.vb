' Draws the vertical (y) axis of a chart for instance snst, with its ticks or grid lines, on the
' screen when disp is 1 and on the printer selected by prit. It then computes the x-axis factor
' ecx and moves on to curves, the comment block and print finishing. Control runs through numbered
' labels in this order: setup and scaling, snapping the reference position pve, the axis positions
' ph1 (screen) and ph2 (printer), the tick loop, the x-axis part, then curves and printfin. Almost
' all inputs and results are shared module fields such as y1, y2, signy1, signy2, hecr, cores and
' hliu, plus per-instance arrays indexed by snst such as pvee, phii and ecxx. Depending on flags,
' the routine returns early, restarts itself from label 36000, or stops the application with End.
Partial Module CENTERZ
    Public Sub prog2c(ByRef snst As Short,
    ByVal disp As Short,
    ByVal prit As Short,
    Optional ByVal p4net As Short = 0)

        Dim c As Short
        Dim ch As Single
        Dim d As Short
        Dim e As Short
        Dim f As Short
        Dim g As Short
        Dim h As Short
        Dim i As Short
        Dim j As Single
        Dim k As Single
        Dim l As Single
        Dim m As Single
        Dim n As Single
        Dim o As Single
        Dim p As Integer
        Dim q As Single
        Dim r As Single
        Dim s As Single
        Dim t As Single
        Dim v As Single
        Dim w As Single
        Dim x As Double
        Dim y As Short
        Dim z As Short
        Dim aa As Short
        Dim ac As Integer
        Dim ph1s As Double
        Dim ph2s As Double

        'center_more_2.bas
        ' chiamata da program1c,program8c,program9c,program14c
        ' attenzione omogeneita' con center_more_s2.bas

        Dim an As Short

36000:
        ' The handler is armed at label 36000, so every restart through GoTo 36000 arms it again;
        ' any runtime error jumps to 165600.
        On Error GoTo 165600

        program = "center"
        modulo = "prog2c"
        mmodulo = modulo

        If yaxo = "Y" Then ynomu = "n"

        premod()

        ax = 0
        f = 0

        ' aa is the printer channel derived from prit, and imprimif(aa) > 0 gates every printer
        ' step below, so with no active printer only the screen path runs.
        aa = detcca(CShort(prit))
        If imprimif(aa) > 0 Then

            ac = 0
            prz_forecolor(ac)
        End If

        ' In barpic or pixwycur mode, scaling, fonts and screen clearing are skipped, and the
        ' routine returns after the x-axis part, before curves and printing are finished.
        If barpic = "o" Or
            pixwycur = "o" Then
            GoTo 36011
        End If

        ' When reponse is 1, all drawing is bypassed and control goes straight to the
        ' print-finishing and restart logic.
        If reponse = 1 Then
            GoTo 164894
        End If

36001:
        an = snst
        ' Scaling for the instance is computed before anything is drawn; if visu is not "o", no
        ' axes or curves are drawn and only the comment and finishing steps run.
        calcech(an)

        If visu <> "o" Then
            GoTo 163898
        End If
        If imprimif(aa) > 0 Then
36004:

            ' The printer coordinate system is set to hpt by lpt only when tpfm is below 2.
            If tpfm < 2 Then
                prz_scaleheight(0, hpt)
                prz_scalewidth(0, lpt)
            End If

36005:

            prz_fontname(printerv1)
            prz_fontsize(printerv2)
            prz_fontbold(printerv3)
            prz_fontitalic(printerv4)
            prz_fontunderline(printerv5)

            ex2 = exx(snst)
            ' In 3D mode with cblanc = 0, the working sizes are shifted for the slant: the cosine
            ' term is about 0.707, so lecr2 is about 7.07 less than lecr, and lcou2 is lcou plus
            ' 1.
            If t3d = "O" And cblanc = 0 Then
                lcou2 = lcou + 1
                lecr2 = lecr - 10 * Math.Cos(0.7853749990463257)
            Else
                lecr2 = lecr
                lcou2 = lcou
            End If
        End If
36010:
        ' The screen is cleared only for screen output, and only after bkc has set its background.
        If disp = 1 Then
            an = snst
            bkc(an)
            drz_cls(191, snst)
        End If

36011:
        ' gry must start at zero because it is tested against seuil in the tick loop, and when the
        ' y range does not cross zero nothing else assigns it.
        gry = 0

        ' co is the ratio used by the ph1 and ph2 alignment loops and by the x-axis range x
        ' further down.
        co = lco / lpt
        If imprimif(aa) > 0 Then
36012:
            ' adj0yp is 3 unless mportrait is "O", and 0 otherwise; it is passed to locatepr and
            ' added into py3.
            If mportrait <> "O" Then
36013:
                adj0yp = 3
36014:
            Else
36015:
                adj0yp = 0
36016:
            End If
36017:
        End If

        ' ch is hecr moved by y1 scaled by eyy(snst): added normally, subtracted when signy1 is
        ' -1.
        If dpixtab <> "O" Then
            If signy1 <> -1 Then
                ch = hecr + eyy(snst) * y1
            Else
                ch = hecr - eyy(snst) * y1
            End If
            ' ch is snapped to the 16*cores grid: j and o are the rows on either side, and the
            ' nearer one wins, with ties going to j; pve then lands 3 units short of the end of
            ' the following row. Example with cores = 1 and ch = 100: 100/16 = 6.25, so e = 6 and
            ' pve = 96 - 3 + 16 = 109.
            j = Int(ch / (16 * cores))
            o = j + 1

            If (ch / (16 * cores) - j) <= (o - ch / (16 * cores)) Then
                e = j
                pve = (e * 16) * cores - 3 + 16 * cores
                ch = pve
            Else
                e = o
                pve = (e * 16) * cores - 3 + 16 * cores
                ch = pve
            End If
            ' The snapped value is kept per instance in pvee and also stays in ch, which is later
            ' handed to grax2.
            pvee(snst) = ch

        Else
            z = z + 1
            ' In dpixtab mode there is no snapping: pve comes from resov rescaled by cores/cores1p
            ' and the gicald result.
            pve = CShort(resov * cores / cores1p * gicald(Math.Abs(y2), Math.Abs(gicalp(y1, -y2))))
            pvee(snst) = pve
            ch = pve
        End If

        If debogwr = "O" Then
            an = 3
            newfprint(an, "prog2c " & fonktion & " pve =" & pve)
        End If

46000:
        ' The whole y-axis section runs only when x2 is zero or negative.
        If x2 <= 0 Then
46002:
            If y2 <= 0 Or signy2 = -1 Then
46004:
                l = 24
46006:
            Else
46008:
                l = 24
46010:
            End If
            ' h2 is added to hecr at the far end of the axis line: 32 when the y range crosses
            ' zero (y1 negative or flagged, y2 positive and not flagged), 16 otherwise; l is 24 in
            ' both sign cases.
            If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
                h2 = 32
            Else
                h2 = 16
            End If
            ' Both lengths scale with cores; for example, cores = 2 gives l = 48 and h2 = 32 or
            ' 64.
            l = l * cores
            h2 = h2 * cores


            axe = "y"
            If showax = "O" Then
46011:
                ' ph1 (screen) and ph2 (printer) start from lecr minus a width built from
                ' sigf(sigy) and the font size of each device, plus the cblanc margin.
                ph1 = lecr - 5 - (sigf(sigy) + 2) * 8 * screenv2 / rscr + cblanc * 8 * screenv2 / rscr - 12
                ph2 = lecr - 5 - (sigf(sigy) + imod) * 8 * printerv2 / rptr + cblanc * 8 * printerv2 / rptr - 24
                ph1s = ph1
                ph2s = ph2
                Do
46014:
                    ' The loop ends once the fractional part of ph1 * co exceeds 0.5, or keeps the
                    ' starting ph1 when the steps return to the starting fraction. For
                    ' example, with co = 0.3 and ph1 = 10, it steps through 3.0 and 3.3 and stops
                    ' at 12, where the product is 3.6.
                    If -(Int(ph1 * co) - ph1 * co) > 0.5 Then
46015:
                        Exit Do
                    End If
46017:
                    ph1 = ph1 + 1
                    If Math.Abs((Int(ph1 * co) - ph1 * co) - (Int(ph1s * co) - ph1s * co)) < 0.001 Then
                        ph1 = ph1s
                        Exit Do
                    End If
46018:
                Loop
                ' ph2 gets the same fraction alignment as ph1; phii(snst) is written on each pass
                ' and ends up holding ph1, which the previous loop has already fixed.
                Do
46019:
                    phii(snst) = ph1
                    If -(Int(ph2 * co) - ph2 * co) > 0.5 Then
                        Exit Do
                    End If
                    ph2 = ph2 + 1
                    If Math.Abs((Int(ph2 * co) - ph2 * co) - (Int(ph2s * co) - ph2s * co)) < 0.001 Then
                        ph2 = ph2s
                        Exit Do
                    End If
                Loop
            Else
                ' Without a shown axis, both positions and phii(snst) are set to zero, so no value
                ' from an earlier call remains.
                ph1 = 0
                ph2 = 0
                phii(snst) = 0

            End If

46020:
            ' for curve in selected area a back picture is wanted, if last one has been erased, we
            ' have to write it elsewhere.
            ' Warning: It must be done before axis writing, to keep axis in warning beam

            If "oui" = "oui" And bacpic = "O" Then
                ' Only bacpic decides whether the back picture is redrawn here, because the string
                ' comparison is always true.
                backpic1(snst, prit)
            End If

            ' Drawing the screen axis needs both showax and disp = 1; p is the fill colour of the
            ' two "BF" boxes, chosen by dpixtab.
            If showax = "O" And disp = 1 Then

                If dpixtab = "O" Then
                    p = 12615935
                Else
                    p = 12632256
                End If
                If t3d <> "O" Then
                    ' The two filled boxes are drawn first, so the axis line drawn afterwards lies
                    ' over them.
                    drz_line(191, snst, ph1, 0, resoh - ph1, resovs, 0, 1, p, "BF")
                    gdscr((snst))
                    drz_line(191, snst, 0, 0, 1 + (cblanc * 8) * screenv2 / rscr, resovs, 0, 1, p, "BF")


                    If dpixtab = "O" Then
                        ' milieu
                        lncol = 16711680
                        ' In dpixtab mode the axis line runs from 5 to hecr - 5 in colour
                        ' 16711680; otherwise it runs from l to hecr + h2 in colour 0.
                        drz_line(191, snst, ph1, 5, ph1, hecr - 5, 0, 0, lncol, "")
                    Else
                        lncol = 0

                        ' "w" line:
                        drz_line(191, snst, ph1, l, ph1, hecr + h2, 0, 0, lncol, "")
                    End If
                Else
                    ' The 3D branch draws the same two boxes, then an extra box along the vertical
                    ' edge, and draws the axis with line3e from l to hecr + margey, using the same
                    ' 0.785375 and 10 arguments as the 3D ticks.
                    drz_line(191, snst, ph1, 0, resoh - ph1, resovs, 0, 1, p, "BF")
                    gdscr((snst))
                    drz_line(191, snst, 0, 0, 1 + (cblanc * 8) * screenv2 / rscr, resovs, 0, 1, p, "BF")

                    '*** line 3D vertical
                    drz_line(191, snst, 0, margey, lecr + (cblanc * 8) * screenv2 / rscr, -margey, 0, 1, p, "BF")
                    ' ============= 3D line ==============================
                    line3e(snst, ph1, l, ph1, hecr + margey, 0.785375, 10, QBColor(0))

                End If

            End If

46021:
            If imprimif(aa) > 0 And showax = "O" Then

                If t3d <> "O" Then
                    prz_drawwidth(CShort(tunax))
                    ' The printer axis is drawn at ph2 with width tunax; its far end is minumv of
                    ' hecr + h2 and 95% of resov, and the width goes back to 1 afterwards.
                    prz_line(ph2, l, ph2, minumv(hecr + h2, resov * 0.95), 0, 0, -1, "", "prog2c")
                    prz_drawwidth(1)
                Else
                    line3pe(ph2, l, ph2, minumv(hecr + margey, resov * 0.95), 0.785375, 10, QBColor(0), prit)

                End If

            End If

            If showax = "O" Then
                ' prefix2 receives l, the same start offset used for both axis lines.
                prefix2(snst, l, disp, prit)
46022:
                ' li is hliu divided by hecr, and it is recomputed the same way in the x-axis
                ' section.
                li = 1 / (hecr / hliu)

46023:
                ' When the range lies on one side of zero, maxi is the usable height hecr - margey
                ' in value units plus |epsilon|; And binds before Or, so the last test reads y1 >=
                ' 0 And signy1 <> -1.
                If y2 <= 0 Or signy2 = -1 Or y1 >= 0 And signy1 <> -1 Then

                    maxi = ((hecr - margey) / eyy(snst)) + Math.Abs(epsilon)  ' courbe mini

                End If
46024:
                ' When the range crosses zero, maxi is the larger of |y1| and |y2|, and a tie goes
                ' to |y1|.
                If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
                    'axe de symetrie
46025:
                    If Math.Abs(y1) >= Math.Abs(y2) Then maxi = Math.Abs(y1)
46026:
                    If Math.Abs(y2) > Math.Abs(y1) Then maxi = Math.Abs(y2)
46027:
                End If


                ' graduation et label de y
46150:
                semilog()

46160:
                ynom()
46172:
                ' m is y1, negated when signy1 is -1; g = hliu is later passed to xady, and g
                ' stays 0 when the range does not cross zero.
                If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
                    If signy1 <> -1 Then
46174:
                        m = y1
                    Else
                        m = -y1
                    End If
                    g = hliu

46178:
                    If dpixtab <> "O" Then
                        k = 1
                    Else
                        k = 0
                    End If
                    ' The search keeps in migry the graduation value closest to zero, sign
                    ' included. Example with hliu = 4, cores = 1, eyy = 16, m = -2, sgrad1 = 1 and
                    ' dpixtab not "O": the start is 3 - 2 = 1, then k = 1 to 4 give 1, 0, -1 and
                    ' -2, so migry ends at 0.
                    gry = (hliu - k) * 16 * cores / eyy(snst) + m
                    migry = gry
46180:
                    For k = sgrad1 To hliu Step sgrad1
46182:
                        gry = (hliu - k) * 16 * cores / eyy(snst) + m
46184:
                        ' Only a strictly smaller |gry| replaces migry, so among equal distances
                        ' the first one found stays.
                        If Math.Abs(gry) < Math.Abs(migry) Then

46186:
                            If gry < 0 Then migry = -Math.Abs(gry)
46188:
                            If gry >= 0 Then migry = Math.Abs(gry)
46190:
                        Else

46192:
                        End If
46194:
                    Next k
46196:
                Else
46198:
                    m = 0
46200:
                End If

                ' ady is the row offset added to every tick position, and it comes from pve and g.
                ady = calcul.xady(pve, g, cores)
                d = 0
                an = snst
                forcol(an)
46201:
                ' q spreads hecr, less one 16*cores row, over hliu - 1 gaps; it is passed to
                ' expolog and used in gry3.
                q = (hecr - 16 * cores) / (hliu - 1)
                If debogwr = "O" Then
                    an = 3
                    newfprint(an, "prog2c " & fonktion & "migry = " & migry & "ady = " & ady)
                End If
46202:
                ' The loop makes one pass per graduation from igrad1 to hliu in steps of sgrad1; d
                ' counts the passes and drives w when yaxo is "Y".
                For n = igrad1 To hliu Step sgrad1

                    h = borbin(n, CSng(igrad1), CSng(hliu), sgrad1)
                    d = d + 1
46204:
                    ' w, c and i depend on where the range lies. A non-negative range counts w
                    ' down from hliu with i = -1, a non-positive range uses w = -n with c = -1,
                    ' and a later matching branch overrides an earlier one.
                    If y1 >= 0 And signy1 <> -1 Then
46206:

                        w = hliu + 1 - n
                        c = 1
                        i = -1

46208:

                    End If
46210:

                    If y2 <= 0 Or signy2 = -1 Then
46212:

                        w = -n
                        c = -1
                        i = 0

46214:
                    End If
46218:

                    If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
46222:
                        ' When yaxo is "Y", w counts down from ynumi by the pass number d.
                        If yaxo <> "Y" Then
                            w = hliu + 1 - n
                        Else
                            ' if yaxo <>Y we just write the label of the axis + max value on axis
                            w = ynumi - d + 1

                        End If

                        c = 1
                        i = 0
46224:

                    Else

46228:

                    End If

46230:
                    If imprimif(aa) > 0 Then

                        ' The tick row is (n + i + loin) rows of 16*cores scaled by coin, plus ady
                        ' rows; the position is set, then read back into s and t, which anchor the
                        ' tick.
                        prz_currenty((n + i + loin) * 16 * cores * coin + ady * 16 * cores, 0, 0)
                        prz_currentx(ph2, 0, 0)
                        s = prs_currentx(pzcase)
                        t = prs_currenty(pzcase)


                        ' With tracklin "n", every graduation gets a short tick: 5 units flat, or
                        ' 20 units along the 3D slant.
                        If tracklin = "n" Then
                            If t3d <> "O" Then
                                prz_line(s, t, s + 5, t, 0, 0, -1, "", "prog2c")
                            Else
                                prz_line(s, t, s + Math.Cos(0.7853749990463257) * 10 * 2,
                                    t - Math.Sin(0.7853749990463257) * 10 * 2, 0, 0, QBColor(8), "", "prog2c")
                            End If
                        Else
                            ' Otherwise, with P = CShort(pve / (16*cores)), a dotted grid line
                            ' runs from the left margin to the axis when n is more than one row
                            ' from P and P - (n + 1) is a multiple of 5. For example, P = 10 gives
                            ' a grid line at n = 4 (5/5 is whole) but a tick at n = 5 (4/5 is
                            ' not).
                            If (n - CShort(pve / (16 * cores)) > 1 And Int((CShort(pve / (16 * cores)) - (n + 1)) / 5) = (CShort(pve / (16 * cores)) - (n + 1)) / 5 Or
                                n - CShort(pve / (16 * cores)) < -1 And Int((CShort(pve / (16 * cores)) - (n + 1)) / 5) = (CShort(pve / (16 * cores)) - (n + 1)) / 5) Then
                                prz_drawwidth(1)
                                prz_drawstyle(1)
                                If t3d <> "O" Then
                                    prz_line(1 + (cblanc * 8) * printerv2 / rptr, t, s, t, 0, 0, QBColor(8), "", "prog2c")
                                Else
                                    line3pe(1 + (cblanc * 8) * printerv2 / rptr, t, lecr + (cblanc * 8) * printerv2 / rptr, t, 0.785375, 10, QBColor(8), prit)
                                End If
                                ' Width tunax and the solid style are restored, so the next tick
                                ' and later lines are not drawn dotted.
                                prz_drawwidth(CShort(tunax))
                                prz_drawstyle(0)
                            Else
                                If t3d <> "O" Then
                                    prz_line(s, t, s + 5, t, 0, 0, -1, "", "prog2c")
                                Else
                                    prz_line(s, t, s + Math.Cos(0.7853749990463257) * 10 * 2, t - Math.Sin(0.7853749990463257) * 10 * 2, 0, 0, QBColor(8), "", "prog2c")
                                End If

                            End If
                        End If

                    End If


                    ' affichage des graduations

                    If disp = 1 Then
46232:
                        ' The screen ticks follow the same rule as the printer ticks, with ph1 in
                        ' place of ph2 and grey QBColor(7) for grid lines; loscry then gets the
                        ' same row data.
                        drz_currenty(191, snst, (n + i + loin) * 16 * cores * coin + ady * 16 * cores, 0, 0)
                        drz_currentx(191, snst, ph1, 0, 0)
                        r = drs_currentx(191, snst)
                        v = drs_currenty(191, snst)

                        If tracklin = "n" Then
                            If t3d <> "O" Then
                                drz_line(191, snst, r, v, r + 5, v, 0, 0, 0, "")
                            Else
                                drz_line(191, snst, r, v, r + Math.Cos(0.7853749990463257) * 10 * 2,
                                    v - Math.Sin(0.7853749990463257) * 10 * 2, 0, 0, QBColor(8), "")
                            End If
                        Else
                            If (n - CShort(pve / (16 * cores)) > 1 And Int((CShort(pve / (16 * cores)) - (n + 1)) / 5) = (CShort(pve / (16 * cores)) - (n + 1)) / 5 Or
                                n - CShort(pve / (16 * cores)) < -1 And Int((CShort(pve / (16 * cores)) - (n + 1)) / 5) = (CShort(pve / (16 * cores)) - (n + 1)) / 5) Then
                                If t3d <> "O" Then
                                    drz_line(191, snst, 1 + (cblanc * 8) * screenv2 / rscr, v, r, v, 0, 0, QBColor(7), "")
                                Else
                                    line3e(snst, 1 + (cblanc * 8) * screenv2 / rscr, v, lecr + (cblanc * 8) * screenv2 / rscr, v, 0.785375, 10, QBColor(7))
                                End If
                            Else
                                If t3d <> "O" Then
                                    drz_line(191, snst, r, v, r + 5, v, 0, 0, 0, "")
                                Else
                                    drz_line(191, snst, r, v, r + Math.Cos(0.7853749990463257) * 10 * 2,
                                    v - Math.Sin(0.7853749990463257) * 10 * 2, 0, 0, QBColor(8), "")
                                End If

                            End If
                        End If
                        loscry(snst, n, i, ady)
                    End If

                    ' standard Mathieu method for drawing semi-log
46236:

                    ' expolog takes the w, c, q, migry, m and h values of this pass, and locatepr
                    ' follows for printing with the adj0yp offset.
                    expolog(w, c, q, migry, m, snst, h)
                    If imprimif(aa) > 0 Then
                        locatepr(n, i, adj0yp, ady, prit)
                    End If

                    ' =========================================================================================
                    ' reperage for sys_point
                    If aproxor = "o" Then
                        ' seuil is the tolerance for treating gry as zero; it widens to 1.001 when
                        ' aproxor is "o".
                        seuil = 1.001
                    Else
                        seuil = 0.001
                    End If
                    ' In 3D, the graduation near zero records screen point cx3/cy3, printer point
                    ' px3/py3 when printing, and its value gry3, which is an exponential in
                    ' semilog mode and scaled by 10^-fac otherwise.
                    If t3d = "O" And Math.Abs(gry) < seuil Then
                        cx3 = drs_currentx(191, snst)
                        cy3 = (n + i) * 16 * cores + ady * 16 * cores - (10 - y) * (screenv2 / 8 - 1.6)
                        If imprimif(aa) > 0 Then
                            px3 = prs_currentx(pzcase)
                            py3 = (n + i) * 16 * cores + ady * 16 * cores + 1.5 * adj0yp - ady3
                        End If
                        If echelle = "semilog" Then
                            gry3 = CSng(Math.Exp(Math.Abs((w - c + 1) * q / eyy(snst) + m - epsilon - migry)))
                        Else
                            gry3 = CSng(((w - c + 1) * q / eyy(snst) + m - epsilon - migry) * 10 ^ (-fac))
                        End If
                    End If
46382:
                    ' prog1prity is skipped only for a graduation with |gry| below 0.00001 in a
                    ' range that crosses zero.
                    If Not ((y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) And
                        Math.Abs(gry) < 0.00001) Then
                        prog1prity(snst, sigy, disp, prit)
                    End If

                    If debogwr = "O" Then
                        newfprint(3, "module = " + modulo + " : " + fonktion + " : instance = " & snst & "valeur graduation y = " & gry)
                    End If
46384:

46390:
                Next n

46400:
            End If ' showax
        End If ' x2 <= 0
66000:
        ' The x-axis part runs whatever the value of x2, as long as showax is "O".
        axe = "x"
        If showax = "O" Then
66010:
            If qdat <> "o" And qdat <> "O" Then

66019:
                ' Unless qdat is "o" or "O", x is lcou less a margin based on sigf, converted by
                ' co and exx(snst), plus |delta|; factorfax sets fax, and ecx = 10^fax, so fax = 3
                ' gives 1000.
                x = ((lcou - (sigf(sigy) + 2.625)) / co / exx(snst)) + Math.Abs(delta)
66020:
                factorfax(x)
                ecx = Math.Pow(10, fax)
                ecxx(snst) = ecx

66039:
            Else
66040:
                ' When qdat is set, ecx and ecxx(snst) are both zero.
                ecx = 0
                ecxx(snst) = 0
66041:
            End If

86000:

86005:

            ' The remaining marks are drawn only when the y range crosses zero.
            If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
                If imprimif(aa) > 0 And barpic <> "o" Then
                    prz_drawwidth(CShort(tunax))
                End If
86040:
                ' li: number of instances leftt to be traced from the top of the screen
                li = hliu / hecr
86300:

                ' When x2 <= 0 as well, grax2 gets ch, the snapped position, and esp2/nesp2 give
                ' the margin offset in screen and printer units.
                If x2 <= 0 Then
                    pasx()
                    axe = "y/x"
                    grax2(snst, ch, "2c", disp, prit)
                    esp2 = 0.5 + cblanc * screenv2 / rscr
                    nesp2 = esp2 * lpt / nlpt

                    If disp = 1 Then

86480:

                        ' At height pve, an 8-unit vertical mark is drawn at x = esp2*cof9: on
                        ' screen when limg1 > 0, on the printer when limg2 > 0, and only if ynomu
                        ' is not "O" or yaxo is "Y".
                        If limg1 > 0 Then
86482:
                            drz_currenty(191, snst, pve, 0, 0)
                            drz_currentx(191, snst, esp2 * cof9, 0, 0)
                            r = drs_currentx(191, snst)
                            v = drs_currenty(191, snst)

                            If ynomu <> "O" Or yaxo = "Y" Then
                                drz_line(191, snst, r, v, r, v - 8, 0, 0, 0, "")
                            End If

86484:
                        End If
                    End If

86483:

                    If imprimif(aa) > 0 And limg2 > 0 Then
                        prz_currenty(pve, 0, 0)
                        prz_currentx(esp2 * cof9, 0, 0)
                        s = prs_currentx(pzcase)
                        t = prs_currenty(pzcase)
                        prz_drawwidth(1)

                        If ynomu <> "O" Or yaxo = "Y" Then
                            prz_line(s, t, s, t - 8, 0, 0, -1, "", "prog2c")
                        End If
                    End If
86488:
                End If
86500:
            End If
        End If

        ' A barpic or pixwycur run stops here, after the axes only.
        If barpic = "o" Or
            pixwycur = "o" Then
            Exit Sub
        End If
160000:

        ' Curves are drawn only when visu is "o", and wart runs first; label 163898, the target of
        ' the earlier visu test, skips lastlin.
        If visu = "o" Then
            wart(nopsum, 0)
            courbes(snst, disp, prit)
        End If
163600:
        lastlin(snst, disp, prit)
163898:
        comment(lblanc, cblanc, 1, prit)
163899:
        ' testkit(1) or a preview containing "o" ends the call before printfin, and printfin runs
        ' only when selmodinlauf is 0.
        If testkit(1) Then Exit Sub
164893:

        If InStr(preview, "o") > 0 Then
            Exit Sub
        End If

164894:
        If selmodinlauf = 0 Then
            printfin()
        End If

164895:
        If testkit(1) Then Exit Sub
        If selmodinlauf = 1 Then Exit Sub

164896:
        ' When t50 is "X", control jumps to End, which stops the whole application.
        If t50 = "X" Then
            GoTo 165000
        End If

164897:
        ' pondu (with testvu(0) = 0), final and final2 each restart the routine from label 36000,
        ' redoing setup and drawing; relance returns to the caller, and if none of these applies,
        ' End stops the application.
        If pondu = "O" And testvu(0) = 0 Then
            GoTo 36000
        End If

164898:
        If final = "o" Then
            GoTo 36000
        End If

164899:
        If final2 = "o" Then
            GoTo 36000
        End If

        If relance = "o" Then
            Exit Sub
        End If


165000:
        End

165600:
        ' Answering Yes resumes at the statement after the failing one; any other answer goes to
        ' 165630, which adds one to repet, sets varquit to "O" and calls sortie.
        errorplus()

        If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = vbYes Then
165610:
            Resume Next
        End If

        Resume 165630

165630:
        repet = repet + 1
        varquit = "O"
        sortie()

    End Sub

End Module
