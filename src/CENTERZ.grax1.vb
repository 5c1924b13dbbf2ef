' Draws the x-axis graduations and their labels for one graph. Output goes to screen instance snst
' when disp is 1, and to the printer when imprimif reports the mode derived from prit as active. A
' first pass steps along the axis by pas1, drawing short ticks or, when tracklin isn't "n", grid
' lines whose extent pr selects. A second pass steps from pas02 by pas2, writing labels. Labels
' are either scaled numbers or, when qdat is "o"/"O", calendar dates staged in cdat1/cdat2 for the
' screen and cdatp1/cdatp2 for the printer, all positioned from module-level layout state such as
' ph1, ph2, pve, lecr, lcou and margey.
Partial Module CENTERZ
Public Sub grax1(ByRef snst As Short, ByVal lop As Single, ByVal pr As String, ByVal disp As Short, ByVal prit As Short)

    Dim s As System.Text.StringBuilder
    Dim a As Short
    Dim indic, c As Short
    Dim xp, xs, yp As Single
    Dim i, ys As Single
    Dim imp As Short
    Dim datint, datintp As Integer
    Dim b, d As Short

    'si on imprime
    s = New System.Text.StringBuilder("")
    ' Print mode derived from prit; every printer branch below is gated on imprimif(imp) > 0.
    imp = printz.detcca(prit)

    Call subopenprint()
    ' indic becomes 0 on the first pass, so when yaxo is "X" the loop exits after ynumi + 1 ticks:
    ' ynumi = 4 gives ticks at i = 0, pas1, 2*pas1, 3*pas1 and 4*pas1.
    indic = -1

    For i = 0 To (lecr - ph2) Step pas1

        If (yaxo = "X" And indic = ynumi) Then
            Exit For
        End If
        indic += 1
        If disp = 1 Then
            ' Moves the screen cursor to (ph1 + i, pve) and reads it back, so xs and ys are in the
            ' instance's own coordinates.
            displayz.drz_currenty(191, snst, pve, 0, 0)
            displayz.drz_currentx(191, snst, ph1 + i, 0, 0)

            xs = displayz.drs_currentx(191, snst)
            ys = displayz.drs_currenty(191, snst)

            ' Tick mode: in 3D ("O") a 20-unit stroke at 0.785375 rad rising to the right,
            ' otherwise a 5-unit upward tick that is suppressed when ynomu is "O" unless yaxo is
            ' "Y".
            If tracklin = "n" Then
                If t3d <> "O" Then
                    If ynomu <> "O" Or yaxo = "Y" Then
                        displayz.drz_line(191, snst, xs, ys, xs, ys - 5, 0, 0, 0, "")
                    End If
                Else
                    displayz.drz_line(191, snst, xs, ys, CSng(xs + Math.Cos(0.785375F) * 10 * 2), CSng(ys - Math.Sin(0.785375F) * 10 * 2), 0, 0, QBColor(8), "")
                End If
            Else
                If t3d <> "O" Then
                ' Grid lines skip i = 0 so none overlays the axis start; "1a" runs up to margey,
                ' "1b" runs down by hliu*16*cores + h2 - pve, "1c" draws both.
                If i > 0 Then

                    Select Case pr
                        Case "1a"
                            displayz.drz_line(191, snst, xs, ys, xs, margey, 0, 0, QBColor(7), "")
                        Case "1b"
                            displayz.drz_line(191, snst, xs, ys, xs, ys + hliu * 16 * cores + h2 - pve, 0, 0, QBColor(7), "")
                        Case "1c"
                            displayz.drz_line(191, snst, xs, ys, xs, ys - (pve - margey), 0, 0, QBColor(7), "")
                            displayz.drz_line(191, snst, xs, ys, xs, ys + hliu * 16 * cores + h2 - pve, 0, 0, QBColor(7), "")
                    End Select
                End If
                Else
                    ' Same cases as the flat grid, but drawn through line3e with the 0.785375
                    ' angle and depth 10.
                    If i > 0 Then
                        Select Case pr
                            Case "1a"
                                line3e(snst, xs, ys, xs, margey, 0.785375F, 10, QBColor(7))
                            Case "1b"
                                line3e(snst, xs, ys, xs, ys + hliu * 16 * cores + h2 - pve, 0.785375F, 10, QBColor(7))
                            Case "1c"
                                line3e(snst, xs, ys, xs, ys - (pve - margey), 0.785375F, 10, QBColor(7))
                                line3e(snst, xs, ys, xs, ys + hliu * 16 * cores - pve + h2, 0.785375F, 10, QBColor(7))
                        End Select
                    End If
                End If
            End If
        End If

        ' Printer copy of the same ticks and grid, offset by ph2 instead of ph1; the grid is
        ' skipped while xp is not past ph2 rather than testing i.
        If imprimif(imp) > 0 Then


            printz.prz_currenty(pve, 0, 0)
            printz.prz_currentx(ph2 + i, 0, 0)
            xp = printz.prs_currentx(printz.pzcase)
            yp = printz.prs_currenty(printz.pzcase)

            If tracklin = "n" Then
                If t3d <> "O" Then
                    If ynomu <> "O" Or yaxo = "Y" Then
                        printz.prz_line(xp, yp, xp, yp - 5, 0, 0, -1, "", "grax1")
                    End If
                Else
                    printz.prz_line(xp, yp, CSng(xp + Math.Cos(0.785375F) * 10 * 2), CSng(yp - Math.Sin(0.785375F) * 10 * 2), 0, 0, QBColor(8), "", "grax1")
                End If
            Else

                ' Grid lines are printed at width 1 in style 1; the width and style are set back
                ' to tunax and 0 afterwards so later printer drawing is unaffected.
                printz.prz_drawwidth(1)
                printz.prz_drawstyle(1)
                If t3d <> "O" Then
                    If xp > ph2 Then
                        Select Case pr
                            Case "1a"
                                printz.prz_line(xp, yp, xp, margey, 0, 0, QBColor(8), "", "grax1")
                            Case "1b"
                                printz.prz_line(xp, yp, xp, yp + hliu * 16 * cores + h2 - pve, 0, 0, QBColor(8), "", "grax1")
                            Case "1c"
                                printz.prz_line(xp, yp, xp, yp - (pve - margey), 0, 0, QBColor(8), "", "grax1")
                                printz.prz_line(xp, yp, xp, yp + hliu * 16 * cores - pve + h2, 0, 0, QBColor(8), "", "grax1")
                        End Select
                    End If
                Else
                    If xp > ph2 Then
                        Select Case pr
                            Case "1a"
                                line3pe(xp, yp, xp, margey, 0.785375F, 10, QBColor(8), prit)
                            Case "1b"
                                line3pe(xp, yp, xp, yp + hliu * 16 * cores + h2 - pve, 0.785375F, 10, QBColor(8), prit)
                            Case "1c"
                                line3pe(xp, yp, xp, yp - (pve - margey), 0.785375F, 10, QBColor(8), prit)
                                line3pe(xp, yp, xp, yp + hliu * 16 * cores - pve + h2, 0.785375F, 10, QBColor(8), prit)
                        End Select
                    End If
                End If
                printz.prz_drawwidth(CShort(tunax))
                printz.prz_drawstyle(0)
            End If

        End If


        ' After the loop these hold ph2 plus the last i reached, including when the loop left
        ' early on ynumi.
        limd1 = i + ph2
        limd2 = i + ph2

    Next i
    c = 0


    ' Label pass; c numbers labels from 1 and is passed to expolox, prog1pritx and prog2pritx.
    For i = pas02 To (lecr - ph2) Step pas2

        ' b is computed from i against the pass bounds and passed on to expolox.
        b = borbin(i, pas02, lecr - ph2, pas2)

        c = CShort(c + 1)

        If qdat <> "o" And qdat <> "O" Then
            If ynomu <> "O" Or yaxo = "Y" Then
                ' Screen value from screen scale exx(snst): i = 80, exx = 8, delta = 2, fax = 1
                ' gives (10 - 2) * 0.1 = 0.8; the printer value uses ex2 the same way.
                grx = ((i / 1 / exx(snst)) - delta) * 10 ^ (-fax)
                If imprimif(imp) > 0 Then
                    grx2 = ((i / 1 / ex2) - delta) * 10 ^ (-fax)
                End If
            Else
                ' In the other numeric case expolox sets grx from c and b, and the printer reuses
                ' that value.
                Call expolox(c, snst, b)
                If imprimif(imp) > 0 Then
                    grx2 = grx
                End If
            End If

            ' xp is reused here as the label width allowance in the room check below.
            If yaxo = "X" Then
                xp = sigf(sigx) / 2
            Else
                xp = sigf(sigx) + 1
            End If

            ' CShort of a True comparison is -1, so d is nonzero when pr isn't "1a" and colon1 <
            ' 60, and that lets labels bypass the room check.
            If pr = "1a" Then
                d = 0
                a = CShort(colon1 < 60)
            Else
                d = CShort(colon1 < 60)
                a = 0

            End If

            If disp = 1 Then

                ' A label is written only if i/8 + ph1*co still fits within lcou less the width
                ' allowance, unless d forces it.
                If ((i / 8 + ph1 * co <= lcou - xp) Or d <> 0) Then
                    loscrx(snst, i, lop)
                    displayz.drz_currenty(191, snst, pve, 0, 2)
                    ys = displayz.drs_currenty(191, snst)
                    prog1pritx(snst, sigx, c, ys)
                    ' Debug trace of the computed value, written only when debogwr is "O".
                    If debogwr = "O" Then
                        printz.newfprint(3, "module = " & modulo & " : " & fonktion & " : " & "instance = " & CStr(snst) & "valeur graduation x = " & CStr(grx))
                    End If

                End If


            End If

            ' Printer room check uses ph2 and (sigf(sigx) + 1) / 2 whatever yaxo is.
            If (imprimif(imp) > 0) And _
                ((i / 8 + ph2 * co * 1 <= lcou - (sigf(sigx) + 1) / 2) Or _
                d <> 0) Then
                loprx(i, adj0yp, lop)
                prog2pritx(sigx, c, prit)
            Else
            End If

        Else
            ' CInt rounds to nearest, ties to even, then 1 is added: i = 160, exx = 4, delta = 20
            ' gives 40 - 20 = 20, then 21.
            datint = CInt(i / 1 / exx(snst) - delta)
            datint = datint + 1
            ' a is -1 when pr is "1a" and colon1 < 60, forcing short-span date labels regardless
            ' of room.
            a = CShort(pr = "1a" And colon1 < 60)
            s.Remove(0, s.Length)
            s.Append(calcul.moslit(calcul.month2(datint), langue))


            If disp = 1 Then
                ' Spans over 365 put the year in cdat1.numval and the month name in cdat2; shorter
                ' spans put the month name in cdat1 and the day in cdat2. coherdat runs once, at
                ' the first label, while draps(1) is 0.
                If x2 - x1 > 365 Then
                    cdat1.numval = calcul.year2(datint)
                    cdat2.litval = s.ToString
                Else
                    If (i = pas02) And draps(1) = 0 Then
                        coherdat()
                    End If
                    cdat1.litval = s.ToString
                    cdat2.numval = calcul.day2(datint)
                End If
            End If

            If imprimif(imp) > 0 Then
                ' Printer date comes from ex2 with no +1, then is split into cdatp1/cdatp2 by the
                ' same 365 rule.
                datintp = CInt(i / 1 / ex2 - delta)
                s.Remove(0, s.Length)
                s.Append(calcul.moslit(calcul.month2(datintp), langue))


                If x2 - x1 > 365 Then
                    cdatp1.numval = calcul.year2(datintp)
                    cdatp2.litval = s.ToString
                Else
                    cdatp1.litval = s.ToString
                    cdatp2.numval = calcul.day2(datintp)
                End If
            End If

            If x2 - x1 > 365 Then
                ' For long spans, century and the 693610 threshold on |delta| choose datopt1(0)
                ' with a 6-wide ("actuel") or 8-wide ("actuel+") allowance, or the digit-count
                ' forms below; printer allowances are divided by 1.2*cores.
                If century = "actuel" And Math.Abs(delta) >= 693610 Then
                    If disp = 1 Then
                        If i / 8 + ph1 * co * 1 <= lcou - 6 Then
                            loscrx(snst, i, lop)
                            datopt1(0)
                        Else
                        End If
                    End If

                    If (imprimif(imp) > 0) And (i / 8 + ph2 * co * 1 <= lcou - 6 / (1.2 * cores)) Then
                        loprx(i, adj0yp, lop)
                        datopt1p(0)
                    Else
                    End If

                End If

                If century = "actuel+" And Math.Abs(delta) >= 693610 Then
                    If disp = 1 Then
                        If i / 8 + ph1 * co * 1 <= lcou - 8 / (1.1 * cores) Then
                            loscrx(snst, i, lop)
                            datopt1(0)
                        Else
                        End If
                    End If

                    If (imprimif(imp) > 0) And (i / 8 + ph2 * co * 1 <= lcou - 8 / (1.2 * cores)) Then
                        loprx(i, adj0yp, lop)
                        datopt1p(0)
                    Else
                    End If

                End If

                ' Chooses the year width from its digit count: 1999 gives 4, 850 gives 3, 45 gives
                ' 2, 7 or any negative value gives 1.
                If century = "histo" Or (Math.Abs(delta) < 693610) Then
                    If disp = 1 Then
                        If i / 8 + ph1 * co * 1 <= lcou - 8 / (1.1 * cores) Then
                            loscrx(snst, i, lop)
                            If cdat1.numval >= 1000 Then
                                datopt1(4)
                            End If
                            If (cdat1.numval < 1000) And (cdat1.numval >= 100) Then
                                datopt1(3)
                            End If
                            If (cdat1.numval < 100) And (cdat1.numval >= 10) Then
                                datopt1(2)
                            End If
                            If cdat1.numval < 10 Then
                                datopt1(1)
                            End If
                        End If
                    End If

                    If (imprimif(imp) > 0) And (i / 8 + ph2 * co * 1 <= lcou - 8 / (1.2 * cores)) Then
                        loprx(i, adj0yp, lop)
                        If (cdatp1.numval >= 1000) Then
                            datopt1p(4)
                        End If
                        If (cdatp1.numval < 1000) And (cdatp1.numval >= 100) Then
                            datopt1p(3)
                        End If
                        If (cdatp1.numval < 100) And (cdatp1.numval >= 10) Then
                            datopt1p(2)
                        End If
                        If cdatp1.numval < 10 Then
                            datopt1p(1)
                        End If
                    End If

                Else
                End If


            Else
                ' Short spans use datopt2 with a 6-wide allowance, or unconditionally when a is
                ' nonzero.
                If disp = 1 Then
                    If (i / 8 + ph1 * co * 1 <= lcou - 6) Or a <> 0 Then
                        loscrx(snst, i, lop)
                        datopt2()
                    Else
                    End If
                End If

                If (imprimif(imp) > 0) And ((i / 8 + ph2 * co * 1 <= lcou - 6 / (1.2 * cores)) Or a <> 0) Then
                    loprx(i, adj0yp, lop)
                    datopt2p()
                End If
            End If

        End If 'de qdat = "o" ou "O"

    Next i ' lecr Step pas2
End Sub
End Module
