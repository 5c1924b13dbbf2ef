' Draws the y axis of a chart on screen (when disp is 1) and/or on the printer (when imprimif
' reports output), with its ticks, grid lines and graduation labels, then the short x-axis marker
' used for an all-negative y range. After that it passes control to the curve, last-line, comment
' and print-finishing routines. All state lives in PRINCIPZ fields: calcech must run before the
' scale values are read, and ph1/ph2 and pve must be set before ticks are placed. The routine may
' jump back to 35000 for another full pass, or end the application.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Module CENTERZ
    ''' <summary>
    ''' snst selects the per-instance slot of the PRINCIPZ arrays (exx, eyy, pvee, phii, ecxx); disp
    ''' = 1 enables screen drawing; prit is handed to the printer helpers.
    ''' </summary>
    Public Sub prog2b(ByRef snst As Short, ByVal disp As Short, ByVal prit As Short, Optional ByVal p4net As Short = 0)
        Dim abc, i3, ii, k, kb, isens, decy As Short
        Dim nlim As Single
        Dim i, z1, z3, hauteu, l02, xo2, yo2, lacty, cy As Single
        Dim kk As Integer
        Dim t As Double
        Dim message As String
        Dim iretu As Short
35000:
        ' The handler is re-armed on every pass, including passes restarted from the GoTo 35000
        ' jumps near the end.
        On Error GoTo 155600
        PRINCIPZ.program = "center"
        PRINCIPZ.modulo = "prog2b"
        PRINCIPZ.mmodulo = PRINCIPZ.modulo
        premod()
        PRINCIPZ.ax = 0
        i3 = 0
        ' abc is only ever tested through imprimif(abc) > 0, which gates every printer call below.
        abc = printz.detcca(prit)
        ' Double bottom margin, used as the lower end of the screen axis line.
        PRINCIPZ.margey2 = 2 * PRINCIPZ.margey
        If imprimif(abc) > 0 Then
            iretu = 0
            printz.prz_forecolor((iretu))
        End If
        ' In barpic/pixwycur modes, scaling, fonts and screen clearing are skipped, and the
        ' routine exits after the axes, before curves are drawn.
        If PRINCIPZ.barpic = "o" Or PRINCIPZ.pixwycur = "o" Then GoTo 35011
        ' reponse = 1 skips all drawing and goes straight to the print-finishing steps.
        If PRINCIPZ.reponse = 1 Then GoTo 154894
35001:
        ' calcech must run first: it fills the scale values (exx, eyy and others) read throughout
        ' the rest of the routine.
        calcech((snst))
        ' With visualisation off, no axes or curves are drawn and only the comment and ending
        ' steps run.
        If PRINCIPZ.visu <> "o" Then GoTo 153898
        If imprimif(abc) > 0 Then
35004:
            ' Printer scale is set only for tpfm below 2; other formats keep the current printer
            ' scale.
            If PRINCIPZ.tpfm < 2 Then
                printz.prz_scaleheight(0, PRINCIPZ.hpt)
                printz.prz_scalewidth(0, PRINCIPZ.lpt)
            End If
35005:
            printz.prz_fontname(PRINCIPZ.printerv1)
            printz.prz_fontsize(PRINCIPZ.printerv2)
            printz.prz_fontbold(PRINCIPZ.printerv3)
            printz.prz_fontitalic(PRINCIPZ.printerv4)
            printz.prz_fontunderline(PRINCIPZ.printerv5)
            PRINCIPZ.ex2 = PRINCIPZ.exx(snst)
            ' In 3D mode without a blank column, the drawing width shrinks by the horizontal part
            ' of the 10-unit depth offset, and the height grows by one.
            If PRINCIPZ.t3d = "O" And PRINCIPZ.cblanc = 0 Then
                PRINCIPZ.lcou2 = PRINCIPZ.lcou + 1
                PRINCIPZ.lecr2 = PRINCIPZ.lecr - 10 * Math.Cos(0.785375F)
            Else
                PRINCIPZ.lecr2 = PRINCIPZ.lecr
                PRINCIPZ.lcou2 = PRINCIPZ.lcou
            End If
        End If
