' Runs an interactive forecast session on a regression already fitted elsewhere, read through
' module-level values (cst3, coefdir3, tnb, sbis, nt2, sva3, svac4). After a yes/no prompt the
' user picks a mode. Modes 1 and 2 take the same path: they print point forecasts with two
' intervals for typed x values. Mode 3 tests typed (x, y) pairs against the prediction band. Input
' comes from dinputbox, is checked with isi13numerik, and loops back through numbered labels on
' failure; output goes through drz_print, with the screen cleared when the line counter d passes
' 29.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Module CLASREGR
	
	Public Sub prevision2()
		
		Dim choix As String
		Dim ligne1 As String
		Dim valeur As String
		Dim msg As String
		Dim titre As String
		Dim defaut As String
		Dim i As Short
		Dim n As Short
		Dim c As Short
		Dim d As Short
		Dim idf As Short
		Dim forecast() As Single
		Dim prev() As Double
		Dim amp() As Double
		Dim coord1 As Single
		Dim coord2 As Single
		
		On Error GoTo errorhandler
		
6000: 
		Call drz_cls(11, 0)
6001: 
		' A return of 7 leaves without forecasting and counts the pass in repet; returns through
		' testkit do not touch repet.
		If showmess(1, mess(258, 0), 36, mess(259, 0)) = 7 Then
			repet = repet + 1
			Return
		End If
		' d tracks printed lines on the current screen and starts at the top.
		d = 1
		
6010: 
		valeur = mess(260, 0)
		titre = mess(259, 0)
		defaut = ""
		coord1 = 0
		coord2 = 0
		choix = dinputbox(valeur, titre, defaut, coord1, coord2)
		If testkit(3) Then Return
		If choix = "" Then
			If showmess(1, mess(101, 0), 36, mess(118, 0)) = 6 Then GoTo 6010
			repet = repet + 1
			Return
		End If
		
		' Any answer other than 1, 2 or 3 falls back to mode 1 if the user confirms with 6;
		' otherwise the mode prompt repeats.
		If choix <> "1" And choix <> "2" And choix <> "3" Then
			If showmess(1, mess(261, 0), 36, mess(98, 0)) = 6 Then idf = 1 Else GoTo 6010
		Else
			idf = CShort(CSng(choix))
		End If
		
6040: 
		If idf = 1 Or idf = 2 Then
6050: 
			ligne1 = mess(262, 0)
			titre = mess(96, 0)
			defaut = ""
			coord1 = 0
			coord2 = 0
			choix = dinputbox(ligne1, titre, defaut, coord1, coord2)
			If testkit(3) Then Return
			If choix = "" Then
				If showmess(1, mess(97, 0), 36, mess(99, 0)) = 6 Then GoTo 6050
				' Declining goes back to 6000, which clears the screen and asks the opening
				' question again.
				GoTo 6000
			End If
			
			If isi13numerik(choix) = False Then
				showmess(0, mess(39, 0), 32, mess(118, 0))
				GoTo 6050
			Else
				n = CShort(choix)
			End If
			
			' mi, ma, mie and mae are module-level and are re-created here, so earlier results are
			' lost. Index 0 is never filled because the loops start at 1.
			ReDim forecast(n)
			ReDim prev(n)
			ReDim mi(n)
			ReDim ma(n)
			ReDim amp(n)
			ReDim mie(n)
			ReDim mae(n)
6060: 
			For c = 1 To n
