' Sets up and places the plotting-options form and checks the numbers typed into it. mig_frm_load
' runs the setup once per load: it sizes, colours and places the form through positi7, and writes
' French or English captions. It then resets the shared option variables and fills the lists
' according to the program mode ("center", "preglage" or "presolution"); the last mode only
' selects a resolution button. list_custom gives a list its default text, at most once per index,
' and records this in list_init. perftext_TextChanged and nameintersp range-check typed numbers
' and store them in perfprofile, interspc1 and interspc2.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class Feuille7
	Inherits System.Windows.Forms.Form
	' modules de la feuille 7

	' La feuille des options se place en haut à droite de l'écran, à côté du tracé, sans en déborder.
	Friend Sub positi7()
		' With a 1920-wide working area starting at 0 and a form 400 wide, Left becomes 1520. A
		' form 2000 wide would give -80, and Math.Max raises that to 0 so the left edge stays on
		' screen.
		Dim wa As System.Drawing.Rectangle = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
		Left = Math.Max(wa.Left, wa.Right - Width)
		Top = wa.Top
	End Sub

	Friend Sub mig_frm_load()
		Dim nbre2, nbre1 As Short
		' The array is resized to nbc on every call, even when the form is already loaded and the
		' next line leaves.
		ReDim cumyf(nbc)
		If goflod(7, 0) = "loaded" Then Exit Sub

		Dim msg As String
		Dim i, y1 As Short
		Dim a As Single
		' nbre1 is set again before each call, so each callee gets the value shown whatever the
		' previous call left in it.
		nbre1 = 7
		inifdim(nbre1)
		nbre1 = 7
		preload(Me, nbre1)
		Me.Text = mess(929) & kaption


		AcceptButton = Commande1
		CancelButton = Commande3
		Dim mess_load1 As Boolean = True

		nbre1 = 0
		dimensions(Me, nbre1)
		bkcolor(Me)
		positi7()
		Call ctrlact() ' met en place des propriétés # de celles du MDI
		If visuvar = "o" Then Option6.Enabled = False : ' 071005 @@  grosse lacune : interdit l'option surface pour histo
		If program = "center" Then
			nbre1 = 0
			gotdc1(nbre1, inst)
		End If


		If langue = "F" Then
			Option4.Text = "lignes"
			Option5.Text = "nuage de points"
			Option6.Text = "surface"
			Option8.Text = "histogramme"
			Option11.Text = "ligne + histogramme"
			Option12.Text = "histogramme empilé"
			Option9.Text = "polaire"

			Coche1.Text = "axe y écran" '  061007 c'est quoi celui là ???
			Coche2.Text = "axe x écran"
			Coche3.Text = "axe y imprimante"
			Coche4.Text = "axe x imprimante"
			Coche7.Text = "graphique avec grille"
			Option13.Text = "Tout"
			Option14.Text = "Axes"
			Option15.Text = "Rien"
			Coche9.Text = "régression"
			Coche10.Text = "hauteur fenêtre XY"
			Coche12.Text = "courbes"
			Coche13.Text = "Traits épais"
			Coche16.Text = "Affichage progressif"
			Cadre1.Text = "Résolution écran"
			Cadre2.Text = "Réglage graduations"
			Cadre3.Text = "Options de tracé"
			Cadre4.Text = "Lignes imprimées : densité"
			Commande2.Text = "fermer"
			label1.Text = "Motif"
			label2.Text = "Sens"
			check1.Text = "propriétés de fonte"
			check2.Text = "Image de fond"
			check3.Text = "Vérifier options"
			check4.Text = "Echelle fixe"
			check5.Text = "Impression"
			Cadre6.Text = "options diverses"
			Cadre7.Text = "autres options graphiques"
			Coche14.Text = "couleur de fond auto"
			Label4.Text = "écarts noms"      '    @@### changé 121315 : 'décalage noms de courbe'
			Check8.Text = "N && B"
			ToolTip1.SetToolTip(Label4, "décalage des noms de courbes")
			ToolTip1.SetToolTip(interspbox, "chiffres séparés par un tiret (le 1° pour écran, le 2° pour imprimante) ex: 25-10 ou 25")
			' On narrow screens (resoh below 800), shorter French captions are used. In the
			' English branch only Coche8 changes with width.
			If resoh >= 800 Then
				Commande3.Text = "annulation"
				label3.Text = "marques de points"
				Coche8.Text = "filtre souris"
			Else
				Commande3.Text = "annul."
				label3.Text = "marques pts"
				Coche8.Text = "filtre s."
			End If
		Else
			Option4.Text = "lines"
			Option5.Text = "scatter of points"
			Option6.Text = "surface"
			Option8.Text = "bar graph"
			Option11.Text = "line + bars"
			Option12.Text = "stacked bars"
			Option9.Text = "polar"

			Coche1.Text = "axis y screen"
			Coche2.Text = "axis x screen"
			Coche3.Text = "axis y printer"
			Coche4.Text = "axis x printer"
			Coche7.Text = "graph with grid"
			Option13.Text = "All"
			Option14.Text = "Axis"
			Option15.Text = "Nothing"
			Coche9.Text = "regression"
			Coche10.Text = "height window XY"
			Coche12.Text = "curves"
			Coche13.Text = "Thick lines"
			Coche16.Text = "progressive display"
			Cadre1.Text = "Screen resolution"
			Cadre2.Text = "Graduations tuning"
			Cadre3.Text = "Plotting options"
			Cadre4.Text = "Printed lines : density"
			Commande2.Text = "close"
			Commande3.Text = "cancel"
			label1.Text = "Style"
			label2.Text = "Direction"
			label3.Text = "points' marks"
			check1.Text = "font properties"
			check2.Text = "Back picture"
			check3.Text = "Check options"
			check4.Text = "Fixed scale"
			check5.Text = "To printer"
			Cadre6.Text = "miscellaneous"
			Cadre7.Text = "other graphic options"
			Coche14.Text = "auto back color"
			Label4.Text = "names intervals"   ' @@ 020116  'space between names'
			Check8.Text = "B && W"
			ToolTip1.SetToolTip(Label4, "space between names of curves")
			ToolTip1.SetToolTip(interspbox, "two figures with a dash in between (the first for screen, the 2° for printer) ex: 25-10 or 25")
			If resoh >= 800 Then
				Coche8.Text = "mouse filter"
			Else : Coche8.Text = "m. filter"
			End If
		End If
		Dim mess_load2 As Boolean = True
		tiptexts()
		If regres = "o" Then Coche9.CheckState = System.Windows.Forms.CheckState.Checked
		If bacpic = "O" And calvers() = 1 Then check2.CheckState = 2
		'Pour library les sous-programmes sont regroupés à la fin

		bkcol = &HFFFFFF

		init0()


		razoptf7() '  TOPTIONS1.RAZOPTF7()
		opfres1 = 0  ' info sur la transdiffusion d'option ou presolution
		appel = 0
		echfix = ""
		imprim = ""
		ptmark = 1
		filternbc = 0
		capzone = "n"
		' In "presolution" mode all of the option resetting above still happens, but the list
		' filling is skipped and only the block at 1200 runs.
		If program = "presolution" Then
			GoTo 1200
		End If
		' From here on, errors go to L0, which reports them and resumes at the next statement, so
		' one failing step does not stop the load.
		On Error GoTo L0
		If program = "center" Then
			If coulinit <> "o" Then
				fewcoulfix()
				coulfix()
			End If   'called by exec only once here, thereafter by ?frm_unload 07 nov 2021
			' restauration des couleurs et initialisation pour 1° appel thereafter ressto call by exec

			msg = mess(414) ' bases de données
			Texte1.Text = msg
			prevmsg = Texte1.Text ' 090504 to be cancelled cf #195
			i = i + 1
		End If
		If program = "preglage" Then
			msg = mess(415) ' réglages
			Texte1.Text = msg
			y1 = y1 + 1
		End If
		If chek2 = "o" Then Texte1.Text = Texte1.Text & q & q & mess(973) ' pb de tramage
		If opt6 = "o" Then Texte1.Text = Texte1.Text & q & q & mess(975) ' pb de tramage

		' 060117
		If program = "preglage" Then
			msg = mess(416) & nomreg & mess(417) & resoh & mess(418) & screenv2 & mess(419) ' écran
			' An answer of 2 sets varquit and counts the attempt in repet, then leaves before any
			' list or resolution setup.
			If showmess(1, msg, 33, "confirmation") = 2 Then
				varquit = "O"
				repet = repet + 1
				Exit Sub
			End If
			nbre2 = testpfm("std") '**** toutes résolutions
			' appel de testpfm pour établir le stock des fontes pour tous graphiques.
			' alerte & message avec demande de rejet du cumul dès le début si changement de fonte
			If nbre2 = 0 Then
				' These defaults are applied only when testpfm returns 0. list_custom also ignores
				' a second call for the same index.
				Call list_custom(3) ' alignement de la fonte
				Call list_custom(4) ' orientation de la fonte
			End If
			Coche7.Enabled = False : Cadre5.Enabled = False : Coche9.Enabled = False : Cadre4.Enabled = False
		End If