35010:
        ' The screen is cleared only when the target surface is displayed; printing alone leaves
        ' it untouched.
        If disp = 1 Then
            bkc((snst))
            displayz.drz_cls(191, snst)
        End If
35011:
        PRINCIPZ.gry = 0
        ' co converts drawing units to layout columns; the ph1/ph2 rounding loops use it.
        PRINCIPZ.co = CSng(PRINCIPZ.lco / PRINCIPZ.lpt)
        If imprimif(abc) > 0 Then
35012:
            ' Label vertical adjustment for the printer: 6 in landscape, 8 when mportrait is "O".
            If PRINCIPZ.mportrait <> "O" Then
35013:
                PRINCIPZ.adj0yp = 6
35014:
            Else
35016:
                PRINCIPZ.adj0yp = 8
35017:
            End If
35018:
        End If
        ' li is rows per drawing unit, so 1/li is the height of one row.
        PRINCIPZ.li = PRINCIPZ.hliu / PRINCIPZ.hecr
        If PRINCIPZ.showax = "O" Then
            ' pve is the y position of the first graduation: one row plus one 16*cores band.
            PRINCIPZ.pve = 1 / PRINCIPZ.li + 16 * PRINCIPZ.cores
            ' k is a Short, so the implicit conversion rounds to the nearest whole band; for
            ' example, with cores=1 and 1/li=20, pve=36, k=2 and pve becomes 29, while 1/li=25
            ' gives 41/16≈2.56, k=3 and pve=45.
            k = PRINCIPZ.pve / (16 * PRINCIPZ.cores)
            PRINCIPZ.pve = k * (16 * PRINCIPZ.cores) - 3
            If PRINCIPZ.dpixtab = "O" Then echelley(PRINCIPZ.y1, PRINCIPZ.y2, PRINCIPZ.pve)
            PRINCIPZ.pvee(snst) = PRINCIPZ.pve
        Else
            PRINCIPZ.pve = 1 / PRINCIPZ.li + 16 * PRINCIPZ.cores
            PRINCIPZ.pvee(snst) = PRINCIPZ.pve
        End If
        If PRINCIPZ.debogwr = "O" Then
            iretu = 3
            message = "prog2b " & PRINCIPZ.fonktion & " pve =" & CStr(PRINCIPZ.pve)
            printz.newfprint((iretu), (message))
        End If
45000:
        ' The y axis and its graduations are drawn only when x2 is not positive, so the axis
        ' stands at the left edge.
        If PRINCIPZ.x2 <= 0 Then
45002:
            ' hauteu is the top of the axis line: 24*cores when the whole y range is negative
            ' (labels run downward), otherwise 17*cores.
            If PRINCIPZ.y2 <= 0 Or PRINCIPZ.signy2 = -1 Then
45004:
                hauteu = 24 * PRINCIPZ.cores
45006:
            Else
45008:
                hauteu = 17 * PRINCIPZ.cores
45010:
            End If
            PRINCIPZ.axe = "y"
            If PRINCIPZ.showax = "O" Then
45011:
                ' ph1 (screen) and ph2 (printer) are the axis x positions: left of lecr by the
                ' width of the widest label (sigf digits plus padding, in font units), moved right
                ' by any blank columns.
                PRINCIPZ.ph1 = PRINCIPZ.lecr - 5 - (sigf(PRINCIPZ.sigy) + 2) * 8 * PRINCIPZ.screenv2 / PRINCIPZ.rscr + PRINCIPZ.cblanc * 8 * PRINCIPZ.screenv2 / PRINCIPZ.rscr - 12
                PRINCIPZ.ph2 = PRINCIPZ.lecr - 5 - (sigf(PRINCIPZ.sigy) + PRINCIPZ.imod) * 8 * PRINCIPZ.printerv2 / PRINCIPZ.rptr + PRINCIPZ.cblanc * 8 * PRINCIPZ.printerv2 / PRINCIPZ.rptr + 0
