Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Module MESSAGIZ
	'UPGRADE_NOTE: img2tp1 wurde aktualisiert. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Dim img2tp1 As Integer
	'UPGRADE_NOTE: cd5tp1 wurde aktualisiert. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Dim cd5tp1 As Integer
	'UPGRADE_NOTE: cd3tp1 wurde aktualisiert. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Dim cd3tp1 As Integer
	'UPGRADE_NOTE: t3ht1 wurde aktualisiert. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Dim t3ht1 As Integer
	'UPGRADE_NOTE: f3ht1 wurde aktualisiert. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Dim f3ht1 As Integer
	'UPGRADE_NOTE: cd4tp1 wurde aktualisiert. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Dim cd4tp1 As Integer
	'UPGRADE_NOTE: cd6tp1 wurde aktualisiert. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Dim cd6tp1 As Integer
	'UPGRADE_NOTE: txt2tp1 wurde aktualisiert. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Dim txt2tp1 As Integer
	'UPGRADE_NOTE: factor wurde aktualisiert. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Dim factor As Single
	Sub redimf3()
		' gm keeps the last factor between calls. It starts at 0, so the first call after program
		' start records a factor but resizes nothing.
		Static gm As Single
		Dim gmo As Single
		Dim ratio As String
		
		gmo = gm
		ratio = "redimf3"
		' factor is computed only after initevalu has reset it to 0. Later calls force factor and
		' gmo to 1, which lies inside the 0.9 to 1.1 band, so nothing is resized until factor is 0
		' again.
		If factor = 0 Then 
			' Example: resoh 640 gives a limit of 62 characters, so a 124-character Texte1 gives
			' factor 2; resoh 1280 doubles the limit and halves the factor. An empty Texte1 leaves
			' factor 0, so the next call computes it again.
			factor = VB.Len(Texte1) / CShort(62 * (resoh / 640))
		Else 
			factor = 1
			gmo = 1
		End If
		
		gm = factor
		
		' Resizing is relative to the previous factor, with a 10% dead band so that texts of
		' nearly equal length leave the layout alone.
		If Not gmo = 0 Then
			'30la 3.1.3.2 letzter Test
			If factor > gmo * 1.1 Then
				'UPGRADE_WARNING: Form-Eigenschaft Feuille3.Height wurde zum Übertragen einer neuen Größe aktualisiert. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				Feuille3.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Feuille3.Height) + 0.1 * factor * f3ht1)
				'UPGRADE_WARNING: Das Übertragen der Größe längst nicht aller Elemente in jedem Steuerelement verhindert schraffierenden Effekt. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				Feuille3.altheight((Feuille3.faltheight + 0.2 * factor * t3ht1))
				'30la 3.1.3.1
				'UPGRADE_WARNING: Das Übertragen der Größe längst nicht aller Elemente in jedem Steuerelement verhindert schraffierenden Effekt. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				resiset(Feuille3.Commande3, 1 + 0.2 * factor, program)
				lhh(1) = VB6.PixelsToTwipsY(Feuille3.Commande3.Top)
				'UPGRADE_WARNING: Das Übertragen der Größe längst nicht aller Elemente in jedem Steuerelement verhindert schraffierenden Effekt. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				resiset(Feuille3.Commande4, 1 + 0.2 * factor, program)
				lhh(2) = VB6.PixelsToTwipsY(Feuille3.Commande4.Top)
				'UPGRADE_WARNING: Das Übertragen der Größe längst nicht aller Elemente in jedem Steuerelement verhindert schraffierenden Effekt. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				resiset(Feuille3.Commande5, 1 + 0.2 * factor, program)
				'UPGRADE_WARNING: Das Übertragen der Größe längst nicht aller Elemente in jedem Steuerelement verhindert schraffierenden Effekt. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				resiset(Feuille3.Commande6, 1 + 0.2 * factor, program)
				'UPGRADE_WARNING: Das Übertragen der Größe längst nicht aller Elemente in jedem Steuerelement verhindert schraffierenden Effekt. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				resiset(Feuille3.Image1, 1 + 0.2 * factor, program)
				'UPGRADE_WARNING: Das Übertragen der Größe längst nicht aller Elemente in jedem Steuerelement verhindert schraffierenden Effekt. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				resiset(Feuille3.Texte2, 1 + 0.2 * factor, program)
				lhh(3) = VB6.PixelsToTwipsY(Feuille3.Texte2.Top)
			End If
			If factor < gmo * 0.9 Then
				'UPGRADE_WARNING: Form-Eigenschaft Feuille3.Height wurde zum Übertragen einer neuen Größe aktualisiert. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				Feuille3.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Feuille3.Height) - 0.1 * factor * f3ht1)
				'UPGRADE_WARNING: Das Übertragen der Größe längst nicht aller Elemente in jedem Steuerelement verhindert schraffierenden Effekt. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				Feuille3.altheight((Feuille3.faltheight - 0.2 * factor * t3ht1))
				'UPGRADE_WARNING: Das Übertragen der Größe längst nicht aller Elemente in jedem Steuerelement verhindert schraffierenden Effekt. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				resiset(Feuille3.Commande3, 1 - 0.2 * factor, program)
				lhh(1) = VB6.PixelsToTwipsY(Feuille3.Commande3.Top)
				'UPGRADE_WARNING: Das Übertragen der Größe längst nicht aller Elemente in jedem Steuerelement verhindert schraffierenden Effekt. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				resiset(Feuille3.Commande4, 1 - 0.2 * factor, program)
				lhh(2) = VB6.PixelsToTwipsY(Feuille3.Commande4.Top)
				'UPGRADE_WARNING: Das Übertragen der Größe längst nicht aller Elemente in jedem Steuerelement verhindert schraffierenden Effekt. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				resiset(Feuille3.Commande5, 1 - 0.2 * factor, program)
				'UPGRADE_WARNING: Das Übertragen der Größe längst nicht aller Elemente in jedem Steuerelement verhindert schraffierenden Effekt. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				resiset(Feuille3.Commande6, 1 - 0.2 * factor, program)
				'UPGRADE_WARNING: Das Übertragen der Größe längst nicht aller Elemente in jedem Steuerelement verhindert schraffierenden Effekt. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				resiset(Feuille3.Image1, 1 - 0.2 * factor, program)
				'UPGRADE_WARNING: Das Übertragen der Größe längst nicht aller Elemente in jedem Steuerelement verhindert schraffierenden Effekt. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				resiset(Feuille3.Texte2, 1 - 0.2 * factor, program)
				lhh(3) = VB6.PixelsToTwipsY(Feuille3.Texte2.Top)
			End If
		End If
		
		testf3()
		
		' The size is stored both before and after topwidth3 and the top clamp, so fwidth and
		' fheight end up holding the final size.
		fwidth(3, 1) = Feuille3.Width
		fheight(3, 1) = Feuille3.Height
		Feuille3.topwidth3()
		
		' Keeps the dialog's top edge from sitting above the screen once it has grown.
		If Feuille3.Top < 0 Then Feuille3.Top = 0
		
		fwidth(3, 1) = Feuille3.Width
		fheight(3, 1) = Feuille3.Height
		
	End Sub
	''' <summary>
	''' Text longer than the same limit redimf3 uses, or multilin "o", goes to the large text area;
	''' anything else goes to the single-line field Text1m.
	''' </summary>
	Sub evalotext()
