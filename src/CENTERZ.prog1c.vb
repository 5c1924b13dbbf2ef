' Draws the Y axis, its tick marks and labels, then the X-axis scale and end tick, for graph
' instance snst, on screen when disp is 1 and on the printer whenever imprimif reports an active
' print target. Nearly all inputs and results live in module-level state: the scale (eyy, exx,
' hecr, hliu, cores, y1, y2 and sign flags) feeds the computed baseline pve, tick offset ady and
' label step q, which go on to expolog, prog1prity, grax1 and loscry. Once the axes are drawn, the
' curves, the last line, the comment and the print finish follow unless barpic or pixwycur is "o".
' Control may loop back to the start label for repeated passes, and the error trap either resumes
' or shuts down through sortie.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module CENTERZ


    ''' <summary>
    ''' snst selects the per-instance slot in the arrays exx, eyy, pvee, phii and ecxx, and it is
    ''' also passed to every display call; prit selects the printer context via printz.detcca.
    ''' </summary>
    Public Sub prog1c(ByRef snst As Short, ByVal disp As Short, ByVal prit As Short, Optional ByVal p4net As Short = 0)
        '*******************************************************************************
        '11/01/04=> 3.1.2.5
        '***************************************************

        Dim c, g, i As Short
        Dim w As Single
        Dim cd As Single
        Dim y, z As Short
        Dim d, e, f, h As Short
        Dim j, k, l, m, n, o As Single
        Dim p As Integer
        Dim q, r, s, t, v As Single
        Dim x As Double
        Dim aa As Short
        Dim ac As Integer
        Dim an As Short

33000:
        ' Every runtime error jumps to the trap at the end of the Sub, which either resumes at the
        ' next statement or shuts down.
        On Error GoTo 135600

        program = "center"
        modulo = "prog1c"
        mmodulo = modulo

        If yaxo = "Y" Then
            ynomu = "n"
        End If

        ' premod runs only after program and modulo are set, so it sees this routine's identity.
        premod()

        ax = 0

        f = 0

        ' aa is the printer slot index; the test imprimif(aa) > 0 decides every printer branch
        ' below.
        aa = printz.detcca(prit)
        If imprimif(aa) > 0 Then
            ac = 0
            printz.prz_forecolor(ac)
        End If

        ' For barpic or pixwycur "o", scaling, font setup and screen clearing are skipped, and the
        ' Sub exits after the axes are drawn.
        If barpic = "o" Or pixwycur = "o" Then GoTo 33011

        ' With reponse 1, all drawing is skipped and the routine goes straight to the print-finish
        ' stage.
        If reponse = 1 Then GoTo 134894

33001:
        an = snst
        calcech(an)

        ' When visu is not "o", nothing is drawn, and only the comment and finishing steps run.
        If visu <> "o" Then GoTo 133898
        If imprimif(aa) > 0 Then

33004:
            If tpfm < 2 Then
                printz.prz_scaleheight(0, hpt)
                printz.prz_scalewidth(0, lpt)
            End If

33005:
            printz.prz_fontname(printerv1)
            printz.prz_fontsize(printerv2)
            printz.prz_fontbold(printerv3)
            printz.prz_fontitalic(printerv4)
            printz.prz_fontunderline(printerv5)

            ' In 3D mode with cblanc 0, the usable width lecr2 shrinks by the horizontal part of
            ' the 10-unit depth offset, and lcou2 drops by one column; line3pe and line3e later
            ' use lcou2 for full-width grid lines.
            ex2 = exx(snst)
            If t3d = "O" And cblanc = 0 Then
                lecr2 = lecr - 10 * Math.Cos(0.785375F)
                lcou2 = lcou - 1
            Else
                lecr2 = lecr
                lcou2 = lcou
            End If
        Else
            If cblanc = 0 Then
                lcou2 = lcou - 1
            End If
            If cblanc > 0 Then
                lcou2 = lcou
            End If
        End If

33010:
        ' The screen is cleared only after bkc has set the instance's background.
        If disp = 1 Then
            an = snst
            bkc(an)
            displayz.drz_cls(191, snst)
        End If