45014:
                ' -(Int(v) - v) is the fractional part of v; ph1 is stepped right by 1 until
                ' ph1*co has a fraction above 0.5, e.g. co=0.3 and ph1=100 gives 30.0, then 30.3,
                ' then stops at 102 (30.6).
                If -(Int(PRINCIPZ.ph1 * PRINCIPZ.co) - (PRINCIPZ.ph1 * PRINCIPZ.co)) > 0.5 Then
45015:
                    GoTo 45019
                End If
45017:
                PRINCIPZ.ph1 = PRINCIPZ.ph1 + 1
45018:
                GoTo 45014
45019:
                ' The screen axis position is stored per instance before ph2 is aligned the same
                ' way.
                PRINCIPZ.phii(snst) = PRINCIPZ.ph1
                If -(Int(PRINCIPZ.ph2 * PRINCIPZ.co) - (PRINCIPZ.ph2 * PRINCIPZ.co)) > 0.5 Then GoTo 45020
                PRINCIPZ.ph2 = PRINCIPZ.ph2 + 1
                GoTo 45019
            Else
                ' Without visible axes both positions fall back to the right edge lecr.
                PRINCIPZ.ph1 = PRINCIPZ.lecr
                PRINCIPZ.ph2 = PRINCIPZ.lecr
                PRINCIPZ.phii(snst) = PRINCIPZ.lecr
            End If
45020:
            If PRINCIPZ.barpic <> "o" And False And PRINCIPZ.bacpic = "O" And PRINCIPZ.imprim = "o" Then backpic3(prit)
            If "oui" = "oui" And PRINCIPZ.bacpic = "O" Then backpic1(snst, prit)
            ' The two "BF" filled boxes paint the area right of the axis and the blank-column
            ' strip at the left; gdscr runs between them.
            If PRINCIPZ.showax = "O" And disp = 1 Then
                If PRINCIPZ.dpixtab = "O" Then
                    kk = 12615935
                Else
                    kk = 12632256
                End If
                ' 3D mode draws the axis with line3e, offset 10 units along the 0.785375-radian
                ' direction.
                If PRINCIPZ.t3d <> "O" Then
                    displayz.drz_line(191, snst, PRINCIPZ.ph1, 0, PRINCIPZ.resoh - PRINCIPZ.ph1, PRINCIPZ.resovs, 0, 1, kk, "BF")
                    gdscr((snst))
                    displayz.drz_line(191, snst, 0, 0, 1 + PRINCIPZ.cblanc * 8 * PRINCIPZ.screenv2 / PRINCIPZ.rscr, PRINCIPZ.resovs, 0, 1, kk, "BF")
                    If PRINCIPZ.dpixtab = "O" Then
                        PRINCIPZ.lncol = 16711680
                        displayz.drz_line(191, snst, PRINCIPZ.ph1, 5, PRINCIPZ.ph1, PRINCIPZ.hecr - 5, 0, 0, PRINCIPZ.lncol, "")
                    Else
                        PRINCIPZ.lncol = 0
                        displayz.drz_line(191, snst, PRINCIPZ.ph1, hauteu, PRINCIPZ.ph1, PRINCIPZ.hecr + PRINCIPZ.margey2, 0, 0, PRINCIPZ.lncol, "")
                    End If
                Else
                    displayz.drz_line(191, snst, PRINCIPZ.ph1, 0, PRINCIPZ.resoh - PRINCIPZ.ph1, PRINCIPZ.resovs, 0, 1, kk, "BF")
                    gdscr((snst))
                    displayz.drz_line(191, snst, 0, 0, 1 + PRINCIPZ.cblanc * 8 * PRINCIPZ.screenv2 / PRINCIPZ.rscr, PRINCIPZ.resovs, 0, 1, kk, "BF")
                    line3e(snst, PRINCIPZ.ph1, hauteu, PRINCIPZ.ph1, PRINCIPZ.hecr + PRINCIPZ.margey2, 0.785375F, 10, QBColor(0))
                End If
            End If