EvalOText1: 
		If VB.Len(Texte1) > CShort(62 * (resoh / 640)) Or multilin = "o" Then
			redimf3()
			Feuille3.Text1m.Visible = False
			' Column 1 of f3sicht holds the visibility of the entry whose row is looked up in
			' column 2, so it must change together with Visible.
			f3sicht(f3sicht(8, 2), 1) = 0
			Feuille3.alttext(Texte1)
		Else 
			redimf3()
			
			testf3()
			
			Feuille3.Text1m.Visible = True
			f3sicht(f3sicht(8, 2), 1) = 1
			Feuille3.altvisible(0, 1)
			f3sicht(f3sicht(9, 2), 1) = 0
			Feuille3.Text1m.Text = Texte1
		End If
		Feuille3.Texte2.Text = Texte2
		
		Feuille3.Show()
		' Repeats the whole display while msg743 is "o". The texts are cleared only after that, so
		' a redisplay still has them.
		If msg743 = "o" Then GoTo EvalOText1
		multilin = ""
		Texte1 = ""
		Texte2 = ""
		Feuille3.Texte2.Text = ""
	End Sub
	''' <summary>
	''' The "N" flags hide their controls once, before the loop, so they stay hidden on every
	''' redisplay.
	''' </summary>
	Sub evalutext()
		
		Dim mdisplaybool As Boolean
		If f3cd4 = "N" Then
			Feuille3.Commande4.Visible = False
			f3sicht(f3sicht(5, 2), 1) = 0
		End If
		If f3cd3 = "N" Then
			Feuille3.Commande3.Visible = False
			f3sicht(f3sicht(4, 2), 1) = 0
		End If
		If f3cd2 = "N" Then
			Feuille3.Commande2.Visible = False
			f3sicht(f3sicht(3, 2), 1) = 0
		End If
		If f3txt2 = "N" Then
			Feuille3.Texte2.Visible = False
			f3sicht(f3sicht(11, 2), 1) = 0
		End If
EvalText1: 
		' A redisplay skips redimf3 so the dialog is not resized a second time for the same text.
		If Not msg743 = "o" Then redimf3()
		Feuille3.Text1m.Visible = False
		f3sicht(f3sicht(8, 2), 1) = 0
		
		messagej(0, 0, tabval(0), frmwnd)
		
		mdisplaybool = True
		Feuille3.alttext(Texte1)
		Feuille3.Texte2.Text = Texte2
		drz_showmodal(3, 0, 0)
		
		' Leaving here skips the layout restore and keeps Texte1, Texte2 and multilin set.
		If testkit(2) Then Exit Sub
		
		'30la 3.1.3 14.08.06
		falsantwort = "n"
		
		If msg743 = "o" Then GoTo EvalText1
		
		' Restores the layout recorded by initevalu; those values are 0 until initevalu has run.
		Feuille3.altheight((t3ht1))
		Feuille3.Height = f3ht1
		Feuille3.Commande3.Top = cd3tp1
		Feuille3.Commande4.Top = cd4tp1
		Feuille3.Commande5.Top = cd5tp1
		Feuille3.Commande6.Top = cd6tp1
		Feuille3.Image1.Top = img2tp1
		Feuille3.Texte2.Top = txt2tp1
		Feuille3.topwidth3()
		Texte1 = ""
		multilin = ""
		Texte2 = ""
		Feuille3.Texte2.Text = ""
		
	End Sub
	''' <summary>
	''' Records the dialog's starting layout, which redimf3 grows from and evalutext restores. Run
	''' it before the first message.
	''' </summary>
	Sub initevalu()
		f3ht1 = Feuille3.Height
		t3ht1 = Feuille3.faltheight()
		cd3tp1 = Feuille3.Commande3.Top
		cd4tp1 = Feuille3.Commande4.Top
		cd5tp1 = Feuille3.Commande5.Top
		cd6tp1 = Feuille3.Commande6.Top
		img2tp1 = Feuille3.Image1.Top
		txt2tp1 = Feuille3.Texte2.Top
		' A factor of 0 makes the next redimf3 compute its factor from the text length again.
		factor = 0
	End Sub
End Module
