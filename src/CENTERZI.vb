' Draws the vertical axis, its gradations and a small origin marker for one chart instance.
' Drawing goes to the screen when disp is 1, and to the printer when the mode that printz.detcca
' returns for prit passes imprimif. After the axes it hands off to courbes, lastlin, comment and
' printfin. Values flow through module-level state (pve, ph1, ph2, gry, migry, axe, ecx) that
' prefix2, expolog, locatepr and prog1prity read, and per-instance arrays are indexed by snst. The
' flags pondu, final and final2 send control back to label 34000 for a full redraw, and any
' runtime error jumps to label 145600.
Option Strict Off
Option Explicit On
Partial Module CENTERZ
	''' <summary>
	''' snst is passed by reference and indexes the per-instance arrays exx, eyy, pvee, phii and
	''' ecxx, so every value written here belongs to that chart instance.
	''' </summary>
	Sub prog2a(ByRef snst As Short, ByVal disp As Short, ByVal prit As Short, Optional ByVal p4net As Short = 0)
		Dim ce As Single
34000:
		' This is armed after label 34000, so each restart through GoTo 34000 also reinstalls the
		' handler.
		On Error GoTo 145600
		' modulo is the name later written into the debug trace of each y gradation.
		program = "center" : modulo = "prog2a" : mmodulo = modulo
		premod()
		Dim imodp As Short
		ax = 0
		Dim axe1 As Double
		Dim n As Short
		Dim m As Single
		Dim ti As Single
		Dim e As Short
		Dim d As Short
		Dim o As Single
		Dim i As Short
		Dim h As Short
		Dim cc As Short
		Dim k As Single
		Dim f As Short
		Dim npve As Short
		Dim k3 As Single
		Dim ph1s, ph2s As Double
		Dim x2sum, x1sum As Single
		Dim y2sum, y1sum, y1cur As Single
        Dim coloro As Integer

        f = 0
        ' Every printer branch below checks imprimif(imodp) > 0, so this one lookup decides
        ' whether any printer output happens.
        imodp = printz.detcca(prit)
        If imprimif(imodp) > 0 Then
            printz.prz_forecolor(0)
        End If
        ' When barpic or pixwycur is "o", scaling, fonts and display clearing are skipped, and the
        ' sub returns right after the axes at the barpic/pixwycur test further down.
        If (barpic = "o") Or (pixwycur = "o") Then GoTo 34011
        ' reponse = 1 skips all drawing and goes straight to the print-finishing stage.
        If reponse = 1 Then GoTo 144894
34001:
        calcech((snst))
        ' If visu is not "o", no axes or curves are drawn and control resumes at the comment call.
        If visu <> "o" Then GoTo 143898
        If imprimif(imodp) > 0 Then
34004:
            ' The printer scale is reset only when tpfm is below 2; otherwise the printer keeps
            ' its current scale.
            If tpfm < 2 Then
                printz.prz_scaleheight(0, hpt)
                printz.prz_scalewidth(0, lpt)
            End If
34005:
            printz.prz_fontname(printerv1)
            printz.prz_fontsize(printerv2)
            printz.prz_fontbold(printerv3)
            printz.prz_fontitalic(printerv4)
            printz.prz_fontunderline(printerv5)
            ex2 = exx(CInt(snst))
            ' In 3D without blank columns, the printed origin shifts by one column and lecr drops
            ' by 10*cos(0.785375), about 7.07 units.
            If t3d = "O" And cblanc = 0 Then
                lcou2 = lcou + 1
                lecr2 = lecr - 10 * Math.Cos(0.7853749990463257)
            Else
                lecr2 = lecr
                lcou2 = lcou
            End If
        End If
34010:
        If disp = 1 Then
            bkc((snst))
            displayz.drz_cls(191, snst)
        End If
34011:
        gry = 0
        ' co is the column-to-point ratio used to snap ph1 and ph2, and it also divides axe1 in
        ' the x part.
        co = lco / lpt
        If imprimif(imodp) > 0 Then
34012:
            ' adj0yp is passed to locatepr to offset printed labels: 6 in landscape, 8 when
            ' mportrait is "O".
            If mportrait <> "O" Then
34013:
                adj0yp = 6
34014:
            Else