6070: 
				If langue = "F" Then
					msg = "valeur ;" & Space(1) & CStr(c) & Space(1) & "donnée x de prévision : ?"
					titre = ""
					defaut = ""
					coord1 = 0
					coord2 = 0
					valeur = dinputbox(msg, titre, defaut, coord1, coord2)
					If testkit(3) Then Return
				Else
					titre = "value ;" & Space(1) & CStr(c) & Space(1) & "datum x forecast : ?"
					defaut = ""
					msg = ""
					coord1 = 0
					coord2 = 0
					' The English branch passes the prompt as the first argument and leaves the
					' title empty, the reverse of the French layout.
					valeur = dinputbox(titre, defaut, msg, coord1, coord2)
					If testkit(3) Then Return
				End If
				If valeur = "" Then
					If showmess(1, mess(97, 0), 36, mess(99, 0)) = 6 Then
						GoTo 6070
					Else
						' Going back to 6050 asks for the count again and re-dimensions the
						' arrays, discarding values already typed.
						GoTo 6050
					End If
				Else
					If isi13numerik(valeur) = False Then
						showmess(0, mess(39, 0), 32, mess(118, 0))
						GoTo 6070
					Else
						forecast(c) = CSng(valeur)
					End If
				End If
6080: 
			Next 
6090: 
			For c = 1 To n
6100: 
				' Point forecast on the fitted line, for example cst3=2, coefdir3=0.5, x=4 gives
				' 4.
				prev(c) = cst3 + coefdir3 * forecast(c)
6110: 
				'******* computation of min
				'******* computation of max
				mi(c) = cst3 + coefdir3 * forecast(c) - tnb * sbis * (1 + 1 / nt2 + (forecast(c) - sva3 / nt2) ^ 2 / svac4) ^ 0.5
6120: 
				' ma adds the same term that mi subtracts, tnb*sbis*sqrt(1 + 1/nt2 + (x -
				' sva3/nt2)^2/svac4), so the band is symmetric about prev. With tnb=2, sbis=1,
				' nt2=4, sva3=8, svac4=10 and x=4 the root is sqrt(1.65)≈1.285, so the half-width
				' is ≈2.569, mi≈1.431 and ma≈6.569.
				ma(c) = cst3 + coefdir3 * forecast(c) + tnb * sbis * (1 + 1 / nt2 + (forecast(c) - sva3 / nt2) ^ 2 / svac4) ^ 0.5
6125: 
				' Twice the half-width, ≈5.138 in the example above.
				amp(c) = ma(c) - mi(c)
6130: 
				' mie and mae drop the leading 1 under the root, so this interval is always
				' narrower. In the example it is sqrt(0.65)≈0.806, giving bounds ≈2.388 and
				' ≈5.612.
				mie(c) = cst3 + coefdir3 * forecast(c) - tnb * sbis * (1 / nt2 + (forecast(c) - sva3 / nt2) ^ 2 / svac4) ^ 0.5
6140: 
				mae(c) = cst3 + coefdir3 * forecast(c) + tnb * sbis * (1 / nt2 + (forecast(c) - sva3 / nt2) ^ 2 / svac4) ^ 0.5
				' Each forecast prints seven lines, six results plus a blank. From d=1 the counter
				' runs 8, 15, 22, 29, so the fifth forecast pushes it past 29 and clears the
				' screen first.
				d = d + 7
				If d > 29 Then
					d = 1
					Call drz_cls(11, 0)
				End If
				If langue = "F" Then
6141: 
					Call drz_print((11), (0), "valeur évaluée :" & Space(1) & CStr(forecast(c)), 0, 0)
					' "0.####" shows at most four decimals and drops trailing zeros.
					Call drz_print((11), (0), "prévision ponctuelle :" & Space(1) & VB6.Format(prev(c), "0.####"), 0, 0)
					Call drz_print((11), (0), "valeur minimale :" & Space(1) & VB6.Format(mi(c), "0.####"), 0, 0)
					Call drz_print((11), (0), "valeur maximale :" & Space(1) & VB6.Format(ma(c), "0.####"), 0, 0)
					Call drz_print((11), (0), "amplitude :" & Space(1) & VB6.Format(amp(c), "0.####"), 0, 0)
					Call drz_print((11), (0), "intervalle d'espérance mathématique :" & Space(1) & VB6.Format(mie(c), "0.####") & Space(1) & Space(4) & VB6.Format(mae(c), "0.####"), 0, 0)
				Else
					Call drz_print((11), (0), "datum analysed :" & Space(1) & CStr(forecast(c)), 0, 0)
					Call drz_print((11), (0), "ponctual forecast :" & Space(1) & VB6.Format(prev(c), "0.####"), 0, 0)
					Call drz_print((11), (0), "minimal value :" & Space(1) & VB6.Format(mi(c), "0.####"), 0, 0)
					Call drz_print((11), (0), "maximal value :" & Space(1) & VB6.Format(ma(c), "0.####"), 0, 0)
					Call drz_print((11), (0), "amplitude :" & Space(1) & VB6.Format(amp(c), "0.####"), 0, 0)
					Call drz_print((11), (0), "interval of statistical expectancy :" & Space(1) & VB6.Format(mie(c), "0.####") & Space(4) & VB6.Format(mae(c), "0.####"), 0, 0)
				End If
				Call drz_print((11), (0), "", 0, 0)
				keyp = "ena"
				' keyp is set just before the modal display; testkit(2) then decides whether the
				' user stops the listing.
				Call drz_showmodal(1, 0, 0)
				If testkit(2) Then Return
