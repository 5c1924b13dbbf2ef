' Fits a straight line to grouped data and reports how well it fits. vbrutregline fits the slope
' and intercept over every point. condmeananal adds up the centred sums and the total,
' between-group and within-group sums of squares. estimy computes one fitted value per group.
' reglinanal turns these sums into standard errors, t values, correlation ratios and F statistics.
' All of them share module-level data: tableau2 holds x in column 1 and y in column 2, mop counts
' the points in each group, and many accumulators are only added to, so they must start at zero
' and the routines run in this order. tracpoints draws the scatter plot and supregclas sizes the
' result arrays.
Imports Microsoft.VisualBasic.Compatibility
Partial Module CLASREGR
    ''' <summary>
    ''' scty, scey and scry are the total, between-group and within-group sums of squares of y that
    ''' condmeananal accumulated; reglinanal only reads them.
    ''' </summary>
    Public Sub reglinanal(ByRef scty As Double, ByRef scey As Double, ByRef scry As Double)
        'cette procedure de regression traite aussi bien la procedure rapide que la procedure detaillee
        On Error GoTo errimpre

        Dim se As Double, scrbis As Double


        Dim s As Short, j As Integer, keyrl As String


        Dim svt As Short
        Dim k1 As Short, ddf As Single, ddf2 As Short, ddf3 As Short, nt2b As Short, ddf4 As Short, ddf5 As Short

        ' These sums are rebuilt on every call, so they are reset before the loops add to them.
        se = 0
        sctm = 0
        scrm = 0
        scem = 0
        Dim sebis As Double = 0
        sctb = 0
        sceb = 0


2945:
        '******************************************************************
        If prfm = 1 Then
2946:
            sct = svbc2


2948:
            If svac2 <> 0 Then
            ' Explained sum of squares is Sxy squared over Sxx, computed from the group-level
            ' centred sums.
            sce = pvacvbc ^ 2 / svac2


2950:
            scr = sct - sce


2954:
            ' Residual standard error with mt2 - 2 degrees of freedom, e.g. scr = 8 and mt2 = 6
            ' give sqrt(8 / 4) = 1.414.
            slit = (scr / (mt2 - 2)) ^ 0.5


2958:
            etb = slit / svac2 ^ 0.5


2962:
            ' Intercept standard error uses sva / mt2 as the mean x: slit * sqrt(1/n + mean² /
            ' Sxx).
            eta = slit * (1 / mt2 + ((sva / mt2) ^ 2) / svac2) ^ 0.5
            Else : varalter3 = "n/a"
            End If


            If svac2 <> 0 And coefdir2alt <> "n/a" Then
2964:
                ' t value of the slope: the slope divided by its standard error slit / sqrt(Sxx).
                tlit = coefdir2 / (slit / (svac2 ^ 0.5))
            Else
                tlitalt = "n/a"
            End If
2966:
        Else
            '******************************************************************
            sct2 = svbc4
            sct = svbc2


            If svac4 <> 0 Then
                ' Same quantities as the group-level branch, computed over all nt2 individual
                ' points with nt2 - 2 degrees of freedom.
                sce2 = pvacvbc2 ^ 2 / svac4
                scr2 = sct2 - sce2
                sbis = (scr2 / (nt2 - 2)) ^ 0.5
                etb2 = sbis / (svac4 ^ 0.5)
                eta2 = sbis * (1 / nt2 + ((sva3 / nt2) ^ 2) / svac4) ^ 0.5
            Else : varalter2 = "n/a"
            End If


2968:
            If svac2 <> 0 Then


                sce = pvacvbc ^ 2 / svac2


                scr = sct - sce


                If mt2 > 2 Then
                    slit = (scr / (mt2 - 2)) ^ 0.5
                    etb = slit / (svac2 ^ 0.5)


                    eta = slit * (1 / mt2 + ((sva / mt2) ^ 2) / svac2) ^ 0.5
                Else : varalter1 = "n/a"
                End If
            Else : varalter3 = "n/a"
            End If
            If sbis <> 0 And coefdir3alt <> "n/a" Then
                tbis = coefdir3 / (sbis / (svac4 ^ 0.5))
            Else : tbisalt = "n/a"
            End If

            If (Not isnanul(2, 0, 0, slit, "") And svac2 <> 0 And coefdir2alt <> "n/a") Then
                tlit = coefdir2 / (slit / (svac2 ^ 0.5))
            Else : tlitalt = "n/a"
            End If


            '********************************************************