34015:
                adj0yp = 8
34016:
            End If
34017:
        End If
        ' With axes shown, pve is hecr + 16 truncated down to a multiple of 16, for example hecr =
        ' 300 gives 316 / 16 = 19.75, Int 19, so pve = 304.
        If dpixtab <> "O" Then
            If showax = "O" Then
                pve = hecr + 16
                npve = Int(pve / 16)
                pve = (npve * 16) - 0
                pvee(CInt(snst)) = pve
            Else
                pve = hecr
                pvee(CInt(snst)) = hecr
                echelley(y1, y2, pve)
            End If
        Else
            e = e + 1
            ' With dpixtab the height is rescaled by cores / cores1p before echelley adjusts the y
            ' range to it.
            pve = (((hecr + 16) * cores) / cores1p)
            pvee(CInt(snst)) = pve
            ce = pve
            echelley(y1, y2, pve)
        End If
        If debogwr = "O" Then
            newfprint(3, "prog2a " & fonktion & " pve =" & pve)
        End If
44000:
        ' The vertical axis and its gradations are drawn only when x2 is not positive.
        If x2 <= 0 Then
44002:
            If y2 <= 0 Or signy2 = -1 Then
44004:
                ' m extends the axis line down to hecr + m and is also passed to prefix2: 24 for
                ' an all-negative y range, 17 otherwise.
                m = 24
44006:
            Else
44008:
                m = 17
44010:
            End If
            axe = "y"
            If (showax = "O") Then
44011:
                ' ph1 places the screen axis to the right of the label column: sigf(sigy) + 2
                ' characters of 8 * screenv2 / rscr units, less 5 and 12, plus cblanc blank
                ' columns. ph2 does the same on the printer, using imod and printerv2 / rptr.
                ph1 = lecr - 5 - ((sigf(sigy) + 2) * 8 * screenv2) / rscr - 12 + cblanc * 8 * screenv2 / rscr
                If (dpixtab = "O") Then
                    echellex(ph1)
                End If
                ph2 = lecr - 5 - ((sigf(sigy) + imod) * 8 * printerv2) / rptr + 0 + cblanc * 8 * printerv2 / rptr
                ' The start values are kept so that each snapping loop can detect a full cycle of
                ' fractions and fall back to them.
                ph1s = ph1
                ph2s = ph2
                Do
44014:
                    ' x - Int(x) is the fractional part of ph1 * co. ph1 is moved right until that
                    ' fraction exceeds 0.5, or keeps its start when the steps come back to the starting
                    ' fraction. For example, with co = 0.3: 100 gives 30.0, 101 gives 30.3, and 102 gives
                    ' 30.6, so ph1 stops at 102.
                    If -(Int(ph1 * co) - ph1 * co) > 0.5 Then
44015:
                        Exit Do
44016:
                    End If
44017:
                    ph1 = ph1 + 1
                    If Math.Abs((Int(ph1 * co) - ph1 * co) - (Int(ph1s * co) - ph1s * co)) < 0.001 Then
                        ph1 = ph1s
                        Exit Do
                    End If
44018:
                Loop
                Do
44019:
                    ' phii records ph1 for this instance, and the value already snapped by the
                    ' loop above is the one stored.
                    phii(CInt(snst)) = ph1
                    If -(Int(ph2 * co) - ph2 * co) > 0.5 Then Exit Do
                    ph2 = ph2 + 1
                    If Math.Abs((Int(ph2 * co) - ph2 * co) - (Int(ph2s * co) - ph2s * co)) < 0.001 Then
                        ph2 = ph2s
                        Exit Do
                    End If
                Loop
            Else
                ' Without shown axes, both axis positions sit at lecr with no label room.
                ph1 = lecr
                ph2 = lecr
                phii(CInt(snst)) = lecr
            End If