6145: 
			Next 
6146: 
		End If
6150: 
		If idf = 3 Then
6160: 
			ligne1 = mess(262, 0)
			titre = mess(259, 0)
			defaut = ""
			coord1 = 0
			coord2 = 0
			choix = dinputbox(ligne1, titre, defaut, coord1, coord2)
			If testkit(3) Then Return
			If choix = "" Then
				If showmess(1, mess(97, 0), 36, mess(99, 0)) = 6 Then
					GoTo 6160
				Else
					GoTo 6000
				End If
			Else
				If isi13numerik(choix) = False Then
					showmess(0, mess(39, 0), 32, mess(118, 0))
					GoTo 6160
				Else
					n = CShort(choix)
				End If
			End If
			' vv keeps x in column 1 and y in column 2 for each pair; preg is only re-created
			' here.
			ReDim preg(n)
			ReDim mi(n)
			ReDim ma(n)
			ReDim prev(n)
			ReDim vv(n, 2)
6170: 
			For c = 1 To n
6180: 
				If langue = "F" Then
					titre = "valeur" & Space(1) & CStr(c) & Space(1) & "données x testée : ?"
					msg = mess(259, 0)
					defaut = ""
					coord1 = 0
					coord2 = 0
					valeur = dinputbox(titre, msg, defaut, coord1, coord2)
					If testkit(3) Then Return
				Else
					titre = "value" & Space(1) & CStr(c) & Space(1) & "data x tested : ?"
					msg = mess(259, 0)
					defaut = ""
					coord1 = 0
					coord2 = 0
					valeur = dinputbox(titre, msg, defaut, coord1, coord2)
					If testkit(3) Then Return
				End If
				If valeur = "" Then
					If showmess(1, mess(97, 0), 36, mess(99, 0)) = 6 Then
						GoTo 6180
					Else
						' Declining returns to the count prompt, which re-dimensions vv and
						' discards the pairs already typed.
						GoTo 6160
					End If
				Else
					If isi13numerik(valeur) = False Then
						showmess(0, mess(39, 0), 32, mess(118, 0))
						GoTo 6180
					Else
						vv(c, 1) = CSng(valeur)
					End If
				End If
6185: 
				If langue = "F" Then
					titre = "valeur" & Space(1) & CStr(c) & Space(1) & "données y testée : ?"
					msg = mess(259, 0)
					defaut = ""
					coord1 = 0
					coord2 = 0
					valeur = dinputbox(titre, msg, defaut, coord1, coord2)
					If testkit(3) Then Return
				Else
					titre = "value" & Space(1) & CStr(c) & Space(1) & "data y tested : ?"
					msg = mess(259, 0)
					defaut = ""
					coord1 = 0
					coord2 = 0
					valeur = dinputbox(titre, msg, defaut, coord1, coord2)
					If testkit(3) Then Return
				End If
				If valeur = "" Then
					If showmess(1, mess(97, 0), 36, mess(99, 0)) = 6 Then
						' Retrying re-asks only y; the x just stored in vv(c, 1) is kept.
						GoTo 6185
					Else
						GoTo 6160
					End If
				Else
					If isi13numerik(valeur) = False Then
						showmess(0, mess(39, 0), 32, mess(118, 0))
						GoTo 6185
					Else
						vv(c, 2) = CSng(valeur)
					End If
				End If
