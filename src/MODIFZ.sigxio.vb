' Parses and checks entered size values, and edits the texts held in the 25 records of file number
' 4. sigxio and sigyio read the shared string intermed, which holds either a single number or
' "a+b", and store the result in sigx or sigy. textem runs a prompt-and-answer dialogue through
' evalutext and reads each answer from intermed once it returns. It writes fiche4 or fiche6
' records depending on xcom. checkl counts printed lines and pauses the display when a limit is
' passed.
Option Strict Off
Option Explicit On
Partial Module MODIFZ
	''' <summary>
	''' Returns 1 when the input is not numeric and 0 after a range error or when testkit(1) ends
	''' the call early. Otherwise it returns the value it also stores in sigx. A valid single value
	''' lies between 2 and 7, so it can never be confused with those codes.
	''' </summary>
	Function sigxio() As Short
		Dim intermed2, intermed3 As String
		Dim ione, itwo, ithree As Short
		Dim messlocal As String
		Dim ivar1, ivar2 As Short
		' The position of "+" decides the form: "a+b" is split into two numeric parts, and
		' anything else is read as one number.
		posit = InStr(intermed, "+")
		If posit > 0 Then
			intermed2 = Left(intermed, posit - 1)
			intermed3 = Mid(intermed, posit + 1)
			' Both halves must pass isi13numerik before CShort runs, so a non-numeric part returns
			' 1 without raising a conversion error.
			If Not isi13numerik(intermed2) Or Not isi13numerik(intermed3) Then
				sigxio = 1
				Exit Function
			End If
			ione = CShort(intermed2)
			itwo = CShort(intermed3)
			' Only the sum of the two parts is limited to 2 through 7; the parts themselves are
			' not checked one by one.
			If ione + itwo > 7 Or ione + itwo < 2 Then
				udrzload()
				ivar1 = 1
				messlocal = mess(160, 1)
				Texte1 = concatext((ivar1), (messlocal))
				antwort = "n"
				Feuille3.Commande2.Enabled = False
				evalutext()
				If testkit(1) Then Exit Function
				sigxio = 0
				Exit Function
			End If
			' Packs the pair as (a+1)*10+b. For example, "2+3" gives 30+3 = 33, while a plain "5"
			' stays 5.
			ithree = (ione + 1) * 10
			ivar2 = itwo
			sigx = ithree + ivar2
		Else
			If Not isi13numerik(intermed) Then
				sigxio = 1
				Exit Function
			End If
			sigx = CShort(intermed)
			' A single value outside 2 through 7 shows message 160 with Commande2 turned off, then
			' returns 0 instead of the value.
			If sigx < 2 Or sigx > 7 Then
				udrzload()
				ivar1 = 1
				messlocal = mess(160, 1)
				Texte1 = concatext((ivar1), (messlocal))
				antwort = "n"
				Feuille3.Commande2.Enabled = False
				evalutext()
				If testkit(1) Then Exit Function
				sigxio = 0
				Exit Function
			End If
		End If
		sigxio = sigx
	End Function
	''' <summary>
	''' Works step for step like sigxio, but stores the parsed value in sigy.
	''' </summary>
	Function sigyio() As Short
		Dim messlocal As String
		Dim intermed2, intermed3 As String
		Dim ione, itwo, ithree As Short
		Dim ivar1, ivar2 As Short
		posit = InStr(intermed, "+")
		If posit > 0 Then
			intermed2 = Left(intermed, posit - 1)
			intermed3 = Mid(intermed, posit + 1)
			If Not isi13numerik(intermed2) Or Not isi13numerik(intermed3) Then
				sigyio = 1
				Exit Function
			End If
			ione = CShort(intermed2)
			itwo = CShort(intermed3)
			If ione + itwo > 7 Or ione + itwo < 2 Then
				udrzload()
				ivar1 = 1
				messlocal = mess(160, 1)
				Texte1 = concatext((ivar1), (messlocal))
				antwort = "n"
				Feuille3.Commande2.Enabled = False
				evalutext()
				If testkit(1) Then Exit Function
				sigyio = 0
				Exit Function
			End If
			ithree = (ione + 1) * 10
			ivar2 = itwo
			sigy = ithree + ivar2
		Else
			If Not isi13numerik(intermed) Then
				sigyio = 1
				Exit Function
			End If
			sigy = CShort(intermed)
			If sigy < 2 Or sigy > 7 Then
				udrzload()
				ivar1 = 1
				messlocal = mess(160, 1)
				Texte1 = concatext((ivar1), (messlocal))
				antwort = "n"
				Feuille3.Commande2.Enabled = False
				evalutext()
				If testkit(1) Then Exit Function
				sigyio = 0
				Exit Function
			End If
		End If
		sigyio = sigy
	End Function
	'NEWMOD modif titre emission reception
	Sub textem()

		' Static, so the entries keep their values between calls. It is indexed by the record
		' number, 1 to 25.
		Static gn(25) As String
		Dim iloop4, ivar4, ivar3, ivar2, ivar1, maxcaract As Short
		Dim messlocal, Repy, messlocx, repz As String
		On Error GoTo gesterror
		displayz.drz_scalewidth(11, 0, 80)
		displayz.drz_scaleheight(11, 0, 30)
		' Sets the length limit for the text field: 70 characters unless xcom is "1", then 200.
		' Labels in the name field are held to 10 characters further down.
		If xcom <> "1" Then
			maxcaract = 70
		Else
			maxcaract = 200
		End If