44020:
            If barpic <> "o" And 0 And bacpic = "O" And imprim = "o" Then
                Call backpic3(prit)
            End If
            ' backpic1 runs whenever bacpic is "O".
            If "oui" = "oui" And bacpic = "O" Then Call backpic1(snst, prit)
            ' On screen, a filled box covers ph1 to resoh - ph1 and a left strip is as wide as the
            ' blank columns. The axis line is then drawn at ph1 from margey to hecr + m, or, with
            ' dpixtab, at ph from 5 to hecr - 5.
            If (showax = "O") And (disp = 1) Then
                If dpixtab = "O" Then coloro = 12615935 Else coloro = 12632256
                If t3d <> "O" Then
                    displayz.drz_line(191, snst, ph1, 0, resoh - ph1, resovs, 0, 1, coloro, "BF")
                    gdscr((snst))
                    displayz.drz_line(191, snst, 0, 0, 1 + cblanc * 8 * screenv2 / rscr, resovs, 0, 1, coloro, "BF")
                    'ici on raconte les graduations, c'est-ce-que'on appelle "l'axe"
                    If dpixtab = "O" Then
                        lncol = 16711680
                        displayz.drz_line(191, snst, ph, 5, ph, hecr - 5, 0, 0, lncol, "")
                    Else
                        lncol = 0
                        displayz.drz_line(191, snst, ph1, margey, ph1, hecr + m, 0, 0, lncol, "")
                    End If
                Else
                    displayz.drz_line(191, snst, ph1, 0, resoh - ph1, resovs, 0, 1, coloro, "BF")
                    gdscr((snst))
                    displayz.drz_line(191, snst, 0, 0, 1 + cblanc * 8 * screenv2 / rscr, resovs, 0, 1, coloro, "BF")
                    line3e(snst, ph1, margey, ph1, hecr + m, 0.785375, 10, QBColor(0))
                End If
            End If
44021:
            ' The printed axis line uses the tunax width, and the width is reset to 1 afterwards
            ' so later printer lines are not thickened.
            If imprimif(imodp) > 0 And showax = "O" Then
                If t3d <> "O" Then
                    printz.prz_drawwidth(tunax)
                    printz.prz_line(ph2, m, ph2, (hecr + m), 0, 0, -1, "", "prog2a")
                    printz.prz_drawwidth(1)
                Else
                    line3pe(ph2, m, ph2, (hecr + m), 0.785375, 10, QBColor(0), prit)
                End If
            ''ici on calcule le pas vertical des graduations sur l'axe vertical
            End If
            If showax = "O" Then
                prefix2(snst, m, disp, prit) 'ici on va cherche le deltx
44022:
                ' li is hliu / hecr; for example hecr = 320 and hliu = 11 give 0.034375.
                li = 1 / (hecr / hliu)
44023:
                ' And binds tighter than Or, so this applies when y2 <= 0, or signy2 = 1, or y1 >=
                ' 0 with signy1 not -1; maxi is then the plotted height in data units plus
                ' |epsilon|.
                If y2 <= 0 Or signy2 = 1 Or y1 >= 0 And Not signy1 = -1 Then maxi = (hecr - margey) / eyy(CInt(snst)) + Math.Abs(epsilon) 'axe vertical= value max maxi
44024:
                ' For a range that crosses zero, maxi is the larger of |y1| and |y2|, so semilog
                ' and ynom see the wider side.
                If (y1 < 0 Or signy1 = -1) And (y2 > 0 And Not signy2 = -1) Then
44025:
                    If Math.Abs(y1) >= Math.Abs(y2) Then
                        maxi = Math.Abs(y1)
                    End If
44026:
                    If Math.Abs(y2) > Math.Abs(y1) Then
                        maxi = Math.Abs(y2)
                    End If
44027:
                End If
44050:
                Call semilog()
44060:
                Call ynom()
44172:
                ' For a zero-crossing range, this searches the gradations for the value nearest
                ' zero, keeping its sign in migry. For example, with hliu = 5, cores = 1, eyy =
                ' 16, y1 = -2 and sgrad1 = 1, gry runs 2, 1, 0, -1, -2 and migry ends at 0.
                If (y1 < 0 Or signy1 = -1) And (y2 > 0 And Not signy2 = -1) Then
44174:
                    y1sum = y1
                    'hliu = plage du systeme de graduations
44178:
                    k3 = 1
                    gry = ((hliu - k3) * 16 * cores) / eyy(CInt(snst)) + y1sum
                    migry = gry
44180:
                    For k3 = sgrad1 To hliu Step sgrad1
44182:
                        gry = ((hliu - k3) * 16 * cores) / eyy(CInt(snst)) + y1sum