2970:
            For s = 1 To mt1
                If mop(s) > 0 Then
                    If coefdir2alt <> "n/a" Then
2974:
                        ' se and scem add the squared gap between each fitted group value (tably
                        ' from estimy) and the mean of group y values; groups with no points are
                        ' skipped.
                        se = se + (tably(s) - svb / mt2) ^ 2
                        scem = scem + (tably(s) - svb / mt2) ^ 2
                    Else : varalter4 = "n/a"
                    End If
                    ' sctm uses the stored group value tabl1(s, 1) in place of the fitted one.
                    sctm = sctm + (tabl1(s, 1) - svb / mt2) ^ 2
                End If
2978:
            Next s


2980:
            If nt1 > 1 Then
                ' With nt1 > 1 the between sum is scaled by prfm, otherwise it is also divided by
                ' the number of groups.
                s1 = se * prfm
            Else : s1 = se * prfm / mt2
            End If


            For s = 1 To mt1
                For j = 1 To mop(s)
                    If coefdir3alt <> "n/a" Then
                        sebis = sebis + (tabl2(s, j, 2) - svb3 / nt2) ^ 2
                        sceb = sceb + (tabl2(s, j, 2) - svb3 / nt2) ^ 2
                    Else : varalter5 = "n/a"
                    End If
                    sctb = sctb + (tableau2(s, j, 2) - svb3 / nt2) ^ 2
                Next j
            Next s


2982:
            ' s3 is the within-group (pure error) sum, s2 the part left over after s1, and s4 adds
            ' them back. For example, scty = 100, s1 = 60 and scry = 30 give s2 = 10 and s4 = 100.
            s3 = scry


2986:
            s2 = scty - s1 - s3


            s4 = s1 + s2 + s3


            If coefdir3alt <> "n/a" Then
                scrbis = sctb - sebis - s3
            Else : keyrl = "n/a"
            End If


2990:
            ry1 = (1 - s3 / s4) ^ 0.5
            ' Correlation ratio: the square root of the share of total variation carried by the
            ' group means, scey / scty.
            ry1 = (scey / scty) ^ 0.5
            If sctm <> 0 Then
                ry2bis = (scem / sctm) ^ 0.5
            Else
                If scem = 0 Then ry2bis = 0
                If scem <> 0 Then ry2bisalt = "n/a"
            End If
            ' Equals sqrt(s1 / s4); with the numbers above, sqrt(0.6) = 0.775.
            ry2 = (1 - (s3 + s2) / s4) ^ 0.5


            If coefdir3alt <> "n/a" Then
                ry3 = (1 - (s3 + scrbis) / s4) ^ 0.5
                ry3bis = (sceb / sctb) ^ 0.5


                'lignes 2992 a 2996 traitement d'anomalie
                Dim varcalc As Double
                ' Checks that the between-group variation not explained by the individual-point
                ' line matches s2; gaps under 0.0001 count as consistent.
                varcalc = (ry1 ^ 2 - ry3 ^ 2) * s4 - s2
                If Math.Abs(varcalc) > 0.0001 Then
                    ' Message 247 is chosen when the gap is within 1% of s1 - sebis for the
                    ' condsiz = "n" layout and anoabs is not "o"; otherwise the gap is shown to
                    ' three decimals.
                    If Math.Abs(varcalc / (s1 - sebis)) < 1.01 And condsiz = "n" And anoabs <> "o" Then
                        svt = showmess(0, mess(247, 0), 64, mess(248, 0))
                    Else
                        svt = showmess(0, mess(249, 0) + VB6.Format(varcalc, ".###"), 64, mess(248, 0))
                    End If
                Else : svt = showmess(0, mess(250, 0), 64, mess(248, 0))
                End If


            End If

            '**************************************************************