Rerun:
		displayz.drz_scalemode(11, 0, 4)
		displayz.drz_cls(11, 0)
		Do
			' Mode C2 can only be picked when fiche3.ynomi is positive. An unknown answer asks
			' whether to retry, and a refusal leaves through sortie. With ynomi at zero or below,
			' mode C1 is forced.
			If fiche3.ynomi > 0 Then
				messlocx = mess(909, 0)
				Repy = mess(910, 0)
				repocx = UCase(dinputbox(messlocx, Repy, "C2", 0, 0))
				If repocx <> "C1" And repocx <> "C2" Then
					messlocx = mess(18, 0) + ". " + mess(101, 0)
					If showmess(1, "" + messlocx, 52, mess(11, 0)) = vbYes Then
					Else
						sortie()     'NEWMOD 
						Exit Sub
					End If
				Else
					GoTo nexttuoy
				End If
			Else
				GoTo nextoy
			End If
		Loop
nexttuoy:
		GoTo Lab2
nextoy:
		repocx = "C1"
Lab2:
		Select Case repocx
			Case "C1"
				Call com25()
				If testkit(1) Then Exit Sub
			Case "C2"
				' In mode C2, lists each record number from 1 to 25 with its current name field,
				' one row per record.
				For iloop4 = 1 To 25
					displayz.drz_currentx(11, 0, 1, 0, 0)
					displayz.drz_currenty(11, 0, iloop4 - 1, 0, 0)
					displayz.drz_print(11, 0, CStr(iloop4) & Space(1), 1, 0)
					If xcom <> "1" Then
						FileGet(4, fiche4, iloop4)         'fiche4
						displayz.drz_print(11, 0, fiche4.varnomi, 0, 1)
					Else
						FileGet(4, fiche6, iloop4)
						displayz.drz_print(11, 0, fiche6.varnomi, 0, 1)
					End If
				Next
		End Select
		keyp = "ena"
		Feuille1.Show()
		' Answering No goes into the loop that edits one record at a time. Any other answer skips
		' to the range fill at Lab13.
		If showmess(1, "" + mess(80, 0), 36, mess(81, 0)) = vbNo Then
Lab4:
			udrzload()
			ivar1 = 1
			messlocal = mess(76, 1)
			Texte1 = concatext((ivar1), (messlocal))
			antwort = "o"
			evalutext()
			If testkit(1) Then
				sortie()     'NEWMOD 
				Exit Sub
			End If
