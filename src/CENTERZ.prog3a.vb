' Draws a chart's vertical axis, its graduations and gridlines, and the horizontal axis scale for
' instance snst, on screen when disp is 1 and on the printer when imprimif(c) is positive, then
' hands off to curve drawing, trailing lines, comments and print finishing. Control runs from
' setup (premod, calcech, fonts, clearing) to the bottom position pve and the axis position ph,
' then a loop over graduations k that draws each tick and calls expolog, locatepr and prog1prity
' for its label. After that comes the x scale (ecx) and grax3. Results are shared through
' module-level state such as pvee, phii, ecxx, gry and axe, most of them indexed by snst. Errors
' go to bye, where the user either resumes or quits through sortie.
Imports System.math
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.PowerPacks
Imports VB = Microsoft.VisualBasic

Partial Module CENTERZ
    ''' <summary>
    ''' snst indexes the per-instance arrays (pvee, phii, exx, eyy, ecxx). A disp of 1 turns on the
    ''' screen drawing branches, and prit is passed to detcca and to each printing helper.
    ''' </summary>
    Public Sub prog3a(ByRef snst As Short,
                      ByVal disp As Short,
                      ByVal prit As Short,
                      Optional ByVal p4net As Short = 0)


        Dim k, n, yoff As Single
        Dim ci As Single
        Dim k1, pp, h, ux, c, ncount, g As Short
        Dim k2, y, z1, ax As Short
        Dim z, z2, pi1, pi2, pi3, firsty, xi As Single
        Dim r, s, t, v As Single
        Dim xdelta As Double
        Dim p As Integer
        Dim er As String
' Re-entry point for the GoTo statements at the end, so a rerun repeats premod and all of the
' setup.
jumpin3:
37000:  On Error GoTo bye
        program = "center"
        ' modulo goes into the debug trace message written inside the graduation loop.
        modulo = "prog3a"
        mmodulo = modulo
        If yaxo = "X" Then ynomu = "n"
        premod()
        PRINCIPZ.ax = 0
        pp = 0
        ' Every printer branch below is gated on imprimif(c) > 0, with c taken from detcca(prit).
        c = detcca(prit)
        If imprimif(c) > 0 Then
            Call prz_forecolor(0)
        End If
        ' When barpic or pixwycur is "o", screen setup is skipped, and the routine returns
        ' straight after the x axis, before curves and print finishing.
        If barpic = "o" Or pixwycur = "o" Then GoTo 37011
        ' A reponse of 1 skips all drawing and jumps to the print-finishing stage.
        If reponse = 1 Then GoTo 174894
        'ecran
37001:  k1 = snst
        Call calcech(k1)
        ' If visu is not "o", every axis is skipped and only the comment and finishing stage runs.
        If visu <> "o" Then GoTo 173898
        If imprimif(c) > 0 Then
37004:
            If tpfm < 2 Then Call prz_scaleheight(0, hpt) : Call prz_scalewidth(0, lpt)
37005:
            Call prz_fontname(printerv1)
            Call prz_fontsize(printerv2)
            Call prz_fontbold(printerv3)
            Call prz_fontitalic(printerv4)
            Call prz_fontunderline(printerv5)
            ex2 = exx(snst)
            If t3d = "O" And cblanc = 0 Then
                ' In 3D mode with cblanc zero, lecr2 shrinks by 10·Cos of the fixed angle (about
                ' 7.07) and lcou2 by one. These shortened lengths are used by the 3D printed
                ' gridlines.
                lecr2 = lecr - (10! * Cos(0.785375!))
                lcou2 = lcou - 1
            Else
                lecr2 = lecr
                lcou2 = lcou
            End If
        End If
37010:  If disp = 1 Then
            k1 = snst
            Call bkc(k1)
            Call drz_cls(191, snst)
        End If
37011:  gry = 0#
        ' co is a divisor in xdelta later on, so a zero lpt raises an error that lands in bye.
        co = lco / lpt

        If imprimif(c) > 0 Then
37012:
            If mportrait <> "O" Then
37013:
                ' adj0yp is the offset passed to locatepr for printed labels: 6 when mportrait is
                ' not "O", and 8 when it is.
                adj0yp = 6
