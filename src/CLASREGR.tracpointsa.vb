' Draws the scatter plot of a regression on drawing surface 11: a title, axes placed by the sign
' of the x and y ranges, each class's raw points in red with its class mean in blue, and two
' fitted lines ax+b, one from coefficients labelled mean values and one from brutto values. The
' first loop pass fixes the vertical scale ey, the y-axis column pha and the x-axis row pve. Every
' later point is then mapped to pha + (x - dcha) * ex across and pve - y * ey down. A text legend
' with both coefficient pairs and three correlation measures follows in a second coordinate scale,
' and Feuille1 is then shown modally. An error either resumes at the next statement or sets the
' quit flag and calls PRINCIPZ.sortie.
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module CLASREGR

    '***************************************************************************************
    '*************************** SUB TRACPOINTSA() *****************************************
    '***************************************************************************************

    Public Sub tracpointsa(ByVal xs1 As Double, ByVal xs2 As Double, ByVal dcha As Double, ByVal i1 As Short, ByVal i2 As Short, ByVal pha As Single)

        Dim pk As Short
        Dim pi As Integer
        Dim py As Integer
        ' y1i and y2i hold screen x positions, not y values: the endpoints of both fitted lines,
        ' at xs1 and xs2.
        Dim y1i As Single
        Dim y2i As Single
        Dim coord88 As Double
        Dim coord99 As Double
        Dim coord89 As Double
        Dim coord98 As Double
        Dim ymin As Double
        Dim ymax As Double
        Dim ppx As Single
        Dim ppy As Single
        Dim px1 As Single
        Dim py1 As Single
        ' yd1 and yd2 are the screen rows of the coefdir2/cst2 line at xs1 and xs2; yb1 and yb2
        ' are the same for the coefdir3/cst3 line.
        Dim yd1 As Single
        Dim yd2 As Single
        Dim yb1 As Single
        Dim yb2 As Single
        Dim q As Integer
        Dim pj As Integer

        On Error GoTo Erreur

        '***  Pour eviter que le RdTw soit modifie par redimensionnement de la forme Feuille1  ***
        PRINCIPZ.tailleFense()

        '***  Debut  ***

        '3700
        displayz.drz_cls(11, 0)

        scalemodef(3)
        displayz.drz_drawwidth(11, 0, 2)
        ' The title row sits 12 units above pve as it stands on entry, because pve is only
        ' recomputed inside the loop below.
        displayz.drz_currentx(11, 0, 50.0#, 0, 0)
        displayz.drz_currenty(11, 0, PRINCIPZ.pve - 12, 0, 0)
        If PRINCIPZ.langue = "F" Then
            displayz.drz_print(11, 0, "NUAGE DE POINTS" & Space(1), 1, 0)
            displayz.drz_print(11, 0, " AVEC AJUSTEMENT :" & Space(1), 1, 0)
            displayz.drz_print(11, 0, Space(2) & "'" & PRINCIPZ.fich & "'", 0, 0)
        Else
            displayz.drz_print(11, 0, "SCATTER OF POINTS" & Space(1), 1, 0)
            displayz.drz_print(11, 0, " WITH ADJUSTMENT :" & Space(1), 1, 0)
            displayz.drz_print(11, 0, Space(2) & "'" & PRINCIPZ.fich & "'", 0, 0)
        End If

        '3820
        For pk = 1 To mt1
            ' Axes and scales are fixed once, on the first class, because every later point reuses
            ' ey, pve and pha. If mt1 is below 1 none of this runs, and the final lines use
            ' zero-initialised endpoints.
            If pk = 1 Then
                ' Not binds only to i1 = i2. The stored x-values are used only when two distinct
                ' classes are given and their first x-values equal xs1 and xs2; otherwise a
                ' warning shows and xs1, xs2 are used directly.
                If Not (i1 = i2) And (PRINCIPZ.tableau2(i1, 1, 1) = xs1 And PRINCIPZ.tableau2(i2, 1, 1) = xs2) Then
                    '3860
                    y1i = pha + (PRINCIPZ.tableau2(i1, 1, 1) - dcha) * PRINCIPZ.ex
                    '3870
                    y2i = pha + (PRINCIPZ.tableau2(i2, 1, 1) - dcha) * PRINCIPZ.ex
                Else
                    q = PRINCIPZ.showmess(0, MESSAGIZ.mess(272, 0), 48, MESSAGIZ.mess(37, 0))
                    y1i = pha + (xs1 - dcha) * PRINCIPZ.ex
                    y2i = pha + (xs2 - dcha) * PRINCIPZ.ex
                End If

                '3880
                coord99 = fncourbe2(xs1, REGRESSI.coefdir2, REGRESSI.cst2)
                coord88 = fncourbe3(xs1, REGRESSI.coefdir3, REGRESSI.cst3)

                '3890
                coord98 = fncourbe2(xs2, REGRESSI.coefdir2, REGRESSI.cst2)
                coord89 = fncourbe3(xs2, REGRESSI.coefdir3, REGRESSI.cst3)
                ' ymin is the lower of the mean-value line at xs1 and PRINCIPZ.y1, and ymax is the
                ' higher of that line at xs2 and PRINCIPZ.y2. Message 775 warns when the brutto
                ' line leaves that range at either end.
                If coord99 <= PRINCIPZ.y1 Then ymin = coord99 Else ymin = PRINCIPZ.y1
                If coord98 >= PRINCIPZ.y2 Then ymax = coord98 Else ymax = PRINCIPZ.y2
                If coord88 < ymin Or coord89 > ymax Then q = PRINCIPZ.showmess(0, MESSAGIZ.mess(775, 0), 48, MESSAGIZ.mess(37, 0))

                ' ey fits the y range into hecr - resov/4. The three tests run in order, so a
                ' later match overrides an earlier one. Example: hecr 500, resov 400, ymin -2,
                ' ymax 6 gives ey = 400/8 = 50.
                If ymin >= 0 Then PRINCIPZ.ey = (PRINCIPZ.hecr - PRINCIPZ.resov / 4) / (ymax)
                If ymax <= 0 Then PRINCIPZ.ey = (PRINCIPZ.hecr - PRINCIPZ.resov / 4) / (Math.Abs(ymin))
                If ymin < 0 And ymax > 0 Then PRINCIPZ.ey = (PRINCIPZ.hecr - PRINCIPZ.resov / 4) * 1 / ((Math.Abs(ymin) + Math.Abs(ymax)))

                ' The y-axis goes at column 15 for an all-positive x range and at lecr - 30 for an
                ' all-negative one. For a mixed range it goes at 15 plus the share
                ' |xs1|/(|xs1|+|xs2|) of lecr; for example, lecr 600, xs1 -2, xs2 6 gives 15 + 150
                ' = 165. pha, passed ByVal, is overwritten locally with that column.
                If xs1 >= 0 Then ' Trace de l'axe des ordonnees
                    displayz.drz_line(11, 0, 15.0#, 1, 15.0#, PRINCIPZ.hecr, 0, 0, 0, "")
                    pha = 15
                End If

                If xs2 <= 0 Then ' Trace de l'axe des ordonnees
                    displayz.drz_line(11, 0, PRINCIPZ.lecr - 30.0#, 1, PRINCIPZ.lecr - 30.0#, PRINCIPZ.hecr, 0, 0, 0, "")
                    pha = PRINCIPZ.lecr - 30
                End If

                If xs1 < 0 And xs2 > 0 Then ' Trace de l'axe des ordonnees
                    displayz.drz_line(11, 0, 15.0# + PRINCIPZ.lecr * 1 / ((Math.Abs(xs1) + Math.Abs(xs2)) / Math.Abs(xs1)), 1, 15.0# + PRINCIPZ.lecr * 1 / ((Math.Abs(xs1) + Math.Abs(xs2)) / Math.Abs(xs1)), PRINCIPZ.hecr, 0, 0, 0, "")
                    pha = 15.0# + PRINCIPZ.lecr * 1 / ((Math.Abs(xs1) + Math.Abs(xs2)) / Math.Abs(xs1))
                Else

                End If

                ' Recomputed from the new pha, replacing the values set above, so the line
                ' endpoints line up with the drawn axis.
                y1i = pha + (xs1 - dcha) * PRINCIPZ.ex
                y2i = pha + (xs2 - dcha) * PRINCIPZ.ex

                If ymin >= 0 Then displayz.drz_line(11, 0, 1.0#, (PRINCIPZ.hecr - PRINCIPZ.resov / 5), PRINCIPZ.lecr, PRINCIPZ.hecr - PRINCIPZ.resov / 5, 0, 0, 0, "")
                ' pve, the screen row of y = 0, defaults to hecr - resov/5 and is moved only by
                ' the two cases below. With that row at 400 and ymin -2, ymax 6, the mixed case
                ' gives 400 - 400*2/8 = 300, which leaves room below for negative values.
                PRINCIPZ.pve = (PRINCIPZ.hecr - PRINCIPZ.resov / 5)
                If ymax <= 0 Then displayz.drz_line(11, 0, 1.0#, 15.0#, PRINCIPZ.lecr, 15.0#, 0, 0, 0, "") : PRINCIPZ.pve = 15

                If ymin < 0 And ymax > 0 Then
                    displayz.drz_line(11, 0, 1, (PRINCIPZ.hecr - PRINCIPZ.resov / 5) - (PRINCIPZ.hecr - PRINCIPZ.resov / 5) * 1 / ((Math.Abs(ymin) + Math.Abs(ymax)) / Math.Abs(ymin)), PRINCIPZ.lecr, (PRINCIPZ.hecr - PRINCIPZ.resov / 5) - (PRINCIPZ.hecr - PRINCIPZ.resov / 5) * 1 / ((Math.Abs(ymin) + Math.Abs(ymax)) / Math.Abs(ymin)), 0, 0, 0, "")
                    PRINCIPZ.pve = (PRINCIPZ.hecr - PRINCIPZ.resov / 5) - (PRINCIPZ.hecr - PRINCIPZ.resov / 5) * 1 / ((Math.Abs(ymin) + Math.Abs(ymax)) / Math.Abs(ymin))
                End If

                '3900
                yd1 = PRINCIPZ.pve - (coord99 * PRINCIPZ.ey)
                ' Rows subtract y*ey from pve because screen y grows downward, so negative values
                ' land below the x-axis.
                yb1 = PRINCIPZ.pve - (coord88 * PRINCIPZ.ey)

                '3910
                yd2 = PRINCIPZ.pve - (coord98 * PRINCIPZ.ey)
                yb2 = PRINCIPZ.pve - (coord89 * PRINCIPZ.ey)
            End If

            ' The class marker sits at the class's first x-value and at its mean, tably(pk).
            ppx = pha + (PRINCIPZ.tableau2(pk, 1, 1) - dcha) * PRINCIPZ.ex
            ppy = PRINCIPZ.pve - (REGRESSI.tably(pk) * PRINCIPZ.ey)
            PRINCIPZ.limita = mop(pk)
            pj = 0
            ' Each raw point of class pk is plotted in red, with x from column 1 and y from column
            ' 2; pj always equals pi.
            For pi = 1 To mop(pk)
                pj = pj + 1
                ' ENTRYZ.ifprgri is called on every point only for classes with more than 10000
                ' points, and it receives the running counters.
                If mop(pk) > 10000 Then ENTRYZ.ifprgri(PRINCIPZ.limita, pi, pj, pk)
                ' When testkit(1) is set the sub returns at once, and the lines, legend and dialog
                ' are not drawn.
                If PRINCIPZ.testkit(1) = True Then Exit Sub
                px1 = pha + (PRINCIPZ.tableau2(pk, pi, 1) - dcha) * PRINCIPZ.ex
                py1 = PRINCIPZ.pve - PRINCIPZ.tableau2(pk, pi, 2) * PRINCIPZ.ey
                displayz.drz_pset(11, 0, px1, py1, pi, mop(pk), QBColor(12))
            Next

            '3920
            displayz.drz_pset(11, 0, ppx, ppy, pk, mt1, QBColor(9))

            '3950
        Next

        '3960
        displayz.drz_line(11, 0, y1i, yd1, y2i, yd2, 0, 0, QBColor(1), "")
        ' Both fitted lines span xs1 to xs2. Blue (QBColor 1) for coefdir2/cst2 and red (QBColor
        ' 12) for coefdir3/cst3 match the legend colours printed below.
        displayz.drz_line(11, 0, y1i, yb1, y2i, yb2, 0, 0, QBColor(12), "")
        scalemodef(4)
        ' The legend switches to a coordinate scale of resoh/8 by resov/16, so rows resov/16 - 7
        ' through resov/16 - 3 each hold one line of text.
        scalef(0.0#, 0.0#, PRINCIPZ.resoh / 8, PRINCIPZ.resov / 16)
        ' The current fore colour is saved in py and restored after each coloured pair of values.
        py = displayz.drs_forecolor(11, 0)

        displayz.drz_currentx(11, 0, 2.0#, 0, 0)
        displayz.drz_currenty(11, 0, PRINCIPZ.resov / 16 - 7, 0, 0)
        '3980
        displayz.drz_print(11, 0, "a: (ax+b):  " & Space(1), 1, 0)
        displayz.drz_forecolor(11, 0, QBColor(1))
        displayz.drz_print(11, 0, "valeurs moyennes/mean values :" & Space(1) & VB6.Format(REGRESSI.coefdir2, "0.000"), 0, 0)
        displayz.drz_currentx(11, 0, PRINCIPZ.resoh / 2 / 8, 0, 0)
        displayz.drz_currenty(11, 0, PRINCIPZ.resov / 16 - 7, 0, 0)
        displayz.drz_forecolor(11, 0, QBColor(12))
        displayz.drz_print(11, 0, "; valeurs brutes/brutto values :" & VB6.Format(REGRESSI.coefdir3, "0.000"), 0, 0)
        displayz.drz_currentx(11, 0, 2.0#, 0, 0)
        displayz.drz_currenty(11, 0, PRINCIPZ.resov / 16 - 6, 0, 0)
        displayz.drz_forecolor(11, 0, py)

        '3990
        displayz.drz_print(11, 0, "b: (ax+b):  " & Space(1), 1, 0)
        displayz.drz_forecolor(11, 0, QBColor(1))
        displayz.drz_print(11, 0, "valeurs moyennes/mean values :" & Space(1) & VB6.Format(REGRESSI.cst2, "0.000"), 0, 0)
        displayz.drz_currentx(11, 0, PRINCIPZ.resoh / 2 / 8, 0, 0)
        displayz.drz_currenty(11, 0, PRINCIPZ.resov / 16 - 6, 0, 0)
        displayz.drz_forecolor(11, 0, QBColor(12))
        displayz.drz_print(11, 0, "; valeurs brutes/brutto values :" & Space(1) & VB6.Format(REGRESSI.cst3, "0.000"), 0, 0)
        displayz.drz_forecolor(11, 0, py)
        displayz.drz_currentx(11, 0, 2.0#, 0, 0)
        displayz.drz_currenty(11, 0, PRINCIPZ.resov / 16 - 5, 0, 0)

        ' The three measures are ry1, ry3bis and ry2bis, each formatted to at most five decimals.
        If PRINCIPZ.langue = "F" Then
            '4000
            displayz.drz_print(11, 0, "rapport de corrélation selon les moyennes conditionnelles (SCE/SCT : sce selon moyennes cond.) :" & Space(1) & VB6.Format(REGRESSI.ry1, "0.#####"), 0, 0)
            displayz.drz_currentx(11, 0, 2.0#, 0, 0)
            displayz.drz_currenty(11, 0, PRINCIPZ.resov / 16 - 4, 0, 0)

            '4010
            displayz.drz_print(11, 0, "coefficient de corrélation selon la régression linéaire (données y brutes) (SCE/SCT sce selon ajustement) :" & Space(1) & VB6.Format(REGRESSI.ry3bis, "0.#####"), 0, 0)
            displayz.drz_currentx(11, 0, 2.0#, 0, 0)
            displayz.drz_currenty(11, 0, PRINCIPZ.resov / 16 - 3, 0, 0)

            '4020
            displayz.drz_print(11, 0, "coefficient de corrélation selon la régression linéaire (données y moyennes) (SCE/SCT sce selon ajustement) :" & Space(1) & VB6.Format(REGRESSI.ry2bis, "0.#####"), 0, 0)
        Else
            displayz.drz_print(11, 0, "correlation ratio according to intra-class means (SES/STS : ses according to cond. means) :" & Space(1) & VB6.Format(REGRESSI.ry1, "0.#####"), 0, 0)
            displayz.drz_currentx(11, 0, 2.0#, 0, 0)
            displayz.drz_currenty(11, 0, PRINCIPZ.resov / 16 - 4, 0, 0)

            displayz.drz_print(11, 0, "correlation coefficient according to linear regression (data y : brutto) (SES/STS ses according to adjustment) :" & Space(1) & VB6.Format(REGRESSI.ry3bis, "0.#####"), 0, 0)
            displayz.drz_currentx(11, 0, 2.0#, 0, 0)
            displayz.drz_currenty(11, 0, PRINCIPZ.resov / 16 - 3, 0, 0)

            displayz.drz_print(11, 0, "correlation coefficient according to linear regression (data y : means) (SES/STS ses according to adjustment) :" & Space(1) & VB6.Format(REGRESSI.ry2bis, "0.#####"), 0, 0)
        End If
        If Feuille3.Visible = True Then Feuille3.Close()
        displayz.drz_mousepointer(0, 0, 0)
        ' Feuille1 is hidden before ShowDialog, which shows it modally and blocks until it closes.
        Feuille1.Hide()
        PRINCIPZ.keyp = "ena"
        Feuille1.ShowDialog()

        Exit Sub

Erreur:
        Call PRINCIPZ.errorplus()
        ' A reply code of 6 resumes after the failing statement; any other reply falls through to
        ' L1.
        If PRINCIPZ.showmess(1, ErrorToString() & PRINCIPZ.msgplus & Space(1) & ". " & MESSAGIZ.mess(698, 0), 20, MESSAGIZ.mess(98, 0)) = 6 Then
4519:
            Resume Next
        End If
        Resume L1
L1:
4539:
        ' The failure is counted in repet and varquit is set to O before sortie is called.
        PRINCIPZ.repet = PRINCIPZ.repet + 1
        PRINCIPZ.varquit = "O"
        PRINCIPZ.sortie()
    End Sub


End Module