33011:
        gry = 0
        ' co converts printer width units to screen columns and divides the axis-length
        ' calculation at the X-axis stage.
        co = lco / lpt

        If imprimif(aa) > 0 Then
33012:
            ' Landscape pages get a vertical label adjustment of 3, and portrait pages get 0;
            ' locatepr and py3 use this value.
            If mportrait <> "O" Then
33013:
                adj0yp = 3
33014:
            Else
33015:
                adj0yp = 0
33016:
            End If
33017:
        End If

        ' Snaps the baseline to a row grid of 16*cores units, using the nearer of the rows below
        ' and above, then adds one row and subtracts 3. Example with cores=1 and cd=100: cd/16 is
        ' 6.25, so j=6 and o=7; 0.25 <= 0.75 selects e=6, giving pve = 96-3+16 = 109.
        If dpixtab <> "O" Then
            If Not signy1 = -1 Then
                cd = hecr + eyy(snst) * y1
            Else
                cd = hecr - eyy(snst) * y1
            End If
            j = Int(cd / (16 * cores))
            o = j + 1
            ' On an exact tie, such as cd/16 = 7.5, the lower row j is chosen.
            If cd / (16 * cores) - j <= o - cd / (16 * cores) Then
                e = j
                pve = e * 16 * cores - 3 + 16 * cores
                cd = pve
            Else
                e = o
                pve = e * 16 * cores - 3 + 16 * cores
                cd = pve
            End If
            ' pvee keeps the baseline per instance, so other routines can reuse it for snst.
            pvee(snst) = cd
        Else
            z = z + 1
            pve = CShort(resov * cores / cores1p * gicald(Math.Abs(y2), Math.Abs(gicalp(y1, -y2))))
            pvee(snst) = pve
            cd = pve
        End If

        If debogwr = "O" Then
            an = 3
            printz.newfprint(an, "prog1c " & fonktion & " pve =" & pve)
        End If

33020:
        If x1 >= 0 Then

33022:
            ' l is the starting row of the Y axis line: 24 when the range is entirely
            ' non-positive, otherwise 17. Both l and h2 are scaled by cores before use.
            If y2 <= 0 Or signy2 = -1 Then l = 24 Else l = 17

33026:
            ' A range spanning zero extends the axis 32 units past hecr instead of 16.
            If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
                h2 = 32
            Else
                h2 = 16
            End If

            l = l * cores
            h2 = h2 * cores

            axe = "y"

33030:      'affichage d'axe
            If showax = "O" Then
                ' ph1 and ph2 are the X positions of the Y axis on screen and printer, widened by
                ' the label digit count sigf(sigy) and by the respective font size.
                ph1 = (sigf(sigy) + 2) * 8 * screenv2 / rscr + 12
                ph2 = (sigf(sigy) + imod) * 8 * printerv2 / rptr + 5
                phii(snst) = ph1
                If dpixtab = "O" Then
                    echellex(ph1)
                End If
            Else
                ph1 = 0
                ph2 = 0
                phii(snst) = 0
            End If

            If barpic <> "o" And 0 And bacpic = "O" And
               imprim = "o" Then
                backpic3(prit)
            End If

            If "oui" = "oui" And bacpic = "O" Then backpic1(snst, prit)

            If showax = "O" And disp = 1 Then

                ' p is the fill colour for the side bands painted left of the axis and right of
                ' lecr; it depends on dpixtab.
                If dpixtab = "O" Then
                    p = 12615935
                Else
                    p = 12632256
                End If
