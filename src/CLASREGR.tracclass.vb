' Draws the class-cardinality chart on drawing target 11. It first places a vertical axis from the
' signs of xs1 and xs2 and a horizontal axis from the module-level y1 and y2, then draws one thick
' bar per class upward from the baseline pve. The bars use x0 and pve, which only the axis step
' sets, so that step must run first. The routine then prints the title and two reference labels,
' restores the colour and shows Feuille1 modally. On error the user chooses between resuming and
' quitting through sortie.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module CLASREGR

    ''' <summary>
    ''' Holds only fields. mvalue and yconditional are declared without bounds, so they stay Nothing
    ''' in a new serie2 until a ReDim sizes them, while every numeric field starts at zero.
    ''' </summary>
    Structure serie2
        Dim nvalue As Integer
        Dim mvalue() As Short
        Dim pvalue As Integer
        Dim ppvalue As Integer
        Dim xclsum As Double
        Dim xclesum As Double
        Dim xsum As Double
        Dim yclsum As Double
        Dim yclesum As Double
        Dim xyclesum As Double
        Dim ysum As Double
        Dim xyclsum As Double
        Dim xxclsum As Double
        Dim yyclsum As Double
        Dim xesum As Double
        Dim yesum As Double
        Dim xeyesum As Double
        Dim xexesum As Double
        Dim yeyesum As Double
        Dim sct As Double
        Dim sce As Double
        Dim scr As Double
        Dim scty As Double
        Dim scey As Double
        Dim scry As Double
        Dim sctm As Double
        Dim scem As Double
        Dim scrm As Double
        Dim sct2 As Double
        Dim sce2 As Double
        Dim scr2 As Double
        Dim sctb As Double
        Dim sceb As Double
        Dim covarxy As Double
        Dim brtcoefdir As Double
        Dim brtcst As Double
        Dim linclcoef As Double
        Dim linclcst As Double
        Dim varx As Double
        Dim vary As Double
        Dim sqresiduesum As Double
        Dim xredsum As Double
        Dim s1 As Double
        Dim s2 As Double
        Dim s3 As Double
        Dim s4 As Double
        Dim ddls1 As Short
        Dim ddls2 As Short
        Dim ddls3 As Short
        Dim ddls4 As Short
        Dim rapcory1 As Double
        Dim coefcory2bis As Double
        Dim coefcory2 As Double
        Dim coefcory3 As Double
        Dim coefcory3bis As Double
        Dim yconditional() As Double
        Dim fclreglin As Double
        Dim fclrellin As Double
        Dim freglin As Double
        Dim frellin As Double
        Dim reglinfish95 As Single
        Dim clreglinfish95 As Single
        Dim clrellinfish95 As Single
    End Structure

    ''' <summary>
    ''' Bar c runs from (x, pve) to (x, pve - tablexy(c)·ey), where x = x0 + (tablex(c) - dcha)·ex,
    ''' so a class at tablex = dcha sits on the vertical axis. Example: x0 = 15, tablex = 5, dcha =
    ''' 2, ex = 10 gives x = 45; tablexy = 4, ey = 20, pve = 300 gives a top at 220, above the
    ''' baseline.
    ''' </summary>
    Public Sub tracclass(ByVal xs1 As Double, ByVal xs2 As Double, ByVal dcha As Double)
        On Error GoTo errcom
        Dim c As Integer
        Dim cc As Integer
        Dim x0 As Single
        Dim x As Single
        Dim y As Single
570:    Feuille1.Commande1.Enabled = True
        Call scalemodef((1))
        ' Converts pixels to twips, scales by 0.8 and converts back to pixels, so the button lands
        ' at 80% of the primary screen width, e.g. 1536 on a 1920-pixel screen.
        Feuille1.Commande1.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) * 0.8)
BABA:
580:
590:    Call drz_cls(11, 0)
        Call scalemodef((3))
        Call drz_drawwidth(11, 0, 1)
        ' The current colour is kept in cc so it can be put back after the pink bars and labels.
        cc = drs_forecolor(11, 0)
600:    If xs1 >= 0 Then
            ' The vertical axis sits at x = 15 for xs1 >= 0, at lecr - 30 for xs2 <= 0, and
            ' otherwise at 15 + lecr·|xs1|/(|xs1|+|xs2|). For example, xs1 = -2 and xs2 = 6 give
            ' 15 + lecr/4. When both bounds are 0, the second block runs last and its x0 wins.
            Call drz_line(11, 0, 15, 1, 15, hecr, (0), (0), (0), "")
            x0 = 15
        End If
610:    If xs2 <= 0 Then
            Call drz_line(11, 0, lecr - 30, 1, lecr - 30, hecr, (0), (0), (0), "") 'abs
            x0 = lecr - 30 'utile en cas de zone de tracé > 1 classe
        End If
620:    If xs1 < 0 And xs2 > 0 Then 'décalage à partir de la droite
630:        Call drz_line(11, 0, 15 + lecr * 1 / ((Math.Abs(xs1) + Math.Abs(xs2)) / Math.Abs(xs1)), 1, 15 + lecr * 1 / ((Math.Abs(xs1) + Math.Abs(xs2)) / Math.Abs(xs1)), hecr, (0), (0), (0), "")
640:        x0 = 15 + lecr * 1 / ((Math.Abs(xs1) + Math.Abs(xs2)) / Math.Abs(xs1)) 'utile avec de zone de tracé > 1 classe
650:
        Else