2998:
            'configurations possibles :
            'mt2=1 prfm=1
            'mt2=1 prfm=2
            'mt2=2 prfm=1
            'mt2=2 prfm=2
            k1 = 1
            ' Degrees of freedom: ddf for lack of fit (groups - 2), ddf2 for pure error (points -
            ' groups), ddf5 for the residual of the individual fit. With 10 points in 4 groups:
            ' ddf = 2, ddf2 = 6 and ddf5 = 8.
            ddf = mt2 - 2
            ddf2 = nt2 - mt2
            ddf3 = nt2 - 1
            nt2b = nt2
            ddf4 = 1
            ddf5 = nt2 - 2


            ' Regression F with 1 and ddf + ddf2 = nt2 - 2 degrees of freedom, using lack of fit
            ' plus pure error as the residual.
            freg = s1 / k1 / ((s2 + s3) / (ddf + ddf2))


            If mt2 > 2 And prfm > 1 Then
                ' Lack-of-fit F, needing at least three groups and prfm above 1.
                freg2 = s2 / (ddf) / (s3 / ddf2)
            Else
                freg2alt = "n/a"
            End If

3004:
            If coefdir3alt <> "n/a" Then
                If nt2 > 2 Then
                    fregbis = sebis / ddf4 / ((scrbis + s3) / ddf5)
                Else
                    fregbisalt = "n/a"
                End If
                If mt2 > 2 And prfm > 1 Then
                    freg2bis = scrbis / (ddf) / (s3 / ddf2)
                Else
                    freg2bisalt = "n/a"
                End If
            End If
        End If


        Exit Sub
' The error handler asks Yes/No; Yes resumes at the statement after the failure, No counts the
' failure, sets varquit and calls sortie. The label after Exit Sub is reached only through Resume.
errimpre:
        errorplus()
        If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20,
            mess(98, 0)) = vbYes Then
            Resume Next
        Else
            Resume anuloree1
        End If
