' Builds a two-way frequency table of x and y classes and reports from it the marginal means,
' variances, covariance, both regression lines and correlation measures. linrelati is the entry
' point and has three routes: it loads a table saved as a header record plus a run of single
' values; it hands curve points to partitio, which reads them from record file 1 and counts them
' into equal-width classes chosen by the user; or it asks the user to type class values and cell
' counts, optionally saving them. Every route leaves module-level state (xi, yi, nbcx, adoc,
' tablex, tabley, partix, partiy, tablexy) that the statistics block at label 10 and the print
' routines then read. The print routines draw onto output 11 through the drz_ helpers and share
' numli and numval as running line and column counters, pausing on the Feuille1 dialog whenever a
' page fills.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Module LINRELAT

	''' <summary>
	''' Header record of a saved table: linrelati fills dimx and dimy with the class counts and
	''' disponi with "linr", writes it as record 1 of files 1 and 2, and reads dimx and dimy back
	''' when loading.
	''' </summary>
	Public fiche10 As vbcompat.type10
	''' <summary>
	''' Single-value record used for every saved number; valxy carries, in this order, each x class
	''' value, each y class value and then each cell.
	''' </summary>
	Public fiche11 As vbcompat.type11
	''' <summary>
	''' text2ony sets this to the divisor used for the suggested y step: "5", "10", "100" or "1000".
	''' </summary>
	Public ventily As String '500 1000 5000 etc
	''' <summary>
	''' Same as ventily for the x axis, set by text2onx.
	''' </summary>
	Public ventilx As String ' 500 1000 5000 etc
	''' <summary>
	''' Receives a copy of ventilx or ventily just before the matching step prompt.
	''' </summary>
	Public ventilxy As String ' 500 1000 5000 etc
	''' <summary>
	''' Set by partitio from the chosen start and step, read from a saved header, or typed by the
	''' user; arrays are sized with them as upper bound and loops run from 1, so index 0 is never
	''' used.
	''' </summary>
	Dim xi, yi As Integer 'number of divisions on X and Y axis
	''' <summary>
	''' nbcx is the size of the third dimension of tablexy: 1 when all curves are pooled, nbc when
	''' each curve gets its own slot. debogview 0 makes partitio write its listing to file 10, 1 or
	''' more makes partitio stop once the classes are built, and 2 switches printvalue to its
	''' alternate format.
	''' </summary>
	Dim nbcx, debogview As Short
	''' <summary>
	''' "o" when the class values are plain numbers in tablex and tabley (saved or hand-entered
	''' table); otherwise the labels come from the interval strings in partix and partiy built by
	''' partitio.
	''' </summary>
	Dim adoc As String
	''' <summary>
	''' Running line position on output 11; compared with 30 or varheighi to decide when to pause
	''' and start a new page.
	''' </summary>
	Dim numli As Single
	''' <summary>
	''' Running width of the current printed line, compared with a limit derived from varleni to
	''' decide when to wrap.
	''' </summary>
	Dim numval As Short
	''' <summary>
	''' varlen scaled to the horizontal resolution in linrelati as 40 * resohs / 1024, so resohs
	''' 1280 gives 50.
	''' </summary>
	Dim varleni As Single
	''' <summary>
	''' varheigh scaled to the vertical resolution as 30 * resovs / 768, so resovs 768 keeps 30.
	''' </summary>
	Dim varheighi As Single
	Const varlen As Short = 40
	Const varheigh As Short = 30
	''' <summary>
	''' Class values used in the statistics; in partitio each is the centre of its interval, for
	''' example start + step/2 for the first class.
	''' </summary>
	Dim tablex() As Single
	Dim tabley() As Single
	''' <summary>
	''' Text labels "low-high" of each class, built by partitio with the format "0.0##".
	''' </summary>
	Dim partix() As String
	Dim partiy() As String
	''' <summary>
	''' Per curve slot, the number of points that fell in no class.
	''' </summary>
	Dim noaffect() As Integer
	Dim tablexy2() As Single
	''' <summary>
	''' ni (per x class) and nj (per y class) are the row and column totals of tablexy for the
	''' current slot.
	''' </summary>
	Dim ni() As Double
	Dim nj() As Double
	''' <summary>
	''' pynj and py2nj hold y·nj and y²·nj per y class; pxni and px2ni hold x·ni and x²·ni per x
	''' class.
	''' </summary>
	Dim pynj() As Double
	Dim pxni() As Double
	Dim px2ni() As Double
	Dim py2nj() As Double
	''' <summary>
	''' Per y class, pxyij sums x·n·y and pxnij sums x·n; per x class, pynij sums y·n. These feed
	''' the conditional means and the covariance.
	''' </summary>
	Dim pxyij() As Double
	Dim pxnij() As Double
	Dim pynij() As Double
	''' <summary>
	''' Cell counts indexed by (x class, y class, curve slot); partitio increments them, while the
	''' saved and typed routes store given values in slot 1.
	''' </summary>
	Dim tablexy(,,) As Single
	''' <summary>
	''' State of the adaptive label width in printclastitlex: gk is the width estimate, and gj and
	''' gl count labels longer or not longer than it. Being module-level, they carry over between
	''' calls.
	''' </summary>
	Dim gj, gk, gl As Short

	''' <summary>
	''' Reads the points of all nbc curves from record file 1 into coord, keeping only
	''' filter-flagged points when asked. It then finds the x and y extremes, asks for a start and a
	''' step per axis, builds the class intervals and counts each stored point into tablexy. Curves
	''' longer than 32766 points are spread over blocks, which form the second index of coord.
	''' </summary>
	Sub partitio()
		' definirea parametrilor privitori la aria d'afisaj a graficului
		On Error GoTo errorpoint
		Dim i, a, k, L, kfil, B As Integer
		Dim itab, jtab, itabc, jtabc As Integer
		Dim j, m As Short
		Dim il, testnop2, testnopn As Short
		Dim itab1, itab2, jtab1 As Object
		Dim jtab2 As Boolean
		Dim xa, xb As Single
		Dim xpartip, ypartip As Single
		Dim startx, starty As Single
		Dim pasx, pasy As Single
		Dim hss As String = ""
		Dim j1 As String = ""

		' debogview:
		'debogview : 0= imprimante et sortie ecran , 1= uniquement sortie print
		' 2:= uniquement ecran
		' si on veut tracer sans filtre les correlations
		MESSAGIZ.udrzload()
		' Two informational prompts; testkit(1) after each lets the user abandon before any file
		' is read.
		Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(960, 1))
		antwort = "n"
		multilin = "o"
		MESSAGIZ.evalutext()
		If testkit(1) Then
			Exit Sub
		Else

			MESSAGIZ.udrzload()
			Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(961, 1))
			antwort = "n"
			multilin = "o"
			MESSAGIZ.evalutext()
		End If
		If testkit(1) Then
			Exit Sub
		End If
		' nop2 receives, per curve, the number of points that will be stored in coord.
		ReDim nop2(nbc)
		' The filter question is asked only when filtro is "o"; otherwise every point is used.
		If filtro = "o" Then
			If showmess(1, mess(120), 292, mess(121)) = vbYes Then
				usefil = "o"
			Else
				usefil = "n"
			End If
		Else
			usefil = "n"
		End If
		' Answering yes pools all curves into slot 1 of tablexy; answering no gives each curve its
		' own slot. With a single curve nbcx is 1 without asking.
		If nbc > 1 Then
			If showmess(1, mess(968), 36, mess(969)) = vbYes Then
				nbcx = 1
			Else
				nbcx = nbc
			End If
		Else
			nbcx = 1
		End If
		' avec filtre des courbes actives sur leur donnees
		' valable pour une correlation simple de type xy
		If usefil = "o" Then
			' A first pass over every record counts the flagged points per curve. L numbers the
			' records across all curves in sequence, and calcnumpos1 turns it into a record
			' position. ifprgri is called on curves of more than 10000 points, and testkit(1) can
			' stop the scan.
			drz_mousepointer(0, 0, 11)
			L = 1
			For j = 1 To nbc
				nop2(j) = 0
				limita = nop(j)
				k = 0
				For i = 1 To nop(j)
					k = k + 1
					If nop(j) > 10000 Then Call ifprgri(limita, i, k, j)
					If testkit(1) Then Exit Sub
					a = calcnumpos1(nbc, L)
					FileGet(1, fiche, a)
					If fiche.Filter_Renamed = "o" Then
						nop2(j) = nop2(j) + 1
					End If
					L = L + 1

				Next i
			Next j
			drz_mousepointer(0, 0, 0)
		Else
			For j = 1 To nbc
				' Without the filter, the count is taken from each curve's header record.
				testnop2 = fget(0, 2, j, 0, 2, "r")
				nop2(j) = fiche2.nopi 'valid only si filtre='o'
			Next j
		End If