37014:
            Else
37015:
                adj0yp = 8
37016:
            End If
37017:
        End If
        If dpixtab <> "O" Then
            If showax = "O" Then
                ' With axes shown, hecr + 16 is rounded down to a multiple of 16. For example,
                ' hecr = 300 gives 316, then Int(19.75) = 19, so pve = 304.
                pve = hecr + 16
                g = Int(pve / 16)
                pve = g * 16 - 0
                pvee(snst) = pve
            Else
                pve = hecr
                pvee(snst) = hecr
            End If
        Else
            ncount = ncount + 1
            ' In pixel-table mode, pve is scaled by cores/cores1p instead of being snapped, and
            ' echelley receives it along with y1 and y2.
            pve = (hecr + 16) * cores / cores1p
            pvee(snst) = pve
            ci = pve
            Call echelley(y1, y2, pve)
        End If
        If debogwr = "O" Then
            k1 = 3 : er = "prog3a " & fonktion & " pve =" & pve : Call newfprint(k1, er)
        End If
57000:
        ' The vertical axis and its graduations are drawn only when the x range straddles zero.
        If x1 < 0 And x2 > 0 Then
57002:
            If y2 <= 0 Or signy2 = -1 Then
57004:
                ' yoff lengthens the axis line past hecr: 24 when the y range is non-positive or
                ' signy2 is -1, otherwise 17.
                yoff = 24
57006:
            Else
57008:
                yoff = 17
57010:
            End If
            axe = "y"
            xi = calko()
            If dpixtab <> "O" Then
57012:
                ' ph is the available width divided by gicalpd(...), then snapped to 8·n + 5. For
                ' example, 100.3 gives Int(12.5) = 12, so ph = 101.
                ph = ((lecr - 16) * 1) / (gicalpd(Abs(x1), Abs(x2), Abs(x1) * xi))
57014:
                y = Int(ph / 8)
57016:
                ph = y * 8 + 5
                ' If the snapped ph leaves less than 8·sigf(sigy) before lecr, it is recomputed
                ' with that amount subtracted first and snapped again.
                If ph < lecr - 8 * sigf(sigy) Then
                    ph1 = ph
                    ph2 = ph
                Else
                    ph = ((lecr - 16 - 8 * sigf(sigy)) * 1) / (gicalpd(Abs(x1), Abs(x2), Abs(x1) * xi))
                    y = Int(ph / 8)
                    ph = y * 8 + 5
                    ph1 = ph
                    ph2 = ph
                End If
                phii(snst) = ph1
            Else
                ' Pixel-table mode derives ph from gicald with no 8-unit snapping, and CShort
                ' rounds the result.
                ph = CShort(lecr * gicald(Abs(x1), Abs(gicalp(x1, -x2))))
                phii(snst) = ph
                ph1 = ph : ph2 = ph
            End If
            If barpic <> "o" And 0 = True And bacpic = "O" And imprim = "o" Then
                Call backpic3(prit)
            End If
            If "oui" = "oui" And bacpic = "O" Then
                Call backpic1(snst, prit)
            End If
            If showax = "O" And disp = 1 Then
                If dpixtab = "O" Then
                    ' p is the fill colour for the "BF" call drawn from lecr across to resoh -
                    ' lecr. Its value depends on dpixtab.
                    p = 12615935
                Else
                    p = 12632256
                End If
57020:          If t3d <> "O" Then
                    Call drz_line(191, snst, lecr, 0, resoh - lecr, resovs, 0, 1, p, "BF")
                    k2 = snst : Call gdscr(k2)
                    If dpixtab = "O" Then
                        lncol = 16711680
                        Call drz_line(191, snst, ph, 5, ph, hecr - 5, 0, 0, lncol, "")
                    Else
                        lncol = 0
                        Call drz_line(191, snst, ph, margey, ph, hecr + yoff, 0, 0, lncol, "")
                    End If
                Else
                    Call drz_line(191, snst, lecr, 0, resoh - lecr, resovs, 0, 1, p, "BF")
                    k2 = snst : Call gdscr(k2)
                    ' 3D mode draws the axis with line3e, using the fixed angle and a length of
                    ' 10.
                    Call line3e(snst, ph, margey, ph, hecr + yoff, 0.785375!, 10, QBColor(0))
                End If
            End If