anuloree1:
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub


    ''' <summary>
    ''' Fits y on x over every individual point. sva3, svb3, pvavb2 and sva4 are only added to here,
    ''' so they must be zero on entry.
    ''' </summary>
    Public Sub vbrutregline()
        Dim j As Short, i As Integer, cpt As Integer
        nt2 = 0
        For j = 1 To mt1
            limita = mop(j)
            i = 0
            For cpt = 1 To mop(j)
                i = i + 1
                ' Only groups larger than 10000 points call ifprgri; a true testkit(1) exits
                ' early, leaving nt2 and the sums partial.
                If mop(j) > 10000 Then ifprgri(limita, cpt, i, j)
                If testkit(1) Then Exit Sub
                sva3 = sva3 + tableau2(j, cpt, 1)
                svb3 = svb3 + tableau2(j, cpt, 2)
                nt2 = nt2 + 1
            Next cpt
        Next j
        For j = 1 To mt1
            For cpt = 1 To mop(j)
                ' Columns 3 and 4 keep each point's deviation from the overall x and y means, and
                ' tabl2 column 1 keeps their product.
                tableau2(j, cpt, 3) = tableau2(j, cpt, 1) - sva3 / nt2
                tableau2(j, cpt, 4) = tableau2(j, cpt, 2) - svb3 / nt2
                tabl2(j, cpt, 1) = tableau2(j, cpt, 3) * tableau2(j, cpt, 4)
                pvavb2 = pvavb2 + tabl2(j, cpt, 1)
                sva4 = sva4 + tableau2(j, cpt, 3) * tableau2(j, cpt, 3)
            Next cpt
        Next j
        If sva4 <> 0 Then
            ' Slope is Sxy / Sxx. For the points (1,2), (2,4), (3,6): Sxy = 4 and Sxx = 2, so the
            ' slope is 2 and the intercept is 4 - 2 * 2 = 0. If all x are equal, Sxx is 0 and the
            ' slope is marked "n/a".
            coefdir3 = pvavb2 / sva4
            cst3 = svb3 / nt2 - sva3 / nt2 * coefdir3
        Else : coefdir3 = 0
            coefdir3alt = "n/a"
        End If
    End Sub
    ''' <summary>
    ''' Fills tably with one fitted value per group and tably2 with its square, adding both into the
    ''' caller's svestb and svestb2. Nothing is done when the group-level slope is "n/a".
    ''' </summary>
    Public Sub estimy(ByRef svestb As Double, ByRef svestb2 As Double)
        If coefdir2alt <> "n/a" Then
            Dim nt5 As Short, estim As Double
            For nt5 = 1 To mt1


                If mop(nt5) > 0 Then
                    ' Each group is evaluated at the x of its first point, so a group is treated
                    ' as sharing a single x; empty groups get 0.
                    estim = fncourbe2(tableau2(nt5, 1, 1), coefdir2, cst2)
                Else : estim = 0
                End If


                tably(nt5) = estim
                tably2(nt5) = estim ^ 2
                svestb = svestb + tably(nt5)
                svestb2 = svestb2 + tably2(nt5)
            Next nt5
        End If
    End Sub
    ''' <summary>
    ''' Needs vbrutregline first for sva3, svb3, nt2, coefdir3 and cst3. Stores per-point
    ''' predictions in tabl2 and adds the centred sums that reglinanal reads.
    ''' </summary>
    Public Sub condmeananal(ByRef scty As Double, ByRef scey As Double, ByRef scry As Double)
        Dim nt5 As Short, cpt As Integer
        'calcul parameters for multiple regression

        For nt5 = 1 To mt1
            For cpt = 1 To mop(nt5)
                If coefdir3alt <> "n/a" Then
                    tabl2(nt5, cpt, 2) = fncourbe3(tableau2(nt5, cpt, 1), coefdir3, cst3)
                    tabl2(nt5, cpt, 3) = tabl2(nt5, cpt, 2) * tabl2(nt5, cpt, 2)
                End If

                ' Sxx, Syy and Sxy around the means of all points.
                svac4 = svac4 + (tableau2(nt5, cpt, 1) - sva3 / nt2) ^ 2
                svbc4 = svbc4 + (tableau2(nt5, cpt, 2) - svb3 / nt2) ^ 2

                pvacvbc2 = pvacvbc2 + (tableau2(nt5, cpt, 1) - sva3 / nt2) * (tableau2(nt5, cpt, 2) - svb3 / nt2)
                ' The between and within sums are counted once per point, so groups weigh by their
                ' size. The grand mean is the mean of group y values (svb / mt2) unless condsiz is
                ' "n", where the mean of all points is used.
                If condsiz <> "n" Then
                    scty = scty + (tableau2(nt5, cpt, 2) - svb / mt2) ^ 2
                    'somme des produits des ecarts (s yi. yr)²
                    scry = scry + (tableau2(nt5, cpt, 2) - tabl1(nt5, 1)) ^ 2
                    'somme des produits des ecarts (tk. Ei)²
                    scey = scey + (tabl1(nt5, 1) - svb / mt2) ^ 2
                Else
                    scty = scty + (tableau2(nt5, cpt, 2) - svb3 / nt2) ^ 2
                    scey = scey + (tabl1(nt5, 1) - svb3 / nt2) ^ 2
                    scry = scry + (tableau2(nt5, cpt, 2) - tabl1(nt5, 1)) ^ 2

                End If
            Next cpt
        Next nt5
    End Sub

    ''' <summary>
    ''' Reallocates tablexy, seri2.mvalue and seri2.yconditional with upper bound nt1, discarding
    ''' old contents, then copies the nop counts into tablexy.
    ''' </summary>
    Public Sub supregclas()
        xi = nt1
        ReDim tablexy(xi)
        ReDim seri2.mvalue(xi)
        ReDim seri2.yconditional(xi)
        Dim nt5 As Integer
        For nt5 = 1 To nt1
            tablexy(nt5) = nop(nt5)
        Next nt5
    End Sub
    ''' <summary>
    ''' Draws the axes and every point of tableau2 into drawing 11, then shows Feuille1 modally. xs1
    ''' and xs2 bound the x range, y1 and y2 bound the y range, and dcha is the x value placed at
    ''' the vertical axis.
    ''' </summary>
    Public Sub tracpoints(xs1 As Double, xs2 As Double, dcha As Double)
        Dim dx As Single
        On Error GoTo errimpre

        'pour le cas sans liminaire
570:
        Feuille1.Commande1.Enabled = True
        scalemodef(1)

        ' Places the button at 80% of the primary screen width.
        Feuille1.Commande1.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) * 0.8)


580:
590:
        drz_cls(11, 0)
        scalemodef(3)
        drz_drawwidth(11, 0, 1)
600:


        ' The vertical axis sits at the left edge when all x are non-negative, at the right edge
        ' when all are non-positive; if both tests hold, the right edge wins.
        If xs1 >= 0 Then
            drz_line(11, 0, 15, 1, 15, hecr, 0, 0, 0, "")
            dx = 15
        End If
610:
        If xs2 <= 0 Then
            drz_line(11, 0, lecr - 30, 1, lecr - 30, hecr, 0, 0, 0, "")
            dx = lecr - 30
        End If


620:
        If xs1 < 0 And xs2 > 0 Then
630:
            ' When x spans zero, the axis goes at the fraction |xs1| / (|xs1| + |xs2|) of the
            ' width, e.g. xs1 = -2 and xs2 = 6 give 15 + lecr / 4.
            drz_line(11, 0, 15 + lecr * 1 / ((Math.Abs(xs1) + Math.Abs(xs2)) / Math.Abs(xs1)), 1, 15 + lecr * 1 / ((Math.Abs(xs1) + Math.Abs(xs2)) / Math.Abs(xs1)), hecr, 0, 0, 0, "")
640:
            dx = 15 + lecr * 1 / ((Math.Abs(xs1) + Math.Abs(xs2)) / Math.Abs(xs1))


650:
        Else
660:


        End If
670:
680:


        ' The baseline pve defaults to hecr - resov / 5 even when y1 < 0, but the line is drawn
        ' only when y1 >= 0.
        If y1 >= 0 Then drz_line(11, 0, 1, hecr - resov / 5, lecr, hecr - resov / 5, 0, 0, 0, "")
        pve = hecr - resov / 5


690:


        If y2 <= 0 Then
            drz_line(11, 0, 1, 15, lecr, 15, 0, 0, 0, "")
            pve = 15
        End If


700:
        ' Same proportional rule as for x, measured up from the baseline.
        If y1 < 0 And y2 > 0 Then
710:
            drz_line(11, 0, 1, hecr - resov / 5 - (hecr - resov / 5) * 1 / ((Math.Abs(y1) + Math.Abs(y2)) / Math.Abs(y1)), lecr, hecr - resov / 5 - (hecr - resov / 5) * 1 / ((Math.Abs(y1) + Math.Abs(y2)) / Math.Abs(y1)), 0, 0, 0, "")
720:
            pve = hecr - resov / 5 - (hecr - resov / 5) * 1 / ((Math.Abs(y1) + Math.Abs(y2)) / Math.Abs(y1))
730:
        Else
740:
        End If
750:
        Feuille1.Commande1.Top = VB6.TwipsToPixelsY(pve + 20)

1500:
1501:
        drz_drawwidth(11, 0, 3)

        Dim n As Short
        Dim cpt As Integer
1550:
        For n = 1 To mt1
1555:
            For cpt = 1 To mop(n)
                Dim x, y As Single

1560:
                ' Screen x grows rightward from the axis, scaled by ex.
                x = dx + (tableau2(n, cpt, 1) - dcha) * ex
1570:
                ' Screen y grows downward, so y is subtracted from the baseline.
                y = pve - tableau2(n, cpt, 2) * ey
1600:
                drz_pset(11, 0, x, y, cpt, mop(n), QBColor(12))

1610:
            Next cpt
1615:
        Next n

        drz_currentx(11, 0, 50, 0, 0)
        drz_currenty(11, 0, pve - 12, 0, 0)

        If langue = "F" Then
            drz_print(11, 0, "NUAGE DE POINTS :" & Space(2) & "'" & fich & "'", 0, 0)
        Else
            drz_print(11, 0, "SCATTER OF POINTS :" & Space(2) & "'" & fich & "'", 0, 0)
        End If
        If Feuille3.Visible Then Feuille3.Close()
        drz_mousepointer(0, 0, 0)
        ' The form is hidden before ShowDialog, which .NET refuses on a form that is already
        ' visible.
        Feuille1.Hide()


        keyp = "ena"
        Feuille1.ShowDialog()


        Exit Sub
errimpre:
        errorplus()
        If showmess(1, ErrorToString() + msgplus + Space(1) + ". " & mess(698, 0), 20, mess(98, 0)) = vbYes Then
4518:
            Resume Next
        Else
            Resume anuloree1
        End If
anuloree1:
4538:
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub

End Module