33032:
                If t3d <> "O" Then
                    ' These BF boxes clear the margins outside the plot area, and gdscr is called
                    ' between the two fills.
                    displayz.drz_line(191, snst, ph1, 0, -ph1, resovs, 0, 1, p, "BF")
                    gdscr((snst))
                    displayz.drz_line(191, snst, lecr, 0, resohs, resovs, 0, 1, p, "BF")
                    If dpixtab = "O" Then
                        lncol = 16711680
                        displayz.drz_line(191, snst, ph, 5, ph, hecr - 5, 0, 0, lncol, "")
                    Else
                        lncol = 0
                        displayz.drz_line(191, snst, ph1, l, ph1, hecr + h2, 0, 0, lncol, "")
                    End If
                Else
                    displayz.drz_line(191, snst, ph1, 0, -ph1, resovs, 0, 1, p, "BF")
                    gdscr((snst))
                    displayz.drz_line(191, snst, lecr, 0, resohs, resovs, 0, 1, p, "BF")
                    displayz.drz_line(191, snst, 0, margey, lecr, -margey, 0, 1, p, "BF")

                    ' In 3D mode the axis is drawn through line3e, with the same angle and depth
                    ' 10 that the tick marks use.
                    line3e(snst, ph1, margey, ph1, hliu * 16 * cores + margey, 0.785375F, 10, QBColor(0))
                End If

            End If

33033:
            If imprimif(aa) > 0 And showax = "O" Then

                ' The axis is drawn at width tunax, then the width is reset to 1 so that later
                ' printer lines are thin.
                printz.prz_drawwidth(CShort(tunax))

                If t3d <> "O" Then
                    ' minumv caps the axis end at 95% of resov, so the line stays on the page.
                    printz.prz_line(ph2, l, ph2, minumv(hecr + h2, resov * 0.95), 0, 0, -1, "", "prog1c")
                Else
                    line3pe(ph2, l, ph2, minumv(hecr + margey, resov * 0.95), 0.785375F, 10, QBColor(0), prit)
                End If

                printz.prz_drawwidth(1)

            End If

            If showax = "O" Then

                prefix1(snst, disp, prit)

33040:
                li = 1 / (hecr / hliu)
33041:
                ' For a one-sided range, maxi is the largest value that fits above margey, plus
                ' |epsilon|. For a range crossing zero, it is the larger of |y1| and |y2|, and y1
                ' wins a tie.
                If y2 <= 0 Or signy2 = -1 Or (y1 >= 0 And signy1 <> -1) Then
                    maxi = (hecr - margey) / eyy(snst) + Math.Abs(epsilon)
                End If

33042:
                If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
33043:
                    If Math.Abs(y1) >= Math.Abs(y2) Then
                        maxi = Math.Abs(y1)
                    End If
33044:
                    If Math.Abs(y2) > Math.Abs(y1) Then
                        maxi = Math.Abs(y2)
                    End If
33045:
                End If

33150:
                semilog()
33160:
                ynom()

33191:
33192:
                ' For a range crossing zero, this finds migry, the grid value nearest zero among
                ' the rows stepped by sgrad1, keeping its sign. The start value uses k=1 unless
                ' dpixtab is "O", where it uses k=0.
                If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
33194:
                    If Not signy1 = -1 Then
                        m = y1
                    Else
                        m = -y1
                    End If
                    g = hliu

33198:
                    If dpixtab <> "O" Then k = 1 Else k = 0
                    gry = (hliu - k) * 16 * cores / eyy(snst) + m

                    migry = gry

33200:
                    For k = sgrad1 To hliu Step sgrad1
33202:
                        gry = (hliu - k) * 16 * cores / eyy(snst) + m

33204:
                        If Math.Abs(gry) < Math.Abs(migry) Then
33206:
                            If gry < 0 Then migry = -Math.Abs(gry)
33208:
                            If gry >= 0 Then migry = Math.Abs(gry)
33210:
                        Else
33211:
                        End If
33214:
                    Next k
33216:
                Else
33218:
                    ' For one-sided ranges there is no offset (m=0), and every row up to hliu is
                    ' labelled.
                    m = 0
                    g = hliu
33220:
                End If

                ' ady is a row offset from DECLIZ.calcul.xady; each tick and label is shifted by
                ' ady*16*cores units.
                ady = DECLIZ.calcul.xady(pve, g, cores)

                d = 0
                an = snst
                forcol(an)

33221:
                ' q is the value step per label row. With hecr=176, cores=1 and hliu=11, q =
                ' 160/10 = 16.
                q = (hecr - 16 * cores) / (hliu - 1)
                If debogwr = "O" Then
                    an = 3
                    printz.newfprint(an, "prog1c " & fonktion & "migry = " & migry & "ady = " & ady)
                End If

                '------------------- LECTURE AXE DES ORDONNEES (penvy=1)