150:
		If program = "center" Then
			Cadre4.Enabled = False
			Option13.Checked = True ' numérisation remise à tout
			Liste1.Enabled = False : Liste2.Enabled = False : label1.Enabled = False : label2.Enabled = False
			ListeModifiable2.Enabled = False : ListeModifiable3.Enabled = False : ListeModifiable4.Enabled = False : Check6.Enabled = False
			nbre2 = testpfm("std") ' 150603
			If nbre2 = 0 Then Call list_custom(5) ' liste des décalages de courbes

			' ListeModifiable3 and ListeModifiable4 get the choices 1 to 5. Their default text
			' "N/A" comes from list_custom.
			For i = 1 To 5 : ListeModifiable3.Items.Add(CStr(i)) : Next i
			For i = 1 To 5 : ListeModifiable4.Items.Add(CStr(i)) : Next i
			' With nbc = 3 the items are "1-3", "1", "1*", "2", "2*", "3", "3*". list_custom(5)
			' then shows "1-3", the first item.
			If nbc > 1 Then
				ListeModifiable5.Items.Add("1-" & CStr(nbc))
				For i = 1 To nbc
					ListeModifiable5.Items.Add(CStr(i))
					ListeModifiable5.Items.Add(CStr(i) & "*")
				Next i
			End If
			'060117
			If nopsum > 10000 Then   '  comportement variable
				Check7.Enabled = True
			Else : Check7.Enabled = False
			End If
			populiste1()
			enacoche8()
			enacoche14()
			enacoche17()
			extctrl()
			'=============== Numerisation =========