6190: 
			Next 
6200: 
			For c = 1 To n
6210: 
				prev(c) = cst3 + coefdir3 * vv(c, 1)
6220: 
				'******* computation of min
				'******* computation of max
				mi(c) = cst3 + coefdir3 * vv(c, 1) - tnb * sbis * (1 + 1 / nt2 + (vv(c, 1) - sva3 / nt2) ^ 2 / svac4) ^ 0.5
6230: 
				' The same prediction band as mode 1, so a pair is judged against mi and ma only,
				' not against the narrower interval.
				ma(c) = cst3 + coefdir3 * vv(c, 1) + tnb * sbis * (1 + 1 / nt2 + (vv(c, 1) - sva3 / nt2) ^ 2 / svac4) ^ 0.5
6270: 
				' A pair fits when y lies inside the prediction band, bounds included. Every
				' pair advances the line counter d.
				d = d + 2
				' Each pair prints two lines, the verdict and a blank, so the counter moves by 2
				' here.
				If d > 29 Then
					d = 1
					Call drz_cls(11, 0)
				End If
				' With the example band 1.431..6.569, the pair (4, 7) is reported outside and (4,
				' 6.569) inside.
				If vv(c, 2) < mi(c) Or vv(c, 2) > ma(c) Then
					If langue = "F" Then
6280: 
						Call drz_print((11), (0), "le couple " & Space(1) & CStr(vv(c, 1)) & Space(3) & CStr(vv(c, 2)) & "  à 5% d'erreur n'appartient pas à la série étudiée", 0, 0)
					Else
						Call drz_print((11), (0), "the couple " & Space(1) & CStr(vv(c, 1)) & Space(3) & CStr(vv(c, 2)) & "  at 5% of error  doesn't belong to the analysed serie", 0, 0)
					End If
					Call drz_print((11), (0), "", 0, 0)
6290: 
				Else
					If langue = "F" Then
6300: 
						Call drz_print((11), (0), "le couple " & Space(1) & CStr(vv(c, 1)) & Space(3) & CStr(vv(c, 2)) & "  à 5% d'erreur appartient à la série étudiée", 0, 0)
					Else
						Call drz_print((11), (0), "The couple " & Space(1) & CStr(vv(c, 1)) & Space(3) & CStr(vv(c, 2)) & "  at 5% of error belongs to the analysed serie", 0, 0)
					End If
					Call drz_print((11), (0), "", 0, 0)
6310: 
				End If
				keyp = "ena"
				Call drz_showmodal(1, 0, 0)
				If testkit(2) Then Return
6320: 
			Next 
6321: 
		Else
6325: 
		End If
		
		' Answering 6 restarts at the mode choice and skips the opening confirmation; the fitted
		' values are reused unchanged.
		If showmess(1, mess(263, 0), 36, mess(259, 0)) = 6 Then GoTo 6010
		
6330: 
		' i only receives the button code, which is not used.
		i = showmess(0, mess(264, 0), 64, "information")
		repet = repet + 1
		On Error GoTo 0
		
		Exit Sub
		
errorhandler: 
6350: 
		' errorplus runs before msgplus is read into the message.
		Call errorplus()
		i = showmess(1, ErrorToString & msgplus & ". " & mess(698, 0), 20, mess(98, 0))
		
		If i = 6 Then
6360: 
			' Answering 6 carries on with the statement after the one that failed.
			Resume Next
		End If
		' Any other answer clears the error state and jumps to 6370, which sets varquit to "O" and
		' calls sortie.
		Resume 6370
6370: 
		varquit = "O"
		Call sortie()
	End Sub
End Module