33222:
                ' Each iteration places one tick and one label. The sign case sets w (the row
                ' value passed to expolog), c (its direction) and i (the row shift).
                For n = igrad1 To g Step sgrad1

                    h = borbin(n, (igrad1), (g), sgrad1)

                    d = d + 1

33224:
                    ' When y1 >= 0 and y2 <= 0 both hold, the later block wins, so w=-n, c=-1 and
                    ' i=-1.
                    If y1 >= 0 And signy1 <> -1 Then
33226:
                        'pour lecture la plus vers la gauche possible
                        w = (hliu + 1) - n
                        c = 1
                        i = 0
33228:
                    End If

33230:
                    If y2 <= 0 Or signy2 = -1 Then
33232:
                        w = -n
                        c = -1
                        i = -1
33234:
                    End If

33236:
                    If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
33238:
                        ' With yaxo "Y", the label index counts down from ynumi using the
                        ' iteration counter d rather than from hliu.
                        If yaxo <> "Y" Then
                            w = (hliu + 1) - n
                        Else
                            w = (ynumi - d) + 1
                        End If

                        c = 1
                        i = 0
33240:
                    End If

33241:
                    If imprimif(aa) > 0 Then

                        ' The tick Y is (n+i+loin)*16*cores*coin + ady*16*cores. With n=1, i=0,
                        ' loin=0, coin=1, cores=1 and ady=2, that is 16+32 = 48.
                        printz.prz_currenty((n + i + loin) * 16 * cores * coin + ady * 16 * cores, 0, 0)
                        printz.prz_currentx(ph2, 0, 0)

                        s = printz.prs_currentx(printz.pzcase)
                        t = printz.prs_currenty(printz.pzcase)

                        If tracklin = "n" Then

                            If t3d <> "O" Then
                                printz.prz_line(s, t, s - 5, t, 0, 0, -1, "", "prog1c")
                            Else
                                printz.prz_line(s, t, s + Math.Cos(0.785375F) * 10 * 2, t - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "", "prog1c")
                            End If

                        Else

                            ' And binds tighter than Or, so a full-width dashed grid line is drawn
                            ' when row n is more than one row away from the baseline row P =
                            ' CShort(pve/(16*cores)) and P-(n+1) is a multiple of 5. With pve=109,
                            ' P=7: n=1 gives -6 and 5/5=1, so it gets a grid line, while n=2 gives
                            ' 4/5, so it gets a short tick.
                            If n - CShort(pve / (16 * cores)) > 1 And Int((CShort(pve / (16 * cores)) - (n + 1)) / 5) = (CShort(pve / (16 * cores)) - (n + 1)) / 5 Or
                               n - CShort(pve / (16 * cores)) < -1 And Int((CShort(pve / (16 * cores)) - (n + 1)) / 5) = (CShort(pve / (16 * cores)) - (n + 1)) / 5 Then

                                printz.prz_drawwidth(1)
                                printz.prz_drawstyle(1)

                                If t3d <> "O" Then
                                    printz.prz_line(s, t, s + lcou * 8 - ph2, t, 0, 0, QBColor(8), "", "prog1c")
                                Else
                                    line3pe(s, t, s + lcou2 * 8 - ph2, t, 0.785375F, 10, QBColor(8), prit)
                                End If

                                ' Width and style are restored to tunax and solid after the dashed
                                ' grid line, before the next tick.
                                printz.prz_drawwidth(CShort(tunax))
                                printz.prz_drawstyle(0)

                            Else

                                If t3d <> "O" Then
                                    printz.prz_line(s, t, s - 5, t, 0, 0, -1, "", "prog1c")
                                Else
                                    printz.prz_line(s, t, s + Math.Cos(0.785375F) * 10 * 2, t - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "", "prog1c")
                                End If
                            End If
                        End If
                    End If

                    If disp = 1 Then