57021:      If imprimif(c) > 0 And showax = "O" Then
                If t3d <> "O" Then
                    ' The printed axis uses width tunax, and the width is restored to 1
                    ' afterwards.
                    ax = tunax
                    Call prz_drawwidth(ax)
                    Call prz_line(ph, yoff, ph, hecr + yoff, 0, 0, -1, "", "prog3a")
                    ax = 1
                    Call prz_drawwidth(ax)
                Else
                    Call line3pe(ph, yoff, ph, hecr + yoff, 0.785375!, 10, QBColor(0), prit)
                End If
            End If
            If showax = "O" Then
                Call prefix3(snst, disp, prit)
                'graduations
57040:          li = 1 / (hecr / hliu)
                'graduations
57070:          li = 1 / (hecr / hliu)
                'graduations
57071:          If y2 <= 0 Or signy2 = 1 Or (y1 >= 0 And signy1 <> -1) Then maxi = (hecr - margey) / eyy(snst) + Abs(epsilon)
57072:          If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
57073:              If Abs(y1) >= Abs(y2) Then maxi = Abs(y1)
57074:              If Abs(y2) > Abs(y1) Then maxi = Abs(y2)
57075:          End If
57150:          Call semilog()
57160:          Call ynom()
57214:          If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
57216:              firsty = y1
57218:              n = 1
                    ' Seeds migry with the n = 1 value. The loop then keeps the gry of smallest
                    ' magnitude. For example, with hliu = 10, cores = 1, eyy = 16, firsty = -4 and
                    ' sgrad1 = 1, n = 6 gives 0.
                    gry = (hliu - n) * 16 * cores / eyy(snst) + firsty
                    migry = gry
57220:              For n = sgrad1 To hliu Step sgrad1
57222:                  gry = (hliu - n) * 16 * cores / eyy(snst) + firsty
57224:                  If Abs(gry) < Abs(migry) Then
57226:                      If gry < 0 Then migry = -Abs(gry)
57228:                      If gry >= 0 Then migry = Abs(gry)
57230:                  Else
57232:                  End If
57234:              Next n
                    ' A straddling range loops up to hliu. Otherwise it loops to hliu + 1 - k4,
                    ' with firsty and migry set to zero.
                    h = hliu
57236:          Else
57238:              firsty = 0
                    migry = 0
                    h = hliu + 1 - k4
57240:          End If
                ' k1 counts loop passes and becomes the label index when yaxo is "Y".
                k1 = 0
                ax = snst : Call forcol(ax)
57241:          z2 = (hecr - 16 * cores) / (hliu - 1)
57242:          For k = igrad1 To h Step sgrad1
                    ' The borbin result k2 is handed to expolog for this graduation.
                    k2 = borbin(k, igrad1, h, sgrad1) : k1 = k1 + 1
57244:              If y1 >= 0 And signy1 <> -1 Then
57246:                  If yaxo <> "Y" Then
                            ' The label index counts down from hliu unless yaxo is "Y". ux, which
                            ' is -1 or 0, goes to loscry and locatepr.
                            z = hliu + 1 - k
                        Else
                            z = ynumi - k1 + 1
                        End If
                        If yaxo <> "Y" Then
                            ux = -1
                        Else
                            ux = 0
                        End If
                        z1 = k4
57248:              End If
57250:              If y2 <= 0 Or signy2 = -1 Then
57252:                  z = -k
                        ' Later range tests can overwrite z and z1 set by earlier ones. For a
                        ' straddling range, z is hliu + 1 - k.
                        z1 = -1
57254:              End If
57258:              If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
57260:                  firsty = y1
57262:                  z = hliu + 1 - k
                        z1 = 1
                        ux = 0