166:
			nuage = "N" '
170:
			dick = "N"
180:
			nodick = "O"
			'Liste3: En principe Option1 est choisi
190:
			' The thickness list holds 2 to 10, then 15, 20, 30 and 40, giving 13 items.
			' list_custom(2) sets its text to "2".
			For i = 2 To 10 'début de la boucle initial 1er semestre 2011
200:
				ListeModifiable2.Items.Add(CStr(i))
210:
			Next i
212:
			ListeModifiable2.Items.Add("15")
213:
			ListeModifiable2.Items.Add("20")
			ListeModifiable2.Items.Add("30")
			ListeModifiable2.Items.Add("40")
215:
			nbre2 = testpfm("std") ' 150603
			If nbre2 = 0 Then Call list_custom(2) ' liste des épaisseurs de lignes
			' points
			If langue = "F" Then
				Liste3.Items.Add("cônes")
				Liste3.Items.Add("carrés")
				Liste3.Items.Add("ronds")
				Liste3.Items.Add("pixels")
			Else
				Liste3.Items.Add("cones")
				Liste3.Items.Add("squares")
				Liste3.Items.Add("rounds")
				Liste3.Items.Add("pixels")
			End If
			enacons()
			histsns() ' le 11/11 pour init d'histsnscod dans init3 si paramétrage de menu général
			check3.CheckState = 1 ' sert à dire que l'on est dans le centre de traitement
		End If
		If program = "center" Or program = "preglage" Then
290:
			' The step of 0.5 is exact in Single, so the list holds the 41 values -10, -9.5, …, 10
			' with no rounding drift.
			For a = -10 To 10 Step 0.5
300:
				ListeModifiable1.Items.Add(CStr(a))
310:
			Next a
		End If
315:
		If minhori = "o" Then Coche18.CheckState = System.Windows.Forms.CheckState.Checked Else : Coche18.CheckState = System.Windows.Forms.CheckState.Unchecked
		'=============== menu de réso écran [Option1.Click]========================
320:
		' resoh 1280 checks Option7 with no warning. resoh 900 checks no button and shows
		' mess(420), since 900 is below 1024 and neither 800 nor 640.
		If resoh = 640 Then Option1.Checked = True
		If resoh = 800 Then Option2.Checked = True 'option2.Set_disabled
		If resoh = 1024 Then Option3.Checked = True
		If resoh > 1024 Then Option7.Checked = True ' option7.Set_disabled
		If resoh < 1024 And resoh <> 800 And resoh <> 640 Then
			msg = mess(420)
			i = showmess(0, msg, 64, mess(37))
		End If
		If resov < 768 And resov <> 600 And resov <> 480 Then
			msg = mess(421)
			i = showmess(0, msg, 64, mess(37))
		End If
		'=============== fin menu de réso écran ========================
		'=============== Option comportant les paramètres des fontes
630:
		' With drs_fontsize(11) = 10: resoh 1280 gives Int(20) - 2 = 18, and resoh 800 gives
		' Int(12.5) - 1 = 11. Both set park to 5. At 640 the size stays 10 and park is 0.
		Select Case resoh
			Case Is > 1000
				screen2 = Int(drs_fontsize(11) * resoh / 640) - 2
				park = 5
			Case Is > 700
				screen2 = Int(drs_fontsize(11) * resoh / 640) - 1
				park = 5
			Case Else
				screen2 = (drs_fontsize(11))
				park = 0
		End Select
		If dpixtab <> "O" Then
			rfixop()
		End If
		' Exit Sub keeps the normal path out of the error handler and the 1200 block. That block
		' is reached only through the GoTo for "presolution".
		Exit Sub