45021:
            ' On the printer the axis is drawn with the tunax pen width, then the width goes back
            ' to 1 for what follows.
            If imprimif(abc) > 0 And PRINCIPZ.showax = "O" Then
                If PRINCIPZ.t3d <> "O" Then
                    iretu = (PRINCIPZ.tunax)
                    printz.prz_drawwidth((iretu))
                    printz.prz_line(PRINCIPZ.ph2, hauteu, PRINCIPZ.ph2, PRINCIPZ.hecr + hauteu, 0, 0, -1, "", "prog2b")
                    iretu = 1
                    printz.prz_drawwidth((iretu))
                Else
                    line3pe(PRINCIPZ.ph2, hauteu, PRINCIPZ.ph2, PRINCIPZ.hecr + hauteu, 0.785375F, 10, QBColor(0), prit)
                End If
            End If
            If PRINCIPZ.showax = "O" Then
                prefix2(snst, hauteu, disp, prit)
45023:
                ' For a single-signed range, maxi is the axis height in data units (height minus
                ' margin over eyy) plus |epsilon|; when the range crosses zero, the larger of |y1|
                ' and |y2| is used instead.
                If PRINCIPZ.y2 <= 0 Or PRINCIPZ.signy2 = -1 Or PRINCIPZ.y1 >= 0 And Not PRINCIPZ.signy1 = -1 Then
                    PRINCIPZ.maxi = (PRINCIPZ.hecr - PRINCIPZ.margey) / PRINCIPZ.eyy(snst) + Math.Abs(PRINCIPZ.epsilon)
                End If
45024:
                ' The test "y1 negative and y2 positive" recurs below and picks the zero-crossing
                ' layout.
                If (PRINCIPZ.y1 < 0 Or PRINCIPZ.signy1 = -1) And (PRINCIPZ.y2 > 0 And Not PRINCIPZ.signy2 = -1) Then
45025:
                    If Math.Abs(PRINCIPZ.y1) >= Math.Abs(PRINCIPZ.y2) Then PRINCIPZ.maxi = Math.Abs(PRINCIPZ.y1)
45026:
                    If Math.Abs(PRINCIPZ.y2) > Math.Abs(PRINCIPZ.y1) Then PRINCIPZ.maxi = Math.Abs(PRINCIPZ.y2)
45027:
                End If
45050:
                semilog()
45060:
                ynom()
45172:
                ' When the range crosses zero, migry becomes the graduation value nearest zero,
                ' keeping its sign.
                If (PRINCIPZ.y1 < 0 Or PRINCIPZ.signy1 = -1) And (PRINCIPZ.y2 > 0 And Not PRINCIPZ.signy2 = -1) Then
45174:
                    z1 = PRINCIPZ.y1
45178:
                    z3 = 1
                    PRINCIPZ.gry = (PRINCIPZ.hliu - z3) * 16 * PRINCIPZ.cores / PRINCIPZ.eyy(snst) + z1
                    PRINCIPZ.migry = PRINCIPZ.gry
45180:
                    ' Each value is (hliu - z3) rows of 16*cores units converted by eyy, offset by
                    ' y1; the loop starts from the value at z3 = 1.
                    For z3 = PRINCIPZ.sgrad1 To PRINCIPZ.hliu Step PRINCIPZ.sgrad1
45182:
                        PRINCIPZ.gry = (PRINCIPZ.hliu - z3) * 16 * PRINCIPZ.cores / PRINCIPZ.eyy(snst) + z1
45184:
                        ' Only a strictly smaller magnitude replaces migry, so among equal
                        ' magnitudes the first found is kept.
                        If Math.Abs(PRINCIPZ.gry) < Math.Abs(PRINCIPZ.migry) Then
