' Draws histogram bars on screen or printer, and sets up the drawing surfaces used for scaled and
' polygon rendering. hystovp draws bar f at horizontal position sx2(f, limi1, ijl). When nodick is
' "O" the bar is a single line; otherwise hbarrevp fills it with a solid, longitudinal or lateral
' pattern. hystovp2 draws a bar plus a side strip dicval units wide, built entirely from prz_line
' calls. inipa resets the working page sizes, then calls inipoly for the screen and inipolyp for
' the printer in that order, because inipolyp sizes its arrays from maxfil2, which inipoly sets.
' kores turns the cached resolution ratio cores1 into a correction term.
Option Strict Off
Option Explicit On

Partial Module CENTERZ


    ''' <summary>
    ''' The bar starts at pvee(inst) for series 1 or when emphisto is not "O"; otherwise it starts
    ''' at vp, which calsay(f) returns. f, limi1 and ijl index the sx2 and sy2 coordinate tables.
    ''' </summary>
    Public Sub hystovp(ByRef f As Short, ByRef limi1 As Short, ByRef ijl As Integer)

        Dim pasy As Short
        Dim delta As Short
        Dim stdelta As Single
        Dim vp As Single
        Dim motif2 As String
        Dim i As Short
        Dim nco As Short

        vp = calsay(f)

        If nodick = "O" Then

            If emphisto <> "O" Or f = 1 Then
                ' nco and pasy are still zero here, because nothing on this path has assigned
                ' them.
                printz.prz_line(sx2(f, limi1, ijl), pvee(inst), sx2(f, limi1, ijl), sy2(f, limi1, ijl), nco, pasy, couleur2, , "histovp")
            Else
                printz.prz_line(sx2(f, limi1, ijl), vp, sx2(f, limi1, ijl), sy2(f, limi1, ijl), pasy, nco, couleur2, , "histovp")
            End If


        Else

            If printcol = "N" Then
                ' f / 2 is floating point, so the test holds only for even f: for f = 3, 1.5
                ' rounds to 2, which differs from 1.5, so the series gets lateral lines. Without
                ' colour printing, alternating series therefore get different hatching.
                If CShort(f / 2) = f / 2 Then
                    motif2 = "longitudinal lines"
                Else
                    motif2 = "lateral side lines"
                End If
            Else
                motif2 = motif
            End If

            ' Each pattern block accepts both the French and the English name; a motif2 that
            ' matches none of them draws nothing.
            If motif2 = "plein" Or motif2 = "solid" Then

                If emphisto <> "O" Or f = 1 Then
                    nco = 1
                    pasy = 1
                    ' The parentheses around pvee(inst) pass a copy, so hbarrevp cannot write back
                    ' into the array even through a ByRef parameter.
                    hbarrevp(nco, pasy, (pvee(inst)), sx2(f, limi1, ijl), couleur2)
                Else
                    ' When ynomu is "O" and this bar lies no more than 10% of sx2(1) to the right
                    ' of series 1, it is drawn at series 1's position instead. For example, sx2(1)
                    ' = 100 and sx2(f) = 108 give 8 <= 10, so x = 100. A bar to the left of series
                    ' 1 also passes, since the difference is negative.
                    If ynomu = "O" And (sx2(f, limi1, ijl) - sx2(1, limi1, ijl)) <= 0.1 * sx2(1, limi1, ijl) Then

                        pasy = 1
                        nco = 1

                        hbarrevp(pasy, nco, vp, sx2(1, limi1, ijl), couleur2)

                    Else

                        nco = 1
                        pasy = 1

                        hbarrevp(nco, pasy, vp, sx2(f, limi1, ijl), couleur2)

                    End If

                End If
            End If

            If motif2 = "hachures longitudinales" Or motif2 = "longitudinal lines" Then
                ' Hatch spacing widens to 4 once dicval exceeds 15 and is 2 otherwise. pasy = 2 is
                ' the first hbarrevp argument for this pattern, as 1 is for solid and 3 for
                ' lateral.
                If dicval > 15 Then
                    delta = 4
                Else
                    delta = 2
                End If

                If emphisto <> "O" Or f = 1 Then
                    pasy = 2
                    hbarrevp(pasy, delta, (pvee(inst)), sx2(f, limi1, ijl), couleur2)
                Else
                    If ynomu = "O" And (sx2(f, limi1, ijl) - sx2(1, limi1, ijl)) <= 0.1 * sx2(1, limi1, ijl) Then
                        pasy = 2

                        hbarrevp(pasy, delta, vp, sx2(1, limi1, ijl), couleur2)


                    Else
                        pasy = 2

                        hbarrevp(pasy, delta, vp, sx2(f, limi1, ijl), couleur2)

                    End If

                End If
            End If

            If motif2 = "hachures latérales" Or motif2 = "lateral side lines" Then

                ' The step's sign follows the bar's direction from vp to its top sy2, so a bar
                ' below vp gets delta = -3.
                stdelta = sy2(f, limi1, ijl) - vp
                If stdelta > 0 Then
                    delta = 3
                Else
                    delta = -3
                End If

                If emphisto <> "O" Or f = 1 Then
                    pasy = 3
                    hbarrevp(pasy, delta, (pvee(inst)), sx2(f, limi1, ijl), couleur2)
                Else
                    If ynomu = "O" And (sx2(f, limi1, ijl) - sx2(1, limi1, ijl)) <= 0.1 * sx2(1, limi1, ijl) Then
                        pasy = 3

                        hbarrevp(pasy, delta, vp, sx2(1, limi1, ijl), couleur2)

                    Else

                        pasy = 3

                        hbarrevp(pasy, delta, vp, sx2(f, limi1, ijl), couleur2)

                    End If
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Draws bar f from pvee(inst) to sy rather than sy2. sd is the sign of x2 and picks the side
    ''' of the dicval-wide strip. st stays 0, so every st term drops out and the offset lines are
    ''' horizontal.
    ''' </summary>
    Public Sub hystovp2(ByRef f As Short, ByRef limi1 As Short, ByRef ijl As Integer)
        Dim i As Short
        Dim pasx As Short
        Dim pasy As Short
        Dim st As Short
        Dim x As Single
        Dim y As Single
        Dim y1 As Single
        Dim y2 As Single
        Dim delta As Single
        Dim sd As Short
        Dim motif2 As String
        Dim nco As Short

        If nodick = "O" Then

            printz.prz_line(sx2(f, limi1, ijl), pvee(inst), sx2(f, limi1, ijl), sy(f, limi1, ijl), nco, pasy, couleur2, , "histovp2")

        Else
            If motif = "plein" Or motif = "solid" Then
                If x2 < 0 Then sd = -1 Else sd = 1

                st = 0
                ' The solid fill repeats the same set of lines dicval times, and the offset grows
                ' by one unit on each pass.
                For i = 1 To dicval


                    printz.prz_line(sx2(f, limi1, ijl), pvee(inst), sx2(f, limi1, ijl), sy(f, limi1, ijl), 0, 0, couleur2, , "histovp2")

                    y1 = 0
                    y2 = 0
                    y = sd * i
                    x = -st * i

                    pasy = 1
                    nco = 1

                    ' With st = 0 this goes from (0,0) to (sd*i, 0). These calls pass 1 for the
                    ' two flag arguments, where the main line passes 0.
                    printz.prz_line(y1, y2, y, x, nco, pasy, couleur2, , "histovp2")

                    x = 0
                    y = 0
                    ' y2 subtracts sx2 from itself and is always 0, while y1 is the bar height sy
                    ' - pvee(inst), negated.
                    y2 = -(sx2(f, limi1, ijl) - (sx2(f, limi1, ijl)))
                    y1 = -(sy(f, limi1, ijl) - (pvee(inst)))

                    pasy = 1
                    nco = 1

                    printz.prz_line(x, y, y2, y1, nco, pasy, couleur2, , "histovp2")

                    y1 = 0
                    y2 = 0
                    y = -sd * i
                    x = st * i

                    pasy = 1
                    nco = 1

                    printz.prz_line(y1, y2, y, x, nco, pasy, couleur2, , "histovp2")

                Next i

            End If

            If motif = "hachures longitudinales" Or motif = "longitudinal lines" Then

                If x2 < 0 Then sd = -1 Else sd = 1
                st = 0

                If dicval > 15 Then
                    pasx = 4
                Else
                    pasx = 2
                End If

                ' The pass with i = 1 draws the bar itself; later passes draw offset lines spaced
                ' pasx apart.
                For i = 1 To dicval Step pasx
                    If i = 1 Then

                        ' nco and pasy are zero on this first pass, since nothing has assigned
                        ' them yet.
                        printz.prz_line(sx2(f, limi1, ijl), pvee(inst), sx2(f, limi1, ijl), sy(f, limi1, ijl), nco, pasy, couleur2, , "histovp2")

                    Else
                        ' Pulls the first hatch back onto a multiple of pasx. With pasx = 2, i
                        ' runs 1, 3→2, 4, 6; with pasx = 4, it runs 1, 5→4, 8, 12. Because i
                        ' changes inside the loop, every later step shifts as well.
                        If i = pasx + 1 Then i = i - 1

                        y = (sx2(f, limi1, ijl) + (sd * i))
                        x = (sy(f, limi1, ijl) - (st * i))

                        pasy = 0
                        nco = 0


                        printz.prz_line(sx2(f, limi1, ijl), sy(f, limi1, ijl), y, x, nco, pasy, couleur2, , "histovp2")

                        x = 0
                        y = 0
                        y2 = -(sx2(f, limi1, ijl) - (sx2(f, limi1, ijl)))
                        y1 = -(sy(f, limi1, ijl) - (pvee(inst)))

                        pasy = 1
                        nco = 1

                        printz.prz_line(x, y, y2, y1, nco, pasy, couleur2, , "histovp2")

                        y1 = 0
                        y2 = 0
                        y = (sd * -i)
                        x = (st * i)

                        pasy = 1
                        nco = 1

                        printz.prz_line(y1, y2, y, x, nco, pasy, couleur2, , "histovp2")

                    End If

                Next i

            End If

            If motif = "hachures latérales" Or motif = "lateral side lines" Then
                If x2 < 0 Then sd = -1 Else sd = 1
                st = 0

                printz.prz_line(sx2(f, limi1, ijl), pvee(inst), sx2(f, limi1, ijl), sy(f, limi1, ijl), nco, pasy, couleur2, , "histovp2")


                'tracer e
                y1 = 0
                y2 = 0
                y = sd * dicval
                x = (-st * dicval)

                pasy = 1
                nco = 1

                printz.prz_line(y1, y2, y, x, nco, pasy, couleur2, , "histovp2")


                ' delta is the bar height from base to sy. The step is 3 carrying delta's sign, so
                ' hatches run from the top toward the base.
                delta = (sy(f, limi1, ijl) - pvee(inst))
                If delta >= 0 Then
                    pasx = 3
                Else
                    pasx = -3

                End If

                ' Hatch lines sit at sy - i*sd. With sy = 110, pvee = 100 and sd = 1, i takes 3,
                ' 6, 9, giving lines at 107, 104 and 101. When the height is smaller than 3 in
                ' size, the loop does not run at all.
                For i = pasx To CShort(delta) Step pasx
                    ' Despite the names, y1 and y2 are horizontal positions and x and y vertical
                    ' ones. Each line spans the strip from sx2 to sx2 + dicval*sd.
                    y1 = sx2(f, limi1, ijl) + (-i * st)
                    x = sy(f, limi1, ijl) + (-i * sd)
                    y2 = sx2(f, limi1, ijl) + (-i * st) + (dicval * sd)
                    y = sy(f, limi1, ijl) + (-i * sd) - (dicval * st)
                    pasy = 0
                    nco = 0

                    printz.prz_line(y1, x, y2, y, pasy, nco, couleur2, , "histovp2")

                Next i


                'tracer c

                printz.prz_line(sx2(f, limi1, ijl), pvee(inst), (sx2(f, limi1, ijl) + (sd * dicval)), (pvee(inst) - (st * dicval)), 0, 0, couleur2, , "histovp2")

                'tracer d

                printz.prz_line((sx2(f, limi1, ijl) + (sd * dicval)), (pvee(inst) - (st * dicval)), (sx2(f, limi1, ijl) + (sd * dicval)), (sy(f, limi1, ijl) - (st * dicval)), 0, 0, couleur2, , "histovp2")


            End If

        End If
    End Sub

    ''' <summary>
    ''' Restores the working page sizes to lpt and hpt before the polygon setup recomputes them.
    ''' </summary>
    Public Sub inipa()


        nlpt = lpt
        nhpt = hpt
        nhpt2 = hpt
        nlpt2 = lpt

        ' And binds tighter than Or, so way = "vb" is required only together with dpixtab.
        If surface = "O" Or polar = "O" Or dpixtab = "O" And way = "vb" Then
            inipoly(inst)
            If imprimif(0) > 0 Then inipolyp()
        Else
            If "oui" = "non" And bacpic = "O" Then
                inipoly(inst)
                If imprimif(0) > 0 Then inipolyp()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Sizes the point tables, sets the fill colours on doc(snst), and rescales layout measures to
    ''' the display's scale size.
    ''' </summary>
    Public Sub inipoly(ByRef snst As Short)

        Dim i2 As Short
        Dim gcolors1 As DECLIZ.gcolors
        Dim resul As Boolean
        Dim fichier As Short
        Dim resolx As Double
        Dim pact As Boolean
        Dim col As Object
        Dim rd As Object
        Dim j As Short
        Dim k As Short

        If surface = "O" Or polar = "O" Then

            If visuvar <> "o" Then
                ' Point capacity is capped at 10000 and doubled when visuvar is "o": maxfil = 6000
                ' gives 12000, which is cut to 10000.
                If maxfil > 10000 Then maxfil2 = 10000 Else maxfil2 = CShort(maxfil)
            Else
                If maxfil * 2 > 10000 Then maxfil2 = 10000 Else maxfil2 = CShort(maxfil * 2)
            End If

            pact = True

            i2 = limop1
            ' ReDim clears tabpnt, so it is rebuilt only while dimtabpnt is not "o". Its third
            ' dimension is the larger of maxfil2 + 2 and limop1.
            If intermed <> "annul" And dimtabpnt <> "o" Then
                If maxfil2 + 2 > i2 Then
                    ReDim tabpnt(16, limop2, maxfil2 + 2, 1)
                Else
                    ReDim tabpnt(16, limop2, i2, 1)
                End If
                ReDim col3(16, limop2)
                dimtabpnt = "o"
            End If

            doc(snst).Commande1.Visible = False

            gcolors1.front = 0
            gcolors1.back = couleur

            displayz.drz_fillcolor(191, snst, gcolors1)

            ' color1 is 0 when motiv is 0 or 1, and is the fill colour couleur otherwise.
            If motiv <> 0 And motiv <> 1 Then color1 = couleur Else color1 = 0
            color2 = couleur


        End If

        If bacpic = "O" Or surface = "O" Or polar = "O" Or dpixtab = "O" And way = "vb" Then

            displayz.drz_scalemode(191, snst, 3)
            nhpt = displayz.drs_scaleheight(191, snst)
            nlpt = displayz.drs_scalewidth(191, snst)

            ' Measures are rescaled by nhpt / hpt: with hpt = 480 and nhpt = 960, nmargey becomes
            ' twice margey. ey keeps its old value when fonktion is "pictur".
            cores = CSng(cores1p * nhpt / hpt)
            hecr = CSng(hecr1 * nhpt / hpt)
            If fonktion <> "pictur" Then
                ey = CSng(ey1 * nhpt / hpt)
                eyy(snst) = CSng(ey1 * nhpt / hpt)
            End If
            nmargey = CSng(margey * nhpt / hpt)
            nlcou = CSng(lcou)
            nresoh = CSng(resoh)
            inipol = "o"
        End If

        If debogwr = "O" Then printz.newfprint(3, "inipoly " & fonktion & " pve =" & CStr(pve))

    End Sub

    Public Sub inipolyp()

        ' maxfil2 must already hold its value from inipoly. ReDim discards any earlier printer
        ' points.
        ReDim tabpntp(nbc, maxfil2 + 2, 1)

        ReDim mypoints(nbc, maxfil2 + 2)

        Dim resul As Short
        Dim fichier As Short
        Dim resolx As Double
        Dim pact As Boolean
        Dim col As Object
        Dim rd As Object

        pact = True

        dc1p = printz.prs_hdc(printz.pzcase)

        ' Each failed device capability check shows a message and sets imprim to "n"; the
        ' remaining checks still run.
        If (surface = "O" Or polar = "O") And GetDeviceCaps(dc1p, 32) < 1 Then

            resul = showmess(0, mess(934, 0), 64, "information")

            imprim = "n"

        End If

        If bacpic = "O" Then
            If (GetDeviceCaps(dc1p, 38) And 2048) <> 2048 Then
                resul = showmess(0, mess(935, 0), 64,
                                "information")

                imprim = "n"

            End If
        End If


        If bacpic = "O" And chklencaps Then

            If (GetDeviceCaps(dc1p, 38) And 8) = 0 Then
                resul = showmess(0, mess(1341, 0), 64,
                "information")

                imprim = "n"
            End If

        End If
        If bacpic = "O" Or surface = "O" Or polar = "O" Or dpixtab = "O" Then

            ' The scale mode is set only when imprimif(0) > 0, yet the sizes are read either way.
            If imprimif(0) > 0 Then printz.prz_scalemode(0, 3)
            nhpt2 = printz.prs_scaleheight(printz.pzcase)
            nlpt2 = printz.prs_scalewidth(printz.pzcase)
            ' factorx and factory map screen units to printer units: lpt = 640 with a printer
            ' width of 4800 gives 7.5.
            factorx = nlpt2 / lpt
            factory = nhpt2 / hpt
            eyp = ey1
            inipolp = "o"
        End If

    End Sub
    Public Function kores() As Single
        ' cores1 is computed from resoh only when it is 0, then kept. resoh = 1280 gives cores1 =
        ' 2 and a result of 10, while resoh = 640 gives 0.
        If cores1 = 0 Then cores1 = CSng(resoh / 640)
        kores = (cores1 - 1) * 10
    End Function

End Module