33242:
                        displayz.drz_currenty(191, snst, (n + i + loin) * 16 * cores * coin + ady * 16 * cores, 0, 0)
                        displayz.drz_currentx(191, snst, ph1, 0, 0)

                        r = displayz.drs_currentx(191, snst)
                        v = displayz.drs_currenty(191, snst)

                        If tracklin = "n" Then

                            If t3d <> "O" Then
                                displayz.drz_line(191, snst, r, v, r - 5, v, 0, 0, 0, "")
                            Else
                                displayz.drz_line(191, snst, r, v, r + Math.Cos(0.785375F) * 10 * 2, v - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "")
                            End If
                        Else

                            ' Same grid-line test as the printer branch, so screen and paper mark
                            ' the same rows.
                            If n - CShort(pve / (16 * cores)) > 1 And Int((CShort(pve / (16 * cores)) - (n + 1)) / 5) = (CShort(pve / (16 * cores)) - (n + 1)) / 5 Or
                               n - CShort(pve / (16 * cores)) < -1 And Int((CShort(pve / (16 * cores)) - (n + 1)) / 5) = (CShort(pve / (16 * cores)) - (n + 1)) / 5 Then

                                If t3d <> "O" Then
                                    displayz.drz_line(191, snst, r, v, r + lcou * 8 - ph1, v, 0, 0, QBColor(7), "")
                                Else
                                    line3e(snst, r, v, r + lcou2 * 8 - ph1, v, 0.785375F, 10, QBColor(7))
                                End If

                            Else

                                If t3d <> "O" Then
                                    displayz.drz_line(191, snst, r, v, r - 5, v, 0, 0, 0, "")
                                Else
                                    displayz.drz_line(191, snst, r, v, r + Math.Cos(0.785375F) * 10 * 2, v - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "")
                                End If
                            End If
                        End If

                        ' loscry receives the same n, i and ady used for the tick, so the screen
                        ' label lines up with it.
                        loscry(snst, n, i, ady)
                    End If

33244:
                    expolog(w, c, q, migry, m, snst, h)

                    If imprimif(aa) > 0 Then
                        locatepr(n, i, adj0yp, ady, prit)
                    End If

                    ' seuil is the threshold on |gry| for treating a row as the zero line in 3D
                    ' mode; it is 1.001 when aproxor is "o", else 0.001.
                    If aproxor = "o" Then
                        seuil = 1.001
                    Else
                        seuil = 0.001
                    End If

                    ' At the zero row, the screen and printer positions (cx3/cy3, px3/py3) and the
                    ' value gry3 are recorded. gry3 is exponentiated on a semilog scale and
                    ' otherwise scaled by 10^(-fac).
                    If t3d = "O" And Math.Abs(gry) < seuil Then
                        If disp = 1 Then
                            cx3 = displayz.drs_currentx(191, snst)
                            cy3 = (n + i) * 16 * cores + ady * 16 * cores - (10 - y) * (screenv2 / 8 - 1.6)
                        End If
                        If imprimif(aa) > 0 Then
                            px3 = printz.prs_currentx(printz.pzcase)
                            py3 = (n + i) * 16 * cores + ady * 16 * cores + 1.5 * adj0yp - ady3
                        End If
                        If echelle = "semilog" Then
                            gry3 = Math.Exp(Math.Abs((w - c + 1) * q / eyy(snst) + m - epsilon - migry))
                        Else
                            gry3 = ((w - c + 1) * q / eyy(snst) + m - epsilon - migry) * 10 ^ (-fac)
                        End If
                    End If

33380:
                    ' For a range crossing zero, the label at a value within 0.00001 of zero is
                    ' not printed.
                    If Not ((y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) And Math.Abs(gry) < 0.00001) Then
                        prog1prity(snst, sigy, disp, prit)
                    End If

                    If debogwr = "O" Then
                        an = 3
                        printz.newfprint(an, "module = " & modulo & " : " & fonktion & " : instance = " & CInt(snst) & "valeur graduation y = " & gry)
                    End If

33390:
33400:
                Next n
                '------------------------ FIN  LECTURE AXE DES ORDONNEES  (penvy=1).

            End If

33420:
        End If

63000:
        axe = "x"

        If showax = "O" Then