45186:
                            If PRINCIPZ.gry < 0 Then PRINCIPZ.migry = -Math.Abs(PRINCIPZ.gry)
45188:
                            If PRINCIPZ.gry >= 0 Then PRINCIPZ.migry = Math.Abs(PRINCIPZ.gry)
45190:
                        Else
45192:
                        End If
45194:
                    Next z3
45196:
                Else
45198:
                    ' For single-signed ranges there is no offset and no zero-crossing value.
                    z1 = 0
                    PRINCIPZ.migry = 0
45200:
                End If
                ii = 0
                forcol((snst))
45201:
                ' cy is the drawing distance between consecutive rows; it is passed to expolog.
                cy = (PRINCIPZ.hecr - 16 * PRINCIPZ.cores) / (PRINCIPZ.hliu - 1)
45202:
                ' One pass per graduation row, every sgrad1 rows; ii counts passes and is used as
                ' the label index for negative ranges when yaxo is "Y".
                For i = PRINCIPZ.sgrad1 To PRINCIPZ.hliu Step PRINCIPZ.sgrad1
                    kb = borbin(i, PRINCIPZ.sgrad1, PRINCIPZ.hliu, PRINCIPZ.sgrad1)
                    ii = ii + 1
45204:
                    ' All-positive range: labels count down from the top (nlim = hliu + 1 - i)
                    ' with isens 1 and decy -1.
                    If PRINCIPZ.y1 >= 0 And Not PRINCIPZ.signy1 = -1 Then
45206:
                        nlim = PRINCIPZ.hliu + 1 - i
                        isens = 1
                        decy = -1
45208:
                    End If
45210:
                    ' All-negative range: direction -1 with no y shift; nlim is -i, or the pass
                    ' count ii when yaxo is "Y".
                    If PRINCIPZ.y2 <= 0 Or PRINCIPZ.signy2 = -1 Then
45212:
                        If PRINCIPZ.yaxo <> "Y" Then
                            nlim = -i
                            isens = -1
                            decy = 0
                        Else
                            nlim = ii
                            isens = -1
                            decy = 0
                        End If
45214:
                    End If
45218:
                    ' A zero-crossing range overrides the cases above, using y1 as the offset z1.
                    If (PRINCIPZ.y1 < 0 Or PRINCIPZ.signy1 = -1) And (PRINCIPZ.y2 > 0 And Not PRINCIPZ.signy2 = -1) Then
45220:
                        z1 = PRINCIPZ.y1
45222:
                        nlim = PRINCIPZ.hliu + 1 - i
                        isens = 1
                        decy = -1
45224:
                    Else
45226:
                        z1 = 0
45228:
                    End If