57264:              Else
57266:                  firsty = 0
57268:              End If
57270:              If imprimif(c) > 0 Then
                        ' Tick height: pve = 304, k = 3, loin = 1, cores = 1 and coin = 1 give
                        ' 272. The position actually set is read back into s and t.
                        pi1 = pve - (k - loin) * 16 * cores * coin
                        Call prz_currenty(pi1, 0, 0)
                        pi1 = ph
                        Call prz_currentx(pi1, 0, 0)
                        s = prs_currentx(pzcase)
                        t = prs_currenty(pzcase)
                        ' When tracklin is "n", every tick is a short 5-unit stub, or in 3D a
                        ' diagonal of length 20 along the fixed angle.
                        If tracklin = "n" Then
                            If t3d <> "O" Then
                                pi1 = s + 5
                                Call prz_line(s, t, pi1, t, 0, 0, -1, "", "prog3a")
                            Else
                                pi1 = s + Cos(0.785375!) * 10 * 2 : pi2 = t - Sin(0.785375!) * 10 * 2
                                Call prz_line(s, t, pi1, pi2, 0, 0, QBColor(8), "", "prog3a")
                            End If
                        Else
                            ' This is true for k = 1, 6, 11 and so on. Those graduations get a
                            ' full gridline, and the others get a short tick.
                            If Int((k - 1) / 5) = ((k - 1) / 5) Then
                                ax = 1
                                Call prz_drawwidth(ax)
                                ax = 1
                                Call prz_drawstyle(ax)
                                ' Gridlines within 1% of pve are skipped. With pve = 304, any t at
                                ' or above 300.96 draws nothing.
                                If t < pve * 0.99 Then
                                    If t3d <> "O" Then
                                        pi2 = s - ph2

                                        Call prz_line(s, t, pi2, t, 0, 0, QBColor(8), "", "prog3a")
                                        ' The gridline extends left by ph2 and right by lcou·8 -
                                        ' ph2, measured from the tick.
                                        pi2 = s + lcou * 8 - ph2

                                        Call prz_line(s, t, pi2, t, 0, 0, QBColor(8), "", "prog3a")
                                    Else
                                        Call line3pe(s, t, s - ph2, t, 0.785375!, 10, QBColor(8), prit)
                                        Call line3pe(s, t, s + lcou2 * 8 - ph2, t, 0.785375!, 10, QBColor(8), prit)
                                    End If
                                End If
                                ' Restores the axis width tunax and style 0 after a gridline was
                                ' drawn at width 1.
                                ax = tunax
                                Call prz_drawwidth(ax)
                                ax = 0
                                Call prz_drawstyle(ax)
                            Else
                                If t3d <> "O" Then
                                    pi2 = s + 5 : Call prz_line(s, t, pi2, t, 0, 0, -1, "", "prog3a")
                                Else
                                    pi2 = s + Cos(0.785375!) * 10 * 2 : pi3 = t - Sin(0.785375!) * 10 * 2
                                    Call prz_line(s, t, pi2, pi3, 0, 0, QBColor(8), "", "prog3a")
                                End If
                            End If
                        End If
                    End If
                    ' Screen mirror of the printer branch, with gridlines in QBColor(7) and lcou
                    ' rather than lcou2 in 3D.
                    If disp = 1 Then
57272:                  pi1 = pve - (k - loin) * 16 * cores * coin
                        Call drz_currenty(191, snst, pi1, 0, 0)
                        Call drz_currentx(191, snst, ph, 0, 0)
                        r = drs_currentx(191, snst)
                        v = drs_currenty(191, snst)
                        If tracklin = "n" Then
                            If t3d <> "O" Then
                                Call drz_line(191, snst, r, v, r + 5, v, 0, 0, 0, "")
                            Else
                                Call drz_line(191, snst, r, v, r + Cos(0.785375!) * 10 * 2, v - Sin(0.785375!) * 10 * 2, 0, 0, QBColor(8), "")
                            End If
                        Else
                            If Int((k - 1) / 5) = ((k - 1) / 5) Then
                                If v < pve * 0.99 Then
                                    If t3d <> "O" Then
                                        Call drz_line(191, snst, r, v, r - ph2, v, 0, 0, QBColor(7), "")
                                        Call drz_line(191, snst, r, v, r + lcou * 8 - ph2, v, 0, 0, QBColor(7), "")
                                    Else
                                        Call line3e(snst, r, v, r - ph2, v, 0.785375!, 10, QBColor(7))
                                        Call line3e(snst, r, v, r + lcou * 8 - ph2, v, 0.785375!, 10, QBColor(7))
                                    End If
                                End If
                            Else
                                If t3d <> "O" Then
                                    Call drz_line(191, snst, r, v, r + 5, v, 0, 0, 0, "")
                                Else
                                    Call drz_line(191, snst, r, v, r + Cos(0.785375!) * 10 * 2, v - Sin(0.785375!) * 10 * 2, 0, 0, QBColor(8), "")
                                End If
                            End If
                        End If
                        ' loscry receives the graduation k and ux for the screen label.
                        Call loscry(snst, k, ux, ady)
                    End If