Lab100:
			' The answer "annul" takes the dialogue back to the mode choice at Rerun.
			If intermed = "annul" Then
				ivar2 = showmess(0, "" + mess(29, 0), 64, mess(99, 0))
				GoTo Rerun
			End If
Lab5:
			If Not isi13numerik(intermed) Then
				GoTo Lab4
			End If
			ivar3 = CShort(intermed)
Lab6:
			' A number outside 1 to 25 asks whether to retry. Yes gives the prompt again; No quits
			' through sortie.
			If ivar3 <= 0 Or ivar3 > 25 Then
				If showmess(1, "" + mess(89, 0), 20, mess(118, 0)) = vbYes Then
					GoTo Lab4
				Else
					sortie()
					Exit Sub
				End If
Kont1:
			End If
			' In mode C1 with cblanc at 0, a record below hliu+5 needs extra confirmation. For
			' example, with hliu = 3 this applies to records 1 to 7.
			If ivar3 < hliu + 5 And cblanc = 0 And repocx = "C1" Then
				If showmess(1, "" + mess(914, 0), 20, mess(102, 0)) = vbYes Then
				Else
					GoTo Lab4
				End If
			End If
Suite66:
			udrzload()
			ivar1 = 1
			messlocal = mess(915, 1)
			Texte1 = concatext((ivar1), (messlocal))
			' Loads the chosen record and puts its current value into Texte2. In mode C2 a blank
			' name leaves Texte2 as it was.
			If xcom <> "1" Then
				FileGet(4, fiche4, ivar3)   'fiche4
				If repocx = "C1" Then
					Texte1 = concatext((ivar1), (q & fiche4.texti))
					Texte2 = RTrim(fiche4.texti)
				Else
					Texte1 = concatext((ivar1), (q & fiche4.varnomi))
					If Trim(fiche4.varnomi) <> "" Then
						Texte2 = RTrim(fiche4.varnomi)
					End If
				End If
			Else
				FileGet(4, fiche6, ivar3)
				If repocx = "C1" Then
					Texte1 = concatext((ivar1), (q & fiche6.texti))
					Texte2 = RTrim(fiche6.texti)
				Else
					Texte1 = concatext((ivar1), (q & fiche6.varnomi))
					If Trim(fiche6.varnomi) <> "" Then
						Texte2 = RTrim(fiche6.varnomi)
					End If
				End If
			End If
Lab7:
			Texte1 = concatext((ivar1), (q & mess(650, 1)))
			antwort = "n"
			multilin = "o"
			evalutext()
			If testkit(1) Then
				sortie()     'NEWMOD 
				Exit Sub
			End If
Lab8:
			If intermed = "annul" Then
				ivar4 = showmess(0, "" + mess(29, 0), 64, mess(99, 0))
				GoTo Rerun
			End If
Lab9:
			gn(ivar3) = intermed
			If repocx = "C1" Then
Kont3:
				' A text that is too long shows the limit and goes back to Lab7 with the text kept
				' in Texte2. A text within the limit jumps past the name assignment to the write.
				If Len(gn(ivar3)) > maxcaract Then
					ivar4 = showmess(0, "" + mess(204, 0) & maxcaract & mess(205, 0), 16, mess(206, 0))
					Texte2 = gn(ivar3)
					GoTo Lab7
				Else
					If xcom <> "1" Then
						fiche4.texti = gn(ivar3)
					Else
						fiche6.texti = gn(ivar3)
					End If
					GoTo Kont6
				End If
			Else
				If Len(gn(ivar3)) > 10 Then
					ivar4 = showmess(0, "" + mess(204, 0) & " 10 " & mess(205, 0), 16, mess(206, 0))
					Texte2 = gn(ivar3)
					GoTo Lab7
				End If
			End If
			If xcom <> "1" Then
				fiche4.varnomi = gn(ivar3)
			Else
				fiche6.varnomi = gn(ivar3)
			End If
