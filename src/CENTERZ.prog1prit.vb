' Draws axis text for a plot. prog1pritx writes either the variable name (varnomo) or the absolute
' value of grx as an x-axis label through drz_print. prog1prity handles the y axis, sending the
' name to drz_print and, when imprimif allows, to prz_print. Both choose their mode from
' module-level state: ynomu = "O" together with yaxo naming the axis switches from numeric labels
' to the name. Every drz_print and drz_currenty call passes 191 first and forwards snst unchanged.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module CENTERZ
	
	''' <summary>
	''' In name mode the name is placed at an offset from cury and the next call passes the opposite
	''' offset. Otherwise sigx picks a number format, and a sigx that no branch matches prints
	''' nothing.
	''' </summary>
	Public Sub prog1pritx(ByRef snst As Short, ByRef sigx As Short, ByRef var As Short, ByRef cury As Single)
        Dim sizex As Double
        Dim s1 As Single
        Dim s10, s11 As Short

        If ynomu = "O" And yaxo = "X" Then
            ' And binds tighter than Or, so this reads A Or (B And screenv2 > 8). With cores = 2,
            ' lcou = lco and ynumi = 25, the first test (25 > 20) alone selects the two-line
            ' layout.
            If ynumi > 10 * cores * lcou / lco Or ynumi * cores > 16 * lcou / lco And screenv2 > 8 Then
                'in two lines and curve same color, cuerva transversal
                If var Mod 2 = 0 Then
                    Call drz_currenty(191, snst, cury + 4, 0, 0)
                Else
                    Call drz_currenty(191, snst, cury - 6, 0, 0)
                End If
                Call drz_print(191, snst, varnomo, 0, 0) 'nom
                If var Mod 2 = 0 Then
                    Call drz_currenty(191, snst, -4, 1, 0)
                Else
                    Call drz_currenty(191, snst, 6, 1, 0)
                End If
            Else
                'in one line and all curves same color, curva longitudinal
                Call drz_currenty(191, snst, cury - 3, 0, 0)
                ' The name is set at cury - 3, and the following call passes +3 with the fourth
                ' argument 1, the same pairing as the two-line layout.
                Call drz_print(191, snst, varnomo, 0, 0) 'nom
                Call drz_currenty(191, snst, 3, 1, 0)
            End If
        Else
            ' Abs drops the sign, so grx = -3.14159 and 3.14159 give the same label. With sigx =
            ' 32, "#0.00" yields "3.14".
            sizex = System.Math.Abs(grx)
            ' The tens digit of sigx selects the band and the units digit mostly sets the decimal
            ' count, so 12 and 22 both give two decimals. Codes such as 0, 1, 10, 27 or 90 and
            ' above print nothing.
            If sigx < 10 Then
                ' Below 10 the value goes through formax with the code as its first argument, and
                ' 7 to 9 are all capped at 7.
                If sigx = 2 Then
                    Call drz_print(191, snst, formax(2, "x", sizex), 0, 0)
                ElseIf sigx = 3 Then
                    Call drz_print(191, snst, formax(3, "x", sizex), 0, 0)
                ElseIf sigx = 4 Then
                    Call drz_print(191, snst, formax(4, "x", sizex), 0, 0)
                ElseIf sigx = 5 Then
                    Call drz_print(191, snst, formax(5, "x", sizex), 0, 0)
                ElseIf sigx = 6 Then
                    Call drz_print(191, snst, formax(6, "x", sizex), 0, 0)
                ElseIf sigx >= 7 Then
                    Call drz_print(191, snst, formax(7, "x", sizex), 0, 0)
                End If
            ElseIf sigx < 20 Then
                If sigx = 12 Then
                    ' The leading 0 forces at least one integer digit, so 0.5 under "0.00" prints
                    ' "0.50". Codes 17 to 19 all get seven decimals.
                    Call drz_print(191, snst, VB6.Format(sizex, "0.00"), 0, 0)
                ElseIf sigx = 13 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "0.000"), 0, 0)
                ElseIf sigx = 14 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "0.0000"), 0, 0)
                ElseIf sigx = 15 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "0.00000"), 0, 0)
                ElseIf sigx = 16 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "0.000000"), 0, 0)
                ElseIf sigx >= 17 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "0.0000000"), 0, 0)
                End If
            ElseIf sigx < 30 Then
                If sigx = 21 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "0.0"), 0, 0)
                ElseIf sigx = 22 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "0.00"), 0, 0)
                ElseIf sigx = 23 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "0.000"), 0, 0)
                ElseIf sigx = 24 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "0.0000"), 0, 0)
                ElseIf sigx = 25 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "0.00000"), 0, 0)
                ElseIf sigx = 26 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "0.000000"), 0, 0)
                End If
            ElseIf sigx < 40 Then
                If sigx = 30 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "#0"), 0, 0)
                ElseIf sigx = 31 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "#0.0"), 0, 0)
                ElseIf sigx = 32 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "#0.00"), 0, 0)
                ElseIf sigx = 33 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "#0.000"), 0, 0)
                ElseIf sigx = 34 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "#0.0000"), 0, 0)
                ElseIf sigx = 35 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "#0.00000"), 0, 0)
                End If
            ElseIf sigx < 50 Then
                If sigx = 40 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "##0"), 0, 0)
                ElseIf sigx = 41 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "##0.0"), 0, 0)
                ElseIf sigx = 42 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "##0.00"), 0, 0)
                ElseIf sigx = 43 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "##0.000"), 0, 0)
                ElseIf sigx = 44 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "##0.0000"), 0, 0)
                End If
            ElseIf sigx < 60 Then
                If sigx = 50 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "###0"), 0, 0)
                ElseIf sigx = 51 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "###0.0"), 0, 0)
                ElseIf sigx = 52 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "###0.00"), 0, 0)
                ElseIf sigx = 53 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "###0.000"), 0, 0)
                End If
            ElseIf sigx < 70 Then
                If sigx = 60 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "####0"), 0, 0)
                ElseIf sigx = 61 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "####0.0"), 0, 0)
                ElseIf sigx = 62 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "####0.00"), 0, 0)
                End If
            ElseIf sigx < 80 Then
                If sigx = 70 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "#####0"), 0, 0)
                ElseIf sigx = 71 Then
                    Call drz_print(191, snst, VB6.Format(sizex, "#####0.0"), 0, 0)
                End If
            ElseIf sigx < 90 Then
                If sigx = 80 Then
                    ' 80 keeps one decimal instead of following the units-digit rule.
                    Call drz_print(191, snst, VB6.Format(sizex, "######0.0"), 0, 0)
                End If
            End If
        End If
	End Sub

	''' <summary>
	''' disp = 1 gates on-screen drawing. imprimif(cc), with cc from detcca(prit), separately gates
	''' the prz_print or prog3prity output.
	''' </summary>
	Public Sub prog1prity(ByRef snst As Short, ByVal sigy As Short, ByVal disp As Short, ByVal prit As Short)
		Dim atit As Single
		Dim cc As Short = detcca(prit)
        If ynomu = "O" And yaxo = "Y" Then
            If disp = 1 Then Call drz_print(191, snst, varnomo, 0, 0) 'print the nom of yaxis display
            If imprimif(cc) > 0 Then Call prz_print(varnomo, 0)
        Else
            ' The parentheses pass snst by value, so nothing prog2prity assigns to its parameter
            ' reaches this caller's snst.
            If disp = 1 Then Call prog2prity((snst)) 'test if the nom yaxis fit in the image
            If imprimif(cc) > 0 Then
                'Calculates the space for the axis of GRAFiT (x=0)
                atit = prs_scaleheight(pzcase)
                ' Only 97 percent of the scale height counts as room. With a height of 1000 the
                ' limit is 970, so a current y of 980 skips prog3prity.
                atit = atit * 0.97
                If prs_currenty(pzcase) < atit Then Call prog3prity(prit)
            End If
        End If
	End Sub
	
End Module
