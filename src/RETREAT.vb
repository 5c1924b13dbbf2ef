' Rewrites point data in the open curve files through dialogs: symyx swaps the two coordinates of
' every point, traitementmono builds a formula per curve and replays it on each point's X or Y,
' and traitementmulti combines the Y values of two curves into a new or an overwritten curve. Each
' of these opens the files through PRINCIPZ and reads record 1 of file 3. They locate points with
' CENTERZ.calcnumpos1 or an inline position formula and write results back in place with FilePut.
' traitementmulti needs testmulti(1) to run before testmulti(2), because the second call reads the
' point counts the first loads into PRINCIPZ.nop.
Option Strict Off
Option Explicit On
Module RETREAT

	''' <summary>
	''' Operator names indexed by the code typed at the operation prompts. traitementmono fills
	''' entries 1 to 6; traitementmulti fills 1 to 5 and leaves entry 6 as it was.
	''' </summary>
	Private operator_Renamed(6) As String

	' -=============================================================-
	' CARDITEST
	' -=============================================================-
	Public Sub carditest()

		Dim var As Short
		Dim chaine As String

		For var = 1 To 100
			chaine = Partition(150, 0, 1000, 1)
		Next var

	End Sub

	''' <summary>
	''' Swaps the two coordinates of points 1 to PRINCIPZ.rajou in place, using PRINCIPZ.nbc as it
	''' stands rather than reloading it from fiche3. When fiche3.ynomi is above zero, it then
	''' exchanges the axis settings in record 1 of file 3.
	''' </summary>
	Public Sub symyx()
		Dim sta As Short
		Dim ouvre As Short
		Dim chaine As String

		PRINCIPZ.program = "symxy"

		'Display title and requests for layout type.
		' -=============================================================-
		chaine = MESSAGIZ.mess(913)
		sta = PRINCIPZ.showmess(0, chaine, 64, MESSAGIZ.mess(37))

		' -=============================================================-
		chaine = MESSAGIZ.mess(344)
		sta = PRINCIPZ.showmess(0, chaine, 64, MESSAGIZ.mess(37))

		' -=============================================================-
		PRINCIPZ.mnufileopen3()   'open file
		If PRINCIPZ.testkit(1) Then Exit Sub


		' -=============================================================-
		'If needs be, look for a file
		If PRINCIPZ.fileopen_Renamed = "n/a" Then PRINCIPZ.findsa()   'confirm or find

		ouvre = PRINCIPZ.popena(0, "111000", 0)
		If PRINCIPZ.testkit(4) Then Exit Sub

		FileGet(3, PRINCIPZ.fiche3, 1)
		' A qdati of "o" or "O" shows message 930 and becomes "n"; that change is only stored by
		' the FilePut of fiche3 after the loop.
		If UCase(PRINCIPZ.fiche3.qdati) = "O" Then
			sta = PRINCIPZ.showmess(0, MESSAGIZ.mess(930), 64, "Information")
			PRINCIPZ.fiche3.qdati = "n"
		End If

		PRINCIPZ.ynumi = PRINCIPZ.fiche3.ynomi
		PRINCIPZ.yaxo = PRINCIPZ.fiche3.yaxi
		' -=============================================================-
		Dim n As Integer
		Dim x As Integer
		Dim position As Integer
		Dim x_cor As Double
		Dim y_cor As Double


		' -=============================================================-
		n = 1
		' calcnumpos1 turns nbc and the point index n into the position used by FileGet and
		' FilePut; the position is recomputed after each increment.
		position = CENTERZ.calcnumpos1(PRINCIPZ.nbc, n)
		For x = 1 To PRINCIPZ.rajou Step +1

			FileGet(1, PRINCIPZ.fiche, position)

			x_cor = PRINCIPZ.fiche.absc
			y_cor = PRINCIPZ.fiche.ordo
			PRINCIPZ.fiche.absc = y_cor
			PRINCIPZ.fiche.ordo = x_cor
			FilePut(1, PRINCIPZ.fiche, position)


			n = n + 1
			position = CENTERZ.calcnumpos1(PRINCIPZ.nbc, n)
		Next x

		' Both tests read yaxo, the letter as first read, so an X becomes Y or a Y becomes X only
		' once, with sigyi and sigxi exchanged between 9 and 5. Any other letter, or a ynumi of
		' zero or less, leaves the settings unchanged.
		If PRINCIPZ.ynumi > 0 Then
			If PRINCIPZ.yaxo = "X" Then
				PRINCIPZ.fiche3.yaxi = "Y"
				PRINCIPZ.fiche3.sigyi = 9
				PRINCIPZ.fiche3.sigxi = 5
			End If
			If PRINCIPZ.yaxo = "Y" Then
				PRINCIPZ.fiche3.yaxi = "X"
				PRINCIPZ.fiche3.sigxi = 9
				PRINCIPZ.fiche3.sigyi = 5
			End If
		End If
		FilePut(3, PRINCIPZ.fiche3, 1)

		DECLIZ.ef_update(3, -1)
		PRINCIPZ.pclose(0)

		sta = PRINCIPZ.showmess(0, MESSAGIZ.mess(487), 64, "information")
		PRINCIPZ.varquit = "O"
		PRINCIPZ.repet = PRINCIPZ.repet + 1
	End Sub
	' -=============================================================-
	' -=============================================================-
	' traitementmono
	' -=============================================================-
	' -=============================================================-
	Public Sub traitementmono()
		Dim sta As Short
		Dim ouvre As Short
		Dim choix As Short
		Dim suite As Short
		Dim erreur As Short
		Dim reply As Short
		Dim autant As String
		Dim texte3 As String
		Dim supprimer As String
		Dim mult As String
		Dim signet() As String
		Dim supablo() As String
		Dim script As String
		Dim chaine As String
		Dim chaine2 As String
		Dim chaine3 As String
		Dim antss As String
		Dim axe As String
		Dim ligne As String
		Dim yyy As String
		Dim ligcou As Short
		Dim subcou As Short
		Dim pnt As Short
		Dim x_cor As Double
		Dim veror As Single
		Dim transit As String
		Dim posit As Integer
		Dim typoper() As String
		Dim operation() As Short
		Dim coroper() As Single
		Dim fonction() As Short
		Dim fonunab() As Short
		Dim opunun() As Short
		Dim aveccossin() As Short
		Dim postfon() As Short
		Dim posfon() As Short
		Dim posop() As Short
		Dim absord() As String
		Dim garde() As Object
		Dim opeindice As Short
		Dim elemow As Short
		Dim numpt As Integer
		Dim decal As Integer
		Dim position As Integer
		Dim absmm As Double
		Dim recoor As Double

		' Builds one formula per curve from dialog answers and replays it on every point of that
		' curve, overwriting the chosen X or Y. Steps 1 to opeindice live in parallel arrays. When
		' opunun(k)=1, step k applies operation(k) to the running value, using either a typed
		' constant coroper(k) (aveccossin(k)=1) or the function fonction(k) of the point's
		' absord(k) coordinate. Otherwise posfon(k) is a function of the running value.
		' supablo(ligcou) holds the readable formula text.
		On Error GoTo errorhand
		PRINCIPZ.program = "traitementmono"

		' -=============================================================-
		' definitions de variables
		mult = ""
		' chaine3 becomes "o" after a 6 answer to message 971; this silences the later warnings
		' for constant division by zero and for even roots of negatives.
		chaine3 = "n"
		chaine = ""
		' -=============================================================-
		' initialisations
		chaine2 = ""
		antss = ""
		yyy = ""
		' -=============================================================-

		If PRINCIPZ.langue = "F" Then
			operator_Renamed(1) = "addition"
			operator_Renamed(2) = "soustraction"
			operator_Renamed(3) = "multiplication"
			operator_Renamed(4) = "division"
			operator_Renamed(5) = "puissance"
			operator_Renamed(6) = "égalité"
		Else
			operator_Renamed(1) = "addition"
			operator_Renamed(2) = "substraction"
			operator_Renamed(3) = "multiplication"
			operator_Renamed(4) = "division"
			operator_Renamed(5) = "exponentiation"
			operator_Renamed(6) = "equality"
		End If

		autant = MESSAGIZ.mess(470)
		sta = PRINCIPZ.showmess(1, autant, 65, MESSAGIZ.mess(37))

		' An answer of 2 leaves before any file is opened.
		If sta = 2 Then
			PRINCIPZ.repet = PRINCIPZ.repet + 1
			Exit Sub
		End If

		sta = PRINCIPZ.showmess(0, MESSAGIZ.mess(344), 64, MESSAGIZ.mess(37))

72:		PRINCIPZ.mnufileopen3()   'open file
		If PRINCIPZ.testkit(1) Then Exit Sub

		If PRINCIPZ.fileopen_Renamed = "n/a" Then PRINCIPZ.findsa()   'confirm or find

		ouvre = PRINCIPZ.popena(0, "111000", 0)
		If PRINCIPZ.testkit(4) Then Exit Sub

		FileGet(3, PRINCIPZ.fiche3, 1)
		' Per-curve arrays are sized from nbci and used from index 1. nop is loaded one curve at a
		' time, when that curve's points are processed.
		PRINCIPZ.nbc = PRINCIPZ.fiche3.nbci
		ReDim PRINCIPZ.nop(PRINCIPZ.nbc)
		ReDim signet(PRINCIPZ.nbc)
		ReDim supablo(PRINCIPZ.nbc)

73:		If PRINCIPZ.showmess(1, MESSAGIZ.mess(764), 36, MESSAGIZ.mess(37)) = 6 Then
			mult = "o"
		Else
			mult = "n"
		End If

74:		For ligcou = 1 To PRINCIPZ.nbc Step +1

76:			If ligcou > 1 Then
77:				For subcou = 1 To ligcou - 1 Step +1
					' Offers only the nearest earlier curve whose formula text is not empty, and
					' Exit For then ends the search whatever the answer. For example, at curve 3,
					' with curve 2's formula refused and curve 1's accepted, curve 1's formula is
					' offered.
					If supablo(ligcou - subcou) <> "" Then
						choix = PRINCIPZ.showmess(1, MESSAGIZ.mess(761) & supablo(ligcou - subcou) & " ; " & MESSAGIZ.mess(577) & CStr(ligcou) & " ? " & MESSAGIZ.mess(62), 291, MESSAGIZ.mess(762))
						Select Case choix

							Case 6
								' Jumping to label 642 skips the array reset below. The steps of
								' the last formula accepted, kept in garde, go back into the step
								' arrays and opeindice, over any formula entered and refused since.
								supablo(ligcou) = supablo(ligcou - subcou)
								opunun = garde(0) : aveccossin = garde(1) : operation = garde(2) : coroper = garde(3) : fonction = garde(4) : posfon = garde(5) : absord = garde(6) : opeindice = garde(7)
								GoTo 642

							' 2 skips the curve, so its points, text and nop entry stay untouched;
							' 7 falls through to building a new formula.
							Case 2
								GoTo 1200

							Case 7

						End Select
						Exit For
					End If
				Next subcou
			End If

80:			MESSAGIZ.udrzload()

90:
95:			PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, PRINCIPZ.q)
			PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(872, 1))

100:		PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, PRINCIPZ.q & MESSAGIZ.mess(472, 1))

110:		PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, PRINCIPZ.q & "+ ,- ,* ,/ ,^,= ")

120:		PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, PRINCIPZ.q & "sin(), cos(), tan(), abs(), Log(), Exp(), atn(), id()")
			PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, PRINCIPZ.q & Space(200))

			Feuille3.Commande1.Enabled = False
			Feuille3.Commande2.Enabled = False
			Feuille3.Commande3.Enabled = False
			Feuille3.Commande4.Enabled = False

			PRINCIPZ.multilin = "o"
125:		MESSAGIZ.evalotext()
			' -=============================================================-
			If ligcou = 1 And chaine <> "o" Then
140:			sta = PRINCIPZ.showmess(0, MESSAGIZ.mess(473), 64, MESSAGIZ.mess(37))
				chaine = "o"
			End If

			' -=============================================================-
			ReDim typoper(1), operation(1), coroper(1), fonction(1), fonunab(1), opunun(1), aveccossin(1), postfon(1), posfon(1), posop(1), absord(1)

			'initialisation de operation
			'initialisation de coroper
			opeindice = 1

145:		x_cor = absmm
			supablo(ligcou) = MESSAGIZ.mess(878)

150:		ReDim Preserve typoper(opeindice)
			' Reached for each new step. The arrays grow to opeindice while keeping earlier steps,
			' so new numeric entries start at 0. A function step therefore keeps opunun and
			' operation at 0, and a column operand keeps aveccossin at 0; this is how the point
			' loop tells the step kinds apart.
			ReDim Preserve operation(opeindice)
			ReDim Preserve coroper(opeindice)
			ReDim Preserve fonction(opeindice)
			ReDim Preserve absord(opeindice)
			ReDim Preserve fonunab(opeindice)
			ReDim Preserve opunun(opeindice)
			ReDim Preserve aveccossin(opeindice)
			ReDim Preserve postfon(opeindice)
			ReDim Preserve posfon(opeindice)
			ReDim Preserve posop(opeindice)

155:		typoper(opeindice) = MESSAGIZ.dinputbox(MESSAGIZ.mess(474), MESSAGIZ.mess(475) & " ; " & MESSAGIZ.mess(577) & CStr(ligcou), "1", 0, 0)
			If PRINCIPZ.testkit(3) Then Exit Sub
			If typoper(opeindice) = "" Then
				If PRINCIPZ.showmess(1, MESSAGIZ.mess(97), 36, MESSAGIZ.mess(99)) = 6 Then GoTo 155
				PRINCIPZ.repet = PRINCIPZ.repet + 1
				frm_ausladen(3)
				Exit Sub
			End If
			' Only an answer of exactly "1" selects an operation step; any other number selects a
			' unary function of the running value at label 470.
			If Not PRINCIPZ.isi13numerik(typoper(opeindice)) Then
				If PRINCIPZ.showmess(1, MESSAGIZ.mess(8), 36, MESSAGIZ.mess(98)) = 6 Then GoTo 155
				PRINCIPZ.repet = PRINCIPZ.repet + 1
				frm_ausladen(3)
				Exit Sub
			End If

160:		If typoper(opeindice) = "1" Then
				opunun(opeindice) = 1
170:			texte3 = MESSAGIZ.dinputbox(MESSAGIZ.mess(476), MESSAGIZ.mess(475) & " ; " & MESSAGIZ.mess(577) & CStr(ligcou), "1", 0, 0)
				If PRINCIPZ.testkit(3) Then Exit Sub
				If texte3 = "" Then
					If PRINCIPZ.showmess(1, MESSAGIZ.mess(97), 36, MESSAGIZ.mess(99)) = 6 Then GoTo 170
					sortie6()
					Exit Sub
				End If
				' Codes 1 to 6 match the filled entries of operator_Renamed. A 7 answer to the
				' retry prompt abandons through sortie6.
				If PRINCIPZ.chekinteger(texte3, 1, 6) <> "ok" Then
					If PRINCIPZ.showmess(1, MESSAGIZ.mess(337), 36, MESSAGIZ.mess(98)) = 7 Then
						sortie6()
						Exit Sub
					End If
					GoTo 170
				End If
				operation(opeindice) = CShort(texte3)
				If PRINCIPZ.showmess(1, MESSAGIZ.mess(989) & operator_Renamed(operation(opeindice)), 36, MESSAGIZ.mess(102)) <> 6 Then GoTo 170
				' A 6 answer takes the operand as a typed constant; otherwise the flow jumps to
				' label 310 for a function of one coordinate of each point.
				If PRINCIPZ.showmess(1, MESSAGIZ.mess(477), 36, MESSAGIZ.mess(475) & " ; " & MESSAGIZ.mess(577) & CStr(ligcou)) = 6 Then
260:				supprimer = MESSAGIZ.dinputbox(MESSAGIZ.mess(478), MESSAGIZ.mess(475) & " ; " & MESSAGIZ.mess(577) & CStr(ligcou), "0", 0, 0)
					If PRINCIPZ.testkit(3) Then Exit Sub
					If supprimer = "" Then
						If PRINCIPZ.showmess(1, MESSAGIZ.mess(97), 36, MESSAGIZ.mess(99)) = 6 Then GoTo 260
						sortie6()
						Exit Sub
					End If

265:				aveccossin(opeindice) = 1
					If AJOUTZ.cheksingle(supprimer, -3.402823E+38, 3.402823E+38) <> "ok" Then
						If PRINCIPZ.showmess(1, MESSAGIZ.mess(337), 36, MESSAGIZ.mess(98)) = 7 Then
							sortie6()
							Exit Sub
						End If
						GoTo 260
					End If
					coroper(opeindice) = CSng(supprimer)
300:				If Math.Abs(coroper(opeindice)) < 1 And operation(opeindice) = 5 Then
						' An exponent of magnitude under 1 must be a root. For example, 0.5 gives
						' 1/0.5 = 2 and passes, while 0.4 gives 2.5 and is refused with message
						' 972.
						If 1 / coroper(opeindice) Mod 1 <> 0 Then
							sta = PRINCIPZ.showmess(0, MESSAGIZ.mess(972), 32, MESSAGIZ.mess(118))
							GoTo 260
						End If
					End If

					veror = coroper(opeindice)
					transit = coroper(opeindice)
					If operation(opeindice) = 4 And coroper(opeindice) = 0 Then
						sta = PRINCIPZ.showmess(0, MESSAGIZ.mess(479), 64, MESSAGIZ.mess(480))
						GoTo 170
					End If
				Else
					GoTo 310
				End If

305:			GoTo 420

310:
				' FONCTIONS
320:			script = MESSAGIZ.dinputbox(MESSAGIZ.mess(481), MESSAGIZ.mess(475), "1", 0, 0)
				If PRINCIPZ.testkit(3) Then Exit Sub
				If script = "" Then
					If PRINCIPZ.showmess(1, MESSAGIZ.mess(97), 36, MESSAGIZ.mess(99)) = 6 Then GoTo 320
					sortie6()
					Exit Sub
				End If
				' Function codes 1 to 8 stand for sin, cos, tan, abs, Log, Exp, atn and id, both
				' here and in the point loop.
				If PRINCIPZ.chekinteger(script, 1, 8) <> "ok" Then
					If PRINCIPZ.showmess(1, MESSAGIZ.mess(337), 36, MESSAGIZ.mess(98)) = 7 Then
						sortie6()
						Exit Sub
					End If
					GoTo 320
				End If
				fonction(opeindice) = CShort(script)

405:			absord(opeindice) = UCase(MESSAGIZ.dinputbox(MESSAGIZ.mess(857), MESSAGIZ.mess(475), MESSAGIZ.mess(878), 0, 0))
				' The prompt repeats until the answer is X or Y; antss keeps that answer for the
				' formula text.
				If absord(opeindice) <> "X" And absord(opeindice) <> "Y" Then GoTo 405
				antss = absord(opeindice)

410:			Select Case fonction(opeindice)

					Case 1
						transit = "sin(" & antss & ")"
						postfon(opeindice) = 1

					Case 2
						transit = "cos(" & antss & ")"
						postfon(opeindice) = 2

					Case 3
						transit = "tan(" & antss & ")"
						postfon(opeindice) = 3

					Case 4
						transit = "abs(" & antss & ")"
						postfon(opeindice) = 4

					Case 5
						transit = "Log(" & antss & ")"
						postfon(opeindice) = 5

					Case 6
						transit = "Exp(" & antss & ")"
						postfon(opeindice) = 6

					Case 7
						transit = "atn(" & antss & ")"
						postfon(opeindice) = 7

					Case 8
						transit = "id(" & antss & ")"
						postfon(opeindice) = 8

				End Select

420:			Select Case operation(opeindice)

					Case 1
						' An operation step brackets the text so far and appends the operator and
						' operand, so text T plus the constant 2 becomes (T)  +  2.
						supablo(ligcou) = "(" & supablo(ligcou) & ")" & Space(1) & " + " & Space(1) & transit
					Case 2
						supablo(ligcou) = "(" & supablo(ligcou) & ")" & Space(1) & " - " & Space(1) & transit
					Case 3
						supablo(ligcou) = "(" & supablo(ligcou) & ")" & Space(1) & " * " & Space(1) & transit
					Case 4
						supablo(ligcou) = "(" & supablo(ligcou) & ")" & Space(1) & " / " & Space(1) & transit
					Case 5
						supablo(ligcou) = "(" & supablo(ligcou) & ")" & Space(1) & " ^ " & Space(1) & transit
					Case 6
						supablo(ligcou) = "(" & supablo(ligcou) & ")" & Space(1) & " = " & Space(1) & transit

				End Select
460:
			Else
470:			ligne = MESSAGIZ.dinputbox(MESSAGIZ.mess(481), MESSAGIZ.mess(475) & " ; " & MESSAGIZ.mess(577) & CStr(ligcou), "1", 0, 0)
				If PRINCIPZ.testkit(3) Then Exit Sub
				If ligne = "" Then
					If PRINCIPZ.showmess(1, MESSAGIZ.mess(97), 36, MESSAGIZ.mess(99)) = 6 Then GoTo 470
					sortie6()
					Exit Sub
				End If
				If PRINCIPZ.chekinteger(ligne, 1, 8) <> "ok" Then
					If PRINCIPZ.showmess(1, MESSAGIZ.mess(337), 36, MESSAGIZ.mess(98)) = 7 Then
						sortie6()
						Exit Sub
					End If
					GoTo 470
				End If
				' The code also goes into posfon, which the point loop reads. opunun stays 0 here,
				' which routes this step to the unary branch.
				fonunab(opeindice) = CShort(ligne)

560:			Select Case fonunab(opeindice)

					Case 1
						supablo(ligcou) = "sin(" & supablo(ligcou) & ")"
						posfon(opeindice) = 1

					Case 2
						supablo(ligcou) = "cos(" & supablo(ligcou) & ")"
						posfon(opeindice) = 2

					Case 3
						supablo(ligcou) = "tan(" & supablo(ligcou) & ")"
						posfon(opeindice) = 3

					Case 4
						supablo(ligcou) = "abs(" & supablo(ligcou) & ")"
						posfon(opeindice) = 4

					Case 5
						supablo(ligcou) = "Log(" & supablo(ligcou) & ")"
						posfon(opeindice) = 5

					Case 6
						supablo(ligcou) = "Exp(" & supablo(ligcou) & ")"
						posfon(opeindice) = 6

					Case 7
						supablo(ligcou) = "atn(" & supablo(ligcou) & ")"
						posfon(opeindice) = 7

					Case 8
						supablo(ligcou) = "id(" & supablo(ligcou) & ")"
						posfon(opeindice) = 8

				End Select
570:
			End If

			' An equality step (6) ends the formula. Other steps ask whether to add one more, and
			' a 6 answer returns to label 150 with opeindice one higher.
			If operation(opeindice) <> 6 Then
580:			suite = PRINCIPZ.showmess(1, MESSAGIZ.mess(482) & Space(2) & supablo(ligcou), 292, MESSAGIZ.mess(762) & " ; " & MESSAGIZ.mess(577) & CStr(ligcou))
590:			If suite = 6 Then
					opeindice = opeindice + 1
600:				GoTo 150
				End If
			End If

610:
620:		autant = MESSAGIZ.mess(483) & Space(1) & supablo(ligcou) & " ?"
630:		If PRINCIPZ.showmess(1, autant, 68, MESSAGIZ.mess(484) & " ; " & MESSAGIZ.mess(577) & CStr(ligcou)) = 7 Then
				' After a refused formula, a 6 answer restarts this curve at label 76 from fresh
				' arrays. Any other answer clears the text and moves to the next curve without
				' touching its points.
				If PRINCIPZ.showmess(1, MESSAGIZ.mess(763) & " ; " & MESSAGIZ.mess(577) & CStr(ligcou), 68, MESSAGIZ.mess(37)) = 6 Then
					GoTo 76
				End If
				supablo(ligcou) = ""
				GoTo 1200
			End If
			' Snapshot of the seven arrays the point loop reads, plus the step count, restored
			' when a later curve accepts the reuse prompt. The next curve's ReDim makes new
			' arrays, so the snapshot keeps these ones.
			garde = New Object() {opunun, aveccossin, operation, coroper, fonction, posfon, absord, opeindice}

642:		elemow = opeindice
			numpt = 1
			decal = 0

643:		signet(ligcou) = "o"
644:		FileGet(2, PRINCIPZ.fiche2, ligcou)
646:		PRINCIPZ.nop(ligcou) = PRINCIPZ.fiche2.nopi
			' decal sums nop of the earlier curves so that numpt + decal indexes points across all
			' curves. For example, nop(1)=10 and nop(2)=12 put curve 3's first point at index 23.
			If ligcou > 1 Then
				For subcou = 1 To ligcou - 1 Step +1
					decal = decal + PRINCIPZ.nop(subcou)
				Next subcou
			Else
			End If

647:		If chaine2 = "" Then
				axe = MESSAGIZ.mess(878)
			Else
				axe = chaine2
			End If
			' Defaults to message 878 the first time, then to the previous answer kept in chaine2.
			' Anything but X or Y shows message 768 and asks again.
			yyy = UCase(MESSAGIZ.dinputbox(MESSAGIZ.mess(766), MESSAGIZ.mess(767), axe, 0, 0))
			If yyy <> "X" And yyy <> "Y" Then
				sta = PRINCIPZ.showmess(0, MESSAGIZ.mess(768), 16, MESSAGIZ.mess(98))
				GoTo 647
			End If
			chaine2 = yyy
			displayz.drz_mousepointer(3, 0, 11)
			MESSAGIZ.udrzload()
			autant = MESSAGIZ.mess(367, 1) & " ; " & MESSAGIZ.mess(577, 1) & CStr(ligcou) & "/" & CStr(PRINCIPZ.nbc)
			PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, autant)
			Feuille3.Hide()
			MESSAGIZ.evalotext()

648:		For subcou = 1 To PRINCIPZ.nop(ligcou) Step +1
650:			posit = numpt + decal
				' Once On Error GoTo 1125 below is active, a runtime error on a point resumes at
				' label 1100. numpt advances but nothing is written, so the point keeps its old
				' value.
				position = CENTERZ.calcnumpos1(PRINCIPZ.nbc, posit)
				FileGet(1, PRINCIPZ.fiche, position)
652:			If yyy = "Y" Then
					absmm = PRINCIPZ.fiche.ordo
				Else
					absmm = PRINCIPZ.fiche.absc
				End If
				' absmm starts from the result axis yyy.
654:			On Error GoTo 1125
				'boucle pour operation suivantes
656:			For pnt = 1 To elemow Step +1
750:				If opunun(pnt) = 1 Then
760:					If aveccossin(pnt) = 1 Then
770:						Select Case operation(pnt)

								Case 1
									' Steps run in entry order on the running value, so steps +2
									' then *3 turn 1 into 9.
									absmm = absmm + coroper(pnt)

								Case 2
									absmm = absmm - coroper(pnt)

								Case 3
									absmm = absmm * coroper(pnt)

								Case 4
									' A zero divisor gives 0 and, unless chaine3 is "o", shows
									' message 485 with the point number.
									If coroper(pnt) <> 0 Then
										absmm = absmm / coroper(pnt)
									Else
										absmm = 0
										If chaine3 <> "o" Then
											erreur = PRINCIPZ.showmess(1, MESSAGIZ.mess(485) & CStr(numpt), 64, MESSAGIZ.mess(480))
											If PRINCIPZ.showmess(1, MESSAGIZ.mess(971), 68, MESSAGIZ.mess(480)) = 6 Then chaine3 = "o"
										End If
									End If

								Case 5
									' Negative base: an exponent under 1 with an even reciprocal
									' (0.5, 0.25) is an even root and gives 0 with a warning.
									' Another fractional exponent gives minus the power of the
									' absolute value, so an odd root of -8 gives about -2. An
									' integer exponent goes straight to Math.Pow, so -2 cubed
									' gives -8.
									If absmm < 0 Then
										If coroper(pnt) < 1 And 1 / coroper(pnt) Mod 2 = 0 Then
											absmm = 0
											If chaine3 <> "o" Then
												erreur = PRINCIPZ.showmess(1, MESSAGIZ.mess(485) & CStr(numpt), 64, MESSAGIZ.mess(480))
												If PRINCIPZ.showmess(1, MESSAGIZ.mess(971), 68, MESSAGIZ.mess(480)) = 6 Then chaine3 = "o"
											End If
										Else
											If CShort(coroper(pnt)) <> coroper(pnt) Then
												If coroper(pnt) Mod 2 = 0 Then
													absmm = Math.Pow(Math.Abs(absmm), coroper(pnt))
												Else
													absmm = -Math.Pow(Math.Abs(absmm), coroper(pnt))
												End If
											Else
												absmm = Math.Pow(absmm, coroper(pnt))
											End If
										End If
									Else
										absmm = Math.Pow(absmm, coroper(pnt))
									End If

								Case 6
									' Equality replaces the running value, discarding the effect
									' of earlier steps.
									absmm = coroper(pnt)

							End Select
780:
						Else
							' recoor is read from the axis chosen for this step, absord(pnt).
							If absord(pnt) = "Y" Then
								recoor = PRINCIPZ.fiche.ordo
							Else
								recoor = PRINCIPZ.fiche.absc
							End If
790:						Select Case fonction(pnt)

								Case 1
									veror = CSng(Math.Sin(recoor))

								Case 2
									veror = CSng(Math.Cos(recoor))

								Case 3
									' The operand comes from the point's stored coordinate, not
									' from the running value. tan with a zero cosine, and Log of
									' zero or less, give 0 and a style 65 warning.
									If Math.Cos(recoor) <> 0 Then
										veror = CSng(Math.Tan(recoor))
									Else
										veror = 0
										' Unlike the constant-branch warnings, these ignore
										' chaine3. An answer of 2, if still in erreur when the
										' point is written, stops the run.
										erreur = PRINCIPZ.showmess(1, MESSAGIZ.mess(485) & CStr(numpt), 65, MESSAGIZ.mess(480))
									End If

								Case 4
									veror = CSng(Math.Abs(recoor))

								Case 5
									If recoor > 0 Then
										veror = CSng(Math.Log(recoor))
									Else
										veror = 0
										erreur = PRINCIPZ.showmess(1, MESSAGIZ.mess(485) & CStr(numpt), 65, MESSAGIZ.mess(480))
									End If

								Case 6
									veror = CSng(Math.Exp(recoor))

								Case 7
									veror = CSng(Math.Atan(recoor))

								Case 8
									veror = CSng(recoor)

							End Select
800:						Select Case operation(pnt)

								Case 1
									absmm = absmm + veror

								Case 2
									absmm = absmm - veror

								Case 3
									absmm = absmm * veror

								Case 4
									If veror <> 0 Then
										absmm = absmm / veror
									Else
										absmm = 0
										erreur = PRINCIPZ.showmess(1, MESSAGIZ.mess(485) & CStr(numpt), 65, MESSAGIZ.mess(480))
									End If

								Case 5
									' Math.Pow is called directly here, so a negative running
									' value with a fractional operand yields NaN.
									absmm = Math.Pow(absmm, veror)

								Case 6
									absmm = veror

							End Select
						End If
805:
					Else
810:					Select Case posfon(pnt)

							Case 1
								absmm = Math.Sin(absmm)

							Case 2
								absmm = Math.Cos(absmm)

							Case 3
								If Math.Cos(absmm) <> 0 Then
									absmm = Math.Tan(absmm)
								Else
									absmm = 0
									erreur = PRINCIPZ.showmess(1, MESSAGIZ.mess(485) & CStr(numpt), 65, MESSAGIZ.mess(480))
								End If

							Case 4
								absmm = Math.Abs(absmm)

							Case 5
								If absmm > 0 Then
									absmm = Math.Log(absmm)
								Else
									absmm = 0
									erreur = PRINCIPZ.showmess(1, MESSAGIZ.mess(485) & CStr(numpt), 65, MESSAGIZ.mess(480))
								End If

							Case 6
								absmm = Math.Exp(absmm)

							Case 7
								absmm = Math.Atan(absmm)

							Case 8
								absmm = absmm

						End Select
					End If
				Next pnt
				' With mult "o" the value passes through Decimal, which keeps at most 15
				' significant digits, so a Double 0.30000000000000004 is stored as 0.3. A NaN,
				' infinite or out-of-range result makes CDec raise an error, so the point is
				' skipped through label 1125.
				If mult = "o" Then
					If yyy = "Y" Then
						PRINCIPZ.fiche.ordo = CDbl(CDec(absmm))
					Else
						PRINCIPZ.fiche.absc = CDbl(CDec(absmm))
					End If
				Else
					If yyy = "Y" Then
						PRINCIPZ.fiche.ordo = absmm
					Else
						PRINCIPZ.fiche.absc = absmm
					End If
				End If
				posit = numpt + decal
				position = CENTERZ.calcnumpos1(PRINCIPZ.nbc, posit)
				FilePut(1, PRINCIPZ.fiche, position)
				' This is tested after the write, so the point whose warning got a 2 answer keeps
				' its new value; message 486 reports numpt - 1.
				If erreur = 2 Then
					sta = PRINCIPZ.showmess(0, MESSAGIZ.mess(486) & CStr(numpt - 1), 64, "interruption")
					PRINCIPZ.repet = PRINCIPZ.repet + 1
					frm_ausladen(3)
					Exit Sub
				End If

1100:			numpt = numpt + 1
1120:			GoTo 1150
1125:			Resume 1100
1150:
			Next subcou
1200:
		Next ligcou

		frm_ausladen(3)
		displayz.drz_mousepointer(0, 0, 0)
		' The closing message follows the axis chosen for the last curve processed.
		If yyy = "Y" Then
			autant = MESSAGIZ.mess(487)
		Else
			autant = MESSAGIZ.mess(769)
		End If
		sta = PRINCIPZ.showmess(0, autant, 64, MESSAGIZ.mess(37))
		PRINCIPZ.repet = PRINCIPZ.repet + 1
		Exit Sub

errorhand:
1250:	PRINCIPZ.errorplus()
		' A 6 answer resumes after the failing statement; any other answer ends at label 1260 with
		' varquit "O" and PRINCIPZ.sortie.
		reply = PRINCIPZ.showmess(1, ErrorToString() & Space(1) & PRINCIPZ.msgplus & ". " & MESSAGIZ.mess(698), 20, MESSAGIZ.mess(98))
		If reply = 6 Then Resume Next
		Resume 1260
1260:	PRINCIPZ.varquit = "O"
		PRINCIPZ.sortie()

	End Sub

	' Cancel within the passes: the file goes back to the copy taken before them.
	Private Sub annulmulti()
		PRINCIPZ.sortie()
		' The "~" copy is the one traitementmulti takes before its first pass; Kill removes it
		' once it has been copied back.
		FileCopy(PRINCIPZ.fichiers & "~", PRINCIPZ.fichiers)
		Kill(PRINCIPZ.fichiers & "~")
	End Sub

	Public Sub sortie6()
		PRINCIPZ.repet = PRINCIPZ.repet + 1
		frm_ausladen(3)
	End Sub
	' -=============================================================-
	' -=============================================================-
	' traitementmulti
	' -=============================================================-
	' -=============================================================-
	Public Sub traitementmulti()
		Dim ouvre As Short
		Dim sta As Short
		Dim supablo As String
		Dim texte3 As String
		Dim supprimer As String
		Dim mult As String
		Dim fonc1 As String
		Dim lig As Short
		Dim lig1 As Short
		Dim lig2 As Short
		Dim oper As Short
		Dim reply As Short
		Dim errrep As Short
		Dim instr1 As Short
		Dim nbcour As Short
		Dim bidon As Double
		Dim bidon3 As Double
		Dim s1 As Double
		Dim s2 As Double
		Dim resul As Double
		Dim word As String
		Dim word1 As String
		Dim word2 As String
		Dim word2a As String
		Dim chainexy As String
		Dim validw1 As Short
		Dim validw2 As Short
		Dim tester1 As Short
		Dim pnt As Integer
		Dim elemow As Integer
		Dim elemnw As Integer
		Dim typesystem As Short
		Dim iter As Short
		Dim elemsys As Integer
		Dim position As Integer
		Dim recmod As Integer
		Dim subr As Integer
		Dim posit As Integer

		' Combines two curves' Y values point by point, in passes repeated until the user answers
		' 0. A pass appends the result as curve nbc+1 when typesystem is 1, and otherwise
		' overwrites one operand. nbc grows in memory, so later passes may name curves created
		' earlier. The file is first copied to a "~" backup, which annulmulti restores on Cancel
		' and the end of the sub deletes. fiche3 gets the new count and title only after the last
		' pass.
		On Error GoTo errorhand
		PRINCIPZ.program = "traitementmulti"

		' -=============================================================-
		' definitions de variables
		mult = ""
		fonc1 = "n"
		' -=============================================================-
		' initialisations
		texte3 = ""
		' -=============================================================-
		If PRINCIPZ.langue = "F" Then
			operator_Renamed(1) = "addition"
			operator_Renamed(2) = "soustraction"
			operator_Renamed(3) = "multiplication"
			operator_Renamed(4) = "division"
			operator_Renamed(5) = "puissance"
		Else
			operator_Renamed(1) = "addition"
			operator_Renamed(2) = "substraction"
			operator_Renamed(3) = "multiplication"
			operator_Renamed(4) = "division"
			operator_Renamed(5) = "exponentiation"
		End If

		supprimer = MESSAGIZ.mess(1326)
		sta = PRINCIPZ.showmess(0, supprimer, 64, MESSAGIZ.mess(37))

		sta = PRINCIPZ.showmess(0, MESSAGIZ.mess(344), 64, MESSAGIZ.mess(37))

70:		PRINCIPZ.mnufileopen3()   'open file
		If PRINCIPZ.testkit(1) Then Exit Sub

		If PRINCIPZ.fileopen_Renamed = "n/a" Then PRINCIPZ.findsa()   'confirm or find

		ouvre = PRINCIPZ.popena(0, "111000", 0)
		If PRINCIPZ.testkit(4) Then Exit Sub


		FileGet(3, PRINCIPZ.fiche3, 1)

		PRINCIPZ.nbc = PRINCIPZ.fiche3.nbci
		nbcour = PRINCIPZ.nbc
		ReDim PRINCIPZ.nop(PRINCIPZ.nbc)
		If PRINCIPZ.nbc < 2 Then
			sta = PRINCIPZ.showmess(0, MESSAGIZ.mess(1328), 48, MESSAGIZ.mess(11))
		End If

		' testmulti(1) loads PRINCIPZ.nop and must run before testmulti(2). Both must return 1,
		' meaning every curve has curve 1's point count and X values; the equal count is what the
		' offsets below depend on.
		If testmulti(1) = 0 Then
			sta = PRINCIPZ.showmess(0, MESSAGIZ.mess(1330), 48, MESSAGIZ.mess(11))
			PRINCIPZ.sortie()
			Exit Sub
		End If

		If testmulti(2) = 0 Then
			sta = PRINCIPZ.showmess(0, MESSAGIZ.mess(1327), 48, MESSAGIZ.mess(11))
			PRINCIPZ.sortie()
			Exit Sub
		End If

80:		If PRINCIPZ.showmess(1, MESSAGIZ.mess(764), 36, MESSAGIZ.mess(37)) = 6 Then
			mult = "o"
		Else
			mult = "n"
		End If

100:	MESSAGIZ.udrzload()
		' 1 appends and 2 overwrites. Later passes set 0 for overwrite, which behaves like 2
		' because every test checks only for 1.
		PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(1372))
		PRINCIPZ.antwort = "o"
		MESSAGIZ.evalutext()
		If PRINCIPZ.testkit(1) Then Exit Sub
		If PRINCIPZ.intermed = "annul" Then
			PRINCIPZ.sortie()
			Exit Sub
		End If
110:	If PRINCIPZ.chekinteger(PRINCIPZ.intermed, 1, 2) <> "ok" Then
			If PRINCIPZ.showmess(1, MESSAGIZ.mess(9), 36, MESSAGIZ.mess(118)) = 6 Then GoTo 100
			PRINCIPZ.sortie()
			Exit Sub
		End If

120:	typesystem = CShort(PRINCIPZ.intermed)
		iter = 1
		' A copy of the file as it was, put back if a later Cancel abandons the passes already written.
		PRINCIPZ.pclose(1) : FileCopy(PRINCIPZ.fichiers, PRINCIPZ.fichiers & "~") : ouvre = PRINCIPZ.popena(0, "100000", 0)
180:	Do While iter > 0
190:		MESSAGIZ.udrzload()
			PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(1368) & PRINCIPZ.q & MESSAGIZ.mess(1369) & "c1-c2 ; " & PRINCIPZ.q & MESSAGIZ.mess(1373, 1))
			PRINCIPZ.antwort = "o"
			MESSAGIZ.evalutext()
			If PRINCIPZ.testkit(1) Then Exit Sub
			If PRINCIPZ.intermed = "annul" Then
				annulmulti()
				Exit Sub
			End If
			' Parses answers such as "c1-c3" or "1-3". The whole answer is trimmed and lowercased,
			' and each side of the dash gets a leading "c" if it is missing. The numbers must lie
			' in 1..nbc and differ. A failure, or a missing dash, reaches label 192 to ask again.
			instr1 = InStr(PRINCIPZ.intermed, "-")
			If instr1 > 0 Then
				word1 = Left(LCase(Trim(PRINCIPZ.intermed)), instr1 - 1)
				word2 = Right(LCase(Trim(PRINCIPZ.intermed)), Len(PRINCIPZ.intermed) - instr1)
				If Left(word1, 1) <> "c" Then word1 = "c" & word1
				If Left(word2, 1) <> "c" Then word2 = "c" & word2
				word = Mid(word1, 2)
				word2a = Mid(word2, 2)
				If PRINCIPZ.chekinteger(word, 1, PRINCIPZ.nbc) <> "ok" Then
					If PRINCIPZ.showmess(1, MESSAGIZ.mess(9), 36, MESSAGIZ.mess(118)) = 6 Then GoTo 192
					PRINCIPZ.sortie()
					Exit Sub
				End If
				validw1 = CShort(word)
				If PRINCIPZ.chekinteger(word2a, 1, PRINCIPZ.nbc) <> "ok" Then
					If PRINCIPZ.showmess(1, MESSAGIZ.mess(9), 36, MESSAGIZ.mess(118)) = 6 Then GoTo 192
					PRINCIPZ.sortie()
					Exit Sub
				End If
				validw2 = CShort(word2a)
				If validw2 = validw1 Then
					If PRINCIPZ.showmess(1, MESSAGIZ.mess(9), 36, MESSAGIZ.mess(118)) = 6 Then GoTo 192
					PRINCIPZ.sortie()
					Exit Sub
				End If
				GoTo 193
			End If
192:		If PRINCIPZ.showmess(1, MESSAGIZ.mess(9), 36, MESSAGIZ.mess(118)) = 6 Then GoTo 190
			PRINCIPZ.sortie()
			Exit Sub

193:		MESSAGIZ.udrzload()
195:		If typesystem = 1 Then
				PRINCIPZ.Texte1 = PRINCIPZ.Texte1 & PRINCIPZ.q
				PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(1329))
			Else
				MESSAGIZ.udrzload()
				PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(1374) & PRINCIPZ.q & word1 & " ; " & word2)
				PRINCIPZ.antwort = "o"
				MESSAGIZ.evalutext()
				If PRINCIPZ.testkit(1) Then Exit Sub
				If PRINCIPZ.intermed = "annul" Then
					PRINCIPZ.sortie()
					Exit Sub
				End If
				PRINCIPZ.intermed = Trim(LCase(PRINCIPZ.intermed))
				' In overwrite mode the answer must be exactly one of the two names. The number
				' after its "c" gives lig1, the curve whose points and name are replaced.
				If PRINCIPZ.intermed <> word1 And PRINCIPZ.intermed <> word2 Then
					If PRINCIPZ.showmess(1, MESSAGIZ.mess(9), 36, MESSAGIZ.mess(118)) = 6 Then GoTo 195
					PRINCIPZ.sortie()
					Exit Sub
				End If
				chainexy = PRINCIPZ.intermed
				lig1 = CShort(Mid(chainexy, 2))
			End If

2100:		PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, PRINCIPZ.q & MESSAGIZ.mess(472))

2110:		PRINCIPZ.Texte1 = PRINCIPZ.Texte1 & PRINCIPZ.q & "+ ,- ,* ,/ ,^"
			PRINCIPZ.Texte1 = PRINCIPZ.Texte1 & PRINCIPZ.q & Space(200)


			Feuille3.Commande1.Enabled = False
			Feuille3.Commande2.Enabled = False
			Feuille3.Commande3.Enabled = False
			Feuille3.Commande4.Enabled = False
			PRINCIPZ.multilin = "o"
2125:		MESSAGIZ.evalotext()

2170:		supablo = InputBox(MESSAGIZ.mess(1331), MESSAGIZ.mess(475), "1")
			If supablo = "" Then
				If PRINCIPZ.showmess(1, MESSAGIZ.mess(97), 36, MESSAGIZ.mess(99)) = 6 Then GoTo 2170
				sortie6()
				Exit Sub
			End If
			If PRINCIPZ.chekinteger(supablo, 1, 5) <> "ok" Then
				If PRINCIPZ.showmess(1, MESSAGIZ.mess(337), 36, MESSAGIZ.mess(98)) = 7 Then
					sortie6()
					Exit Sub
				End If
				GoTo 2170
			End If
			oper = CShort(supablo)
			If PRINCIPZ.showmess(1, MESSAGIZ.mess(989) & MESSAGIZ.infarb(operator_Renamed(oper), ColorTranslator.ToOle(Color.Blue), 1), 36, MESSAGIZ.mess(102)) <> 6 Then GoTo 2170

2642:		pnt = 1

			' Every curve holds nop(1) points, so curve k starts after nop(1)*(k-1) of them. For
			' example, nop(1)=50 and validw1=3 give elemow 100, so the first operand occupies
			' indices 101 to 150.
			If validw1 > 1 Then
				elemow = PRINCIPZ.nop(1) * (validw1 - 1)
			Else
				elemow = 0
			End If
			If validw2 > 1 Then
				elemnw = PRINCIPZ.nop(1) * (validw2 - 1)
			Else
				elemnw = 0
			End If

			' For a new curve, results start after all nbc curves; otherwise they start at the
			' first point of the operand named for overwrite.
			If typesystem = 1 Then
				elemsys = PRINCIPZ.nop(1) * PRINCIPZ.nbc
			Else
				If chainexy = word1 Then
					elemsys = elemow
				Else
					elemsys = elemnw
				End If
			End If

			displayz.drz_mousepointer(3, 0, 11)
			MESSAGIZ.udrzload()
			supprimer = MESSAGIZ.mess(367) & " ; " & MESSAGIZ.mess(577) & CStr(lig) & "/" & CStr(PRINCIPZ.nbc)
			PRINCIPZ.Texte1 = PRINCIPZ.Texte1 & supprimer
			Feuille3.Hide()
			MESSAGIZ.evalotext()

2648:		For lig2 = 1 To PRINCIPZ.nop(validw1) Step +1
				' A runtime error on a point resumes at label 3100, so that point is counted but
				' nothing is written for it.
				On Error GoTo 3125
				'traitement initial en conservant les donnees pour les calculs suivants
2650:			posit = pnt + elemow
				recmod = CENTERZ.calcnumpos1(PRINCIPZ.nbc, posit)
				FileGet(1, PRINCIPZ.fiche, recmod)
				s1 = PRINCIPZ.fiche.ordo
				s2 = PRINCIPZ.fiche.absc
2652:			position = 104S + (PRINCIPZ.nbc * 62S) + 2S + ((pnt + elemnw - 1) * 30)
				' The second operand's point is located inline as 104 + nbc*62 + 2 + (index-1)*30,
				' for example 292 for nbc = 3 and index 1. After this read, fiche holds that
				' record, and it is the one rewritten with the result.
				FileGet(1, PRINCIPZ.fiche, position)
				bidon3 = PRINCIPZ.fiche.ordo
				bidon = PRINCIPZ.fiche.absc
2654:			If s2 <> bidon Then
					' X values are compared as Doubles, a finer test than testmulti's Single
					' comparison. A mismatch only warns, and a 6 answer to message 971 sets fonc1
					' to silence later warnings.
					If fonc1 <> "o" Then
						tester1 = PRINCIPZ.showmess(1, MESSAGIZ.mess(485) & CStr(pnt), 64, MESSAGIZ.mess(480))
						If PRINCIPZ.showmess(1, MESSAGIZ.mess(971), 68, MESSAGIZ.mess(480)) = 6 Then
							fonc1 = "o"
						End If
					End If
				End If

2770:			Select Case oper

					Case 1
						' With s1 = 6 and bidon3 = 3, codes 1 to 4 give 9, 3, 18 and 2.
						resul = s1 + bidon3
					Case 2
						resul = s1 - bidon3
					Case 3
						resul = s1 * bidon3
					Case 4
						If bidon3 <> 0 Then
							resul = s1 / bidon3
						Else
							resul = 0
							If fonc1 <> "o" Then
								tester1 = PRINCIPZ.showmess(1, MESSAGIZ.mess(485) & CStr(pnt), 64, MESSAGIZ.mess(480))
								If PRINCIPZ.showmess(1, MESSAGIZ.mess(971), 68, MESSAGIZ.mess(480)) = 6 Then
									fonc1 = "o"
								End If
							End If
						End If
					Case 5
						If s1 < 0 Then
							' Powers of a negative base follow the same rules as in
							' traitementmono.
							If bidon3 < 1 And 1 / bidon3 Mod 2 = 0 Then
								resul = 0
								If fonc1 <> "o" Then
									tester1 = PRINCIPZ.showmess(1, MESSAGIZ.mess(485) & CStr(pnt), 64, MESSAGIZ.mess(480))
									If PRINCIPZ.showmess(1, MESSAGIZ.mess(971), 68, MESSAGIZ.mess(480)) = 6 Then
										fonc1 = "o"
									End If
								End If
							Else
								If CShort(bidon3) <> bidon3 Then
									If bidon3 Mod 2 = 0 Then
										resul = Math.Pow(Math.Abs(s1), bidon3)
									Else
										resul = -Math.Pow(Math.Abs(s1), bidon3)
									End If
								Else
									resul = Math.Pow(s1, bidon3)
								End If
							End If
						Else
							resul = Math.Pow(s1, bidon3)
						End If
				End Select

				' Only ordo is replaced, so the stored point keeps the second operand's X and its
				' other fields.
				If mult = "o" Then
					PRINCIPZ.fiche.ordo = CDbl(CDec(resul))
				Else
					PRINCIPZ.fiche.ordo = resul
				End If
				If typesystem = 1 Then
					PRINCIPZ.fiche.ordcorb = PRINCIPZ.nbc + 1
				Else
					PRINCIPZ.fiche.ordcorb = lig1
				End If
				PRINCIPZ.fiche.ordpnt = lig2

				If typesystem = 1 Then
					' A new curve uses (nbc+1)*62 in the base term, and each point adds one to
					' rajou. For example, nbc = 2, nop(1) = 10 and pnt = 1 give 104 + 186 + 2 +
					' 600 = 892.
					subr = 104 + ((PRINCIPZ.nbc + 1) * 62) + 2 + ((pnt + elemsys - 1) * 30)
					PRINCIPZ.rajou = PRINCIPZ.rajou + 1
				Else
					subr = 104S + (PRINCIPZ.nbc * 62S) + 2S + ((pnt + elemsys - 1) * 30)
				End If
				FilePut(1, PRINCIPZ.fiche, subr)
				Dim tersou As Boolean = False
				If tester1 = 2 Then
					sta = PRINCIPZ.showmess(0, MESSAGIZ.mess(486) & CStr(pnt - 1), 64, "interruption")
					sortie6()
					Exit Sub
				End If

3100:			pnt = pnt + 1
3120:			GoTo 3150
3125:			Resume 3100
3150:
			Next lig2

			On Error GoTo errorhand
3200:		If typesystem = 1 Then
				' The new curve's header gets nop(validw1) points and a name built from the
				' operator and both operands. Fields not set here keep whatever fiche2 last held.
				PRINCIPZ.nbc = PRINCIPZ.nbc + 1
				PRINCIPZ.fiche2.nopi = PRINCIPZ.nop(validw1)
				PRINCIPZ.fiche2.nomi = operator_Renamed(oper) & " on " & MESSAGIZ.mess(577) & word1 & ", " & word2
				PRINCIPZ.fiche2.pondi = 1
				PRINCIPZ.fiche2.coli = 0
				PRINCIPZ.fiche2.npndi = 0
				PRINCIPZ.fiche2.decalxi = 0
				FilePut(2, PRINCIPZ.fiche2, PRINCIPZ.nbc)
			Else
				FileGet(2, PRINCIPZ.fiche2, lig1)
				PRINCIPZ.fiche2.nomi = operator_Renamed(oper) & " on " & MESSAGIZ.mess(577) & word1 & ", " & word2
				FilePut(2, PRINCIPZ.fiche2, lig1)
			End If

			If typesystem = 1 Then AJOUTZ.intercb(1)
			PRINCIPZ.nopi2 = PRINCIPZ.rajou

3220:		MESSAGIZ.udrzload()
			PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(482) & PRINCIPZ.q & MESSAGIZ.mess(1371))
			PRINCIPZ.antwort = "o"
			MESSAGIZ.evalutext()
			If PRINCIPZ.testkit(1) Then Exit Sub
			If PRINCIPZ.intermed = "annul" Then
				annulmulti()
				Exit Sub
			End If
			' 0 ends the loop, 1 starts an overwrite pass and 2 starts an append pass; iter only
			' has to stay above 0 for the loop to continue.
			If PRINCIPZ.chekinteger(PRINCIPZ.intermed, 0, 2) <> "ok" Then
				If PRINCIPZ.showmess(1, MESSAGIZ.mess(9), 36, MESSAGIZ.mess(118)) = 6 Then GoTo 3220
				reply = 0
			End If
			reply = CShort(PRINCIPZ.intermed)
			Select Case typesystem
				Case 1
					' This runs before typesystem takes the new answer, so it covers the pass just
					' done and gives the new curve nop(1) points, as the offsets require.
					ReDim Preserve PRINCIPZ.nop(PRINCIPZ.nbc)
					PRINCIPZ.nop(PRINCIPZ.nbc) = PRINCIPZ.nop(1)
			End Select

3225:		Select Case reply

				Case 1
					typesystem = 0
					iter = iter + 1
				Case 2
					typesystem = 1
					iter = iter + 1
				Case 0
					iter = 0
			End Select

3250:
		Loop
		' fiche3.nbci is written only now, after every pass.
		PRINCIPZ.fiche3.nbci = PRINCIPZ.nbc
		Feuille3.Close()
		MESSAGIZ.udrzload()
		PRINCIPZ.Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(133))
		PRINCIPZ.antwort = "n"
		PRINCIPZ.intermin = PRINCIPZ.fiche3.titri
		PRINCIPZ.Texte2 = PRINCIPZ.intermin
		MESSAGIZ.evalutext()
		' An empty title falls back to a fixed bilingual name; Cancel keeps the old title.
		If PRINCIPZ.intermed = "" Then
			PRINCIPZ.fiche3.titri = "Nouveau graphique/New graph"
		ElseIf PRINCIPZ.intermed <> "annul" Then
			PRINCIPZ.fiche3.titri = PRINCIPZ.intermed
		End If
		FilePut(3, PRINCIPZ.fiche3, 1) 'ajoute

		' The "~" backup is deleted only after the three files are refreshed and
		' CENTERZ.regroupall3 has run.
		DECLIZ.ef_update(1, -1)
		DECLIZ.ef_update(2, -1)
		DECLIZ.ef_update(3, -1)

		CENTERZ.regroupall3()
		Kill(PRINCIPZ.fichiers & "~")
		displayz.drz_mousepointer(0, 0, 0)
		supprimer = MESSAGIZ.mess(487)
		sta = PRINCIPZ.showmess(0, supprimer, 64, MESSAGIZ.mess(37))
		sortie6()
		Exit Sub

errorhand:
3350:	PRINCIPZ.errorplus()
		errrep = PRINCIPZ.showmess(1, ErrorToString() & Space(1) & PRINCIPZ.msgplus & ". " & MESSAGIZ.mess(698), 20, MESSAGIZ.mess(98))
		If errrep = 6 Then Resume Next
		Resume 3360
3360:	PRINCIPZ.varquit = "O"
		PRINCIPZ.sortie()

	End Sub




	' -=============================================================-
	' testmulti
	' -=============================================================-
	' -=============================================================-
	Public Function testmulti(ByRef stp As Short) As Short
		' Returns 1 when the curves agree and 0 at the first disagreement. stp 1 loads every
		' header's point count into PRINCIPZ.nop and compares it with curve 1's. stp 2 walks all
		' points in file order and compares each curve's X values with curve 1's at the same
		' index. Any other stp value returns 0.
		Dim reply As Short
		Dim fich As Short
		Dim compteur As Integer = 1
		Dim lignum As Integer
		Dim recmod As Integer
		' Sized from nop(1) on entry, which is only loaded after a stp 1 call; stp 1 itself does
		' not use this array.
		Dim tapreplec(PRINCIPZ.nop(1)) As Single

		Select Case stp

			' -=============================================================-
			Case 1
				For fich = 1 To PRINCIPZ.nbc Step +1

					FileGet(2, PRINCIPZ.fiche2, fich)
					PRINCIPZ.nop(fich) = PRINCIPZ.fiche2.nopi

					' The first curve whose count differs returns 0 at once, leaving the later nop
					' entries unloaded.
					If fich > 1 And PRINCIPZ.nop(fich) <> PRINCIPZ.nop(1) Then
						reply = 0
						GoTo outproc
					End If
				Next fich
				reply = 1
			Case 2
				For fich = 1 To PRINCIPZ.nbc Step +1
					For lignum = 1 To PRINCIPZ.nop(fich) Step +1

						' compteur is the global point index across curves, matching the layout
						' traitementmulti uses.
						recmod = CENTERZ.calcnumpos1(PRINCIPZ.nbc, compteur)
						FileGet(1, PRINCIPZ.fiche, recmod)

						' -=============================================================-
						If fich = 1 Then
							tapreplec(lignum) = PRINCIPZ.fiche.absc
						Else
							' Both sides are Single, so values that differ only beyond Single
							' precision match; for example, 1.0000000001 and 1.0 both become 1.0.
							If CSng(PRINCIPZ.fiche.absc) <> tapreplec(lignum) Then
								reply = 0
								GoTo outproc
							End If
						End If
						compteur = compteur + 1
					Next lignum
				Next fich
				reply = 1
				' -=============================================================-
		End Select
outproc:
		testmulti = reply

	End Function

End Module