44184:
                        If Math.Abs(gry) < Math.Abs(migry) Then
44186:
                            If gry < 0 Then migry = -Math.Abs(gry)
44188:
                            If gry >= 0 Then migry = Math.Abs(gry)
44190:
                        Else
44192:
                        End If
44194:
                    Next
                    h = hliu
44196:
                Else
44198:
                    y1sum = 0
                    migry = 0
                    ' The gradation loop below runs up to h, which is hliu on a range crossing zero.
                    h = hliu + 1 - k4
44200:
                End If
                ' d counts the gradations drawn, and with yaxo "Y" it numbers them downward from
                ' ynumi.
                d = 0
                forcol((snst))
44201:
                ' ti is the data spacing between gradations, for example (320 - 16) / (11 - 1) =
                ' 30.4 with cores = 1.
                ti = ((hecr - (16 * cores)) / (hliu - 1))
44202:
                ' borbin maps k within igrad1..h to the index i that is later given to expolog.
                For k = igrad1 To h Step sgrad1
                    i = borbin(k, igrad1, h, sgrad1)
                    d = d + 1
44204:
                    ' The three sign cases set o, n and cc in order, so for a zero-crossing range
                    ' the last block overrides anything set before it.
                    If y1 >= 0 And Not signy1 = -1 Then
44206:
                        If (yaxo <> "Y") Then
                            o = (hliu + 1) - k
                        Else
                            o = (ynumi - d) + 1
                        End If
                        If (yaxo <> "Y") Then
                            cc = 0 - 1
                        Else
                            cc = 0
                        End If
                        n = k4
44208:
                    End If
44210:
                    If y2 <= 0 Or signy2 = -1 Then
44212:
                        ' For an all-negative range, o = -k makes the labels grow more negative
                        ' upward through the loop.
                        o = 0 - k
                        n = 0 - 1
                        cc = 0
44214:
                    End If
44218:
                    If (y1 < 0 Or signy1 = -1) And (y2 > 0 And Not signy2 = -1) Then
44220:
                        y1sum = y1
44222:
                        o = (hliu + 1) - k
                        n = 1
                        cc = -1
44224:
                    Else
44226:
                        y1sum = 0
44228:
                    End If
44230:
                    If imprimif(imodp) > 0 Then
                        ' A tick sits at pve - (k - loin) * 16 * cores * coin; for example pve =
                        ' 304, k = 3, loin = 1 and cores = coin = 1 give 272.
                        printz.prz_currenty(pve - ((k - loin) * 16 * cores * coin), 0, 0)
                        printz.prz_currentx(ph2, 0, 0)
                        x2sum = printz.prs_currentx(pzcase)
                        y2sum = printz.prs_currenty(pzcase)
                        ' With tracklin "n", each gradation gets a 5-unit tick, or in 3D a 20-unit
                        ' diagonal of about 14.14 units across and up.
                        If (tracklin = "n") Then
                            If (t3d <> "O") Then
                                printz.prz_line(x2sum, y2sum, x2sum + 5, y2sum, 0, 0, -1, "", "prog2a")
                            Else
                                printz.prz_line(x2sum, y2sum, x2sum + (Math.Cos(0.7853749990463257) * 10 * 2), y2sum - (Math.Sin(0.7853749990463257) * 10 * 2), 0, 0, QBColor(8), "", "prog2a")
                            End If
                        Else
                            ' Otherwise every fifth gradation (k = 1, 6, 11, ...) gets a dotted
                            ' grid line to the left margin, drawn only above 99% of pve so that
                            ' the bottom edge is not overdrawn.
                            If (Int((k - 1) / 5) = (k - 1) / 5) Then
                                printz.prz_drawwidth(1)
                                printz.prz_drawstyle(1)
                                If (t3d <> "O") Then
                                    If y2sum < pve * 0.99 Then printz.prz_line(1 + cblanc * 8 * printerv2 / rptr, y2sum, x2sum, y2sum, 0, 0, QBColor(8), "", "prog2a")
                                Else
                                    If (y2sum < pve * 0.99) Then line3pe(x2sum, y2sum, 1 + cblanc * 8 * printerv2 / rptr, y2sum, 0.785375, 10, QBColor(8), prit)
                                End If
                                ' Width and style are put back to tunax and solid so the remaining
                                ' ticks and later printer lines are unaffected.
                                printz.prz_drawwidth(tunax)
                                printz.prz_drawstyle(0)
                            Else
                                If (t3d <> "O") Then
                                    printz.prz_line(x2sum, y2sum, x2sum + 5, y2sum, 0, 0, -1, "", "prog2a")
                                Else
                                    printz.prz_line(x2sum, y2sum, x2sum + (Math.Cos(0.7853749990463257) * 10 * 2), y2sum - (Math.Sin(0.7853749990463257) * 10 * 2), 0, 0, QBColor(8), "", "prog2a")
                                End If
                            End If
                        End If
                    End If
                    If disp = 1 Then