1910:    'calcul du maximum de points
		' Splits the largest count into blocks of 32766. For 70000 points the loop runs 70000 →
		' 37234 → 4468, leaving limi at 3, and maxpt is then capped at 32766. Below the cap, limi
		' stays 1 and maxpt is the count itself.
		maxxpt = 0
		limi = 1
1920:    'calcul du maximum de points
		For f = 1 To nbc
			If nop2(f) > maxxpt Then
				maxxpt = nop2(f)
			Else

			End If
		Next
		maxpt = maxxpt
1950:
		If maxpt > 32766 Then
			limi = limi + 1
			maxpt = maxpt - 32766
			GoTo 1950
		End If

		If limi > 1 Then
			maxpt = 32766
		Else
			maxpt = maxxpt
		End If
1960:    ' dimensionnement de la matrice de données
		' coord(curve, block, index in block, 1 for x or 2 for y), sized for the largest curve.
		ReDim coord(nbc, limi, maxpt, 2)

		' nop and fil are recreated empty, and nop is reloaded from each curve header; nopsum is
		' added to without being reset here.
		ReDim nop(nbc)
		ReDim fil(nbc)
		' jtab & itab signifie i & j transformés pour maxpt > 32166
		'most & maxpt number of points in curves and maximum and minimum coords
		' nbc = number of curves
		'dimensioning and reading parameters of curves from file
		For j = 1 To nbc
			testnop2 = fget(0, 2, j, 0, 2, "r")
			nop(j) = fiche2.nopi
			nopsum = nopsum + nop(j)
		Next j
1970:    ' reading coordinates of points in curves into array coord(j,i,1)
		' The second pass rereads the same records starting from the first curve, so L restarts at
		' 0.
		L = 0
1980:
		For f = 1 To nbc
			' k is the next free index for flagged points and B their current block; flagged
			' points are packed from index 1, whatever their original position.
			If usefil = "o" Then
				k = 1 'decompte des points filtres ayant un absc/ord dans
				'domaine d'affichage
				B = 1 'point dans domaine
				il = 1
			End If
			limi1 = 1
1990:        ' avec filtre des courbes actives sur leur données
			For i = 1 To nop(f)
				' Beyond 32766, modnlg returns the block in limi1 and ijl is then used as the
				' index within that block; below 32766 the index is i itself.
				If i > 32766 Then
					limi1 = modnlg(limi1, i, ijl)
				Else
					ijl = i
				End If
2000:
				L = L + 1
				a = calcnumpos1(nbc, L)
				FileGet(1, fiche, a)
				' attention i doit commencer à 1 pour j ' ....
2010:            If usefil = "n" Then
					' Without the filter, every point is stored. With it, only points flagged "o"
					' are stored, one after another from index 1.
					coord(f, limi1, ijl, 1) = fiche.absc
					coord(f, limi1, ijl, 2) = fiche.ordo

				ElseIf fiche.Filter_Renamed = "o" Then
					' kfil counts flagged points over all curves; on the first one, the curve,
					' index and block are kept in itab, jtab and il.
					kfil = kfil + 1
					If kfil = 1 Then
						itab = f
						jtab = k
						il = limi1
					End If
					If k > 32766 Then
						B = modnlg(B, k, jtabc)
					Else
						jtabc = k
					End If
					coord(f, B, jtabc, 1) = fiche.absc
					coord(f, B, jtabc, 2) = fiche.ordo
					k = k + 1
				End If
			Next i
		Next f

		'rajouté le 5.9.2000 5.9.2000
		If usefil = "o" Then
			' fil(f) becomes the number of stored points of each curve, which bounds every later
			' scan of coord; maxfil is the largest of them.
			maxfil = 0
			For f = 1 To nbc
				fil(f) = nop2(f)
				If fil(f) > maxfil Then
					maxfil = fil(f)
				End If
			Next
		Else
			For f = 1 To nbc
				fil(f) = nop(f)
			Next
			maxfil = maxpt
		End If
		' initialisation des valeurs x1;x2;y1;y2
		x1 = coord(1, 1, 1, 1)
		' The extremes start from the first stored point of curve 1, so that curve must hold at
		' least one stored point for the bounds to come from real data.
		x2 = coord(1, 1, 1, 1)
		y1 = coord(1, 1, 1, 2)
		y2 = coord(1, 1, 1, 2)
		' detection des valeurs extrèmes
2020:
		For f = 1 To nbc
			limi1 = 1
2030:
			' Only the first fil(f) - varlim points of each curve are scanned for extremes.
			For i = 1 To fil(f) - varlim
				If i > 32766 Then
					limi1 = modnlg(limi1, i, ijl)
				Else
					ijl = i
				End If
				xa = x1
				xb = x2
2040:            If coord(f, limi1, ijl, 1) < x1 Then
					x1 = coord(f, limi1, ijl, 1)
				End If
				' recherche du max
2050:            If coord(f, limi1, ijl, 1) > x2 Then
					x2 = coord(f, limi1, ijl, 1)
				End If
2060:            If coord(f, limi1, ijl, 2) < y1 Then
					y1 = coord(f, limi1, ijl, 2)
				End If
2070:            If coord(f, limi1, ijl, 2) > y2 Then
					y2 = coord(f, limi1, ijl, 2)
				End If
			Next i
		Next f
2072:
		' Asks for the x start, offering the minimum x1 as default. "annul" leaves through sortie3
		' and non-numeric input asks again. A start above x1 needs confirmation (6 is vbYes),
		' because points below it will fall outside every class.
		MESSAGIZ.udrzload()
		Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(964, 1) & MESSAGIZ.mess(962, 1) & "X")
		antwort = "o"
		Texte2 = CStr(x1)
		MESSAGIZ.evalutext()
		If testkit(1) Then
			Exit Sub
		Else
			If intermed = "annul" Then
				Call sortie3()
				Exit Sub
			End If
			If isi13numerik(intermed) Then
				If CSng(intermed) > x1 Then
					If showmess(1, mess(967), 36, "confirmation") <> 6 Then GoTo 2072
				End If
				xpartip = CSng(intermed)
			Else

				GoTo 2072
			End If
		End If
2074:
		' Same dialogue for the y start, defaulting to y1.
		MESSAGIZ.udrzload()
		Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(965, 1) & MESSAGIZ.mess(962, 1) & "Y")
		antwort = "o"
		Texte2 = CStr(y1)
		MESSAGIZ.evalutext()
		If testkit(1) Then
			Exit Sub
		Else

			If intermed = "annul" Then
				Call sortie3()
				Exit Sub
			End If
			If isi13numerik(intermed) Then
				If CSng(intermed) > y1 Then
					If showmess(1, mess(967), 36, "confirmation") <> 6 Then GoTo 2074
				End If
				ypartip = CSng(intermed)
			Else
				GoTo 2074
			End If
		End If
		'calcul de nombre de classes de même etendue
2076:

		' text2onx puts a suggested step in Texte2. A step wider than the whole x range is refused
		' and asked again. For x from 0 to 80 the suggestion is 16, which gives 5 classes.
		Call text2onx()
		ventilxy = ventilx
		MESSAGIZ.udrzload()
		Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(963, 1) & "X" & q & MESSAGIZ.mess(970, 1))
		antwort = "o"
		MESSAGIZ.evalutext()
		If testkit(1) Then
			Exit Sub
		Else

			If intermed = "annul" Then
				Call sortie3()
				Exit Sub
			End If
			If isi13numerik(intermed) Then
				If CSng(intermed) > System.Math.Abs(x2 - x1) Then

					GoTo 2076
				End If
				' CSng keeps a fractional step as entered.
				pasx = CSng(intermed)
			Else

				GoTo 2076
			End If
		End If

2078:

		' Same prompt for the y step, checked against the y range.
		Call text2ony()
		ventilxy = ventily
		MESSAGIZ.udrzload()
		Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(963, 1) & "Y" & q & MESSAGIZ.mess(970, 1))
		antwort = "o"
		MESSAGIZ.evalutext()
		If testkit(1) Then
			Exit Sub
		Else

			If intermed = "annul" Then
				Call sortie3()
				Exit Sub
			End If
			If isi13numerik(intermed) Then
				If CSng(intermed) > System.Math.Abs(y2 - y1) Then
					GoTo 2078
				End If
				pasy = CSng(intermed)
			Else

				GoTo 2078
			End If
		End If
		' que le procedement avec decoupage du graphique en classes égalles a vu le jour

3000:    ' eliminer manque carre
		' xi is the number of steps from the start to x2, rounded up. With start 0 and step 30, x2
		' = 100 gives 3.33, so xi = 4 and the classes reach 120, while x2 = 90 gives exactly 3. If
		' x2 equals the start, xi is 0.
		If Int((x2 - xpartip) / pasx) <> (x2 - xpartip) / pasx Then
			xi = CInt(Int((x2 - xpartip) / pasx) + 1)
		Else
			xi = CInt(Int((x2 - xpartip) / pasx))

		End If
