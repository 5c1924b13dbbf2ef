' Lets the user pick one stored point by its running number, edit its abscissa, ordinate and two
' further integer fields, then optionally write the record back. The routine first lists each
' entry of file 2 with its point count, summing those counts into the accepted range. It then
' loops: it reads the record from file 1 at the position given by calcnumpos1, offers each field
' in turn through the shared prompt state (udrzload, Texte1, antwort, multilin, evalutext,
' intermed), and saves with FilePut only on confirmation. Date mode, chosen by fiche3.qdati,
' replaces the numeric abscissa prompt with year, month and day prompts.
Option Strict Off
Option Explicit On

Partial Module MODIFZ


''' <summary>
''' There are several ways out: testkit(1) leaves through sortie, a refused retry leaves through
''' sortie1 or sortie, cancelling the first prompt sets varquit to "files", and the last prompt may
''' set varquit to "param".
''' </summary>
Sub modic()
	
	
	Dim dum As String
	Dim lmax As String
	Dim nop1 As Integer
	Dim xf As Short
	Dim numpos As Integer
	Dim daj As String
	Dim dm As String
	Dim yn As String
	Dim numcar As Integer
	Dim varat As String
	
	' These are cleared on each call so the date prompts start from zero; the year, month and day
	' entered are kept in these module fields and later combined by nnj.
	anm2 = 0
	moism2 = 0
	jourm2 = 0
	
	
	
	' The listing loop fills these arrays from index 1 to nbc, so element 0 stays unused.
	ReDim nop(nbc)
	ReDim nom(nbc)
	ReDim nopcum(nbc)
	
' Control comes back here when the user asks to edit another point, so the list and the total nop1
' are rebuilt.
modifchange: 
	Call drz_cls(11, 0)
	
	dum = mess(577, 0)
	lmax = mess(662, 0)
	nop1 = 0
	For f = 1 To nbc
		FileGet(2, fiche2, f)
		nom(f) = fiche2.nomi
		nop(f) = fiche2.nopi
		' nop1 totals the point counts, for example entries of 10 and 15 points give 25, so the
		' point number accepted later runs from 1 to 25.
		nop1 = nop1 + nop(f)
		Call drz_print(11, 0, dum & Space(1) & nom(f) & vbTab & lmax & Space(1) & nop(f), 0, 0)
	Next f
	keyp = "ena"
	Call Feuille1.Show()
	
	Do While True
		
		
		Call udrzload()
		Texte1 = concatext(1, mess(60, 1))
		Texte1 = concatext(1, q & mess(88, 1))
		antwort = "o"
		multilin = "o"
		Call evalutext()
		
		If testkit(1) Then
			Call sortie()
			Exit Sub
		End If
		
		' Cancelling the very first prompt leaves the routine with varquit set to "files" instead
		' of restarting.
		If intermed = "annul" Then
			xf = showmess(0, mess(29, 0), 64, mess(99, 0))
			varquit = "files"
			Exit Sub
		End If
		
		' Out-of-range or non-numeric input shows a Yes/No question box (style 36) asking whether
		' to retry; No leaves through sortie1.
		If chekinteger(intermed, 1, nop1) <> "ok" Then
			If showmess(1, mess(337, 0), 36, mess(98, 0)) = MsgBoxResult.No Then
				Call sortie1()
				Exit Sub
			End If
			Continue Do
		End If
		
		
		numcar = CInt(intermed)
		
		numpos = calcnumpos1(nbc, numcar)
		
		' The record is read fresh on every pass, so edits that were not saved with FilePut are
		' dropped when the loop restarts.
		FileGet(1, fiche, numpos)
		yf0 = fiche.absc
		y = yf0
		
		Call fi(numcar, y)
		
		
		' Either lowercase or uppercase o selects date display; any other value prints the raw
		' abscissa.
		If fiche3.qdati = "o" Or fiche3.qdati = "O" Then
			Call drz_print(11, 0, "année/year         =" & vbTab & calcul.year2(y), 0, 0)
			Call drz_print(11, 0, "mois/month         =" & vbTab & calcul.month2(y), 0, 0)
			Call drz_print(11, 0, "jour/day             =" & vbTab & calcul.day2(y), 0, 0)
		Else
			Call drz_print(11, 0, mess(624, 0) & Space(1) & numcar & " = " & fiche.absc, 0, 0)
		End If
		
Label2: 
		keyp = "ena"
		Call Feuille1.Show()
		
		Call udrzload()
		Texte1 = concatext(1, mess(61, 1))
		Texte1 = concatext(1, q & mess(62, 1))
		antwort = "n"
		multilin = "o"
		Call evalutext()
		
		If testkit(1) Then
			Call sortie()
			Exit Sub
		End If
		
		If intermed = "annul" Then
			xf = showmess(0, mess(29, 0), 64, mess(99, 0))
			' Cancel here returns to the point-number prompt without reprinting the list.
			Continue Do
		Else
			yn = noyes(intermed)
			If yn = "O" Then
				If fiche3.qdati = "o" Or fiche3.qdati = "O" Then
					Call drz_print(11, 0, mess(666, 0), 0, 0)
Label54: 
					Call udrzload()
					Texte1 = concatext(1, mess(31, 1))
					antwort = "o"
					Call evalutext()
					
					If testkit(1) Then
						Call sortie()
						Exit Sub
					End If
					
					If intermed = "annul" Then
						xf = showmess(0, mess(29, 0), 64, mess(99, 0))
						' Each cancel steps back one prompt: from year to the change question,
						' from month to year, and from day to month.
						GoTo Label2
					End If
					
					' Any Integer year is accepted; only month and day get tighter ranges below.
					If chekinteger(intermed, Integer.MinValue, Integer.MaxValue) <> "ok" Then
						If showmess(1, mess(337, 0), 36, mess(98, 0)) = MsgBoxResult.No Then
							Call sortie1()
							Exit Sub
						End If
						GoTo Label54
					End If
					
					anm2 = intermed
					
					' The extra parentheses pass y by value, so rafraich3 cannot change the
					' caller's y.
					Call rafraich3((y))
Label55: 
					Call udrzload()
					Texte1 = concatext(1, mess(32, 1))
					antwort = "o"
					Call evalutext()
					
					If testkit(1) Then
						Call sortie()
						Exit Sub
					End If
					
					If intermed = "annul" Then
						xf = showmess(0, mess(29, 0), 64, mess(99, 0))
						GoTo Label54
					End If
					
					If chekinteger(intermed, 1, 12) <> "ok" Then
						If showmess(1, mess(337, 0), 36, mess(98, 0)) = MsgBoxResult.No Then
							Call sortie1()
							Exit Sub
						End If
						GoTo Label55
					End If
					
					moism2 = intermed
					Call rafraich3((y))
Label56: 
					Call udrzload()
					Texte1 = concatext(1, mess(33, 0))
					antwort = "o"
					Call evalutext()
					
					If testkit(1) Then
						Call sortie()
						Exit Sub
					End If
					
					If intermed = "annul" Then
						xf = showmess(0, mess(29, 0), 64, mess(99, 0))
						GoTo Label55
					End If
					
					' Day is accepted from 1 to 31 whatever the month, and nnj receives it as
					' entered.
					If chekinteger(intermed, 1, 31) <> "ok" Then
						If showmess(1, mess(337, 0), 36, mess(98, 0)) = MsgBoxResult.No Then
							Call sortie1()
							Exit Sub
						End If
						GoTo Label56
					End If
					
					jourm2 = intermed
					' nnj combines the three parts into the abscissa, and the record field changes
					' in memory only until FilePut.
					y = nnj(anm2, moism2, jourm2)
					fiche.absc = y
				Else
Label57: 
					Call udrzload()
					Texte1 = concatext(1, mess(71, 1))
					antwort = "o"
					Call evalutext()
					
					If testkit(1) Then
						Call sortie()
						Exit Sub
					End If
					
					dum = intermed
					If intermed = "annul" Then
						xf = showmess(0, mess(29, 0), 64, mess(99, 0))
						GoTo Label2
					End If
					
					' isi13numerik gates CDbl so that a non-numeric entry never reaches the
					' conversion; Yes retries and No ends through sortie.
					If Not isi13numerik(dum) Then
						If showmess(1, mess(9, 0), 36, mess(98, 0)) = MsgBoxResult.Yes Then
							GoTo Label57
						Else
							Call sortie()
							Exit Sub
						End If
					End If
					
					fiche.absc = CDbl(dum)
					yf0 = fiche.absc
					y = yf0
				End If
			End If
		End If
		
Label3: 
		Call drz_cls(11, 0)
		
		' Each field step clears the area and calls fi with the current y before showing the next
		' stored value.
		Call fi(numcar, y)
Label11: 
		Call drz_print(11, 0, mess(625, 0) & Space(1) & numcar & " = " & fiche.ordo, 0, 0)
		Call udrzload()
		Texte1 = concatext(1, mess(61, 0) & Space(2) & mess(62, 1))
		antwort = "n"
		Call evalutext()
		
		If testkit(1) Then
			Call sortie()
			Exit Sub
		End If
		
		If intermed = "annul" Then
			xf = showmess(0, mess(29, 0), 64, mess(99, 0))
			Continue Do
		Else
			yn = noyes(intermed)
			If yn = "O" Then
Label58: 
				Call udrzload()
				Texte1 = concatext(1, mess(71, 1))
				antwort = "o"
				Call evalutext()
				
				If testkit(1) Then
					Call sortie()
					Exit Sub
				End If
				
				dum = intermed
				If intermed = "annul" Then
					xf = showmess(0, mess(29, 0), 64, mess(99, 0))
					GoTo Label11
				End If
				
				If Not isi13numerik(dum) Then
					If showmess(1, mess(9, 0), 36, mess(118, 0)) = MsgBoxResult.Yes Then
						GoTo Label58
					Else
						Call sortie()
						Exit Sub
					End If
				End If
				
				fiche.ordo = CDbl(dum)
			End If
		End If
		
		Call drz_cls(11, 0)
		
		Call fi(numcar, y)
		Call drz_print(11, 0, mess(665, 0) & Space(1) & numcar & " = " & fiche.ordcorb, 0, 0)
Label14: 
		Call udrzload()
		Texte1 = concatext(1, mess(61, 0) & Space(2) & mess(62, 1))
		antwort = "n"
		Call evalutext()
		
		If testkit(1) Then
			Call sortie()
			Exit Sub
		End If
		
		If intermed = "annul" Then
			xf = showmess(0, mess(29, 0), 64, mess(99, 0))
			Continue Do
		Else
			yn = noyes(intermed)
			If yn = "O" Then
Label59: 
				Call udrzload()
				Texte1 = concatext(1, mess(71, 1))
				antwort = "o"
				Call evalutext()
				
				If testkit(1) Then
					Call sortie()
					Exit Sub
				End If
				
				daj = intermed
				If intermed = "annul" Then
					xf = showmess(0, mess(29, 0), 64, mess(99, 0))
					GoTo Label14
				End If
				
				' The range check against the Short limits runs before CShort, so the conversion
				' cannot overflow.
				If Not isi13numerik(daj) OrElse chekinteger(daj, Short.MinValue, Short.MaxValue) <> "ok" Then
					If showmess(1, mess(9, 0), 36, mess(118, 0)) = MsgBoxResult.Yes Then
						GoTo Label59
					Else
						Call sortie()
						Exit Sub
					End If
				End If
				
				fiche.ordcorb = CShort(daj)
			End If
		End If
		
		Call drz_cls(11, 0)
		
		
		Call fi(numcar, y)
		Call drz_print(11, 0, mess(664, 0) & Space(1) & numcar & " = " & fiche.ordpnt, 0, 0)
Label17: 
		Call udrzload()
		Texte1 = concatext(1, mess(61, 0) & Space(2) & mess(62, 1))
		antwort = "n"
		Call evalutext()
		
		If testkit(1) Then
			Call sortie()
			Exit Sub
		End If
		
		If intermed = "annul" Then
			xf = showmess(0, mess(29, 0), 64, mess(99, 0))
			Continue Do
		Else
			yn = noyes(intermed)
			If yn = "O" Then
Label60: 
				Call udrzload()
				Texte1 = concatext(1, mess(71, 1))
				antwort = "o"
				Call evalutext()
				
				If testkit(1) Then
					Call sortie()
					Exit Sub
				End If
				
				dm = intermed
				If intermed = "annul" Then
					xf = showmess(0, mess(29, 0), 64, mess(99, 0))
					GoTo Label17
				End If
				
				' chekinteger without bounds guards the CInt conversion below.
				If Not isi13numerik(dm) OrElse chekinteger(dm) <> "ok" Then
					If showmess(1, mess(9, 0), 36, mess(118, 0)) = MsgBoxResult.Yes Then
						GoTo Label60
					Else
						Call sortie()
						Exit Sub
					End If
				End If
				
				fiche.ordpnt = CInt(dm)
			End If
		End If
		
		Call drz_cls(11, 0)
		Call fi(numcar, y)
		
Label18: 
		Call udrzload()
		Texte1 = concatext(1, mess(66, 1))
		antwort = "n"
		Call evalutext()
		
		If testkit(1) Then
			Call sortie()
			Exit Sub
		End If
		
		If intermed = "annul" Then
			xf = showmess(0, mess(29, 0), 64, mess(99, 0))
		Else
			' Only a yes answer writes the record, with the position recomputed from numcar just
			' before FilePut.
			yn = noyes(intermed, "oui")
			If yn = "O" Then
				numpos = calcnumpos1(nbc, numcar)
				FilePut(1, fiche, numpos)
			End If
Label19: 
			Call udrzload()
			Texte1 = concatext(1, mess(67, 1))
			antwort = "n"
			Call evalutext()
			
			If testkit(1) Then
				Call sortie()
				Exit Sub
			End If
			
			If intermed = "annul" Then
				xf = showmess(0, mess(29, 0), 64, mess(99, 0))
			Else
				yn = noyes(intermed, "oui")
				If yn = "O" Then
					' Yes restarts from the listing so another point can be chosen.
					GoTo modifchange
				End If
				Call drz_print(11, 0, mess(626, 0), 0, 0)
Label63: 
				Call udrzload()
				Texte1 = concatext(1, mess(68, 1))
				antwort = "n"
				Call evalutext()
				
				If testkit(1) Then
					Call sortie()
					Exit Sub
				End If
				
				If intermed = "annul" Then
					xf = showmess(0, mess(29, 0), 64, mess(99, 0))
				Else
					' Any answer other than cancel leaves the loop and is interpreted at emerg.
					GoTo emerg
				End If
			End If
		End If
' Control reaches here after a cancel at the save, continue or final prompts, and the loop then
' asks for a new point number.
Label21: 
	Loop 
	
emerg: 
	
	' A yes answer to the last question sets varquit to "param"; otherwise the routine ends with
	' varquit unchanged.
	varat = noyes(intermed)
	If varat = "O" Then varquit = "param"
	Exit Sub
	
End Sub
End Module