Kont6:
Lab60:
			If xcom <> "1" Then
				' Writes the record back at the same position. ef_update and rafraich4 then run
				' after each write.
				FilePut(4, fiche4, ivar3)
			Else
				FilePut(4, fiche6, ivar3)
			End If
			ef_update(4, -1)
			rafraich4()
			udrzload()
			ivar1 = 1
			messlocal = mess(77, 1)
			Texte1 = concatext((ivar1), (messlocal))
			antwort = "n"
			evalutext()
			If testkit(1) Then
				sortie()     'NEWMOD 
				Exit Sub
			End If
Kont7:
Kont8:
Suite4:
			repz = intermed
Lab41:
			If intermed = "annul" Then
				ivar4 = showmess(0, "" + mess(29, 0), 64, mess(99, 0))
				GoTo Rerun
			End If
Lab42:
			' Only "o" or "O" edits another record; any other answer goes on to the closing prompt
			' at Kont24.
			If repz = "o" Or repz = "O" Then
Lab43:
				GoTo Lab4
			Else
				GoTo Kont11
			End If
Kont10:
Kont11:
			GoTo Kont24
Kont12:
		End If
Kont13:
Lab18:
Kont16:
Lab13:
		' Range fill: first asks for a start record. It must be numeric and between 1 and 25;
		' otherwise the user can retry or quit.
		messlocx = mess(651, 0)
		Repy = mess(652, 0)
		messlocal = dinputbox(messlocx, Repy, "1", 0, 0)
		If testkit(3) Then
			Exit Sub
		End If
		If messlocal = "" Then
Lab22:
			If showmess(1, "" + mess(89, 0), 36, mess(118, 0)) = vbYes Then
				GoTo Lab13
			Else
				sortie()
				Exit Sub
			End If
		End If
		If Not isi13numerik(messlocal) Then
Lab27:
			If showmess(1, "" + mess(89, 0), 36, mess(118, 0)) = vbYes Then
				GoTo Lab13
			Else
				sortie()
				Exit Sub
			End If
		End If
		If Val(messlocal) <= 0 Or Val(messlocal) > 25 Then
Lab24:
			If showmess(1, "" + mess(89, 0), 36, mess(118, 0)) = vbYes Then
				GoTo Lab13
			Else
				sortie()
				Exit Sub
			End If
		End If
Lab15:
		ivar2 = CShort(messlocal)
Lab25:
		Repy = mess(653, 0)
Lab17:
		messlocx = mess(652, 0)
		messlocal = dinputbox(Repy, messlocx, CStr(25), 0, 0)
		If testkit(3) Then
			Exit Sub
		End If
Lab28:
		If messlocal = "" Then
			If showmess(1, "" + mess(89, 0), 36, mess(118, 0)) = vbYes Then
				GoTo Lab25
			Else
Lab31:
				sortie()
				Exit Sub
			End If
		End If
Lab30:
		If Not isi13numerik(messlocal) Then
			If showmess(1, "" + mess(89, 0), 36, mess(118, 0)) = vbYes Then
				GoTo Lab25
			Else
Lab34:
				sortie()
				Exit Sub
			End If
		End If
Lab33:
		' The end record must be greater than the start and at most 25. For a start of 5, an end
		' of 5 is refused and ends 6 to 25 are accepted.
		If CShort(messlocal) <= ivar2 Or CShort(messlocal) > 25 Then
			If showmess(1, "" + mess(89, 0), 36, mess(118, 0)) = vbYes Then
				GoTo Lab25
			Else
				sortie()
				Exit Sub
			End If
		End If
Lab36:
		ivar3 = CShort(messlocal)
		If testkit(3) Then
			Exit Sub
		End If
Suitecom75:
Lab39:
Suite3:
		ivar1 = 1
		messlocal = mess(78, 1)
		Texte1 = concatext((ivar1), (q & messlocal))
		antwort = "n"
		multilin = "o"
		evalutext()
		If testkit(1) Then
			sortie()     'NEWMOD 
			Exit Sub
		End If