44232:
                        displayz.drz_currenty(191, snst, pve - ((k - loin) * 16 * cores * coin), 0, 0)
                        displayz.drz_currentx(191, snst, ph1, 0, 0)
                        x1sum = displayz.drs_currentx(191, snst)
                        y1cur = displayz.drs_currenty(191, snst)
                        If (tracklin = "n") Then
                            If (t3d <> "O") Then
                                displayz.drz_line(191, snst, x1sum, y1cur, x1sum + 5, y1cur, 0, 0, 0, "")
                            Else
                                displayz.drz_line(191, snst, x1sum, y1cur, x1sum + (Math.Cos(0.7853749990463257) * 10 * 2), y1cur - (Math.Sin(0.7853749990463257) * 10 * 2), 0, 0, QBColor(8), "")
                            End If
                        Else
                            ' Screen grid lines follow the same every-fifth rule as the printer,
                            ' in QBColor(7).
                            If (Int((k - 1) / 5) = (k - 1) / 5) Then
                                If (t3d <> "O") Then
                                    If y1cur < pve * 0.99 Then displayz.drz_line(191, snst, 1 + cblanc * 8 * screenv2 / rscr, y1cur, x1sum, y1cur, 0, 0, QBColor(7), "")
                                Else
                                    If y1cur < pve * 0.99 Then line3e(snst, x1sum, y1cur, 1 + cblanc * 8 * screenv2 / rscr, y1cur, 0.785375, 10, QBColor(7))
                                End If
                            Else
                                If (t3d <> "O") Then
                                    displayz.drz_line(191, snst, x1sum, y1cur, x1sum + 5, y1cur, 0, 0, 0, "")
                                Else
                                    displayz.drz_line(191, snst, x1sum, y1cur, x1sum + (Math.Cos(0.7853749990463257) * 10 * 2), y1cur - (Math.Sin(0.7853749990463257) * 10 * 2), 0, 0, QBColor(8), "")
                                End If
                            End If
                        End If
                        Call loscry(snst, k, cc, ady)
                        'on imprime les graduations sur l'axe vertical et sur le canevas si impression voulue
                    End If
44236:
                    ' expolog computes the label from o, n, ti, migry and y1sum. For the printer,
                    ' locatepr then places it using adj0yp before aproxo and prog1prity run.
                    Call expolog(o, n, ti, migry, y1sum, snst, i)
                    If imprimif(imodp) > 0 Then
                        Call locatepr(k, cc, adj0yp, ady, prit)
                    End If
                    Call aproxo(prit)
44382:
                    ' For a zero-crossing range, prog1prity is skipped for a gradation whose gry
                    ' is within 0.00001 of zero.
                    If Not (((y1 < 0) Or (signy1 = -1)) And ((y2 > 0) And (Not signy2 = -1)) And (Math.Abs(gry) < 0.00001)) Then Call prog1prity(snst, sigy, disp, prit)
                    If debogwr = "O" Then newfprint(3, "module = " & modulo & " : " & fonktion & " : instance = " & snst & "valeur graduation y = " & gry)
44384:
44390:
                Next k
            End If
44400:
        End If
64000:
        axe = "x"
        If (showax = "O") Then
64010:
            ' For non-date data, axe1 is the x span in data units (label width removed, divided by
            ' co and exx, plus |delta|); factorfax turns it into the exponent fax, and ecx = 10 ^
            ' fax is stored for this instance. Date data stores 0 instead.
            If ((qdat <> "o" And qdat <> "O")) Then
