' Draws the graduations of a chart's horizontal axis at height pve, on the screen instance snst
' when disp is 1 and on the print channel derived from prit when that channel is active. The
' origin sits at ph*co. The routine first places ticks or grid lines to its right and labels them,
' then does the same to its left, and ends each side with a taller end mark. Labels are numeric,
' or dates when qdat is "o"/"O". The label and date helpers read module state that is set just
' before each call (grx, grx2, cdat1, cdat2, prog3, loscrx/loprx positions). The routine records
' how far it drew in limd and limg.
Partial Module CENTERZ

    ''' <summary>
    ''' pr picks the grid layout: "3a" runs lines to margey, "3b" to hecr+margey, and "3c" to both.
    ''' lop is only forwarded to the label positioning calls.
    ''' </summary>
    Sub grax3(ByRef snst As Short, ByVal ph As Single, ByVal lop As Single, ByVal pr As String, ByVal disp As Short, ByVal prit As Short)
        Dim loopStart, inRange, pritFlag, startGap, printChannel As Short
        Dim offsetX, labelY, prnX, scrX, tickPos, scrY, prnY, endGap, remaining As Single
        Dim dayNum As Integer
        Dim strtmp As New Text.StringBuilder
        ' printChannel is only used through imprimif, whose positive result enables every printer
        ' branch below. The screen branches depend only on disp.
        printChannel = detcca(prit)
        Call subopenprint()
        ' tickPos is an axis offset in the same units as nlcou and lcou. It is multiplied by 8
        ' when converted to a drawing position.
        tickPos = (ph * co)
        ' The minor tick step scales with horizontal resolution: resoh 640 gives 5 and resoh 1280
        ' gives 10. resoh must be positive, or tickPos never advances and the loop below never
        ' ends.
        pas1 = (5 * resoh / 640)
        axe = "y/x"
        'graduations medianes
        Do While tickPos <= nlcou
            ' Outside layout "3a", ticks closer to the origin than the y-label width sigf(sigy)+1
            ' are skipped so they do not collide with the vertical axis labels.
            If pr = "3a" Then
                startGap = 0
            Else
                startGap = sigf(sigy) + 1
            End If
            If tickPos >= (ph * co) + startGap Then
                If disp = 1 Then
                    drz_currenty(191, snst, pve, 0, 0)
                    drz_currentx(191, snst, CSng(tickPos * 8), 0, 0)
                    scrX = drs_currentx(191, snst)
                    scrY = drs_currenty(191, snst)
                    If debogwr = "O" Then
                        newfprint(3, "module = " & modulo & "instance = " & snst & "posit. verticale pve écran = " & drs_currenty(191, inst))
                    End If
                    ' With tracklin "n", only a short tick 5 units high is drawn. Otherwise full
                    ' grid lines are drawn, except near the origin.
                    If tracklin = "n" Then
                        If t3d <> "O" Then
                            drz_line(191, snst, scrX, scrY, scrX, scrY - 5, 0, 0, 0, "")
                        Else
                            ' In 3D mode the tick leans instead of rising straight.
                            ' cos(0.785375)*20 ≈ 14.14, so the end is about 14 units right of and
                            ' 14 units above the base.
                            drz_line(191, snst, scrX, scrY, scrX + (Math.Cos(0.785375F) * 10 * 2), scrY - (Math.Sin(0.785375F) * 10 * 2), 0, 0, QBColor(8), "")
                        End If
                    Else
                        If t3d <> "O" Then
                            ' Grid lines start only beyond the y-label width from the origin.
                            ' Closer in, a plain tick is drawn instead so the lines do not run
                            ' through the labels.
                            If tickPos - (ph * co) > (sigf(sigy) + 1) Then
                                Select Case pr
                                    Case "3a"
                                        drz_line(191, snst, scrX, scrY, scrX, margey, 0, 0, QBColor(7), "")
                                    Case "3b"
                                        drz_line(191, snst, scrX, scrY, scrX, hecr + margey, 0, 0, QBColor(7), "")
                                    Case "3c"
                                        drz_line(191, snst, scrX, scrY, scrX, margey, 0, 0, QBColor(7), "")
                                        drz_line(191, snst, scrX, scrY, scrX, hecr + margey, 0, 0, QBColor(7), "")
                                End Select
                            Else
                                drz_line(191, snst, scrX, scrY, scrX, scrY - 5, 0, 0, 0, "")
                            End If
                        Else
                            If tickPos - (ph * co) > (sigf(sigy) + 1) Then
                                Select Case pr
                                    Case "3a"
                                        line3e(snst, scrX, scrY, scrX, margey, 0.785375F, 10, QBColor(7))
                                    Case "3b"
                                        line3e(snst, scrX, scrY, scrX, hecr + margey, 0.785375F, 10, QBColor(7))
                                    Case "3c"
                                        line3e(snst, scrX, scrY, scrX, margey, 0.785375F, 10, QBColor(7))
                                        line3e(snst, scrX, scrY, scrX, hecr + margey, 0.785375F, 10, QBColor(7))
                                End Select
                            Else
                                drz_line(191, snst, scrX, scrY, scrX + (Math.Cos(0.785375F) * 10 * 2), scrY - (Math.Sin(0.785375F) * 10 * 2), 0, 0, QBColor(8), "")
                            End If
                        End If
                    End If
                End If
                If imprimif(printChannel) > 0 Then
                    prz_currenty(pve, 0, 0)
                    prz_currentx(CSng(tickPos * 8), 0, 0)
                    prnX = prs_currentx(pzcase)
                    prnY = prs_currenty(pzcase)
                    If debogwr = "O" Then
                        newfprint(3, "module = " & modulo & "instance = " & snst & "posit. verticale pve printer = " & prs_currenty(1))
                    End If
                    If tracklin = "n" Then
                        If t3d <> "O" Then
                            prz_line(prnX, prnY, prnX, prnY - 5, 0, 0, -1, "", "grax3")
                        Else
                            prz_line(prnX, prnY, prnX + (Math.Cos(0.785375F) * 10 * 2), prnY - (Math.Sin(0.785375F) * 10 * 2), 0, 0, QBColor(8), "", "grax3")
                        End If
                    Else
                        If tickPos - (ph * co) > (sigf(sigy) + 1) Then
                            ' On the printer, grid lines use width 1 and dash style 1. Both are
                            ' restored to tunax and solid after the lines, so later printer
                            ' drawing keeps its normal pen.
                            prz_drawwidth(1)
                            prz_drawstyle(1)
                            If t3d <> "O" Then
                                Select Case pr
                                    Case "3a"
                                        prz_line(prnX, prnY, prnX, margey, 0, 0, QBColor(8), "", "grax3")
                                    Case "3b"
                                        prz_line(prnX, prnY, prnX, hecr + margey, 0, 0, QBColor(8), "", "grax3")
                                    Case "3c"
                                        prz_line(prnX, prnY, prnX, margey, 0, 0, QBColor(8), "", "grax3")
                                        prz_line(prnX, prnY, prnX, hecr + margey, 0, 0, QBColor(8), "", "grax3")
                                End Select
                            Else
                                Select Case pr
                                    Case "3a"
                                        line3pe(prnX, prnY, prnX, margey, 0.785375F, 10, QBColor(8), prit)
                                    Case "3b"
                                        line3pe(prnX, prnY, prnX, hecr + margey, 0.785375F, 10, QBColor(8), prit)
                                    Case "3c"
                                        line3pe(prnX, prnY, prnX, margey, 0.785375F, 10, QBColor(8), prit)
                                        line3pe(prnX, prnY, prnX, hecr + margey, 0.785375F, 10, QBColor(8), prit)
                                End Select
                            End If

                            prz_drawwidth(CShort(tunax))
                            prz_drawstyle(0)
                        Else
                            If t3d <> "O" Then
                                prz_line(prnX, prnY, prnX, prnY - 5, 0, 0, -1, "", "grax3")
                            Else
                                prz_line(prnX, prnY, prnX + (Math.Cos(0.785375F) * 10 * 2), prnY - (Math.Sin(0.785375F) * 10 * 2), 0, 0, QBColor(8), "", "grax3")
                            End If
                        End If
                    End If
                End If
            End If
            ' limd keeps the last tick offset reached. The end-mark test after the label pass
            ' reads it, but the label loop overwrites it first.
            limd = tickPos
            tickPos = tickPos + pas1
        Loop
        prog3 = "+"
        ' Labels are twice as far apart as minor ticks: resoh 640 gives pas2 = 10.
        pas2 = (10 * resoh) / 640
        ' Layout "3a" labels from the origin itself. The other layouts start 10 units out and
        ' shift label values by kores().
        If pr = "3a" Then loopStart = 0 Else loopStart = 10
        If pr = "3c" Then endGap = 0 Else endGap = 0.5
        If pr = "3a" Then offsetX = 0 Else offsetX = kores()
        ' VB evaluates the bound and the step once at loop entry. Layouts other than "3c" stop
        ' half a unit short of nlcou.
        For tickPos = loopStart To nlcou - endGap - (ph * co) Step pas2
            If qdat <> "o" And qdat <> "O" Then
                ' Axis offset to data value: for example, tickPos 10, offsetX 0, co 2, exx 1,
                ' delta 0 and fax 1 give (10/2/1 − 0) × 10^−1 = 0.5. grx and grx2 get the same
                ' value for the label helpers.
                grx = ((tickPos + offsetX) / co / exx(snst) - delta) * 10 ^ (-fax)
                grx2 = ((tickPos + offsetX) / co / exx(snst) - delta) * 10 ^ (-fax)
                If disp = 1 Then
                    ' A screen label is placed only if it fits before lcou, leaving room for
                    ' sigf(sigx)+1 characters. pritFlag is handed over in its initial state,
                    ' because nothing in this routine assigns it.
                    If ((tickPos + offsetX) + (ph1 * co)) < (lcou - (sigf(sigx) + 1)) Then
                        loscrx(snst, tickPos, lop)
                        drz_currenty(191, snst, pve, 0, 2)
                        labelY = drs_currenty(191, snst)
                        prog1pritx(snst, sigx, pritFlag, labelY)
                    End If
                End If
                If imprimif(printChannel) > 0 Then
                    Select Case pr
                        Case "3a"
                            ' Each layout has its own fit test against lcou. The Boolean result
                            ' becomes a Short, so True is stored as −1 and False as 0, which the
                            ' nonzero test below reads as in range or out of range.
                            inRange = CType(((tickPos / 8 + ph1 * co * printerv2 / rptr) < ((lcou - (sigf(sigx) + 1)))), Short)
                        Case "3b"
                            inRange = CType(((tickPos + kores() + ph1 * co) < ((lcou - (sigf(sigx) + 1)))), Short)
                        Case "3c"
                            inRange = CType(((tickPos + kores() + ph1 * co) * printerv2 / rptr < ((lcou - (sigf(sigx) + 1))) * printerv2 / rptr), Short)
                    End Select
                    If inRange <> 0 Then
                        loprx(tickPos, adj0yp, lop)
                        prog2pritx(sigx, pritFlag, prit)
                    End If
                Else
                    'prg1 end  si graduations
                End If
            Else
                ' Assigning the Single to an Integer rounds to the nearest whole number, with
                ' halves going to the even neighbour. For example, 41.6 becomes 42, and the next
                ' line makes it 43.
                dayNum = ((tickPos + offsetX) / co / exx(snst) - delta)
                dayNum = dayNum + 1
                strtmp.Remove(0, strtmp.Length)
                ' The month name is built from the day number in the language langue. It is reused
                ' as either the secondary or the primary date text, depending on the span.
                strtmp.Append(calcul.moslit(calcul.month2(dayNum), langue))
                opdato = 1
                ' A span over a year labels by year plus month, otherwise by month plus day. For
                ' example, x1 = −200 and x2 = 300 give 500, so years are used. cdat1.numval holds
                ' the year minus 1900.
                If Math.Abs(x2) + Math.Abs(x1) > 365 Then
                    cdat1.numval = calcul.year2(dayNum) - 1900
                    cdat2.litval = strtmp.ToString()
                Else
                    cdat1.litval = strtmp.ToString()
                    cdat2.numval = calcul.day2(dayNum)
                End If
                If Math.Abs(x2) + Math.Abs(x1) > 365 Then
                    If disp = 1 Then
                        ' Year labels need room before lcou. The margin shrinks as cores grows:
                        ' cores 1 leaves 7/1.1 ≈ 6.4 units.
                        If tickPos + ph * co <= (lcou - (7 / (1.1 * cores))) Then
                            loscrx(snst, tickPos, lop)
                            ' The argument is the year's digit count. For example, numval 124
                            ' means 2024 and gives 4; numval 95 means 1995 and also gives 4.
                            If (cdat1.numval + 1900) >= 1000 Then datopt1(4)
                            If (cdat1.numval + 1900) < 1000 And (cdat1.numval + 1900) >= 100 Then datopt1(3)
                            If (cdat1.numval + 1900) < 100 And (cdat1.numval + 1900) >= 10 Then datopt1(2)
                            If (cdat1.numval + 1900) < 10 Then datopt1(1)
                        End If
                    End If
                    If imprimif(printChannel) > 0 Then
                        If tickPos + ph * co <= (lcou - (7 / (1.2 * cores))) Then
                            loprx(tickPos, adj0yp, lop)
                            If (cdat1.numval + 1900) >= 1000 Then datopt1p(4)
                            If (cdat1.numval + 1900) < 1000 And (cdat1.numval + 1900) >= 100 Then datopt1p(3)
                            If (cdat1.numval + 1900) < 100 And (cdat1.numval + 1900) >= 10 Then datopt1p(2)
                            If (cdat1.numval + 1900) < 10 Then datopt1p(1)
                        End If
                    Else
                        'prg1 end  si graduations
                    End If
                Else
                    If disp = 1 Then
                        If tickPos + ph * co <= (lcou - (5 / (1.1 * cores))) Then
                            loscrx(snst, tickPos, lop)
                            datopt2()
                        End If
                    End If
                    ' Unlike screen labels, printed month/day labels are not checked against lcou.
                    If imprimif(printChannel) > 0 Then
                        loprx(tickPos, adj0yp, lop)
                        datopt2p()
                    End If
                End If
            End If
            limd = tickPos
        Next tickPos
        ' esp comes from calesp() and sets where the right end mark goes. That mark is drawn only
        ' when the last label offset stayed short of lcou.
        esp = calesp()
        If limd < lcou Then
            If disp = 1 Then
                drz_currenty(191, snst, pve, 0, 0)
                ' The end mark is 8 units tall, taller than the 5-unit minor ticks, so it stands
                ' out as the axis end.
                drz_currentx(191, snst, (lcou - esp) * cof8, 0, 0)
                scrX = drs_currentx(191, snst)
                scrY = drs_currenty(191, snst)
                drz_line(191, snst, scrX, scrY, scrX, scrY - 8, 0, 0, 0, "")
            End If
            If imprimif(printChannel) > 0 Then
                prz_currenty(pve, 0, 0)
                prz_currentx((lcou - esp) * cof8, 0, 0)
                prnX = prs_currentx(pzcase)
                prnY = prs_currenty(pzcase)
                prz_drawwidth(1)
                prz_line(prnX, prnY, prnX, prnY - 8, 0, 0, -1, "", "grax3")
                prz_drawwidth(CShort(tunax))
            Else
                'prg1 end  si graduations
            End If
        End If
        'graduations mediane negative
        prog3 = "-"
        ' Left-side ticks begin 5*cores1 before the origin and move toward offset 0. They stop
        ' once tickPos is 0.5 or less.
        tickPos = ph * co - (5 * cores1)
        Do While tickPos > 0.5
            If disp = 1 Then
                drz_currenty(191, snst, pve, 0, 0)
                drz_currentx(191, snst, CSng(tickPos * 8), 0, 0)
                scrX = drs_currentx(191, snst)
                scrY = drs_currenty(191, snst)
                If tracklin = "n" Then
                    If t3d <> "O" Then
                        drz_line(191, snst, scrX, scrY, scrX, scrY - 5, 0, 0, 0, "")
                    Else
                        drz_line(191, snst, scrX, scrY, scrX + (Math.Cos(0.785375F) * 10 * 2), scrY - (Math.Sin(0.785375F) * 10 * 2), 0, 0, QBColor(8), "")
                    End If
                Else
                    ' Inside this loop tickPos is always above 0.5, so this test always passes.
                    If tickPos > 0 Then
                        If t3d <> "O" Then
                            Select Case pr
                                Case "3a"
                                    drz_line(191, snst, scrX, scrY, scrX, margey, 0, 0, QBColor(7), "")
                                Case "3b"
                                    drz_line(191, snst, scrX, scrY, scrX, hecr + margey, 0, 0, QBColor(7), "")
                                Case "3c"
                                    drz_line(191, snst, scrX, scrY, scrX, margey, 0, 0, QBColor(7), "")
                                    drz_line(191, snst, scrX, scrY, scrX, hecr + margey, 0, 0, QBColor(7), "")
                            End Select
                        Else
                            Select Case pr
                                Case "3a"
                                    line3e(snst, scrX, scrY, scrX, margey, 0.785375F, 10, QBColor(7))
                                Case "3b"
                                    line3e(snst, scrX, scrY, scrX, hecr + margey, 0.785375F, 10, QBColor(7))
                                Case "3c"
                                    line3e(snst, scrX, scrY, scrX, margey, 0.785375F, 10, QBColor(7))
                                    line3e(snst, scrX, scrY, scrX, hecr + margey, 0.785375F, 10, QBColor(7))
                            End Select
                        End If
                    End If
                End If
            End If
            If imprimif(printChannel) > 0 Then
                prz_currenty(pve, 0, 0)
                prz_currentx(CSng(tickPos * 8), 0, 0)
                prnX = prs_currentx(pzcase)
                prnY = prs_currenty(pzcase)
                If tracklin = "n" Then
                    If t3d <> "O" Then
                        prz_line(prnX, prnY, prnX, prnY - 5, 0, 0, -1, "", "grax3")
                    Else
                        prz_line(prnX, prnY, prnX + (Math.Cos(0.785375F) * 10 * 2), prnY - (Math.Sin(0.785375F) * 10 * 2), 0, 0, QBColor(8), "", "grax3")
                    End If
                Else
                    If tickPos > 0 Then
                        prz_drawwidth(1)
                        prz_drawstyle(1)
                        If t3d <> "O" Then
                            Select Case pr
                                Case "3a"
                                    prz_line(prnX, prnY, prnX, margey, 0, 0, QBColor(8), "", "grax3")
                                Case "3b"
                                    prz_line(prnX, prnY, prnX, hecr + margey, 0, 0, QBColor(8), "", "grax3")
                                Case "3c"
                                    prz_line(prnX, prnY, prnX, margey, 0, 0, QBColor(8), "", "grax3")
                                    prz_line(prnX, prnY, prnX, hecr + margey, 0, 0, QBColor(8), "", "grax3")
                            End Select
                        Else
                            Select Case pr
                                Case "3a"
                                    line3pe(prnX, prnY, prnX, margey, 0.785375F, 10, QBColor(8), prit)
                                Case "3b"
                                    line3pe(prnX, prnY, prnX, hecr + margey, 0.785375F, 10, QBColor(8), prit)
                                Case "3c"
                                    line3pe(prnX, prnY, prnX, margey, 0.785375F, 10, QBColor(8), prit)
                                    line3pe(prnX, prnY, prnX, hecr + margey, 0.785375F, 10, QBColor(8), prit)
                            End Select
                        End If

                        prz_drawwidth(CShort(tunax))
                        prz_drawstyle(0)
                    End If
                End If
            End If
            ' limg ends as the distance from the origin to the last left tick drawn.
            limg = (ph * co) - tickPos
            tickPos = tickPos - pas1
        Loop
        ' Left-side labels count tickPos outward from the origin. Their values come from the
        ' positive offset tickPos+kores(), while date mode negates it below.
        For tickPos = 10 To (ph * co) Step pas2
            ' remaining is the room left between this label and the axis start at offset 0.
            remaining = (ph * co) - (tickPos + kores())
            If qdat <> "o" And qdat <> "O" Then
                grx = ((tickPos + kores()) / co / exx(snst) - delta) * 10 ^ (-fax)
                grx2 = ((tickPos + kores()) / co / exx(snst) - delta) * 10 ^ (-fax)
                ' Numeric labels stop for good once the room drops to half a resolution step or
                ' less (0.5 when resoh is 640). Exit For skips all the remaining positions.
                If remaining > (resoh / 640) * (1 / 2) Then
                    If disp = 1 Then
                        loscrx(snst, tickPos, lop)
                        drz_currenty(191, snst, pve, 0, 2)
                        labelY = drs_currenty(191, snst)
                        prog1pritx(snst, sigx, pritFlag, labelY)
                    End If
                    If imprimif(printChannel) > 0 Then
                        loprx(tickPos, adj0yp, lop)
                        prog2pritx(sigx, pritFlag, prit)
                    End If
                Else
                    'prg3 end
                    Exit For
                End If
            Else
                ' The day number is taken left of the origin. Unlike the right side, no +1 is
                ' added.
                dayNum = ((-tickPos - kores()) / co / exx(snst) - delta)
                strtmp.Remove(0, strtmp.Length)
                strtmp.Append(calcul.moslit(calcul.month2(dayNum), langue))
                If Math.Abs(x2) + Math.Abs(x1) > 365 Then
                    cdat1.numval = calcul.year2(dayNum) - 1900
                    cdat2.litval = strtmp.ToString()
                Else
                    cdat1.litval = strtmp.ToString()
                    cdat2.numval = calcul.day2(dayNum)
                End If
                ' Date labels need a full resolution step of room. When there is too little room
                ' the label is skipped, but the loop still continues.
                If remaining > (resoh / 640) Then
                    If Math.Abs(x2) + Math.Abs(x1) > 365 Then
                        If disp = 1 Then
                            loscrx(snst, tickPos, lop)
                            ' Math.Abs makes the digit count also hold for years before year 0.
                            ' For example, numval −1850 gives −50, which counts as 2 digits.
                            If Math.Abs(cdat1.numval + 1900) >= 1000 Then datopt1(4)
                            If Math.Abs(cdat1.numval + 1900) < 1000 And Math.Abs(cdat1.numval + 1900) >= 100 Then datopt1(3)
                            If Math.Abs(cdat1.numval + 1900) < 100 And Math.Abs(cdat1.numval + 1900) >= 10 Then datopt1(2)
                            If Math.Abs(cdat1.numval + 1900) < 10 Then datopt1(1)
                        End If
                        If imprimif(printChannel) > 0 Then
                            loprx(tickPos, adj0yp, lop)
                            If Math.Abs(cdat1.numval + 1900) >= 1000 Then datopt1p(4)
                            If Math.Abs(cdat1.numval + 1900) < 1000 And Math.Abs(cdat1.numval + 1900) >= 100 Then datopt1p(3)
                            If Math.Abs(cdat1.numval + 1900) < 100 And Math.Abs(cdat1.numval + 1900) >= 10 Then datopt1p(2)
                            If Math.Abs(cdat1.numval + 1900) < 10 Then datopt1p(1)
                        End If
                    Else
                        If disp = 1 Then
                            loscrx(snst, tickPos, lop)
                            datopt2()
                        End If
                        If imprimif(printChannel) > 0 Then
                            loprx(tickPos, adj0yp, lop)
                            datopt2p()
                        End If
                    End If
                End If
            End If
        Next tickPos
        'graduations mediane END
        esp = calesp()
        ' esp2 holds the left end position. nesp2 rescales it by the ratio hpt/nhpt.
        esp2 = esp
        nesp2 = (esp2 * hpt) / nhpt
        If disp = 1 Then
            drz_currenty(191, snst, pve, 0, 0)
            ' The left end mark, 8 units tall, is placed at esp2 scaled by cof9, just as the right
            ' one is placed using cof8.
            drz_currentx(191, snst, esp2 * cof9, 0, 0)
            scrX = drs_currentx(191, snst)
            scrY = drs_currenty(191, snst)
            drz_line(191, snst, scrX, scrY, scrX, scrY - 8, 0, 0, 0, "")
        End If
        If imprimif(printChannel) > 0 Then
            prz_currenty(pve, 0, 0)
            prz_currentx((esp2) * cof9, 0, 0)
            prnX = prs_currentx(pzcase)
            prnY = prs_currenty(pzcase)
            prz_drawwidth(1)
            prz_line(prnX, prnY, prnX, prnY - 8, 0, 0, -1, "", "grax3")
            prz_drawwidth(CShort(tunax))
        End If
    End Sub

End Module
