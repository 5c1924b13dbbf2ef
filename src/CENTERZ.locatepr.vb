' Positions the print head and an on-screen element (first index 191 in every screen call, second
' index given by the caller) for the prog1/prog2/prog3 "a", "b" and "c" variants selected by
' modulo. locatepr and loprx set printer coordinates through prz_currenty and prz_currentx, while
' loscry and loscrx set screen coordinates through drz_currenty and drz_currentx. Each routine
' first derives small pixel offsets from shared settings (orientation, resolution, dpixtab,
' printerv2), then picks a formula by modulo. All of them scale row counts by 16 * cores.
Option Strict Off
Option Explicit On
Module CENTERZ
	
	''' <summary>
	''' Added to styp + jp in every row-based y formula, so it shifts printer and screen rows alike.
	''' </summary>
	Private k4 As Short
	Private ady3 As Single
	
	Public Sub locatepr(ByVal styp As Single, ByVal jp As Short, ByVal adj0yp As Short, ByVal adyp As Single, ByVal prit As Short)
		
		Dim ipo As Short
		Dim adj As Single
		Dim bj As Short
		Dim i As Short
		Dim x As Short
		
		ipo = detcca(prit)
		' Nothing is positioned unless the entry found by detcca for prit is active; locateprx is
		' also skipped then.
		If imprimif(ipo) > 0 Then
			' Orientation "O" gives a larger correction step adj and base offset bj; variant "b"
			' and "c" branches overwrite adj.
			If mportrait = "O" Then
				adj = 2
				x = 1
				bj = 8
			Else
				adj = 1.5
				x = 0
				bj = 6
			End If
			Select Case modulo
				Case "prog1a", "prog2a", "prog3a"
					' The bj base offset is kept only at 480 vertical resolution for the "a"
					' variants.
					If resov <> 480 Then bj = 0
					' A printerv2 value outside 8..12 sets no y here, but locateprx still runs.
					' Example with styp+jp+k4 = 3, cores = 1, coin = 1, bj = 8, adj0yp = 4, adj =
					' 2 and printerv2 = 9: 48 + 8 + 6 - 8 = 54.
					Select Case printerv2
						Case 8
							prz_currenty((styp + jp + k4) * 16 * cores * coin + bj + adj0yp - 2 * adj, 0, 3)
						Case 9
							prz_currenty((styp + jp + k4) * 16 * cores * coin + bj + 1.5 * adj0yp - 4 * adj, 0, 3)
						Case 10
							prz_currenty((styp + jp + k4) * 16 * cores * coin + bj + 1.5 * adj0yp - 5 * adj, 0, 3)
						Case 11
							prz_currenty((styp + jp + k4) * 16 * cores * coin + bj + 1.5 * adj0yp - 6 * adj, 0, 3)
						Case 12
							prz_currenty((styp + jp + k4) * 16 * cores * coin + bj + 1.5 * adj0yp - 6 * adj, 0, 3)
					End Select
					
				Case "prog1b", "prog2b", "prog3b"
					If mportrait = "O" Then
						adj = 1
					Else
						adj = 1
					End If
					Select Case printerv2
						Case 8
							prz_currenty((styp + jp + k4) * 16 * cores * coin + bj + adj0yp - 2 * adj, 0, 3)
						Case 9
							prz_currenty((styp + jp + k4) * 16 * cores * coin + bj + 1.5 * adj0yp - 4 * adj, 0, 3)
						Case 10
							prz_currenty((styp + jp + k4) * 16 * cores * coin + bj + 1.5 * adj0yp - 5 * adj, 0, 3)
						Case 11
							prz_currenty((styp + jp + k4) * 16 * cores * coin + bj + 1.5 * adj0yp - 6 * adj, 0, 3)
						Case 12
							prz_currenty((styp + jp + k4) * 16 * cores * coin + bj + 1.5 * adj0yp - 8 * adj, 0, 3)
					End Select
					
				Case "prog1c", "prog2c", "prog3c"
					If mportrait = "O" Then
						adj = 0
					Else
						adj = 0.5
					End If
					' The "c" variants add adyp whole rows and also record a per-printer offset in
					' ady3.
					Select Case printerv2
						Case 8
							prz_currenty((styp + jp + k4) * 16 * cores * coin + adyp * 16 * cores + adj0yp - 2 * adj, 0, 3)
							ady3 = 0 + 0.5 * adj0yp
						Case 9
							prz_currenty((styp + jp + k4) * 16 * cores * coin + adyp * 16 * cores + 1.5 * adj0yp - 4 * adj, 0, 3)
							ady3 = 4
						Case 10
							prz_currenty((styp + jp + k4) * 16 * cores * coin + adyp * 16 * cores + 1.5 * adj0yp - 5 * adj, 0, 3)
							ady3 = 5
						Case 11
							prz_currenty((styp + jp + k4) * 16 * cores * coin + adyp * 16 * cores + 1.5 * adj0yp - 6 * adj, 0, 3)
							ady3 = 6
						Case 12
							prz_currenty((styp + jp + k4) * 16 * cores * coin + adyp * 16 * cores + 1.5 * adj0yp - 6 * adj, 0, 3)
							ady3 = 6
					End Select
					
					If debogwr = "O" Then
						newfprint(3, "module = " & modulo & "instance = " & inst & "posit. y to printer = " & prs_currenty(pzcase))
					End If
					
			End Select
			
			' Runs after any y placement, even when modulo matched no variant and no y was set.
			locateprx()
		End If
	End Sub
	
	Public Sub loprx(ByRef stxp As Single, ByRef adj0yp As Short, ByRef ay As Single)
		
		
		Dim i As Short
		Dim b As Short
		Dim d As Short
		Dim e As Short
		
		' b lifts the y position by 10 or 3 pixels per cores unit, depending on dpixtab.
		If dpixtab = "O" Then
			b = 10 * cores
		Else
			b = 3 * cores
		End If
		
		Select Case modulo
			Case "prog1a", "prog2a", "prog3a"
				prz_currenty((hliu + 2) * 16 * cores - adj0yp - b, 0, 4)
				
			Case "prog1b", "prog2b", "prog3b"
				prz_currenty((16 * cores) - b, 0, 4)
				
			Case "prog1c", "prog2c", "prog3c"
				prz_currenty(((ay * li) + 0.5) * 16 * cores - b, 0, 4)
		End Select
		
		' prog1 places x directly from ph2; prog2 and prog3 mirror or sign the offset around ph2 *
		' co and scale by 8.
		Select Case modulo
			Case "prog1a"
				prz_currentx(ph2 + stxp, 0, 4)
				Exit Sub
			Case "prog1b", "prog1c"
				prz_currentx(ph2 + stxp, 0, 4)
				Exit Sub
			Case "prog2a", "prog2b"
				prz_currentx((ph2 * co - stxp) * 8, 0, 4)
				Exit Sub
			Case "prog2c"
				prz_currentx((ph2 * co - (stxp + 0)) * 8, 0, 4)
				Exit Sub
			Case "prog3a", "prog3b", "prog3c"
				' Example with stxp = 2, resoh = 800, ph2 = 5, co = 1: "+" with prog3b gives (2 +
				' 2.5 + 5) * 8 = 76; "+" with prog3a gives (2 + 0 + 5) * 8 = 56; any other prog3
				' gives (-2 - 2.5 + 5) * 8 = 4.
				If prog3 = "+" Then
					d = 1
					If modulo <> "prog3a" Then
						e = 1
					Else
						e = 0
					End If
				Else
					d = -1
					e = -1
				End If
				prz_currentx(((stxp * d) + (resoh / 640 - 1) * 10 * e + ph2 * co) * 8, 0, 4)
				Exit Sub
		End Select
		
	End Sub
	
	Public Sub loscrx(ByRef snst As Short, ByRef stxp As Single, ByRef ay As Single)
		
		Dim b As Short
		Dim i As Short
		Dim d As Short
		Dim e As Short
		
		If dpixtab = "O" Then
			b = 6 * cores
		Else
			b = 3 * cores
		End If
		
		Select Case modulo
			Case "prog1a"
				
				' prog1a y depends on resov; at a resov value not listed (for example 720) no y is
				' set. With screen2 = 16 the subtraction is 12 at 480 or 600 and 24 at 768 or
				' above.
				If resov = 480 Then
					drz_currenty(191, snst, (hliu + 2) * 16 * cores - 8 * (screen2 / 8 - 0.5) - b, 0, 2)
				End If
				If resov = 600 Then
					drz_currenty(191, snst, (hliu + 2) * 16 * cores - 8 * (screen2 / 8 - 0.5) - b, 0, 2)
					
				End If
				If resov = 768 Then
					drz_currenty(191, snst, (hliu + 2) * 16 * cores - 8 * (screen2 / 8 + 1) - b, 0, 2)
				End If
				If resov > 768 Then
					drz_currenty(191, snst, (hliu + 2) * 16 * cores - 8 * (screen2 / 8 + 1) - b, 0, 2)
				End If
				
			Case "prog2a"
				
				drz_currenty(191, snst, (hliu + 1) * 16 * cores, 0, 2)
				
			Case "prog3a"
				
				drz_currenty(191, snst, (hliu + 1.5) * 16 * cores, 0, 2)
				
			Case "prog1b", "prog2b", "prog3b"
				
				drz_currenty(191, snst, (16 * cores) - b, 0, 2)
				
			Case "prog1c", "prog2c", "prog3c"
				
				drz_currenty(191, snst, ((ay * li) + 0.5) * 16 * cores - b, 0, 2)

		End Select
		
		' prog1 x is stxp + ph1 plus 1, 2 or 0 pixels, without the factor of 8 used for prog2 and
		' prog3.
		Select Case modulo
			Case "prog1a"
				drz_currentx(191, snst, (stxp + ph1 * 1) * 1 + 1, 0, 2)
				
			Case "prog1b"
				drz_currentx(191, snst, (stxp + ph1 * 1) * 1 + 2, 0, 2)
				
			Case "prog1c"
				drz_currentx(191, snst, (stxp + ph1 * 1) * 1, 0, 2)
			Case "prog2a", "prog2b"
				drz_currentx(191, snst, (ph1 * co - stxp) * 8, 0, 2)
				Exit Sub
			Case "prog2c"
				drz_currentx(191, snst, (ph1 * co - (stxp + 0)) * 8, 0, 2)
				Exit Sub
			Case "prog3a", "prog3b", "prog3c"
				If prog3 = "+" Then
					d = 1
					If modulo <> "prog3a" Then
						e = 1
					Else
						e = 0
					End If
				Else
					d = -1
					e = -1
				End If
				' Same sign scheme as the printer version, centred on ph1 * co instead of ph2 *
				' co.
				drz_currentx(191, snst, ((stxp * d) + (resoh / 640 - 1) * 10 * e + ph1 * co) * 8, 0, 2)
				
		End Select
		
	End Sub
	
	Public Sub loscry(ByRef snst As Short, ByRef styp As Single, ByRef jp As Short, ByRef adyp As Single)
		
		Dim a As Short
		Dim b As Short
		Dim js As Short
		
		' Each offset stays 0 when resov is none of 480, 600 or 768 and above.
		If resov = 480 Then b = 4
		If resov = 600 Then b = 0
		If resov >= 768 Then b = 3
		If resov = 480 Then a = 0
		If resov = 600 Then a = 4
		If resov >= 768 Then a = 6
		If resov = 480 Then js = 0 - 8
		If resov = 600 Then js = 0 - 4
		If resov >= 768 Then js = 0 - 2
		Select Case modulo
			Case "prog1a", "prog2a", "prog3a"
				' (10 - ky) * (screenv2 / 8 - 1) pulls the row up by an amount tied to screen
				' height; b then adds a per-cores pixel offset.
				drz_currenty(191, snst, ((styp + jp + k4) * 16 * cores * coin - (10 - ky) * (screenv2 / 8 - 1) + b * cores), 0, 1)
				
			Case "prog1b", "prog2b", "prog3b"
				' prog2b drops the resolution offset a.
				If modulo = "prog2b" Then a = 0
				drz_currenty(191, snst, ((styp + jp + k4) * 16 * cores * coin - (10 - ky) * (screenv2 / 8 - 1) + a * cores), 0, 1)
				
			Case "prog1c", "prog2c", "prog3c"
				' js is rescaled by 8 / screenv2, so at screenv2 = 8 and resov = 480 it lowers y
				' by 8 pixels.
				drz_currenty(191, snst, ((styp + jp + k4) * 16 * cores * coin + adyp * 16 * cores - (10 - ky) * (screenv2 / 8 - 1.6) + js *  _
					8 / screenv2), 0, 1)
				If debogwr = "O" Then
					newfprint(3, "module = " & modulo & "instance = " & snst & "posit. y = " & drs_currenty(191, snst))
				End If
		End Select
		
		' The x position is fixed per program: 8 for prog1, ph1 + 5 for prog2, and (ph1 * co + 1)
		' * 8 for prog3.
		Select Case modulo
			Case "prog1a", "prog1b", "prog1c"
				drz_currentx(191, snst, 8, 0, 1)
			Case "prog2a", "prog2b", "prog2c"
				drz_currentx(191, snst, ph1 + 5, 0, 1)
			Case "prog3a", "prog3b", "prog3c"
				drz_currentx(191, snst, (ph1 * co + 1) * 8, 0, 1)
		End Select
		
	End Sub
End Module
