' Collects chart settings and derives scale values, sharing module-level state such as intermed,
' antwort, Texte1, coord, y1 and y2 with the rest of ENTRYZ. sigxyi asks for the Y and/or X
' division counts through the udrzload, concatext and evalutext prompt cycle, re-prompting until
' the reply is valid. starif tests the point data against fixed conditions and returns 1 or 0.
' staraf scans every curve's weighted values for extrema, derives the vertical factor ey and saves
' it per slot. subreg reads fixed-length records from the file nomreg and fills the tune table
' from those matching the current resoh and screenv2.
Option Strict Off
Option Explicit On
Partial Module ENTRYZ
	
	Sub rintvarf7()
		showax = "O"
	End Sub
	
	''' <summary>
	''' var selects the prompts: 0 asks Y then X, 1 only Y, 2 only X.
	''' </summary>
	Sub sigxyi(ByRef var As Short)
		
		Dim lngr As Short
		Dim xx1 As Short
		Dim yy1 As Short
		Dim xx2 As Short
		Dim yy2 As Short
		Dim valsigxinter As String
		Dim valsigyinter As String
		
		If var = 0 Or var = 1 Then
choix_a: 
choix_a2: 
			' When yaxo is "Y", sigy is set to 9 with no prompt; qdat and yaxo play the same role
			' for X below.
			If yaxo <> "Y" Then
				udrzload()
				lngr = 1
				Texte1 = concatext(lngr, mess(159, 1) & Space(1) & CStr(sigy))
				If t50 = "P" Then
					antwort = "n"
					intermin = CStr(sigy)
				Else
					antwort = "O"
				End If
				evalutext()
				' testkit(1) ends the whole routine, so sigy keeps its earlier value.
				If testkit(1) Then Exit Sub
				
				Do 
					' This loop leaves on its first pass, so it acts as an If: a cancelled reply
					' shows a message and exits.
					Do While intermed = "annul"
						lngr = showmess(0, mess(29, 0), 64, mess(99, 0))
						Exit Sub
					Loop 
					' A reply "a+b" is packed as (a+1)*10+b when a+b is in 2..7; for example "2+3"
					' gives sum 5 and sigy = 3*10+3 = 33, while "5+4" (sum 9) gives the range
					' message, disables Commande2 and loops on the next reply.
					posit = InStr(intermed, "+")
					If posit > 0 Then
						valsigxinter = Left(intermed, posit - 1)
						valsigyinter = Mid(intermed, posit + 1)
						If isi13numerik(valsigxinter) = False Or isi13numerik(valsigyinter) = False Then GoTo choix_a2
						xx1 = CShort(valsigxinter)
						yy1 = CShort(valsigyinter)
						If xx1 + yy1 > 7 Or xx1 + yy1 < 2 Then
							udrzload()
							lngr = 1
							Texte1 = concatext(lngr, mess(160, 1))
							antwort = "n"
							Feuille3.Commande2.Enabled = False
							evalutext()
							If testkit(1) Then Exit Sub
						Else
							xx2 = (xx1 + 1) * 10
							yy2 = yy1
							sigy = xx2 + yy2
							Exit Do
						End If
					Else
						' A plain reply must be an integer from 2 to 7; anything else sets
						' falsantwort and returns to the prompt.
						If isint(intermed) = 0 Then
							falsantwort = "o"
							GoTo choix_a2
						End If
						sigy = CShort(intermed)
						If sigy < 2 Or sigy > 7 Then
							udrzload()
							lngr = 1
							Texte1 = concatext(lngr, mess(160, 1))
							antwort = "n"
							Feuille3.Commande2.Enabled = False
							evalutext()
							If testkit(1) Then Exit Sub
						Else
							Exit Do
						End If
					End If
				Loop 
			Else
				sigy = 9
			End If
		End If
		
		If var = 0 Or var = 2 Then
			If qdat <> "o" And qdat <> "O" And yaxo <> "X" Then
choix_b: 
				udrzload()
				lngr = 1
				Texte1 = concatext(lngr, mess(161, 1) & Space(1) & CStr(sigx))
				If t50 = "P" Then
					antwort = "n"
					intermin = CStr(sigx)
				Else
					antwort = "O"
				End If
				evalutext()
				If testkit(1) Then Exit Sub
				
				Do 
					Do While intermed = "annul"
						lngr = showmess(0, mess(29, 0), 64, mess(99, 0))
						' Cancelling the X prompt jumps back to the Y prompt at choix_a, whatever
						' var is.
						GoTo choix_a
					Loop 
					posit = InStr(intermed, "+")
					If posit > 0 Then
						valsigxinter = Left(intermed, posit - 1)
						valsigyinter = Mid(intermed, posit + 1)
						If isi13numerik(valsigxinter) = False Or isi13numerik(valsigyinter) = False Then GoTo choix_b
						xx1 = CShort(valsigxinter)
						yy1 = CShort(valsigyinter)
						If xx1 + yy1 > 7 Or xx1 + yy1 < 2 Then
							udrzload()
							lngr = 1
							Texte1 = concatext(lngr, mess(160, 1))
							antwort = "n"
							Feuille3.Commande2.Enabled = False
							evalutext()
							If testkit(1) Then Exit Sub
						Else
							xx2 = (xx1 + 1) * 10
							yy2 = yy1
							sigx = xx2 + yy2
							Exit Do
						End If
					Else
						If isint(intermed) = 0 Then
							falsantwort = "o"
							GoTo choix_b
						End If
						sigx = CShort(intermed)
						If sigx < 2 Or sigx > 7 Then
							udrzload()
							lngr = 1
							Texte1 = concatext(lngr, mess(160, 1))
							antwort = "n"
							Feuille3.Commande2.Enabled = False
							evalutext()
							If testkit(1) Then Exit Sub
						Else
							Exit Do
						End If
					End If
				Loop 
			Else
				sigx = 9
			End If
		End If
	End Sub
	
	Function starif() As Short
		
		Dim ii As Integer
		Dim xnp As Integer
		Dim jj As Short
		
		Dim ecart As Single
		
		' Returns 1 only if maxpt is at most 25, x1 is 1, x2 is maxpt, y1 is non-negative, and,
		' for each curve, scanning points 1 to maxpt-1 finds a first coordinate differing by
		' exactly 1 from point 1's; reaching point maxpt returns 0.
		If maxpt <= 25 And x1 = 1 And x2 = maxpt And y1 >= 0 Then
			For jj = 1 To nbc
				For ii = 1 To maxpt - 1
					xnp = 1
					ecart = 0
					Do Until ecart = 1
						ecart = Math.Abs(coord(jj, 1, ii, 1) - coord(jj, 1, xnp, 1))
						If xnp < maxpt Then
							xnp = xnp + 1
						Else
							starif = 0
							Exit Function
						End If
					Loop 
				Next ii
			Next jj
			starif = 1
		Else
			starif = 0
		End If
	End Function
	

	Sub staraf(ByRef snst As Short)
		
		Dim aux1 As Single
		Dim aux2 As Single
		Dim aux3 As Single
		Dim ii As Integer
		Dim boucle4 As Integer
		Dim avert3 As String = ""
		
		
		Dim averti As String
	
		If starof(snst) = "o" Then
			
			' A zero hecr1 falls back to hecr; lax is 45% of that height, e.g. 1000 gives 450.
			If hecr1 = Nothing Then
				aux3 = hecr
			Else
				aux3 = hecr1
			End If
			lax = aux3 * 0.9 / 2
			
			For f = 1 To nbc
				
				Dim p As Short
				p = 0
				' testvu(p) equal to 1 forces every weight to 1; otherwise each curve uses
				' pond(f).
				If testvu(p) = 1 Then
					ponder(f) = 1
				Else
					ponder(f) = pond(f)
				End If
			Next f
			For f = 1 To nbc
				
				' Per-curve extrema start from the first point's unweighted value; y1 and y2 are
				' not reset, so they accumulate across curves and any earlier value.
				yy2(f) = coord(f, 1, 1, 2)
				yy1(f) = coord(f, 1, 1, 2)
				
				limi1 = 1
				limita = fil(f) - varlim
				boucle4 = 0
				For ii = 1 To fil(f) - varlim
					
					boucle4 = boucle4 + 1
					If fil(f) - varlim > 10000 Then
						ifprgri(limita, ii, boucle4, f)
					End If
					If testkit(1) Then Exit Sub
					
					' Point indices above 32766 are split by modnlg into block limi1 and offset
					' ijl; warnings rebuild the point number as (limi1-1)*32766+ijl.
					If ii > 32766 Then
						limi1 = modnlg(limi1, ii, ijl)
					Else
						ijl = ii
					End If
					aux2 = y2
					aux1 = y1
					If coord(f, limi1, ijl, 2) * ponder(f) > yy2(f) Then
						yy2(f) = coord(f, limi1, ijl, 2) * ponder(f)
					End If
					
					If coord(f, limi1, ijl, 2) * ponder(f) < yy1(f) Then
						yy1(f) = coord(f, limi1, ijl, 2) * ponder(f)
					End If
					
					If coord(f, limi1, ijl, 2) * ponder(f) < y1 Then
						y1 = coord(f, limi1, ijl, 2) * ponder(f)
					End If
					
					If coord(f, limi1, ijl, 2) * ponder(f) > y2 Then
						y2 = coord(f, limi1, ijl, 2) * ponder(f)
					End If
					
					' With more than 2000 points, a maximum jumping over tenfold (e.g. 5 to 60) or
					' a minimum falling below a tenth of its previous value appends a warning to
					' avert3; a zero previous value skips that test.
					If nopsum > 2000 Then
						If aux2 = 0 Then
							GoTo suite
						End If
						If y2 / aux2 > 10 Then
							avert3 = avert3 & q & mess(920, 0) & mess(925, 0) & " " & mess(577, 0) & f & " point : " & CStr((limi1 - 1) * 32766 + ijl) & " " & mess(922, 0) & " " & CStr(y2) & " ; " & CStr(aux2)
							averti = "o"
						End If
suite: 
						
						If aux1 = 0 Then
						Else
							If y1 / aux1 < 0.1 Then
								avert3 = avert3 & q & mess(921, 0) & mess(925, 0) & " " & mess(577, 0) & f & " point : " & CStr((limi1 - 1) * 32766 + ijl) & " " & mess(922, 0) & " " & CStr(y1) & " ; " & CStr(aux1)
								averti = "o"
							End If
						End If
						
					End If
				Next ii
				
			Next f
			
			' ey maps the largest value to 90% of lax, e.g. lax 450 and y2 200 give 2.025, scaled
			' by nhpt/hpt when inipol is "o".
			If inipol = "o" Then
				ey = lax * 0.9 / Math.Abs(y2) * nhpt / hpt
			Else
				ey = lax * 0.9 / Math.Abs(y2)
			End If
			ey1 = ey
			epslon(snst) = epsilon
			eyy(snst) = ey
			
			If ynumi > 0 Then
				yaxo = "XX"
			End If
			
			' Axis and size settings are copied into the slot arrays only when snst is the current
			' slot inst.
			If inst = snst Then
				y22a(snst) = y2
				ynomaa(snst) = ynomu
				yaxa(snst) = yaxo
				lecra(snst) = lecr
				hecra(snst) = hecr
				margeya(snst) = margey
				chvrx(snst) = UCase(chvarx)
				chvry(snst) = UCase(chvary)
			End If
			
			drz_mousepointer(0, 0, 0)
			
			
		End If
	End Sub
	
	Sub subreg()
		
		Dim resu As Short
		Dim nreg As Short
		Dim ii As Short
		Dim jj As Short
		Dim kl As Short
		
		resu = popen(0, nomreg, 5, "r", Len(fiche5), 0)
		If testkit(4) Then Exit Sub
		
		If Filelen(nomreg) = 0 Then
			pclose(5)
			nreg = 0
		Else
			' The record count is the file length divided by the record size of fiche5.
			nreg = Filelen(nomreg) / Len(fiche5)
		End If
		For ii = 1 To nreg
			FileGet(5, fiche5, ii)
			' Only records matching resoh and screenv2 apply; with coreg 0 all eight values are
			' copied, so a later match overwrites an earlier one.
			If fiche5.resohi = resoh And fiche5.screeni = screenv2 Then
				regla = "o"
				If coreg = 0 Then
					tune(1, 1) = fiche5.tuni1
					tune(1, 2) = fiche5.tuni2
					tune(2, 1) = fiche5.tuni3
					tune(2, 2) = fiche5.tuni4
					tune(3, 1) = fiche5.tuni5
					tune(3, 2) = fiche5.tuni6
					tune(4, 1) = fiche5.tuni7
					tune(4, 2) = fiche5.tuni8
				Else
					For jj = 1 To coreg
						' Otherwise a tune entry is filled only while still zero and when some jj
						' has zero taba for its row and zero tabb (column 1 checks tabb row 2,
						' column 2 row 1).
						If tune(1, 1) = 0 And taba(1, jj) = 0 And tabb(2, jj) = 0 Then
							tune(1, 1) = fiche5.tuni1
						End If
						If tune(1, 2) = 0 And taba(1, jj) = 0 And tabb(1, jj) = 0 Then
							tune(1, 2) = fiche5.tuni2
						End If
						If tune(2, 1) = 0 And taba(2, jj) = 0 And tabb(2, jj) = 0 Then
							tune(2, 1) = fiche5.tuni3
						End If
						If tune(2, 2) = 0 And taba(2, jj) = 0 And tabb(1, jj) = 0 Then
							tune(2, 2) = fiche5.tuni4
						End If
						If tune(3, 1) = 0 And taba(3, jj) = 0 And tabb(2, jj) = 0 Then
							tune(3, 1) = fiche5.tuni5
						End If
						If tune(3, 2) = 0 And taba(3, jj) = 0 And tabb(1, jj) = 0 Then
							tune(3, 2) = fiche5.tuni6
						End If
						If tune(4, 1) = 0 And taba(4, jj) = 0 And tabb(2, jj) = 0 Then
							tune(4, 1) = fiche5.tuni7
						End If
						If tune(4, 2) = 0 And taba(4, jj) = 0 And tabb(1, jj) = 0 Then
							tune(4, 2) = fiche5.tuni8
						End If
					Next jj
				End If
			End If
		Next ii
		pclose(5)
		
		' regla is only ever set to "o" here, never cleared, so a value left from before also
		' suppresses this message.
		If regla <> "o" And coreg = 0 And UCase(fic) <> "S" Then
			kl = showmess(0, mess(171, 0), 64, mess(11, 0))
		End If
	End Sub
End Module