3010:
		' yi is derived from the y start, step and y2 in the same way.
		If Int((y2 - ypartip) / pasy) <> (y2 - ypartip) / pasy Then
			yi = CInt(Int((y2 - ypartip) / pasy) + 1)
		Else
			yi = CInt(Int((y2 - ypartip) / pasy))
		End If


3020:
		' ReDim without Preserve gives zeroed tables, so each call counts from nothing.
		ReDim partix(xi)
		ReDim partiy(yi)
		ReDim tablex(xi)
		ReDim tabley(yi)
		ReDim tablexy(xi, yi, nbcx)
		ReDim pxnij(xi)
		ReDim noaffect(nbcx)

		startx = xpartip
		starty = ypartip
3030:
		' Class itab spans start + step·(itab-1) to start + step·itab. With start 0 and step 30,
		' class 2 is labelled "30.0-60.0" and its value in tablex is 45.
		For itab = 1 To xi
			partix(itab) = VB6.Format((xpartip + pasx * (itab - 1)), "0.0##") & "-" & VB6.Format((xpartip + pasx * (itab)), "0.0##")
			tablex(itab) = CSng(startx + pasx / 2) ' valeur minimum + i*taille de intervalle
			startx = xpartip + pasx * itab

		Next itab

3040:
		For jtab = 1 To yi
			partiy(jtab) = VB6.Format((ypartip + pasy * (jtab - 1)), "0.0##") & "-" & VB6.Format((ypartip + pasy * (jtab)), "0.0##")
			tabley(jtab) = CSng(starty + pasy / 2) ' valeur minimum + i*taille de intervalle
			starty = ypartip + pasy * jtab

		Next jtab

3045:

		' With debogview at 1 or more the routine stops here, with the classes built but nothing
		' counted.
		If debogview >= 1 Then Exit Sub

3050:
		'maxfil : min znamo
		'chaque classe
		For f = 1 To nbc
			' m is the tablexy slot used for this curve.
			If nbcx = 1 Then
				m = 1
			Else
				m = f
			End If

			' The unassigned count is reset for each curve, so with pooling the message reports
			' each curve's own count.
			noaffect(m) = 0 'declarer sans valeur
			' With debogview 0, opens the listing file 10 when newfn reports it is not yet open.
			If debogview = 0 Then
				If newfn(10, 2) = 0 Then testnopn = opnfn(10, "")
			End If
3060:
			limi1 = 1
			For i = 1 To fil(f)
				If i > 32766 Then
					limi1 = modnlg(limi1, i, ijl)
				Else
					ijl = i
				End If
3070:
				' For each x class, the inner loop scans the y classes; itab1 and itab2 test the y
				' bounds, jtab1 and jtab2 the x bounds. Each class includes its lower bound and
				' excludes its upper one, except the last class on each axis, which also includes
				' its upper bound so that the maximum is counted.
				For itab = 1 To xi 'pour
					' points donnés verifie si ils sont dans l'intervalle
3080:
					For jtab = 1 To yi
						If jtab < yi Then
							itab1 = coord(f, limi1, ijl, 2) < ypartip + pasy * jtab
						Else
							itab1 = coord(f, limi1, ijl, 2) <= ypartip + pasy * jtab
						End If
						itab2 = coord(f, limi1, ijl, 2) >= ypartip + pasy * (jtab - 1)
						If itab < xi Then
							jtab1 = coord(f, limi1, ijl, 1) < xpartip + pasx * itab
						Else
							jtab1 = coord(f, limi1, ijl, 1) <= xpartip + pasx * itab
						End If
						jtab2 = coord(f, limi1, ijl, 1) >= xpartip + pasx * (itab - 1)

						' 12.9 corrigé
3090:
						' A y match ends the inner scan, with the x tests already made for the
						' current x class; if those also pass, the outer scan ends too, so itab
						' and jtab name the cell.
						If itab1 And itab2 Then
							hss = "n"
							Exit For

						Else
							hss = "o" 'point non trouve

						End If
					Next jtab
3100:                ' corrigée 14.P.99/
					If jtab1 And jtab2 Then
						j1 = "n"
						Exit For
					Else
						j1 = "o"

					End If
				Next itab

3110:
				' When a scan ran to its end, its counter is one past the last class, so it is
				' brought back to xi or yi to keep the tablexy index in range. The cell is still
				' counted only when all four tests passed.
				If hss = "o" Or j1 = "o" Then ' treating values >max

					itabc = itab
					jtabc = jtab
					If itabc > xi Then
						itabc = itabc - 1
					End If
					If jtabc > yi Then
						jtabc = jtabc - 1
					End If
3120:
					' Example with start 0, step 30 and xi 4: x = 120 passes the closed upper
					' bound of class 4, while x = -5 fails the lower bound of class 1 and is
					' counted in noaffect.
					If itab1 And itab2 And jtab1 And jtab2 = True Then
						' affecte les points qui ont absc/ordon dans une classe definie
3130:
						tablexy(itabc, jtabc, m) = tablexy(itabc, jtabc, m) + 1
						' points qui ont absc/ord en dehors du tableau de classes
						' hz
					Else

3140:
						' The point lies in no class. It is counted as unassigned and, with
						' debogview 0, its curve, block, index and both coordinates are written to
						' file 10.
						noaffect(m) = noaffect(m) + 1
						If debogview = 0 Then
							newfprint(10, "courbe : " & f & " point : " & limi1 & ";" & i & " ordinate : " & coord(f, limi1, ijl, 2))
							newfprint(10, "courbe : " & f & " point : " & limi1 & ";" & i & " abscissae : " & coord(f, limi1, ijl, 1))
						End If
					End If
				Else 'idem pour >max
					' affecte les points qui ont absc/ordon dans une classe definie
3150:
					' Both scans stopped on a match, so itab and jtab already index the cell.
					If itab1 And itab2 And jtab1 And jtab2 = True Then
3160:
						tablexy(itab, jtab, m) = tablexy(itab, jtab, m) + 1
					Else

3170:
						noaffect(m) = noaffect(m) + 1
						If debogview = 0 Then
							newfprint(10, "courbe : " & f & " point : " & limi1 & ";" & i & " ordinate : " & coord(f, limi1, ijl, 2))
							newfprint(10, "courbe : " & f & " point : " & limi1 & ";" & i & " abscissae : " & coord(f, limi1, ijl, 1))
						End If
					End If
				End If
			Next i

3200:        ' hz
			' Tells the user how many points of this curve were left out.
			If noaffect(m) > 0 Then
				il = showmess(0, mess(966) & f & " = " & noaffect(m), 64, "information")
			End If
			'arrange the new file according to new d
		Next f
		' The nonzero cells are listed to file 10 before the file is closed.
		If debogview = 0 Then Call printcardins(xi, yi)
		If debogview = 0 Then FileClose(newfn(10, 1))
		Exit Sub
' errorplus fills msgplus. Answering yes resumes at the statement after the error; otherwise repet
' is increased, varquit is set to "O" and sortie is called.
errorpoint:
15000:
		errorplus()
15200:
		If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698), 20, mess(98)) = vbYes Then
15210:
			Resume Next
		End If
		Resume 15230
