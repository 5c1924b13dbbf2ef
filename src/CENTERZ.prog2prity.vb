Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Module CENTERZ
	
	''' <summary>
	''' Prints the y-axis label for gry at slot 191 using the precision code sigy. This routine
	''' never assigns snst; it only passes it on to drz_print. A linear code with no branch below
	''' prints nothing and the sub just returns.
	''' </summary>
	Public Sub prog2prity(ByRef snst As Short)
		'UPGRADE_NOTE: l2 est mis à jour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		Dim l2 As Double
		
		
		' The test is a plain string match, so any echelle other than exactly "semilog" takes the
		' fixed-point path, including values that differ only in case or spacing.
		If echelle <> "semilog" Then
			
			' The sign is dropped, so -3.5 and 3.5 print the same label.
			l2 = System.Math.Abs(gry)
			' Codes below 10 go to formax with the code itself as the first argument. Codes 7, 8
			' and 9 all map to formax(7, ...). Codes 0, 1 and negatives match nothing here or in
			' any later band, so they print no label.
			If sigy < 10 Then
				If sigy = 2 Then
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, formax(2, "y", l2), 0, 0)
					Exit Sub
				ElseIf sigy = 3 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, formax(3, "y", l2), 0, 0)
					Exit Sub
				ElseIf sigy = 4 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, formax(4, "y", l2), 0, 0)
					Exit Sub
				ElseIf sigy = 5 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, formax(5, "y", l2), 0, 0)
					Exit Sub
				ElseIf sigy = 6 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, formax(6, "y", l2), 0, 0)
					Exit Sub
				ElseIf sigy >= 7 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, formax(7, "y", l2), 0, 0)
					Exit Sub
				End If
			End If
			' From here each band is tested only by equality, so a code with no branch falls
			' through every later band and prints nothing. Codes 10, 11 and 17 to 19 have no
			' branch. In this band the last digit is the number of decimals, so 12 gives the same
			' text as 22.
			If sigy < 20 Then
				If sigy = 12 Then
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0.00"), 0, 0)
					Exit Sub
				ElseIf sigy = 13 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0.000"), 0, 0)
					Exit Sub
				ElseIf sigy = 14 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0.0000"), 0, 0)
					Exit Sub
				ElseIf sigy = 15 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0.00000"), 0, 0)
					Exit Sub
				ElseIf sigy = 16 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0.000000"), 0, 0)
					Exit Sub
				End If
			End If
			' In the 20s the last digit is the decimal count: 21 prints 3.5 as "3.5" and 23 prints
			' it as "3.500". Codes 27 to 29 all use seven decimals, and code 20 has no branch.
			If sigy < 30 Then
				If sigy = 21 Then
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0.0"), 0, 0)
					Exit Sub
				ElseIf sigy = 22 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0.00"), 0, 0)
					Exit Sub
				ElseIf sigy = 23 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0.000"), 0, 0)
					Exit Sub
				ElseIf sigy = 24 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0.0000"), 0, 0)
					Exit Sub
				ElseIf sigy = 25 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0.00000"), 0, 0)
					Exit Sub
				ElseIf sigy = 26 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0.000000"), 0, 0)
					Exit Sub
				ElseIf sigy >= 27 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0.0000000"), 0, 0)
					Exit Sub
				End If
			End If
			' From 30 up, the tens digit minus one is the minimum number of integer digits and the
			' last digit is the number of decimals, so code 41 prints 3.5 as "003.5". Leading
			' zeros only pad, so 123 under code 30 still prints "123". Codes 36 to 39 have no
			' branch.
			If sigy < 40 Then
				If sigy = 30 Then
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "00"), 0, 0)
					Exit Sub
				ElseIf sigy = 31 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "00.0"), 0, 0)
					Exit Sub
				ElseIf sigy = 32 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "00.00"), 0, 0)
					Exit Sub
				ElseIf sigy = 33 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "00.000"), 0, 0)
					Exit Sub
				ElseIf sigy = 34 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "00.0000"), 0, 0)
					Exit Sub
				ElseIf sigy = 35 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "00.00000"), 0, 0)
					Exit Sub
				End If
			End If
			' Codes 45 to 49 have no branch. Each higher band allows one decimal fewer than the
			' band before it.
			If sigy < 50 Then
				If sigy = 40 Then
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "000"), 0, 0)
					Exit Sub
				ElseIf sigy = 41 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "000.0"), 0, 0)
					Exit Sub
				ElseIf sigy = 42 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "000.00"), 0, 0)
					Exit Sub
				ElseIf sigy = 43 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "000.000"), 0, 0)
					Exit Sub
				ElseIf sigy = 44 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "000.0000"), 0, 0)
					Exit Sub
				End If
			End If
			' Codes 54 to 59 have no branch.
			If sigy < 60 Then
				If sigy = 50 Then
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0000"), 0, 0)
					Exit Sub
				ElseIf sigy = 51 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0000.0"), 0, 0)
					Exit Sub
				ElseIf sigy = 52 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0000.00"), 0, 0)
					Exit Sub
				ElseIf sigy = 53 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0000.000"), 0, 0)
					Exit Sub
				End If
			End If
			' Codes 63 to 69 have no branch.
			If sigy < 70 Then
				If sigy = 60 Then
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "00000"), 0, 0)
					Exit Sub
				ElseIf sigy = 61 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "00000.0"), 0, 0)
					Exit Sub
				ElseIf sigy = 62 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "00000.00"), 0, 0)
					Exit Sub
				End If
			End If
			' Codes 72 to 79 have no branch.
			If sigy < 80 Then
				If sigy = 70 Then
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "000000"), 0, 0)
					Exit Sub
				ElseIf sigy = 71 Then 
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "000000.0"), 0, 0)
					Exit Sub
				End If
			End If
			If sigy < 90 Then
				' Code 80 is the only code from 80 up. It pads to seven integer digits with no
				' decimals, and anything above 80 prints nothing.
				If sigy = 80 Then
					'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
					displayz.drz_print(191, snst, VB6.Format(l2, "0000000"), 0, 0)
				End If
			End If
			
		Else
			' Semilog ignores sigy and always uses two decimals in scientific form with a signed
			' three-digit exponent, so 1500 prints as "1.50e+003" and 0.00042 as "4.20e-004". The
			' sign is dropped here too.
			l2 = System.Math.Abs(gry)
			'UPGRADE_WARNING: Impossible de déterminer la taille d'un tableau en retour. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814A2570"'
			displayz.drz_print(191, snst, VB6.Format(l2, "0.00e+000"), 0, 0)
			
		End If
		
	End Sub
End Module
