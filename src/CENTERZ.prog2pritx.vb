' Prints one axis label to the printer chosen through detcca and imprimif, and does nothing when
' imprimif returns zero or less. When the module flags ynomu is "O" and yaxo is "X", it prints the
' variable name varnomo between two vertical moves. Otherwise it prints the magnitude of grx in a
' format picked by the numeric code sigx. All the other inputs come from module state read at call
' time: grx, varnomo, ynumi, lcou, lco, mportrait and printerv2.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math
Partial Module CENTERZ
    ''' <summary>
    ''' For sigx, the tens digit picks a format family and the units digit mostly gives the decimal
    ''' count. The value of var matters only through its parity, and only when the name is printed.
    ''' </summary>
    Sub prog2pritx(ByVal sigx As Short, ByVal var As Short, ByVal prit As Short)
        Dim txim As String
        Dim hg As Double
        Dim g As Single
        Dim a, b, c As Short
        Dim ss As Short
        c = detcca(prit)
        ss = imprimif(c)
        ' A result of zero or less from imprimif ends the call before anything is printed.
        If ss <= 0 Then Exit Sub
        If ynomu = "O" And yaxo = "X" Then
            ' A larger shift is used when ynumi is large compared with lcou/lco. The limit is 16
            ' times that ratio, 14 when mportrait is "O", and 10 when printerv2 exceeds 10. For
            ' example, with lcou/lco = 1 and portrait mode, a ynumi of 15 takes the larger shift.
            If ynumi > 16 * lcou / lco Or (ynumi > 14 * lcou / lco And mportrait = "O") Or (ynumi > 10 * lcou / lco And printerv2 > 10) Then
                ' An even var moves by 4 before printing and an odd var by -6. The last two
                ' arguments are 1 and 0 either way, because a and b are swapped in both the
                ' assignment and the call.
                If CBool(var Mod 2) = False Then
                    g = 4 : a = 1 : b = 0
                    prz_currenty(g, a, b)
                Else
                    g = -6 : b = 1 : a = 0
                    prz_currenty(g, b, a)
                End If
                prz_print(varnomo, 0)
                ' Each later move is the negation of the earlier one (+4/-4 or -6/+6), so the
                ' offsets passed around the print sum to zero.
                If CBool(var Mod 2) = False Then
                    g = -4 : a = 1 : b = 0
                    prz_currenty(g, a, b)
                Else
                    g = 6 : b = 1 : a = 0
                    prz_currenty(g, b, a)
                End If
            Else
                ' A smaller ynumi uses the smaller symmetric pair -3 and +3.
                g = -3 : a = 1 : b = 0
                prz_currenty(g, a, b)
                prz_print(varnomo, 0)
                g = 3 : b = 1 : a = 0
                prz_currenty(g, b, a)
            End If
        Else

            ' Only the magnitude is printed, so a grx of -1.23456 with sigx 23 comes out as 1.235.
            hg = Abs(grx)
            ' Codes 2 to 9 go through formax, with the code itself capped at 7 as the first
            ' argument. Codes 0 and 1 match nothing anywhere and print nothing. Every matching
            ' branch exits at once, so later blocks never see its code.
            If sigx < 10 Then
                If sigx = 2 Then
                    txim = formax(2, "x", hg) : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 3 Then
                    txim = formax(3, "x", hg) : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 4 Then
                    txim = formax(4, "x", hg) : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 5 Then
                    txim = formax(5, "x", hg) : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 6 Then
                    txim = formax(6, "x", hg) : prz_print(txim, 0) : Exit Sub

                ElseIf sigx >= 7 Then
                    txim = formax(7, "x", hg) : prz_print(txim, 0) : Exit Sub

                End If
            End If
            ' Codes 12 to 19 use fixed formats with sigx - 10 decimals, capped at seven for 17 to
            ' 19. Codes 10 and 11 match nothing here or below and print nothing.
            If sigx < 20 Then
                If sigx = 12 Then
                    txim = VB6.Format(hg, "0.00") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 13 Then
                    txim = VB6.Format(hg, "0.000") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 14 Then
                    txim = VB6.Format(hg, "0.0000") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 15 Then
                    txim = VB6.Format(hg, "0.00000") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 16 Then
                    txim = VB6.Format(hg, "0.000000") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx >= 17 Then
                    txim = VB6.Format(hg, "0.0000000") : prz_print(txim, 0) : Exit Sub

                End If
            End If
            ' Codes 21 to 26 give sigx - 20 decimals, while 20 and 27 to 29 print nothing.
            If sigx < 30 Then
                If sigx = 21 Then
                    txim = VB6.Format(hg, "0.0") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 22 Then
                    txim = VB6.Format(hg, "0.00") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 23 Then
                    txim = VB6.Format(hg, "0.000") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 24 Then
                    txim = VB6.Format(hg, "0.0000") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 25 Then
                    txim = VB6.Format(hg, "0.00000") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 26 Then
                    txim = VB6.Format(hg, "0.000000") : prz_print(txim, 0) : Exit Sub

                End If
            End If
            ' From 30 upward, the tens digit minus 2 sets how many # placeholders precede the 0,
            ' and the units digit sets the decimals. The accepted units range shrinks as the tens
            ' digit rises, so 36 to 39 print nothing.
            If sigx < 40 Then
                If sigx = 30 Then
                    txim = VB6.Format(hg, "#0") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 31 Then
                    txim = VB6.Format(hg, "#0.0") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 32 Then
                    txim = VB6.Format(hg, "#0.00") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 33 Then
                    txim = VB6.Format(hg, "#0.000") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 34 Then
                    txim = VB6.Format(hg, "#0.0000") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 35 Then
                    txim = VB6.Format(hg, "#0.00000") : prz_print(txim, 0) : Exit Sub

                End If
            End If
            ' Codes 40 to 44 are accepted here, and 45 to 49 print nothing.
            If sigx < 50 Then
                If sigx = 40 Then
                    txim = VB6.Format(hg, "##0") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 41 Then
                    txim = VB6.Format(hg, "##0.0") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 42 Then
                    txim = VB6.Format(hg, "##0.00") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 43 Then
                    txim = VB6.Format(hg, "##0.000") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 44 Then
                    txim = VB6.Format(hg, "##0.0000") : prz_print(txim, 0) : Exit Sub

                End If
            End If
            ' Codes 50 to 53 are accepted, and 54 to 59 print nothing.
            If sigx < 60 Then
                If sigx = 50 Then
                    txim = VB6.Format(hg, "###0") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 51 Then
                    txim = VB6.Format(hg, "###0.0") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 52 Then
                    txim = VB6.Format(hg, "###0.00") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 53 Then
                    txim = VB6.Format(hg, "###0.000") : prz_print(txim, 0) : Exit Sub

                End If
            End If
            ' Codes 60 to 62 are accepted, and 63 to 69 print nothing.
            If sigx < 70 Then
                If sigx = 60 Then
                    txim = VB6.Format(hg, "####0") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 61 Then
                    txim = VB6.Format(hg, "####0.0") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 62 Then
                    txim = VB6.Format(hg, "####0.00") : prz_print(txim, 0) : Exit Sub

                End If
            End If
            ' Only 70 and 71 are accepted in this family.
            If sigx < 80 Then
                If sigx = 70 Then
                    txim = VB6.Format(hg, "#####0") : prz_print(txim, 0) : Exit Sub

                ElseIf sigx = 71 Then
                    txim = VB6.Format(hg, "#####0.0") : prz_print(txim, 0) : Exit Sub

                End If
            End If
            ' Only 80 is handled here, so any code from 81 up leaves the sub without printing.
            If sigx < 90 Then
                If sigx = 80 Then
                    txim = VB6.Format(hg, "######0") : prz_print(txim, 0) : Exit Sub

                End If
            End If
        End If
    End Sub
End Module