64019:
                axe1 = ((lcou - (sigf(sigy) + 2.625))) / co / exx(CInt(snst)) + Math.Abs(delta)
64020:
                Call factorfax(axe1)
                ecx = 10 ^ (CDbl(fax))
                ecxx(CInt(snst)) = ecx
64039:
            Else
64040:
                ecx = 0
                ecxx(CInt(snst)) = 0
            End If
64041:
            ' The origin marker is drawn only for a non-negative y range with x2 not positive,
            ' after pasx and grax2 have drawn the x gradations.
            If y1 >= 0 And Not signy1 = -1 Then
                If imprimif(imodp) > 0 And barpic <> "o" Then
                    printz.prz_drawwidth(tunax)
                End If
64300:
                If x2 <= 0 Then
                    Call pasx()
                    axe = "y/x"
                    Call grax2(snst, 0, "2a", disp, prit)
                    ' esp2 is half a unit plus the blank-column width on screen, and nesp2
                    ' rescales it by lpt / nlpt.
                    esp2 = (0.5 + cblanc * screenv2 / rscr)
                    nesp2 = (esp2 * lpt / nlpt)
                    If disp = 1 Then
64480:
                        If limg1 > 0 Then
64482:
                            displayz.drz_currenty(191, snst, pve, 0, 0)
                            displayz.drz_currentx(191, snst, (esp2 * cof9), 0, 0)
                            x1sum = displayz.drs_currentx(191, snst)
                            y1cur = displayz.drs_currenty(191, snst)
                            ' The 8-unit upward mark at (esp2 * cof9, pve) is drawn only when
                            ' ynomu is not "O" or yaxo is "Y".
                            If (ynomu <> "O" Or yaxo = "Y") Then displayz.drz_line(191, snst, x1sum, y1cur, x1sum, y1cur - 8, 0, 0, 0, "")
64484:
                        End If
                    End If
                    If imprimif(imodp) > 0 And limg2 > 0 Then
                        printz.prz_currenty(pve, 0, 0)
                        printz.prz_currentx((esp2 * cof9), 0, 0)
                        x2sum = printz.prs_currentx(pzcase)
                        y2sum = printz.prs_currenty(pzcase)
                        printz.prz_drawwidth(1)
                        If (ynomu <> "O" Or yaxo = "Y") Then printz.prz_line(x2sum, y2sum, x2sum, y2sum - 8, 0, 0, -1, "", "prog2a")
                    End If
64488:
                End If
64500:
            End If
        End If
        If (barpic = "o") Or (pixwycur = "o") Then Exit Sub
140000:
        ' Curves are drawn only when visu is "o", and wart runs first.
        If (visu = "o") Then
            Call wart(nopsum, 0)
            courbes(snst, disp, prit)
        End If
143600:
        Call lastlin(snst, disp, prit)
143898:
        Call comment(lblanc, cblanc, 1, prit)
143899:
        ' The exits are ordered: testkit(1) and preview stop before printfin, and printfin runs
        ' only when selmodinlauf is 0.
        If testkit(1) Then Exit Sub
144893:
        If InStr(preview, "o") > 0 Then Exit Sub
144894:
        If selmodinlauf = 0 Then Call printfin()
144895:
        If testkit(1) Then Exit Sub
        If selmodinlauf = 1 Then Exit Sub
144896:
        ' t50 "X" jumps to the End statement, which stops the whole application.
        If t50 = "X" Then GoTo 145000
144897:
        ' The flags pondu (with testvu(0) = 0), final and final2 restart the sub from 34000, which
        ' reruns premod and redraws everything.
        If (pondu = "O") And (testvu(0) = 0) Then GoTo 34000
144898:
        If (final = "o") Then GoTo 34000
144899:
        If (final2 = "o") Then GoTo 34000
        ' relance returns to the caller; with none of these flags set, control falls into End and
        ' the application stops.
        If (relance = "o") Then Exit Sub
145000:
        End
145600:
        ' errorplus prepares msgplus for the message. A showmess result of 6 resumes after the
        ' failing statement; any other result increments repet, sets varquit to "O" and calls
        ' sortie.
        errorplus()
        If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
145610:
            Resume Next
        End If
        Resume 145630
145630:
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub

End Module