660:
        End If
670:
680:    If y1 >= 0 Then ' si les 2 >0 ordonnée du bas = y1
            ' A non-negative y1 puts the horizontal axis at the bottom, at hecr - resov/5.
            Call drz_line(11, 0, 1, hecr - resov / 5, lecr, hecr - resov / 5, (0), (0), (0), "")
        End If
        ' pve takes the bottom position unconditionally and is overwritten below when y2 <= 0 (y =
        ' 15) or when y1 < 0 < y2. In that last case it becomes (hecr - resov/5)·|y2|/(|y1|+|y2|),
        ' e.g. y1 = -1 and y2 = 3 give three quarters of that height.
        pve = hecr - resov / 5 'utile lorsque plusieurs classes
690:    If y2 <= 0 Then 'si les 2 <0 ordonnée du haut=y2

            ' This test comes after the bottom case, so when y1 and y2 are both 0 the top position
            ' 15 wins.
            Call drz_line(11, 0, 1, 15, lecr, 15, (0), (0), (0), "")
            pve = 15
        End If
700:    If y1 < 0 And y2 > 0 Then
710:        Call drz_line(11, 0, 1, hecr - resov / 5 - (hecr - resov / 5) * 1 / ((Math.Abs(y1) + Math.Abs(y2)) / Math.Abs(y1)), lecr, hecr - resov / 5 - (hecr - resov / 5) * 1 / ((Math.Abs(y1) + Math.Abs(y2)) / Math.Abs(y1)), (0), (0), (0), "")

720:        pve = hecr - resov / 5 - (hecr - resov / 5) * 1 / ((Math.Abs(y1) + Math.Abs(y2)) / Math.Abs(y1))
730:
        Else
740:
        End If
750:    Feuille1.Commande1.Top = VB6.TwipsToPixelsY(pve + 20)

1500:
1501:   Call drz_drawwidth(11, 0, (3))


        'trace des effectifs cumulés croissants à gauche
1550:   For c = 1 To xi
1560:       x = x0 + (tablex(c) - dcha) * ex
1570:       y = pve - tablexy(c) * ey
1600:       Call drz_line(11, 0, x, pve, x, y, (0), (0), QBColor(12), "")
1615:
        Next c
        ' The title goes at x = 50, 12 units above the baseline, in French when langue is "F" and
        ' in English otherwise, followed by fich in quotes.
        Call drz_currentx(11, 0, 50, 0, 0)
        Call drz_currenty(11, 0, pve - 12, 0, 0)
        If langue = "F" Then
            Call drz_print(11, 0, "CARDINALITE DES CLASSES :" & Microsoft.VisualBasic.Space(2) & "'" + fich + "'", 0, 0)
        Else
            Call drz_print(11, 0, "CARDINALITY OF CLASSES :" & Microsoft.VisualBasic.Space(2) & "'" + fich + "'", 0, 0)
        End If
        ' The "-" tick is drawn one ex step right of the axis at pve - maxclasn·ey, the same scale
        ' the bars use, so a bar of height maxclasn ends level with it.
        x = x0 + 1 * ex
        y = pve - maxclasn * ey
        Call drz_currentx(11, 0, x, 0, 0)
        Call drz_currenty(11, 0, y, 0, 0)
        Call drz_forecolor(11, 0, QBColor(12)) 'trace du rose
        Call drz_print(11, 0, "-" & maxclasn, 0, 0)
        ' Writes tablex(ximax) below the baseline at pve + 10·ey, under the bar of class ximax.
        x = x0 + (tablex(ximax) - dcha) * ex
        y = pve + 10 * ey
        Call drz_currentx(11, 0, x, 0, 0)
        Call drz_currenty(11, 0, y, 0, 0)
        Call drz_forecolor(11, 0, QBColor(12)) 'trace du rose
        Call drz_print(11, 0, "|" & tablex(ximax), 0, 0)


        ' Restores the colour saved in cc, so later drawing on target 11 is not left pink.
        Call drz_forecolor(11, 0, cc)
        If Feuille3.Visible = True Then Feuille3.Close()
        Call drz_mousepointer(0, 0, (0))
        ' Feuille1 is hidden first because ShowDialog cannot be called on a form that is already
        ' visible. ShowDialog blocks until the dialog closes, and only then does Exit Sub run.
        Feuille1.Hide()
        keyp = "ena"
        Feuille1.ShowDialog()
        Exit Sub
errcom:
        ' After errorplus, the message includes mess(698). A Yes answer resumes at the statement
        ' after the failing one, so drawing continues with that step skipped.
        Call errorplus()
        If showmess(1, ErrorToString() & msgplus & Microsoft.VisualBasic.Space(1) & ". " & mess(698, 0), (20), mess(98, 0)) = MsgBoxResult.Yes Then
4517:       Resume Next
        Else

            ' Resuming to the label just below clears the active error and leaves the handler, so
            ' the quit steps run as ordinary code and a new error there goes through errcom again.
            Resume erreurtrcla
erreurtrcla:
4537:       repet = repet + 1
            varquit = "O"
            Call sortie()
        End If
    End Sub
End Module