L0:
1000:
		checkerror1()
		' Resume Next goes back to the statement after the one that failed, not to the labels
		' below.
		Resume Next
1200:
		' Repeats the resolution button selection and the size warnings for "presolution", which
		' skipped the main path.
		If resoh = 640 Then Option1.Checked = True
		If resoh = 800 Then Option2.Checked = True
		If resoh = 1024 Then Option3.Checked = True
		If resoh > 1024 Then Option7.Checked = True
		If resoh < 1024 And resoh <> 800 And resoh <> 640 Then
			msg = mess(420)
			i = showmess(0, msg, 64, mess(37))
		End If
		If resov < 768 And resov <> 600 And resov <> 480 Then
			msg = mess(421)
			i = showmess(0, msg, 64, mess(37))
		End If
	End Sub

	Sub list_custom(ByRef yz As Short)
		' list_init(yz) = 1 marks an index already handled, so each default is written only once.
		' An index outside 1 to 5 matches no case and changes nothing.
		If list_init(yz) = 1 Then Exit Sub
		Select Case yz
			Case 1
				'     If liste regression is hidden it remains always non visible

				list_init(1) = 1

			Case 2
				list_init(2) = 1
				ListeModifiable2.Text = "2"

			Case 3
				list_init(3) = 1
				ListeModifiable3.Text = "N/A"

			Case 4
				list_init(4) = 1
				ListeModifiable4.Text = "N/A"

			Case 5
				list_init(5) = 1
				' With a single curve, the curve selector is disabled and shows "n/a". f7modi5
				' records which of the two states was chosen.
				If nbc > 1 Then
					ListeModifiable5.Enabled = True
					ListeModifiable5.Text = "1-" & CStr(nbc)
					f7modi5 = 1
				Else
					ListeModifiable5.Text = "n/a"
					ListeModifiable5.Enabled = False
					f7modi5 = 0
				End If
		End Select
	End Sub

	Sub enacoche6()
		' Check6 can be used only when the surface or polar mode is on.
		If surface = "O" Or polar = "O" Then Check6.Enabled = True Else Check6.Enabled = False
	End Sub

	Private Sub Text1_Change()
		Dim tem As String
		Dim i As Short
		tem = perftext.Text
		' Uses the same 0 to 100 check as perftext_TextChanged, but stores the text in perfprofile
		' without picking a back colour.
		If chekinteger(tem, 0, 100) = "ok" Then perfprofile = tem Else i = showmess(0, mess(18), 32, mess(11))
	End Sub

	Private Sub perftext_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles perftext.TextChanged
		Dim tem As String
		Dim i As Short
		tem = perftext.Text
		If chekinteger(tem, 0, 100) = "ok" Then
			perfprofile = CShort(tem)
			' The back colour marks the band of the value: 1–2, 3–5, 6–7, 8–9, or anything else (0
			' and 10–100). Text outside 0 to 100 leaves perfprofile unchanged and shows mess(18).
			Select Case perfprofile
				Case 1, 2
					perftext.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
				Case 3, 4, 5
					perftext.BackColor = System.Drawing.ColorTranslator.FromOle(&HDDFFFF)
				Case 6, 7
					perftext.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0C0FF)
				Case 8, 9
					perftext.BackColor = System.Drawing.ColorTranslator.FromOle(&H4080FF)
				Case Else
					perftext.BackColor = System.Drawing.ColorTranslator.FromOle(&HC080FF)
			End Select
		Else
			i = showmess(0, mess(18), 32, mess(11))
		End If
	End Sub

	' ''MOVED FROM FABRIQ to FEUILLE7 251115
	Sub nameintersp()
		Dim pospoint As Short
		Dim suf, pre As String
		Dim k, u, u1 As Short
		' "25-10" splits at the dash in position 3 into "25" and "10", giving interspc1 = 25 for
		' the screen and interspc2 = 10 for the printer.
		pospoint = InStr(valstrspbox, "-")
		If pospoint > 0 Then
			pre = Microsoft.VisualBasic.Left(valstrspbox, pospoint - 1)
			suf = Mid(valstrspbox, pospoint + 1)
			' Each part is checked separately against 0 to 1000. A part that fails shows mess(18)
			' and leaves its variable as it was.
			If chekinteger(pre, 0, 1000) = "ok" Then interspc1 = CShort(pre) Else k = showmess(0, mess(18), 32, mess(11))
			If chekinteger(suf, 0, 1000) = "ok" Then interspc2 = CShort(suf) Else k = showmess(0, mess(18), 32, mess(11))
		Else
			' With no dash, as in "25", only interspc1 is set and interspc2 keeps its earlier
			' value.
			If chekinteger(valstrspbox, 0, 1000) = "ok" Then interspc1 = CShort(valstrspbox) Else k = showmess(0, mess(18), 32, mess(11))
		End If
	End Sub

End Class