45230:
                    If imprimif(abc) > 0 Then
                        ' The tick y is pve plus (i - loin) bands scaled by coin; the position
                        ' actually set is read back into l02/lacty so the lines start exactly
                        ' there.
                        printz.prz_currenty(PRINCIPZ.pve + (i - PRINCIPZ.loin) * 16 * PRINCIPZ.cores * PRINCIPZ.coin, 0, 0)
                        printz.prz_currentx(PRINCIPZ.ph2, 0, 0)
                        l02 = printz.prs_currentx(printz.pzcase)
                        lacty = printz.prs_currenty(printz.pzcase)
                        ' With tracklin "n" every row gets a short tick: 5 units flat, or 20 units
                        ' diagonal in 3D.
                        If PRINCIPZ.tracklin = "n" Then
                            If PRINCIPZ.t3d <> "O" Then
                                printz.prz_line(l02, lacty, l02 + 5, lacty, 0, 0, -1, "", "prog2b")
                            Else
                                printz.prz_line(l02, lacty, l02 + Math.Cos(0.785375F) * 10 * 2, lacty - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "", "prog2b")
                            End If
                        Else
                            ' When tracklin is not "n", rows 1, 6, 11 and so on ((i-1) a multiple
                            ' of 5) get a full grid line to the left margin; other rows get a
                            ' plain tick.
                            If Int((i - 1) / 5) = (i - 1) / 5 Then
                                iretu = 1
                                printz.prz_drawwidth((iretu))
                                iretu = 1
                                printz.prz_drawstyle((iretu))
                                If PRINCIPZ.t3d <> "O" Then
                                    ' The 1.01 factor leaves out the grid line on the top row at
                                    ' pve, so it does not overdraw the axis top.
                                    If lacty > PRINCIPZ.pve * 1.01 Then printz.prz_line(1 + PRINCIPZ.cblanc * 8 * PRINCIPZ.printerv2 / PRINCIPZ.rptr, lacty, l02, lacty, 0, 0, QBColor(8), "", "prog2b")
                                Else
                                    If lacty > PRINCIPZ.pve * 1.01 Then line3pe(l02, lacty, 1 + PRINCIPZ.cblanc * 8 * PRINCIPZ.printerv2 / PRINCIPZ.rptr, lacty, 0.785375F, 10, QBColor(8), prit)
                                End If
                                ' The pen is restored to the tunax width and style 0 so later
                                ' printer lines are not drawn in grid style.
                                iretu = (PRINCIPZ.tunax)
                                printz.prz_drawwidth((iretu))
                                iretu = 0
                                printz.prz_drawstyle((iretu))
                            Else
                                If PRINCIPZ.t3d <> "O" Then
                                    printz.prz_line(l02, lacty, l02 + 5, lacty, 0, 0, -1, "", "prog2b")
                                Else
                                    printz.prz_line(l02, lacty, l02 + Math.Cos(0.785375F) * 10 * 2, lacty - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "", "prog2b")
                                End If
                            End If
                        End If
                    End If
                    ' The screen branch mirrors the printer branch, using ph1 and screen colours;
                    ' loscry then places the cursor for the label.
                    If disp = 1 Then
45232:
                        displayz.drz_currenty(191, snst, PRINCIPZ.pve + (i - PRINCIPZ.loin) * 16 * PRINCIPZ.cores * PRINCIPZ.coin, 0, 0)
                        displayz.drz_currentx(191, snst, PRINCIPZ.ph1, 0, 0)
                        xo2 = displayz.drs_currentx(191, snst)
                        yo2 = displayz.drs_currenty(191, snst)
                        If PRINCIPZ.tracklin = "n" Then
                            If PRINCIPZ.t3d <> "O" Then
                                displayz.drz_line(191, snst, xo2, yo2, xo2 + 5, yo2, 0, 0, 0, "")
                            Else
                                displayz.drz_line(191, snst, xo2, yo2, xo2 + Math.Cos(0.785375F) * 10 * 2, yo2 - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "")
                            End If
                        Else
                            If Int((i - 1) / 5) = (i - 1) / 5 Then
                                If PRINCIPZ.t3d <> "O" Then
                                    If yo2 > PRINCIPZ.pve * 1.01 Then displayz.drz_line(191, snst, 1 + PRINCIPZ.cblanc * 8 * PRINCIPZ.screenv2 / PRINCIPZ.rscr, yo2, xo2, yo2, 0, 0, QBColor(7), "")
                                Else
                                    If yo2 > PRINCIPZ.pve * 1.01 Then line3e(snst, xo2, yo2, 1 + PRINCIPZ.cblanc * 8 * PRINCIPZ.screenv2 / PRINCIPZ.rscr, yo2, 0.785375F, 10, QBColor(7))
                                End If
                            Else
                                If PRINCIPZ.t3d <> "O" Then
                                    displayz.drz_line(191, snst, xo2, yo2, xo2 + 5, yo2, 0, 0, 0, "")
                                Else
                                    displayz.drz_line(191, snst, xo2, yo2, xo2 + Math.Cos(0.785375F) * 10 * 2, yo2 - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "")
                                End If
                            End If
                        End If
                        loscry(snst, i, decy, PRINCIPZ.ady)
                    End If