Kont18:
Kont19:
Lab82:
		If intermed = "annul" Then
			ivar4 = showmess(0, "" + mess(29, 0), 64, mess(99, 0))
			GoTo Rerun
		End If
Lab83:
Lab45:
		messlocx = intermed
		' Writes the same entered text into every record from start to end, in the field that the
		' mode selects. No length check is made here.
		For ivar4 = ivar2 To ivar3
			If xcom <> "1" Then
				FileGet(4, fiche4, ivar4)
				If repocx = "C1" Then
					fiche4.texti = messlocx
				End If
				If repocx = "C2" Then
					fiche4.varnomi = messlocx
				End If
				FilePut(4, fiche4, ivar4)
			Else
				FileGet(4, fiche6, ivar4)
				If repocx = "C1" Then
					fiche6.texti = messlocx
				End If
				If repocx = "C2" Then
					fiche6.varnomi = messlocx
				End If
				FilePut(4, fiche6, ivar4)
			End If
		Next
		ef_update(4, -1)
		rafraich4()
Kont24:
Kont25:
Lab89:
Suite5:
		udrzload()
		ivar1 = 1
		messlocal = mess(72, 1)
		Texte1 = concatext((ivar1), (messlocal))
Lab19:
		antwort = "n"
		evalutext()
		If testkit(1) Then
			sortie()     'NEWMOD 
			Exit Sub
		End If
Suite55:
Kont29:
Kont30:
		suite = intermed
Lab54:
		' At the closing prompt, "annul" sets modif to "o" and hands control to programme.
		If intermed = "annul" Then
			ivar4 = showmess(0, "" + mess(29, 0), 64, mess(99, 0))
			modif = "o"
			programme()
			Exit Sub
		End If
Kont32:
Kont33:
		Exit Sub
gesterror:
		' Runtime error 59 reports message 940 and ends through Lab99999. For other errors the
		' user chooses between resuming at the next statement and ending.
		Select Case Err().Number
			Case 59
				ivar4 = showmess(0, "" + mess(940, 0), 16, mess(530, 0))
				Resume Lab99999
			Case Else
				ivar4 = showmess(1, "" + mess(257, 0), 36, mess(98, 0))
				If ivar4 = vbYes Then
					Resume Next
				Else                 'MODK41
					Resume Lab99999
				End If
		End Select
' Each path through the error handler that gets here calls sortie and sets varquit to "O".
Lab99999:
		sortie()     'NEWMOD
		varquit = "O"
	End Sub
	''' <summary>
	''' Returns the line number to print on next. It returns lign unchanged while it is within lim;
	''' otherwise it pauses and returns 1 to restart the count.
	''' </summary>
	Function checkl(ByRef lign As Short, ByRef lim As Short, ByRef primlin As String) As Short
		' For example, with lim 60, lign 60 is returned as is, while lign 61 causes a pause and
		' returns 1.
		If lign > lim Then
			If impress = "o" Then
				Feuille3.Commande4.Enabled = False
			Else
				Feuille3.Commande4.Enabled = True
			End If
			udrzload()
			Texte1 = Texte1 & "appuyez sur enter/click on enter"
			f3cd2 = "N"
			f3txt2 = "N"
			f3cd3 = "O"
			antwort = "n"
Lab102:
			evalutext()
			' When the pause ends with varquit set to "O", it calls sortie2 and leaves with the
			' default return value of 0.
			If varquit = "O" Then sortie2() : Exit Function
			suite = Feuille3.Texte2.Text
			displayz.drz_cls(11, 0)
			' After clearing, it prints the header line primlin again, indented by 20 spaces, and
			' adds a blank line only when the header is not empty.
			displayz.drz_print(11, 0, Space(20) & primlin, 0, 0)
			If primlin <> "" Then
				displayz.drz_print(11, 0, "", 0, 0)
			End If
			checkl = 1
		Else
			checkl = lign
		End If

	End Function
End Module