15230:
		repet = repet + 1
		varquit = "O"
		Call sortie()
	End Sub
	''' <summary>
	''' Writes one line per nonzero cell to file 10: curve, x class number and label, y class number
	''' and label, and the count. testkit(4) stops the listing early and clears varquit_opn. The
	''' loops run over the module's nbcx, xi and yi.
	''' </summary>
	Sub printcardins(ByVal nx As Short, ByVal ny As Short)
		Dim L As Short
		' reponse procedure multiple 17.8.99
		'ne pas ajouter une option multple monocourbe car declenchee si classe vide
		Dim i As Short
		Dim j As Short
		Dim vale As Short
		Dim hs As String
		For j = 1 To nbcx
			For i = 1 To xi
				For L = 1 To yi
					If tablexy(i, L, j) > 0 Then
						' The count is converted to Short for the text.
						vale = CShort(tablexy(i, L, j))
						hs = "curve:" & j & "clasx:" & i & ":" & partix(i) & ":--clasy:" & L & ":" & partiy(L) & " = " & vale
						Call newfprint(10, hs)
						If testkit(4) Then
							varquit_opn = ""
							Exit Sub
						End If
					End If
				Next L
			Next i
		Next j
	End Sub

	''' <summary>
	''' Prints the heading, then the y class labels and the x class labels on output 11. Labels
	''' appear in QBColor(12), and the colour then returns to pnc, which stays 0. After 40 labels
	''' numval restarts, and once numli passes 30 the page is held on Feuille1 and redrawn with its
	''' header. linrelati calls this only when both class counts are at most 15.
	''' </summary>
	Sub printclastitles()
		Dim i, L As Short
		Dim dx1 As Single
		Dim pnc As Integer
		numli = 1
		dx1 = 10
		Call drz_cls(11, 0)
		Feuille1.Commande1.Enabled = True
		Call drz_currentx(11, 0, dx1, 0, 0)
		Call drz_currenty(11, 0, CSng(1), 0, 0)
		Call drz_forecolor(11, 0, pnc)
		Call drz_print(11, 0, mess(1350), 0, 0)
		Call printheaderlines()
		Call drz_print(11, 0, "", 0, 0)
		Call drz_print(11, 0, mess(607), 0, 0)
		Call drz_print(11, 0, "", 0, 0)
		' Adds the four lines printed so far to the line count.
		numli = numli + 4
		numval = 1
		Call drz_forecolor(11, 0, QBColor(12))
		For i = 1 To yi
			If numval <= 40 Then
				Call printtitlesy(i)
				numval = numval + 1
			Else
				If numli > 30 Then ' 13.4.2000

					Feuille1.Hide()
					keyp = "ena"
					Feuille1.ShowDialog()
					Call drz_cls(11, 0)
					Call printheaderlines()
					Call drz_print(11, 0, "", 0, 0)
					numli = 3
				End If
				printtitlesy(i)
				numval = 1
				numli = numli + 1
			End If
		Next i
		Call drz_forecolor(11, 0, pnc)
		Call drz_print(11, 0, "", 0, 0)
		Call drz_print(11, 0, mess(606), 0, 0)
		Call drz_print(11, 0, "", 0, 0)
		numval = 1
		numli = numli + 3
		Call drz_forecolor(11, 0, QBColor(12))
		For L = 1 To xi

			If numval <= 40 Then
				Call printtitlesx(L)
				numval = numval + 1
			Else
				If numli > 30 Then
					Feuille1.Hide()
					keyp = "ena"
					Feuille1.ShowDialog()
					Call drz_cls(11, 0)
					Call printheaderlines()
					Call drz_print(11, 0, "", 0, 0)
					numli = 3
				End If
				printtitlesx(L)
				numval = 1
				numli = numli + 1
			End If
		Next L
		Call drz_forecolor(11, 0, pnc)
		Call drz_print(11, 0, "", 0, 0)

	End Sub
	''' <summary>
	''' Prints the table body. For each y class it prints the label (the numeric value when adoc is
	''' "o", the interval text otherwise), then "x class:count" for every x class through
	''' printvalue. Lines wrap when numval exceeds varleni·3 plus a quarter of the last printed
	''' width, and pages break through testheight and testnumli.
	''' </summary>
	Sub printclascardins()
		' envoi les classes et les nombres sur ecran ou print suivant leur contenu
		' prévoit un test de la hauteur atteint pour passer a une nouvelle page
		Dim nligne As Short = 0
		Dim i, k, L, e As Short
		Dim J As Integer
		Dim a, b As Short
		Dim dx1 As Single
		Dim dy1 As Single
		dx1 = 2
		dy1 = 10
		numval = 1
		' eviter repetition pour plusieurs par classe
		If f1clscnt > 1 Then
			' With f1clscnt above 1, the header and x titles are reprinted here; linrelati sets
			' f1clscnt to 0, which only advances numli by two.
			numli = 1
			Call printheaderlines()
			numli = 2
			L = printclastitlex()
			numli = numli + 2
		Else
			numli = numli + 2
		End If

		For i = 1 To yi  ' classes en ordonnee   ' 29.4.2002 i=yi au lieu de xi
			nligne = nligne + 1
			numval = 1
			' ajouter avant chaque classe contenant un/plusieurs valeurs l'etendue
			'
			If f1clscnt > 1 Then
				Call newline(dx1, numli, 0, 0)
			Else
				Call newline(dy1, numli, 0, 0)
			End If
			Dim hs As String
			If debogview = 0 Then
				hs = ""
			Else
				hs = numli & "--"
			End If

			If adoc = "o" Then
				Call drz_print(11, 0, hs & mess(608) & nligne & Space(1) & tabley(nligne) & ":  " & Space(4), 1, 0)
			Else
				Call drz_print(11, 0, hs & mess(608) & nligne & Space(1) & partiy(nligne) & ":  " & Space(4), 1, 0)
			End If
			If f1clscnt > 1 Then
				numli = numli + 3
			Else
				numli = numli + 1
			End If
			numval = 1

			Call drz_forecolor(11, 0, QBColor(12))
			' a is 0 before the first value, so the first limit is varleni·3 (120 when varleni is
			' 40); afterwards a is the width of the last printed value.
			For k = 1 To xi
				' 22.9.2003
				If numval <= varleni * 3 + a / 4 Then ' varleni defini en fonction de mode ecran
					a = printvalue(k, i, f)
					numval = numval + a
				Else
					' On a wrap, b becomes 1, which lowers the testnumli limit from 30 to 5 lines
					' for the rest of the table.
					Call newline(dy1, 1, 0, 1)
					numli = numli + 1
					b = 1
					a = printvalue(k, i, f)
					numval = a
				End If
				' Negating the comparison turns True into 1, so e is 1 when testheight has started
				' a new page.
				e = -(testheight(0) = True)
				If e Then
					Call newline(dy1, 1, 0, 1) ' 16.1.09
					numli = numli + 1
					L = 1
				End If

			Next k
			' adouter apres chaque classe contenant un/plusieurs valeurs l'etendue
			Call drz_forecolor(11, 0, J)
			' After each row, a page break is taken when numli exceeds the limit chosen by
			' testnumli.
			If testnumli(b) > 0 Then
				Call printfooterline()
				Feuille1.Hide()
				keyp = "ena"
				Feuille1.ShowDialog()
				Call drz_cls(11, 0)
				Call printheaderlines()
				Call newline(dy1, 1, 0, 1)
				numli = 3
			End If
		Next i
		' After the last row, a page holding more than 10 lines is closed with the footer and held
		' on Feuille1.
		If numli > 10 Then
			Call printfooterline()
			Feuille1.Hide()
			keyp = "ena"
			Feuille1.ShowDialog()
			Call drz_cls(11, 0)
			numli = 1
		End If

	End Sub
	''' <summary>
	''' Prints one cell of the current row as "x class:count" followed by two spaces and returns the
	''' printed length, which printclascardins adds to numval. Class 3 with count 12 prints "3:12  "
	''' and returns 6; a zero cell prints "3:0 " plus two spaces.
	''' </summary>
	Function printvalue(ByVal i As Short, ByVal j As Short, ByVal f As Short) As Short
		Dim ediv As String
		' newline must be used before this to correctly position the value to be printed
		If debogview < 2 Then
			If tablexy(i, j, f) > 0 Then
				Call drz_print(11, 0, CStr(i) & ":" & tablexy(i, j, f) & Space(2), 1, 0)
				printvalue = CShort(Len(CStr(i) & ":" & tablexy(i, j, f) & Space(2)))
			Else
				Call drz_print(11, 0, CStr(i) & ":0 " & Space(2), 1, 0)
				printvalue = CShort(Len(CStr(i) & ":" & "0 " & Space(2)))
			End If
		Else
			' With debogview 2 the x class number is dropped, and the first column (and column
			' varleni) is prefixed with the line number. The returned length is still counted as
			' if "i:" had been printed.
			If i = 1 Or i = varleni Then
				ediv = numli & "-"
			End If
			If tablexy(i, j, f) > 0 Then
				Call drz_print(11, 0, ediv & tablexy(i, j, f) & Space(2), 1, 0)
				printvalue = CShort(Len(CStr(i) & ":" & tablexy(i, j, f) & Space(2)))
			Else
				Call drz_print(11, 0, ediv & "0 " & Space(2), 1, 0)
				printvalue = CShort(Len(CStr(i) & ":" & "0 " & Space(2)))
			End If
		End If
	End Function
	'Call newline(xpos, ypos, 1, 0) 'cr et retour chariot dans device
	'Call newline(xpos, ypos, 0, 1) 'retour chariot
	'Call newline(xpos, ypos, 0, 0) 'pour annuler
	Sub newline(ByRef xpos As Single, ByRef yPos As Single, ByRef ftx As Short, ByRef fty As Short)
		' ftx and fty choose the mode passed to drz_currentx and drz_currenty; any value other
		' than 0 or 1 leaves that coordinate alone.
		Select Case ftx
			Case 0
				Call drz_currentx(11, 0, xpos, 0, 0) ' 0
			Case 1
				Call drz_currentx(11, 0, xpos, 1, 0) ' 0
		End Select
		Select Case fty
			Case 0
				Call drz_currenty(11, 0, CSng(yPos), 0, 0) ' 0
			Case 1
				Call drz_currenty(11, 0, CSng(yPos), 1, 0) ' 0
		End Select
	End Sub
	''' <summary>
	''' Title line: the file name alone for a saved table or a single curve, the curve number f when
	''' curves are kept apart, or the range 1 to nbc when they are pooled.
	''' </summary>
	Sub printheaderlines()
		If adoc = "o" Or nbc = 1 Then
			Call drz_print(11, 0, mess(807) & fichier, 0, 0)
		Else
			If nbcx = nbc Then
				Call drz_print(11, 0, mess(807) & fichier & " courbe/curve :" & f, 0, 0)
			Else
				Call drz_print(11, 0, mess(807) & fichier & " courbes/curves : 1 à/to :" & nbc, 0, 0)
			End If
		End If

	End Sub
	''' <summary>
	''' When numli passes 30, the page is held on Feuille1, cleared and restarted with the header
	''' and, for at most 50 x classes, the x titles. numli then becomes rli + 1 and True is
	''' returned.
	''' </summary>
	Function testheight(ByVal rli As Short) As Boolean 'return true if >30
		If numli > 30 Then
			Feuille1.Hide()
			keyp = "ena"
			Feuille1.ShowDialog()
			Call drz_cls(11, 0)
			Call printheaderlines()
			If xi <= 50 Then Call printclastitlex()
			numli = rli + 1
			Return True
		Else
			Return False
		End If
	End Function
	''' <summary>
	''' Prints an x class as its number and label (the value when adoc is "o", the interval text
	''' otherwise). It returns the length without the two trailing spaces, so class 2 labelled
	''' "30.0-60.0" returns 11.
	''' </summary>
	Function printtitlesx(ByVal j As Short) As Short
		If adoc = "o" Then
			Call drz_print(11, 0, CStr(j) & ":" & tablex(j) & Space(2), 1, 0)
			Return CShort(Len(CStr(j) & ":" & tablex(j)))
		Else

			Call drz_print(11, 0, CStr(j) & ":" & partix(j) & Space(2), 1, 0)
			Return CShort(Len(CStr(j) & ":" & partix(j)))
		End If

	End Function
	''' <summary>
	''' Prints a y class label, without its number.
	''' </summary>
	Sub printtitlesy(ByVal i As Short)
		If adoc = "o" Then
			Call drz_print(11, 0, CStr(tabley(i)) & Space(2), 1, 0)
		Else
			Call drz_print(11, 0, partiy(i) & Space(2), 1, 0)
		End If
	End Sub
	''' <summary>
	''' Prints all x class titles from the current line, wrapping when numval passes varleni·2 plus
	''' a quarter of gk, and pausing on Feuille1 once numli exceeds varheighi. numval advances by
	''' the estimate gk, not by the real width. gk follows the label lengths, taking a new value
	''' after two labels longer than it or after two not longer. Returns the line reached.
	''' </summary>
	Function printclastitlex() As Short
		Dim xtmp As Single
		Dim k, L As Short
		' emplacement des traits de separation , print/envoi du titre : classes x
		'k On calcule K à partir de la longueur du nom de la plus longue classe
		xtmp = 1
		numval = 1
		' gk starts at 3 the first time.
		If gk = 0 Then
			gk = 3
		End If
		Call newline(xtmp, numli, 0, 0) 'pour annuler retour chariot
		For k = 1 To xi
			If numval <= varleni * 2 + gk / 4 Then
				L = printtitlesx(k)
				numval = numval + gk
			Else
				numli = numli + 1
				Call newline(xtmp, numli, 0, 0) ' retour chariot
				L = printtitlesx(k)
				numval = 1
			End If
			' 12.1.2000
			If L > gk Then
				gj = gj + 1
				If gj = 2 Then
					gk = L
					gj = 0
				End If
			Else
				gl = gl + 1
				If gl = 2 Then
					gk = L
					gl = 0
				End If
			End If
			If numli > varheighi Then

				Feuille1.Hide()
				keyp = "ena"
				Feuille1.ShowDialog()
				Call drz_cls(11, 0)
				Call printheaderlines()
				numli = 2
				Call newline(xtmp, numli, 0, 0)
			End If

			'verticales electroniquement;o tabulation
		Next k
		Return CShort(numli)

	End Function
	' print separateur horizontalement/ vertical/ vole electronique
	Sub printfooterline()
		' Prints the footer text from mess(1470) and newfm(10) at x position 2 on the current
		' line.
		Dim hr As String

		hr = mess(1470) & newfm(10)
		Call newline(CSng(2), numli, 0, 0)
		Call drz_print(11, 0, hr, 0, 0)

	End Sub

	' test if linit height reached
	Function testnumli(ByVal nl1 As Short) As Short
		' Returns 1 when numli exceeds the page limit: 5 lines once a row has wrapped (nl1 above
		' 0), 30 otherwise. numli 6 with nl1 1 gives 1.
		Dim lmax As Short
		If nl1 > 0 Then  'nl1=0;1;2
			lmax = 5
		Else
			lmax = 30
		End If
		If numli > lmax Then
			Return 1    'proceed new page
		Else
			Return 0 ' proceed same page avec return 0
		End If
	End Function
	''' <summary>
	''' Entry point. After showing notices it loads an existing file pair, sends a curve file to
	''' partitio, or takes a table typed by the user and optionally saved to new files. Control then
	''' reaches label 10, which computes the statistics for each slot and prints the table and the
	''' results.
	''' </summary>
	Sub linrelati()
		' classification des donnees en deux dimensions de caractére statistique
		' harmonisation au document variancA1.doc
		'pour pointer sur les données sans representation graph.
		'
		' cette sousroutine avec menus printmenu2 et f1print
		On Error GoTo 5200
		Dim itab As Short
		Dim jtab As Short
		Dim stru As String
		Dim strx As String
		Dim zz As String
		Dim testnopm, izv As Short
		Dim d As Short
		Dim stx, sty, stxy, j As String
		Dim mess298 As String
		Dim filtri As String
		Dim j1 As Double
		Dim j2 As Double
		Dim j3 As Double
		Dim j4 As Double
		Dim j5 As Double
		Dim j6 As Double
		Dim j9 As Double
		Dim j7 As Double
		Dim j8 As Double
		Dim j10 As Double
		Dim j11 As Double
		Dim j13 As Double

		Dim ctitr As Short

		Dim f1 As Double
		Dim f2 As Double
		Dim f3 As Double
		Dim f4 As Double
		Dim f5 As Double
		Dim f6 As Double
		Dim t1 As Double
		Dim t2 As Double
		Dim t3 As Double
		Dim t5 As Double
		Dim t6 As Double

		Dim pnc As Integer
		Dim xcur As Single
		Dim pa() As Double
		Dim pb() As Double
		Dim dd() As Double
		Dim ee() As Double
		Dim pan() As Double
		Dim pbn() As Double

		' Resets the display state: listing on, line limits scaled to the screen, no numeric
		' labels yet.
		debogview = 0
		modulo = "linrelat"
		varleni = varlen * resohs / 1024
		varheighi = varheigh * resovs / 768
		short3 = "o"
		stru = ""
		strx = ""
		adoc = "" 'doc=classes numeriques
		program = "statistic1"
		drz_autoredraw(11, 0, True)
		' Places Commande1 at 80% of the form's width and height.
		Feuille1.Commande1.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Feuille1.ClientRectangle.Height) * 0.8))
		Feuille1.Commande1.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Feuille1.ClientRectangle.Width) * 0.8))
		choofont1(3, 1)
		f1imag2.curtarget = 0
		f1imag2.ivisible(0, 0)
		VB6.SetDefault(Feuille1.Commande1, True)
		'creation / ouverture d'un fichier
		'10.2.2000
		d = showmess(0, mess(593), 64, mess(37))
		Do ' 25.6.2003
20:
			' Yes opens an existing file; no leads to creating a new one or to typing a table
			' without saving it.
			If showmess(1, mess(594), 36, mess(506)) = vbYes Then
				j = "o"
				'declarer fichier lin et recup nbl...
				Do ' 30.7.2003
25:
					Call mnufileopen3()
					If testkit(1) Then
						Exit Sub
					End If

					' File 2 holds the header record and file 3 the single values, opened with the
					' record lengths of fiche10 and fiche11.
					testnopm = popen(0, Fichier1, 2, "r", Len(fiche10), 0)

					If testkit(4) Then
						Exit Sub
					End If
					testnopm = popen(0, fichier2, 3, "r", Len(fiche11), 0)

					If testkit(4) Then
						Exit Sub
					End If
					'11.2.2000 point supp added to fichier1 fich 10.file fiche
					If (LOF(2) / Len(fiche10)) <> 1 Then

						' Reached when file 2 is not exactly one header record long, which is
						' treated as curve data. An empty fichier2 is deleted after closing; the
						' files are then renamed after Fichier1 with the suffixes "2" and "3" and
						' reopened through popena.
						If FileLen(fichier2) = 0 Then

							Call pclose(2)

							Call pclose(3)
							Kill(fichier2)
						Else

							Call pclose(2)

							Call pclose(3)
						End If
						fichier2 = Fichier1 & "2"
						fichier3 = Fichier1 & "3"
						testnopm = popena(0, "011000", 0)
						If testkit(4) Then

							Exit Sub
						End If
						Call pclose(0)
79:
						If FreeFile() = 1 Then
							testnopm = popena(0, "111000", 0)

							If testkit(4) Then
								Exit Sub
							End If
						End If

						' Curve data is used only when file 3 holds exactly one fiche3 record and
						' fichier2 is not empty; nbc and the filter flag come from that record
						' before partitio is called.
						If (LOF(3) / Len(fiche3)) = 1 And FileLen(fichier2) <> 0 Then
							testnopm = fget(0, 3, 1, 0, 3, "r")
							nbc = fiche3.nbci
							filtri = fiche3.filtri
							Call partitio()
							If testkit(1) Then
								Exit Sub
							End If
							GoTo 10 'salter vers la suite du programme
						Else
							' Otherwise mess(298) is shown; OK tries another file, and any other
							' answer leaves the inner loop.
							mess298 = mess(298)
							If showmess(1, mess298, 17, mess(58)) <> vbOK Then
								Exit Do
							End If
						End If
					Else
						'pas d'ouverture d'un fichier
						adoc = "o"
						testnopm = fget(1, 20, 1, 0, 10, "r")
						xi = fiche10.dimx
						yi = fiche10.dimy
						nbcx = 1
						ReDim tablex(xi)
						ReDim tabley(yi)
						ReDim tablexy(xi, yi, nbcx)
						ReDim pxnij(xi)
						numpo = 1
						For itab = 1 To xi
							testnopm = fget(1, 30, 0, numpo, 11, "r")
							tablex(itab) = fiche11.valxy
							numpo = numpo + 1
						Next itab
						For jtab = 1 To yi
							testnopm = fget(1, 30, 0, numpo, 11, "r")
							tabley(jtab) = fiche11.valxy
							numpo = numpo + 1
						Next jtab

						For itab = 1 To xi
							For jtab = 1 To yi
								testnopm = fget(1, 30, 0, numpo, 11, "r")
								tablexy(itab, jtab, 1) = fiche11.valxy
								numpo = numpo + 1
							Next jtab
						Next itab
						Call pclose(0)
						GoTo 10
					End If
				Loop
				' Reached when the inner loop is left after a refused file; the routine then ends
				' with varquit set and repet increased.
				varquit = "o"
				repet = repet + 1
				Exit Sub

			Else 'il n'y a pas de donnees dans le fichier info8.lin
				' Yes creates a named file through filnamsel. When varquit2 is "O" it is cleared
				' and the outer loop starts again; otherwise the loop ends and the new names are
				' set. No skips saving.
				If showmess(1, mess(307), 36, mess(308)) = vbYes Then
					j = "o"
					Call pclose(0)
					varopen = "linrelat"
50:
					Call filnamsel()
					If varquit2 = "O" Then
						varquit2 = ""
					Else
						Exit Do
					End If
				Else

					GoTo 100

				End If
			End If
		Loop
		If testkit(1) Then
			Exit Sub
		End If
		' File names: stru.lin for the binary file 1, stru for the headers, stru & "Y" for the
		' values.
		stru = Fichier
		fichiers = stru & ".lin"
		Fichier1 = stru
		'ouverture fichier 2
		Call verifname1()
		strx = stru & "Y"
		fichier2 = strx

		GoTo 70
100:
		' j "n" means the typed table is not saved.
		j = "n"

		'declare le format des données

70:
		' Number of x classes. Empty input offers a retry or leaves through sortie, and
		' chekinteger must accept the value between 2 and 32767.
		zz = MESSAGIZ.dinputbox(mess(598), mess(599), "", 0, 0)
		If testkit(3) Then
			Exit Sub
		End If
		If zz = "" Then
			If showmess(1, mess(101), 36, mess(99)) = vbYes Then
				GoTo 70
			Else
				repet = repet + 1
				scalemodef(1)
				Call sortie()
				Exit Sub
			End If
		Else
			If chekinteger(zz, 2, 32767) <> "ok" Then
				If showmess(1, mess(337), 36, mess(98)) = vbNo Then
					Call sortie()
					Exit Sub
				Else
					GoTo 70
				End If
			Else
				xi = CShort(zz)
			End If
		End If
75:
		' Number of y classes, checked the same way.
		zz = MESSAGIZ.dinputbox(mess(600), mess(599), "", 0, 0)

		If testkit(3) Then
			Exit Sub
		End If
		If zz = "" Then
			If showmess(1, mess(101), 36, mess(99)) = vbYes Then
				GoTo 75
			Else
				repet = repet + 1
				scalemodef(1)
				Call sortie()
				Exit Sub
			End If
		Else
			If chekinteger(zz, 2, 32767) <> "ok" Then
				If showmess(1, mess(337), 36, mess(98)) = vbNo Then
					Call sortie()
					Exit Sub
				Else
					GoTo 75
				End If
			Else
				yi = CShort(zz)
			End If
		End If

		'11.2.2000 a declarer fictier par comme
		If j = "o" Then 'version pour fichier ouvert .2.
			' For a saved table, writes the header to file 1 and as record 1 of file 2, then a
			' single space to file 1. Each value entered below goes both sequentially to file 1
			' and to record numpo of file 3.
			fiche10.dimx = xi
			fiche10.dimy = yi
			fiche10.disponi = "linr"
			testnopm = popen(0, fichiers, 1, "b", 0, 0)
			If testkit(4) Then
				Exit Sub
			End If
			testnopm = popen(0, stru, 2, "r", Len(fiche10), 0)
			If testkit(4) Then
				Exit Sub
			End If
			testnopm = popen(0, strx, 3, "r", Len(fiche11), 0)
			If testkit(4) Then
				Exit Sub

			End If
			FilePut(1, fiche10, 1)
			Dim k As String
			k = Space(1)
			FilePut(1, k)
			FilePut(2, fiche10, 1)
			ef_update(10, -1)
		End If
		' The tables are recreated empty with one slot.
		ReDim tablex(xi)
		ReDim tabley(yi)
		ReDim tablexy(xi, yi, 1)
		ReDim pxnij(xi)

		numpo = 1
250:
		For itab = 1 To xi
255:
			stx = MESSAGIZ.dinputbox(mess(601) & Space(2) & mess(339) & Space(2) & CStr(itab), mess(599), "", 0, 0)
			If testkit(3) Then
				Exit Sub
			End If
			If stx = "" Then
				If showmess(1, mess(101), 36, mess(99)) = vbYes Then
					GoTo 255
				Else
					repet = repet + 1
					scalemodef(1)
					Call sortie()
					Exit Sub
				End If
			Else
				' Each x class value must pass cheksingle over the full Single range; the same
				' check applies to y values and cells.
				If cheksingle(stx, -3.402823E+38F, 3.402823E+38F) <> "ok" Then
					If showmess(1, mess(337), 36, mess(98)) = vbNo Then
						Call sortie()
						Exit Sub
					Else
						GoTo 255
					End If
				Else
					tablex(itab) = stx
					If j = "o" Then
						fiche11.valxy = tablex(itab)
						FilePut(1, fiche11)
						FilePut(3, fiche11, numpo)
						ef_update(11, -1)
						numpo = numpo + 1
					End If
				End If
			End If
265:
		Next itab
270:
		For jtab = 1 To yi
280:
			sty = MESSAGIZ.dinputbox(mess(602) & Space(2) & mess(339) & Space(2) & CStr(jtab), mess(599), "", 0, 0)
			If testkit(3) Then
				Exit Sub
			End If
			If sty = "" Then
				If showmess(1, mess(101), 36, mess(99)) = vbYes Then
					GoTo 280

				Else
					repet = repet + 1
					scalemodef(1)
					Call sortie()
					Exit Sub
				End If
			Else
				If cheksingle(sty, -3.402823E+38F, 3.402823E+38F) <> "ok" Then
					If showmess(1, mess(337), 36, mess(98)) = vbNo Then
						Call sortie()
						Exit Sub
					Else
						GoTo 280
					End If
				Else
					tabley(jtab) = sty
					If j = "o" Then
						fiche11.valxy = tabley(jtab)
						FilePut(1, fiche11)
						FilePut(3, fiche11, numpo)
						numpo = numpo + 1
					End If
				End If
			End If
285:
		Next jtab
		ef_update(11, -1)
290:
		For itab = 1 To xi
295:
			For jtab = 1 To yi
300:
				' Cells are asked with x outer and y inner, the same order in which a saved table
				' is read back.
				stxy = MESSAGIZ.dinputbox(mess(603) & Space(1) & CStr(itab) & Space(2) & mess(604) & Space(1) & CStr(jtab), mess(605), "", 0, 0)
				If testkit(3) Then
					Exit Sub
				End If
				If stxy = "" Then
					If showmess(1, mess(101), 36, mess(99)) = vbYes Then
						GoTo 300
					Else
						repet = repet + 1
						scalemodef(1)
						Call sortie()
						Exit Sub
					End If

				Else
					If cheksingle(stxy, -3.402823E+38F, 3.402823E+38F) <> "ok" Then
						If showmess(1, mess(337), 36, mess(98)) = vbNo Then
							Call sortie()
							Exit Sub
						Else
							GoTo 300
						End If
					Else
						tablexy(itab, jtab, 1) = stxy
						If j = "o" Then
							fiche11.valxy = tablexy(itab, jtab, 1)
							FilePut(1, fiche11)
							FilePut(3, fiche11, numpo)
							numpo = numpo + 1
						End If
					End If
				End If

320:
			Next jtab
325:
		Next itab
		ef_update(11, -1)

		' regroupall is called when updated reports either record type as changed.
		For izv = 10 To 11
			If updated(izv) = -1 Then
				regroupall()

			End If
		Next izv
		' A typed table has one slot and numeric class values.
		nbcx = 1
		adoc = "o"
		'*************************************
10:

		'pour chaque courbe
		'calcul calcului demarre ici pt la matrice


2600:
		' Statistics for each slot. The arrays are recreated here, so every sum starts from zero
		' for each slot.
		For f = 1 To nbcx 'decouper fichier en classesdemande'o
			' dimensionare en n classees
2610:
			ReDim ni(xi), nj(yi), pynj(yi), pxni(xi), px2ni(xi), py2nj(yi)
			ReDim pxyij(yi), pxnij(yi), pb(yi), pa(xi), dd(yi), ee(xi), pan(yi), pbn(xi), pynij(xi)
2620:
			j1 = 0 : j3 = 0 : j4 = 0 : j7 = 0 : j5 = 0 : j6 = 0 : j2 = 0 : t3 = 0 : t2 = 0 : t5 = 0 : t6 = 0
2630:
			For itab = 1 To xi
2635:
				For jtab = 1 To yi
2640:
					' ni and nj accumulate the row and column totals.
					ni(itab) = ni(itab) + tablexy(itab, jtab, f)
2645:
					nj(jtab) = nj(jtab) + tablexy(itab, jtab, f)

2650:
				Next jtab
2655:
			Next itab

			' j5 and j6 both end as the total count N. j1 and j2 are Σx·ni and Σx²·ni; j3 and j4
			' are Σy·nj and Σy²·nj.
			If debogview = 0 Then ' avec autres valeurs statistiques
				' calcul des colonnes et lignes et moyennes marginales indexees
2660:
				For itab = 1 To xi
2665:
					pxni(itab) = tablex(itab) * ni(itab)
2670:
					px2ni(itab) = tablex(itab) ^ 2 * ni(itab)

2685:
					j5 = j5 + ni(itab)
2686:
					j1 = j1 + pxni(itab)
2690:
					j2 = j2 + px2ni(itab)
2695:
				Next itab
2700:
				For jtab = 1 To yi
2705:
					pynj(jtab) = tabley(jtab) * nj(jtab)
2710:
					py2nj(jtab) = tabley(jtab) ^ 2 * nj(jtab)
2715:
					j3 = j3 + pynj(jtab)
2720:
					j4 = j4 + py2nj(jtab)

2730:
					j6 = j6 + nj(jtab)
2735:
				Next jtab

2740:
				' Per y class, dd is the mean x within the class and pb its variance (mean of x²
				' minus the squared mean); an empty class gets 0 for both.
				For jtab = 1 To yi


2745:
					For itab = 1 To xi
2750:
						pxnij(jtab) = pxnij(jtab) + tablex(itab) * tablexy(itab, jtab, f)
						pan(jtab) = pan(jtab) + tablex(itab) ^ 2 * tablexy(itab, jtab, f)
2755:
						pxyij(jtab) = pxyij(jtab) + tablex(itab) * tablexy(itab, jtab, f) * tabley(jtab)
2765:
					Next itab
					' correction 26.2.2003 do not divide if nj(jtab)=0
					If nj(jtab) <> 0 Then
						dd(jtab) = pxnij(jtab) / nj(jtab)
						pb(jtab) = pan(jtab) / nj(jtab) - dd(jtab) ^ 2
					Else
						dd(jtab) = 0 : pb(jtab) = 0
					End If
2770:
				Next jtab
2771:
				' Per x class, ee is the mean y within the class and pa its variance, both 0 for
				' an empty class.
				For itab = 1 To xi
2772:
					For jtab = 1 To yi
2773:
						pynij(itab) = pynij(itab) + tabley(jtab) * tablexy(itab, jtab, f)
						pbn(itab) = pbn(itab) + tabley(jtab) ^ 2 * tablexy(itab, jtab, f)
2775:
					Next jtab
					If ni(itab) <> 0 Then
						ee(itab) = pynij(itab) / ni(itab)
						pa(itab) = pbn(itab) / ni(itab) - ee(itab) ^ 2
					Else
						ee(itab) = 0 : pa(itab) = 0
					End If
2776:
				Next itab
2778:
				' f4 is the mean y and f1 the mean x. A table totalling zero makes j5 and j6 zero,
				' and these Double divisions then give NaN rather than raising an error.
				f4 = j3 / j6
				' means of columns and lines
2779:
				f1 = j1 / j5

				'variance for lines
				For itab = 1 To xi
					' t2 is the within-x-class variance of y: the pa values weighted by ni, over
					' N.
					t2 = t2 + pa(itab) * ni(itab)
				Next
				t2 = t2 / j5

				'variance for columns
				For jtab = 1 To yi
					' t3 is the within-y-class variance of x.
					t3 = t3 + pb(jtab) * nj(jtab)
				Next
				t3 = t3 / j6
				' t5 is the spread of the class means dd around the mean x, weighted by nj; t6
				' does the same for ee around the mean y.
				For jtab = 1 To yi
					t5 = t5 + (dd(jtab) - f1) ^ 2 * nj(jtab)
				Next
				t5 = t5 / j6
				For itab = 1 To xi
					t6 = t6 + (ee(itab) - f4) ^ 2 * ni(itab)
				Next
				t6 = t6 / j5
				' valuer de produit de donneer de matrices de memes classes
2780:
				' j7 becomes Σx·y·n over all cells.
				For jtab = 1 To yi
2785:
					j7 = j7 + pxyij(jtab)
2790:
				Next jtab


2820:
				' f2 is the variance of y, f3 the variance of x and f5 the covariance. Take x
				' values 1 and 2, y values 10 and 20, and one point each in cells (1,1) and (2,2):
				' then f1 = 1.5, f4 = 15, f3 = 0.25, f2 = 25 and f5 = 2.5.
				f2 = j4 / j6 - f4 ^ 2
2830:
				f3 = j2 / j5 - f1 ^ 2
2840:
				f5 = j7 / j5 - f1 * f4
				' f6 = f5/f3 is the slope of y on x and t1 its intercept; the example gives f6 =
				' 10 and t1 = 0. A zero variance gives 0 instead.
				If f3 <> 0 Then
2850:
					f6 = f5 / f3 'a ou b
				Else
					f6 = 0
				End If
2855:
				t1 = f4 - f6 * f1
				' j9 = f5/f2 is the slope of x on y and j10 its intercept; the example gives 0.1
				' and 0.
				If f2 <> 0 Then
2860:
					j9 = f5 / f2 'coef a ou b
				Else
					j9 = 0
				End If
2865:
				j10 = f1 - j9 * f4
2870:
				' j11 is the correlation coefficient, f5 over the square root of f3·f2; the
				' example gives 2.5/2.5 = 1.
				If f3 * f2 <> 0 Then
					j11 = f5 / (f3 * f2) ^ 0.5
				Else
					j11 = 0

				End If
2880:
				' j8 and j13 are the square roots of the between-class variances t5 and t6 over
				' the total variances of x and y, and 0 when the total variance is 0.
				If f3 <> 0 Then
					j8 = (t5 / f3) ^ 0.5
				Else
					j8 = 0
				End If
2890:
				If f2 <> 0 Then
					j13 = (t6 / f2) ^ 0.5
				Else
					j13 = 0
				End If
			End If
4980:
			' printclastitles runs only for tables of at most 15 by 15 classes; printclascardins
			' prints the body.
			scalemodef(4)
			f1clscnt = 0
			If xi <= 15 And yi <= 15 Then Call printclastitles()
5010:
			Call printclascardins()
			Call drz_currenty(11, 0, CSng(ctitr + 1), 0, 0)
			Call drz_currentx(11, 0, xcur, 0, 0) 'pour annuler
			Call drz_forecolor(11, 0, pnc)
			If adoc = "o" Or nbc = 1 Then
				Call drz_print(11, 0, mess(789) & fichier, 0, 0)
			Else
				If nbcx = nbc Then
					Call drz_print(11, 0, mess(789) & fichier & " courbe/curve :" & f, 0, 0)
				Else
					Call drz_print(11, 0, mess(789) & fichier & " courbes/curves : 1 à/to :" & nbc, 0, 0)
				End If
			End If
			Call drz_print(11, 0, "", 0, 0)
			Call drz_forecolor(11, 0, QBColor(12))
			' Prints the means, the variances, the between- and within-class variances, the
			' covariance and both ratios. It then prints the two regression lines as slope and
			' intercept pairs and the correlation coefficient, and waits on Feuille1.
			Call drz_print(11, 0, mess(793) & Chr(9) & VB6.Format(f1, "0.###"), 0, 0)
			Call drz_print(11, 0, mess(794) & Chr(9) & VB6.Format(f4, "0.###"), 0, 0)
			Call drz_print(11, 0, mess(795) & Chr(9) & VB6.Format(f3, "0.###"), 0, 0)
			Call drz_print(11, 0, mess(796) & Chr(9) & VB6.Format(f2, "0.###"), 0, 0)
			Call drz_print(11, 0, mess(797) & Chr(9) & VB6.Format(t5, "0.###"), 0, 0)
			Call drz_print(11, 0, mess(798) & Chr(9) & VB6.Format(t6, "0.###"), 0, 0)
			Call drz_print(11, 0, mess(799) & Chr(9) & VB6.Format(t3, "0.###"), 0, 0)
			Call drz_print(11, 0, mess(800) & Chr(9) & VB6.Format(t2, "0.###"), 0, 0)
			Call drz_print(11, 0, "covariance x,y :" & Chr(9) & VB6.Format(f5, "0.###"), 0, 0)
			Call drz_print(11, 0, mess(801) & " y/x" & Chr(9) & VB6.Format(j8, "0.######"), 0, 0)
			Call drz_print(11, 0, mess(801) & " x/y" & Chr(9) & VB6.Format(j13, "0.######"), 0, 0)
			Call drz_print(11, 0, "", 0, 0)
			Call drz_forecolor(11, 0, pnc)
			Call drz_print(11, 0, mess(609), 0, 0)
			Call drz_print(11, 0, "", 0, 0)
			Call drz_forecolor(11, 0, QBColor(12))
5115:
			Call drz_print(11, 0, mess(610) & Chr(9) & VB6.Format(f6, "0.######") & Chr(9) & "-+-" & Chr(9) & VB6.Format(j9, "0.######"), 0, 0)
			Call drz_print(11, 0, "", 0, 0)
5145:
			Call drz_print(11, 0, mess(611) & Space(10) & Chr(9) & VB6.Format(t1, "0.####") & Space(2) & Chr(9) & "-+-" & Chr(9) & VB6.Format(j10, "0.######"), 0, 0)
			Call drz_print(11, 0, "", 0, 0)
5190:
			Call drz_print(11, 0, mess(612) & Chr(9) & VB6.Format(j11, "0.######"), 0, 0)
			Feuille1.Hide()
			keyp = "ena"
			Feuille1.ShowDialog()
5192:
			' On yes, lists the mean and variance of y for each x class, then the mean and
			' variance of x for each y class. A new page with the column headings repeated starts
			' after 25 lines.
			If showmess(1, mess(802), 36, mess(803)) = vbYes Then
				Call drz_cls(11, 0)
				Call drz_currentx(11, 0, xcur, 0, 0) 'pour annuler retour chariot
				Call drz_currenty(11, 0, CSng(1), 0, 0)
				ctitr = 3
				Call drz_print(11, 0, "", 0, 0)
				Call drz_forecolor(11, 0, pnc)
				If adoc = "o" Or nbc = 1 Then
					Call drz_print(11, 0, mess(803) & " : " & fichier, 0, 0)
				Else
					If nbcx = nbc Then
						Call drz_print(11, 0, mess(803) & " : " & fichier & " courbe/curve :" & f, 0, 0)
					Else
						Call drz_print(11, 0, mess(803) & " : " & fichier & " courbes/curves : 1 à/to :" & nbc, 0, 0)
					End If
				End If
				Call drz_print(11, 0, Space(5) & mess(804) & Chr(9) & mess(805) & " Y :" & Chr(9) & mess(806) & " Y :", 0, 0)
				Call drz_forecolor(11, 0, QBColor(12))
				For itab = 1 To xi
					If adoc = "o" Then
						Call drz_print(11, 0, tablex(itab) & Chr(9) & VB6.Format(ee(itab), "0.###") & Chr(9) & Space(25) & VB6.Format(pa(itab), "0.###"), 0, 0)
					Else
						Call drz_print(11, 0, partix(itab) & Chr(9) & VB6.Format(ee(itab), "0.###") & Chr(9) & Space(25) & VB6.Format(pa(itab), "0.###"), 0, 0)
					End If
					ctitr = ctitr + 1
					If ctitr > 25 Then
						Feuille1.Hide()
						keyp = "ena"
						Feuille1.ShowDialog()
						Call drz_cls(11, 0)
						Call drz_print(11, 0, "", 0, 0)
						Call drz_forecolor(11, 0, pnc)
						Call drz_print(11, 0, mess(803) & " : " & fichier, 0, 0)
						Call drz_print(11, 0, Space(5) & mess(804) & Chr(9) & mess(805) & " Y :" & Chr(9) & mess(806) & " Y :", 0, 0)
						ctitr = 3
						Call drz_forecolor(11, 0, QBColor(12))
					End If
				Next itab
				Call drz_print(11, 0, "", 0, 0)
				Call drz_forecolor(11, 0, pnc)
				Call drz_print(11, 0, Space(5) & mess(804) & Chr(9) & mess(805) & " X :" & Chr(9) & mess(806) & " X :", 0, 0)
				Call drz_forecolor(11, 0, QBColor(12))
				For jtab = 1 To yi
					If adoc = "o" Then
						Call drz_print(11, 0, tabley(jtab) & Chr(9) & VB6.Format(dd(jtab), "0.###") & Chr(9) & Space(25) & VB6.Format(pb(jtab), "0.###"), 0, 0)
					Else
						Call drz_print(11, 0, partiy(jtab) & Chr(9) & VB6.Format(dd(jtab), "0.###") & Chr(9) & Space(25) & VB6.Format(pb(jtab), "0.###"), 0, 0)
					End If
					ctitr = ctitr + 1
					If ctitr > 25 Then
						Feuille1.Hide()
						keyp = "ena"
						Feuille1.ShowDialog()
						Call drz_cls(11, 0)
						Call drz_print(11, 0, "", 0, 0)
						Call drz_forecolor(11, 0, pnc)
						Call drz_print(11, 0, mess(803) & " : " & fichier, 0, 0)
						Call drz_print(11, 0, Space(5) & mess(804) & Chr(9) & mess(805) & " X :" & Chr(9) & mess(806) & " X :", 0, 0)
						ctitr = 3
						Call drz_forecolor(11, 0, QBColor(12))
					End If
				Next jtab
				repet = repet + 1
				Feuille1.Hide()
				keyp = "ena"
				Feuille1.ShowDialog()
			Else

			End If
			' Restores the form and scale and calls sortie after each slot.
			VB6.SetDefault(Feuille1.Commande1, False)
			scalemodef(1)
			Call sortie()
			Feuille1.Hide()

		Next f
		Exit Sub
		'*********************
5200:
		' Same handler as in partitio: yes resumes after the failing statement; otherwise the
		' routine ends through sortie with varquit "O".
		errorplus()
		If showmess(1, ErrorToString() & msgplus & ". " & mess(698), 20, mess(98)) = vbYes Then
5210:
			Resume Next
		End If
		Resume 5230
5230:
		repet = repet + 1
		varquit = "O"
		Call sortie()
		'LAST UPDATE 29.12.2005
	End Sub
	''' <summary>
	''' Chooses a divisor from the size of the y range and proposes range/divisor as the default
	''' step in Texte2; a range of 250 gives "10" and 25. Ranges of 100000 or more change neither
	''' value.
	''' </summary>
	Sub text2ony()
		If y2 - y1 < 100 Then
			ventily = "5"
			Texte2 = CStr(Int(Math.Abs(y2 - y1) / 5))
		ElseIf y2 - y1 < 1000 Then
			ventily = "10"
			Texte2 = CStr(Int(Math.Abs(y2 - y1) / 10))
		ElseIf y2 - y1 < 10000 Then
			ventily = "100"
			Texte2 = CStr(Int(Math.Abs(y2 - y1) / 100))
		ElseIf y2 - y1 < 100000 Then
			ventily = "1000"
			Texte2 = CStr(Int(Math.Abs(y2 - y1) / 1000))
		End If
	End Sub

	''' <summary>
	''' Same choice for the x range; a range of 80 gives "5" and 16.
	''' </summary>
	Sub text2onx()

		If x2 - x1 < 100 Then
			ventilx = "5"
			Texte2 = CStr(Int(Math.Abs(x2 - x1) / 5))
		ElseIf x2 - x1 < 1000 Then
			ventilx = "10"
			Texte2 = CStr(Int(Math.Abs(x2 - x1) / 10))
		ElseIf x2 - x1 < 10000 Then
			ventilx = "100"
			Texte2 = CStr(Int(Math.Abs(x2 - x1) / 100))
		ElseIf x2 - x1 < 100000 Then
			ventilx = "1000"
			Texte2 = CStr(Int(Math.Abs(x2 - x1) / 1000))
		End If
	End Sub

End Module