45236:
                    ' expolog receives the direction and offset chosen above, and locatepr
                    ' (printer only) and aproxo run before the label is output.
                    expolog(nlim, isens, cy, PRINCIPZ.migry, z1, snst, kb)
                    If imprimif(abc) > 0 Then locatepr(i, decy, PRINCIPZ.adj0yp, PRINCIPZ.ady, prit)
                    aproxo(prit)
45382:
                    ' In the zero-crossing layout the label is skipped when gry is within 0.00001
                    ' of zero.
                    If Not ((PRINCIPZ.y1 < 0 Or PRINCIPZ.signy1 = -1) And (PRINCIPZ.y2 > 0 And Not PRINCIPZ.signy2 = -1) And Math.Abs(PRINCIPZ.gry) < 0.00001) Then prog1prity(snst, PRINCIPZ.sigy, disp, prit)
                    If PRINCIPZ.debogwr = "O" Then
                        iretu = 3
                        message = "module = " & PRINCIPZ.modulo & " : " & PRINCIPZ.fonktion & " : instance = " & CStr(snst) & "valeur graduation y = " & CStr(PRINCIPZ.gry)
                        printz.newfprint((iretu), (message))
                    End If
45384:
45390:
                Next i
            End If
45400:
        End If
65000:
        ' x-axis stage: the horizontal scale factor is worked out even when no y axis was drawn.
        PRINCIPZ.axe = "x"
        If PRINCIPZ.showax = "O" Then
65010:
            ' ecx = 10^fax, where factorfax derives fax from t: the usable width (lcou minus label
            ' width) in data units plus |delta|; qdat "o"/"O" sets the factor to 0.
            If PRINCIPZ.qdat <> "o" And PRINCIPZ.qdat <> "O" Then
65019:
                t = (PRINCIPZ.lcou - (sigf(PRINCIPZ.sigy) + 2.625)) / PRINCIPZ.co / PRINCIPZ.exx(snst) + Math.Abs(PRINCIPZ.delta)
65020:
                factorfax(t)
                PRINCIPZ.ecx = (10 ^ PRINCIPZ.fax)
                PRINCIPZ.ecxx(snst) = PRINCIPZ.ecx
65039:
            Else
65040:
                PRINCIPZ.ecx = 0
                PRINCIPZ.ecxx(snst) = 0
65041:
            End If
75010:
            ' Only an all-negative y range, with the axis on the left, gets the x graduation step
            ' and the 8-unit marker at the first row.
            If PRINCIPZ.y2 <= 0 Or PRINCIPZ.signy2 = -1 Then
                If imprimif(abc) > 0 And PRINCIPZ.barpic <> "o" Then
                    iretu = (PRINCIPZ.tunax)
                    printz.prz_drawwidth((iretu))
                End If
75300:
                If PRINCIPZ.x2 <= 0 Then
                    pasx()
                    PRINCIPZ.axe = "y/x"
                    grax2(snst, 0, "2b", disp, prit)
                    ' esp2 is the marker x offset in screen terms; nesp2 is the same offset scaled
                    ' by lpt/nlpt.
                    PRINCIPZ.esp2 = 0.5 + PRINCIPZ.cblanc * PRINCIPZ.screenv2 / PRINCIPZ.rscr
                    PRINCIPZ.nesp2 = PRINCIPZ.esp2 * PRINCIPZ.lpt / PRINCIPZ.nlpt
                    If disp = 1 Then
75480:
                        If PRINCIPZ.limg1 > 0 Then