57276:              Call expolog(z, z1, z2, migry, firsty, snst, k2)
                    ' locatepr places the printed label using adj0yp from the orientation choice.
                    If imprimif(c) > 0 Then
                        Call locatepr(k, ux, adj0yp, ady, prit)
                    End If
                    Call aproxo(prit)
57432:              Call prog1prity(snst, sigy, disp, prit)
                    If debogwr = "O" Then
                        ' The trace records the latest gry from expolog's context for this
                        ' graduation.
                        ax = 3 : er = "module = " & modulo & " : " & fonktion & " : instance = " & snst & "valeur graduation y = " & gry
                        Call newfprint(ax, er)
                    End If
57434:
57440:          Next k
57450:      End If
        End If
67000:  axe = "x"
        ' The x scale is computed only when axes are shown.
        If showax = "O" Then
67010:      If qdat <> "o" And qdat <> "O" Then
67019:          xdelta = (lcou - (sigf(sigy) + 2.625)) / co / exx(snst) + Abs(delta)
67020:          factorfax(xdelta)
                ' factorfax sets fax from xdelta, and ecx is its power of ten (fax = 2 gives 100).
                ' When qdat is "o" or "O", ecx is zero instead.
                ecx = 10 ^ fax
                ecxx(snst) = ecx
67039:      Else
67040:          ecx = 0
                ecxx(snst) = 0
            End If
67041:      If y1 >= 0 And signy1 <> -1 Then ' axe x en bas
                If imprimif(c) > 0 And barpic <> "o" Then
                    ax = tunax : Call prz_drawwidth(ax)
                End If
67500:          If x1 < 0 And x2 > 0 Then
                    ' grax3 runs only when the y range is non-negative and the x range straddles
                    ' zero, and it receives the axis position ph.
                    Call grax3(snst, ph, 0, "3a", disp, prit)
67698:          End If
67760:      End If
        End If
        If barpic = "o" Or pixwycur = "o" Then Exit Sub
170000: If visu = "o" Then
            ' Curves are drawn only when visu is "o", after wart.
            Call wart(nopsum, 0)
            Call courbes(snst, disp, prit)
        End If
173600:
        ' The visu test at the top jumps past this, straight to comment.
        Call lastlin(snst, disp, prit)
173898: Call comment(lblanc, cblanc, 1, prit)
173899: If testkit(1) = True Then Exit Sub
174893: If InStr(preview, "o") > 0 Then Exit Sub
174894: If selmodinlauf = 0 Then Call printfin()
174895: If testkit(1) = True Then Exit Sub
        ' A selmodinlauf of 1 leaves without the rerun checks. A t50 of "X" falls through to End.
        If selmodinlauf = 1 Then Exit Sub
174896: If t50 = "X" Then
174897: ElseIf pondu = "O" And testvu(0) = 0 Then
            ' pondu "O" with testvu(0) zero, final "o" or final2 "o" each restart the whole
            ' routine at jumpin3.
            GoTo jumpin3
174898: ElseIf final = "o" Then
            GoTo jumpin3
174899: ElseIf final2 = "o" Then
            GoTo jumpin3
        ElseIf relance = "o" Then
            Exit Sub 'c'est le fichier peda
        End If
175000: End
        'erreur
bye:
175600: Call errorplus()
        ' A showmess result of 6 resumes at the statement after the one that failed.
        If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
175610:     Resume Next
        End If
        ' Any other answer increments repet, sets varquit to "O" and calls sortie.
        Resume 175630
175630: repet = repet + 1 : varquit = "O" : Call sortie()
    End Sub
End Module
