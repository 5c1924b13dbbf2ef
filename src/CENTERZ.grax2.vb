' Draws the vertical tick marks or gridlines along a chart's horizontal axis, then writes their
' labels. Each step is done for the screen surface and, when printing is active, for the printer
' as well. The first loop walks axis offsets from zero in steps of pas1*co, turns each into a
' device position, and draws a short tick, a slanted 3D tick, or a full gridline chosen by the pr
' code. The second loop walks label offsets from pas02 in steps of pas2*co and turns each into a
' scaled number or a calendar date before handing it to the label routines. Both loops read and
' write module-level state shared across CENTERZ.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math
Imports System.Text
Partial Module CENTERZ

    ''' <summary>
    ''' snst is passed to every screen call and also indexes exx. disp = 1 enables screen output,
    ''' prit selects the printer case through detcca, lop goes to the label positioners, and pr
    ''' ("2a", "2b", "2c") picks which gridline ends are drawn.
    ''' </summary>
    Sub grax2(ByRef snst As Short, ByVal lop As Single, ByVal pr As String, ByVal disp As Short, ByVal prit As Short)
        Dim test, grax2p As Integer
        Dim pasdev, elem, flo, dprintg, sps, dscreeng, k, xgrx2p As Single
        Dim indy1, y2, y As Short
        Dim indg, cd As Single
        Dim yv, dev As Single
        Dim astrm As StringBuilder = New StringBuilder("")
        ' y2 is the printer case used by every imprimif test below. subopenprint runs before any
        ' printer drawing.
        y2 = detcca(prit)
        subopenprint()
        ' y counts ticks from -1, so the first pass makes it 0. When yaxo is "X" it is compared
        ' with ynumi to cap the number of ticks.
        y = -1
        ' elem is the axis length left after removing the blank margin and the printer offset,
        ' both scaled by co, and it bounds the tick loop.
        elem = (nresoh - cblanc * screenv2 / rscr) * co - (nlpt - ph2) * co
        cd = pas1 * co

        For yv = 0 To elem Step cd

            If yaxo = "X" And y = ynumi Then Exit For
            y = y + 1

            If disp = 1 Then


                ' Screen drawing happens only while the tick stays right of the blank margin plus
                ' half a unit. Otherwise the screen part is skipped for this step, but the loop
                ' still goes on.
                If ph1 * co - yv > cblanc * screenv2 / rscr + 0.5 Then
                    drz_currenty(191, snst, pve)
                    ' Each axis unit moves the pen 8 device units left of ph1. The resulting
                    ' current position is then read back so the lines can start there.
                    drz_currentx(191, snst, ph1 - yv * 8)
                    dscreeng = drs_currentx(191, snst)
                    sps = drs_currenty(191, snst)


                    ' With tracklin "n" only ticks are drawn and all gridlines are skipped. A flat
                    ' tick rises 5 units and is left out when ynomu is "O", unless yaxo is "Y".
                    If tracklin = "n" Then
                        If t3d <> "O" Then
                            If ynomu <> "O" Or yaxo = "Y" Then
                                drz_line(191, snst, dscreeng, sps, dscreeng, sps - 5)

                            End If
                        Else
                            ' The 3D tick is a 20-unit segment along the fixed angle 0.785375
                            ' radians, with its x and y offsets given by cosine and sine.
                            drz_line(191, snst, dscreeng, sps, dscreeng + Cos(0.785375F) * 10 * 2, sps - Sin(0.785375F) * 10 * 2, 0, 0, _
                               QBColor(8))
                        End If
                        GoTo syth
                    End If


                    ' At yv = 0 no gridline is drawn. For "2c", both the margey end and the hecr +
                    ' margey end are drawn from the same start point.
                    If t3d <> "O" Then
                        If yv > 0 Then
                            Select Case pr
                                Case "2a"
                                    drz_line(191, snst, dscreeng, sps, dscreeng, margey, 0, 0, QBColor(7))
                                Case "2b"
                                    drz_line(191, snst, dscreeng, sps, dscreeng, hecr + margey2, 0, 0, QBColor(7))
                                Case "2c"
                                    drz_line(191, snst, dscreeng, sps, dscreeng, margey, 0, 0, QBColor(7))
                                    drz_line(191, snst, dscreeng, sps, dscreeng, hecr + margey, 0, 0, QBColor(7))
                            End Select
                        End If
                    Else
                        If yv > 0 Then
                            Select Case pr
                                Case "2a"
                                    line3e(snst, dscreeng, sps, dscreeng, margey, 0.785375F, 10, QBColor(7))
                                Case "2b"
                                    line3e(snst, dscreeng, sps, dscreeng, hecr + margey2, 0.785375F, 10, QBColor(7))
                                Case "2c"
                                    line3e(snst, dscreeng, sps, dscreeng, margey, 0.785375F, 10, QBColor(7))
                                    line3e(snst, dscreeng, sps, dscreeng, hecr + margey, 0.785375F, 10, QBColor(7))
                            End Select
                        End If
                    End If
syth:
                Else
                    GoTo careful
                End If
            End If
careful:

            If imprimif(y2) > 0 Then
                ' Unlike the screen test, failing this printer margin test ends the whole loop. So
                ' while printing is active, no later ticks reach the screen either.
                If ph2 * co - yv > cblanc * printerv2 / rptr + 0.5 Then
                    prz_currenty(pve)
                    prz_currentx(ph2 - yv * 8)
                    dprintg = prs_currentx(pzcase)
                    xgrx2p = prs_currenty(pzcase)

                    If tracklin = "n" Then
                        If t3d <> "O" Then
                            If ynomu <> "O" Or yaxo = "Y" Then
                                prz_line(dprintg, xgrx2p, dprintg, xgrx2p - 5, 0, 0, -1, "", "grax2")
                            End If
                        Else
                            prz_line(dprintg, xgrx2p, dprintg + Cos(0.785375F) * 10 * 2, xgrx2p - Sin(0.785375F) * 10 * 2, _
                            0, 0, QBColor(8), "", "grax2")
                        End If
                        GoTo jumpg
                    End If

                    If t3d <> "O" Then
                        If yv > 0 Then
                            ' Printer gridlines use width 1 and dashed style. Afterwards these are
                            ' reset to tunax and solid so later printer drawing is unaffected.
                            prz_drawwidth(1)
                            prz_drawstyle(1)
                            Select Case pr
                                Case "2a"
                                    prz_line(dprintg, xgrx2p, dprintg, margey, 0, 0, QBColor(8), "", "grax2")
                                Case "2b"
                                    prz_line(dprintg, xgrx2p, dprintg, hecr + margey2, 0, 0, QBColor(8), "", "grax2")
                                Case "2c"
                                    prz_line(dprintg, xgrx2p, dprintg, margey, 0, 0, QBColor(8), "", "grax2")
                                    prz_line(dprintg, xgrx2p, dprintg, hecr + margey, 0, 0, QBColor(8), "", "grax2")
                            End Select
                            prz_drawwidth(tunax)
                            prz_drawstyle(0)
                        End If

                    Else
                        If yv > 0 Then
                            prz_drawwidth(1)
                            prz_drawstyle(1)
                            Select Case pr
                                Case "2a"

                                    line3pe(dprintg, xgrx2p, dprintg, margey, 0.785375F, 10, QBColor(8), prit)


                                Case "2b"

                                    line3pe(dprintg, xgrx2p, dprintg, hecr + margey2, 0.785375F, 10, QBColor(8), prit)

                                Case "2c"

                                    line3pe(dprintg, xgrx2p, dprintg, margey, 0.785375F, 10, QBColor(8), prit)
                                    line3pe(dprintg, xgrx2p, dprintg, hecr + margey, 0.785375F, 10, QBColor(8), prit)
                            End Select
                            prz_drawwidth(tunax)
                            prz_drawstyle(0)

                        End If
                    End If
jumpg:
                Else
                    Exit For
                End If
            End If
            ' After the loop, limg1 and limg2 hold the printer-space offset of the last step that
            ' ran to completion.
            limg1 = ph2 * co - yv
            limg2 = ph2 * co - yv
        Next yv

        ' With "2c" the label index starts at 1 instead of 0. flo is zero in both cases.
        If pr = "2c" Then
            y = 0
            flo = 0
        Else
            y = -1
            flo = 0
        End If

        ' Unlike elem, the first term here is not multiplied by co.
        pasdev = nresoh - cblanc * screenv2 / rscr - (nlpt - ph2) * co
        For dev = pas02 To pasdev Step pas2 * co
            ' indy1 is the index borbin returns for this offset, and it is used by expolox.
            indy1 = borbin(dev, pas02, pasdev, pas2 * co)
            y = y + 1
            If qdat <> "o" And qdat <> "O" Then
                If ynomu <> "O" Or yaxo = "Y" Then
                    ' For example, dev = 20, co = 2, exx = 5, delta = 0, fax = 1 gives (20/2/5 +
                    ' 0) × 0.1 = 0.2. The printer value uses ex2 in place of exx.
                    grx = ((dev + flo) / co / exx(snst) + delta) * 10 ^ (-fax)
                    If imprimif(y2) > 0 Then
                        grx2 = ((dev + flo) / co / ex2 + delta) * 10 ^ (-fax)
                    End If
                Else
                    ' When ynomu is "O" and yaxo is not "Y", expolox computes grx from the label
                    ' index and indy1, and the printer copy simply reuses that result.
                    expolox(y, snst, indy1)

                    If imprimif(y2) > 0 Then grx2 = grx

                End If

                If disp = 1 Then
                    If ph1 * co - dev + flo > cblanc * screenv2 / rscr Then
                        loscrx(snst, dev, lop)
                        ' After moving to pve with the extra arguments, the screen y position is
                        ' read back as indg and passed to prog1pritx along with sigx and the label
                        ' index.
                        drz_currenty(191, snst, pve, 0, 2)
                        indg = drs_currenty(191, snst)

                        prog1pritx(snst, sigx, y, indg)
                    End If
                End If

                If imprimif(y2) > 0 And ph2 * co - dev > cblanc * printerv2 / rptr Then
                    loprx(dev, adj0yp, lop)
                    prog2pritx(sigx, y, prit)
                End If

            Else

                ' Date labels are built from the negated offset. CInt rounds to nearest with
                ' halves going to even. The screen value then steps back one more unit, while the
                ' printer value grax2p does not.
                test = CInt(-dev / co / exx(snst) - delta)
                test = test - 1
                ' The builder is emptied before each append, so it holds only the current month
                ' name.
                astrm.Remove(0, astrm.Length)
                astrm.Append(calcul.moslit(calcul.month2(test), langue))
                ' When x2 - x1 exceeds 365, labels show the year (stored minus 1900) with the
                ' month name. Shorter spans show the month name with the day.
                If x2 - x1 > 365 Then

                    cdat1.numval = calcul.year2(test) - 1900


                    cdat2.litval = astrm.ToString
                Else
                    ' coherdat runs only on the first label offset, and only while draps(1) is 0.
                    If dev = pas02 And draps(1) = 0 Then coherdat()
                    cdat1.litval = astrm.ToString


                    cdat2.numval = calcul.day2(test)

                End If

                If imprimif(y2) > 0 Then
                    grax2p = CInt(-dev / co / ex2 - delta)
                    astrm.Remove(0, astrm.Length)
                    astrm.Append(calcul.moslit(calcul.month2(grax2p), langue))
                    If x2 - x1 > 365 Then
                        cdatp1.numval = calcul.year2(grax2p) - 1900
                        cdatp2.litval = astrm.ToString

                    Else

                        cdatp1.litval = astrm.ToString
                        cdatp2.numval = calcul.day2(grax2p)

                    End If
                End If

                If disp = 1 Then
                    If ph1 * co - dev > cblanc * screenv2 / rscr Then
                        If x2 - x1 > 365 Then
                            ' Long-span screen labels are drawn only when century is "histo". The
                            ' digit count of the absolute year picks the datopt1 width: a numval
                            ' of -50 means year 1850 and datopt1(4), while 850 gives datopt1(3).
                            If century = "histo" Then
                                loscrx(snst, dev, lop)
                                If Abs(cdat1.numval + 1900) >= 1000 Then
                                    datopt1(4)
                                End If
                                If Abs(cdat1.numval + 1900) < 1000 And Abs(cdat1.numval + 1900) >= 100 Then
                                    datopt1(3)
                                End If
                                If Abs(cdat1.numval + 1900) < 100 And Abs(cdat1.numval + 1900) >= 10 Then
                                    datopt1(2)
                                End If
                                If Abs(cdat1.numval + 1900) < 10 Then
                                    datopt1(1)
                                End If
                            End If
                        Else

                            loscrx(snst, dev, lop)
                            datopt2()

                        End If
                    End If
                End If
                If imprimif(y2) > 0 Then
                    ' The printer labels mirror the screen ones, using the cdatp fields and the
                    ' datopt1p and datopt2p routines.
                    If ph2 * co - dev > cblanc * printerv2 / rptr Then

                        If x2 - x1 > 365 Then
                            If century = "histo" Then
                                loprx(dev, adj0yp, lop)
                                If Abs(cdatp1.numval + 1900) >= 1000 Then
                                    datopt1p(4)
                                End If
                                If Abs(cdatp1.numval + 1900) < 1000 And Abs(cdatp1.numval + 1900) >= 100 Then
                                    datopt1p(3)
                                End If
                                If Abs(cdatp1.numval + 1900) < 100 And Abs(cdatp1.numval + 1900) >= 10 Then
                                    datopt1p(2)
                                End If
                                If Abs(cdatp1.numval + 1900) < 10 Then
                                    datopt1p(1)
                                End If
                            End If

                        Else
                            loprx(dev, adj0yp, lop)

                            datopt2p()

                        End If
                    End If
                End If
            End If

        Next
    End Sub


End Module