75482:
                            displayz.drz_currenty(191, snst, PRINCIPZ.pve, 0, 0)
                            displayz.drz_currentx(191, snst, PRINCIPZ.esp2 * PRINCIPZ.cof9, 0, 0)
                            xo2 = displayz.drs_currentx(191, snst)
                            yo2 = displayz.drs_currenty(191, snst)
                            ' The marker is drawn upward from pve, unless ynomu is "O" while yaxo
                            ' is not "Y".
                            If PRINCIPZ.ynomu <> "O" Or PRINCIPZ.yaxo = "Y" Then displayz.drz_line(191, snst, xo2, yo2, xo2, yo2 - 8, 0, 0, 0, "")
75484:
                        End If
                    End If
75483:
                    If imprimif(abc) > 0 And PRINCIPZ.limg2 > 0 Then
                        printz.prz_currenty(PRINCIPZ.pve, 0, 0)
                        printz.prz_currentx(PRINCIPZ.esp2 * PRINCIPZ.cof9, 0, 0)
                        l02 = printz.prs_currentx(printz.pzcase)
                        lacty = printz.prs_currenty(printz.pzcase)
                        iretu = 1
                        printz.prz_drawwidth((iretu))
                        If PRINCIPZ.ynomu <> "O" Or PRINCIPZ.yaxo = "Y" Then printz.prz_line(l02, lacty, l02, lacty - 8, 0, 0, -1, "", "prog2b")
                    End If
75488:
                End If
75500:
            End If
        End If
        ' barpic/pixwycur modes stop here, after the axes and before the curves.
        If PRINCIPZ.barpic = "o" Or PRINCIPZ.pixwycur = "o" Then
            Exit Sub
        End If
150000:
        ' wart runs before courbes draws the curves.
        If PRINCIPZ.visu = "o" Then
            wart(PRINCIPZ.nopsum, 0)
            courbes(snst, disp, prit)
        End If
153600:
        lastlin(snst, disp, prit)
153898:
        comment(PRINCIPZ.lblanc, PRINCIPZ.cblanc, 1, prit)
153899:
        ' testkit(1) or a preview flag containing "o" ends the routine before print finishing.
        If PRINCIPZ.testkit(1) Then
            Exit Sub
        End If
154893:
        If InStr(PRINCIPZ.preview, "o") > 0 Then
            Exit Sub
        End If
154894:
        ' reponse = 1 also lands here; printfin runs only when selmodinlauf is 0.
        If selmodinlauf = 0 Then
            printfin()
        End If
154895:
        If PRINCIPZ.testkit(1) Then
            Exit Sub
        End If
        ' With selmodinlauf = 1 the routine returns to its caller without the repeat logic.
        If selmodinlauf = 1 Then
            Exit Sub
        End If
154896:
        ' pondu (with testvu(0) = 0), final or final2 restart the whole drawing from 35000;
        ' relance returns; otherwise execution reaches End, which terminates the application.
        If PRINCIPZ.t50 <> "X" Then
154897:
            If PRINCIPZ.pondu = "O" And testvu(0) = 0 Then GoTo 35000
154898:
            If PRINCIPZ.final = "o" Then GoTo 35000
154899:
            If PRINCIPZ.final2 = "o" Then GoTo 35000
            If PRINCIPZ.relance = "o" Then Exit Sub
        End If
155000:
        End
155600:
        ' The message shows the runtime error text, plus msgplus and a text from
        ' MESSAGIZ.mess(698).
        PRINCIPZ.errorplus()
        If PRINCIPZ.showmess(1, ErrorToString() & PRINCIPZ.msgplus & ". " & MESSAGIZ.mess(698, 0), 20, MESSAGIZ.mess(98, 0)) = 6 Then
155610:
            ' A return of 6 from showmess resumes at the statement after the failing one.
            Resume Next
        End If
        ' Any other answer clears the error and takes the quit path: repet is incremented, varquit
        ' is set to "O" and sortie is called.
        Resume 155630
155630:
        PRINCIPZ.repet = PRINCIPZ.repet + 1
        PRINCIPZ.varquit = "O"
        PRINCIPZ.sortie()
    End Sub

End Module