63010:
            If qdat <> "o" And qdat <> "O" Then
63019:
                ' x is the value span the X axis can show: the columns left after the label
                ' margin, converted through co and exx, plus |delta|. factorfax turns it into the
                ' exponent fax, so fax=2 gives ecx=100.
                x = (lcou - (sigf(sigy) + 2.625)) / co / exx(snst) + Math.Abs(delta)
63020:
                factorfax(x)
                ecx = 10 ^ fax
                ecxx(snst) = ecx
63039:
            Else
63040:
                ' With qdat set, no power-of-ten scale factor is kept for X.
                ecx = 0
                ecxx(snst) = 0
63041:
            End If

83000:
            If imprimif(aa) > 0 And barpic <> "o" Then
                printz.prz_drawwidth(CShort(tunax))
            End If

83040:
            li = hliu / hecr

83050:
            If x1 >= 0 Then

                pasx()
                axe = "y/x"
                ' grax1 draws the X graduations on the baseline cd. esp, from calesp, is the end
                ' spacing used to place the closing screen tick.
                grax1(snst, cd, "1c", disp, prit)
                esp = calesp()

                If disp = 1 Then
83260:
                    ' An 8-unit upward tick closes the X axis at column lcou-esp on screen and at
                    ' lcou-0.5 on paper, only while limd1 or limd2 is below lcou.
                    If limd1 < lcou Then
83270:
                        displayz.drz_currenty(191, snst, pve, 0, 0)
                        displayz.drz_currentx(191, snst, (lcou - esp) * cof8, 0, 0)

                        r = displayz.drs_currentx(191, snst)
                        v = displayz.drs_currenty(191, snst)

                        If ynomu <> "O" Or yaxo = "Y" Then
                            displayz.drz_line(191, snst, r, v, r, v - 8, 0, 0, 0, "")
                        End If

83275:
                    Else
83280:
                    End If

                End If

83271:
                If imprimif(aa) > 0 And limd2 < lcou Then

                    printz.prz_currenty(pve, 0, 0)
                    printz.prz_currentx((lcou - 0.5) * cof8, 0, 0)

                    s = printz.prs_currentx(printz.pzcase)
                    t = printz.prs_currenty(printz.pzcase)

                    printz.prz_drawwidth(1)

                    If ynomu <> "O" Or yaxo = "Y" Then
                        printz.prz_line(s, t, s, t - 8, 0, 0, -1, "", "prog1c")
                    End If

83290:
                End If
83300:
            End If
        End If

        ' The axis-only modes stop here, before the curves are drawn.
        If barpic = "o" Or pixwycur = "o" Then Exit Sub

130000:
        If visu = "o" Then
            ' wart runs before courbes, so the curves are drawn after the axes.
            wart(nopsum, 0)
            courbes(snst, disp, prit)
        End If

133600:
        lastlin(snst, disp, prit)

133898:
        comment(lblanc, cblanc, 1, prit)

133899:
        ' testkit(1), an "o" in preview, or selmodinlauf 1 stop the routine before or after
        ' printfin.
        If testkit(1) = True Then Exit Sub

134893:
        If InStr(preview, "o") > 0 Then Exit Sub

134894:
        If selmodinlauf = 0 Then
            printfin()
        End If

134895:
        If testkit(1) = True Then Exit Sub
        If selmodinlauf = 1 Then Exit Sub

134896:
        If t50 = "X" Then GoTo 135000
134897:
        ' Each of these conditions restarts the whole drawing from the first label, so prog1c
        ' repeats until every flag is cleared.
        If pondu = "O" And testvu(0) = 0 Then GoTo 33000
134898:
        If final = "o" Then GoTo 33000
134899:
        If final2 = "o" Then GoTo 33000
        If relance = "o" Then Exit Sub

135000:
        End

135600: 'error trap
        ' On error, showmess returning 6 resumes at the statement after the failure. Any other
        ' answer increments repet, sets varquit to "O" and calls sortie.
        errorplus()

        If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
135610:
            Resume Next
        End If
        Resume 135630

135630:
        repet = repet + 1
        varquit = "O"

        sortie()

    End Sub

End Module
