' Drives the option controls of a Windows Forms graph-settings dialog. It enables or disables
' check boxes, option buttons and lists from shared flags such as nuage, ynomu, starof(inst),
' dpixtab and echelle. It turns list selections into numeric codes kept in shared variables such
' as motiv, ptmark, dicval, tuncur and tunax. Editable lists check numeric text with isi13numerik;
' on bad input they show a message and re-display the form with form7show(1). The load and closing
' handlers hand the form's lifecycle to shared helpers keyed by form number 7.
Option Strict Off
Option Explicit On
Partial Friend Class Feuille7
	Inherits System.Windows.Forms.Form
	
	
	
	
	Private Sub enacoche8()
        
        ' Coche8 is offered only for Option4 or Option5 with check4 unchecked and none of qdat,
        ' ynomu, pondu or visuvar set. visuvar is tested against lowercase "o" and the others
        ' against "O". Whenever Coche8 is disabled here, capzone is reset to "N".
        If (Option4.Checked Or Option5.Checked) And check4.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            If eqiva(qdat, "O") Or ynomu = "O" Or pondu = "O" Or visuvar = "o" Then
                Coche8.Enabled = False
                capzone = "N"
            Else
                Coche8.Enabled = True
            End If
        Else
            Coche8.Enabled = False
            capzone = "N"
        End If
        ' This runs after the block above, so outside the prog1a, prog1b, prog2a and prog2b
        ' modules Coche8 ends disabled. capzone is left unchanged on this path.
        If Not (modulo = "prog1a" Or modulo = "prog1b" Or modulo = "prog2a" Or modulo = "prog2b") Then
            Coche8.Enabled = False
        End If
        
	End Sub
	
	Private Sub enacons()
		' The marker list is locked for 100 or more points unless the graph is a point cloud. For
		' example, maxpt=150 with nuage="N" disables it, while maxpt=150 with nuage="O" enables
		' it.
		If maxpt >= 100 And nuage = "N" Then
			Liste3.Enabled = False
		Else
			Liste3.Enabled = True
		End If
	End Sub
	
	Private Sub extctrl()
		
		' An opt6 or chek2 flag of "o" locks its control. The later else branches re-enable these
		' controls only when the flag is not "o".
		If opt6 = "o" Then
			Option6.Enabled = False
		End If
		If chek2 = "o" Then
			check2.Enabled = False
		End If
		
		' Under starof(inst) check2 is cleared as well as disabled, so no stale tick survives. The
		' else branch restores the dependent controls.
		If starof(inst) = "o" Then
			check2.CheckState = System.Windows.Forms.CheckState.Unchecked
			check2.Enabled = False
			Coche7.Enabled = False
			Cadre2.Enabled = False
			Coche9.Enabled = False
			coche17.Enabled = False
		Else
			If chek2 <> "o" Then
				check2.Enabled = True
			End If
			Coche7.Enabled = True
			Cadre2.Enabled = True
			Coche9.Enabled = True
			coche17.Enabled = True
		End If
		
		If ynomu = "O" Or echelle = "semilog" Then
			check4.Enabled = False
			Texte1.Text = Texte1.Text & q & q & mess(958, 0)
		End If
		
		' check5 is always cleared first; validprint only decides whether it may be ticked again.
		check5.CheckState = System.Windows.Forms.CheckState.Unchecked
		
		
		Dim rv1 As Short
		rv1 = validprint()
		If rv1 = 1 Then
			' The two literal comparisons are constant, so check5 is enabled exactly when ynomu is
			' not "O" or regctl0 is "o".
			If ("eval" = "complete") Or ("eval" <> "complete" And ynomu <> "O") Or regctl0 = "o" Then
				check5.Enabled = True
			Else
				check5.Enabled = False
				Texte1.Text = Texte1.Text & q & q & mess(957, 0)
			End If
		Else
			' Message 956 goes both to Texte1 and to permmsg. When maxpt is 100 or more, message
			' 1018 is also appended to permmsg after q.
			check5.Enabled = False
			Texte1.Text = Texte1.Text & q & q & mess(956, 0)
			permmsg = mess(956, 0)
			If Not maxpt < 100 Then
				permmsg = permmsg & q & mess(1018, 0)
			End If
		End If
		
		' With starof(inst) set, Option9 is forced as the only choice and is checked. Otherwise
		' Option9 is disabled and the rest enabled, with Option6 still subject to opt6.
		If starof(inst) = "o" Then
			Option9.Enabled = True
			Option4.Enabled = False
			Option5.Enabled = False
			Option6.Enabled = False
			Option8.Enabled = False
			Option10.Enabled = False
			Option11.Enabled = False
			Option12.Enabled = False
			Option9.Checked = True
			
			Coche16.Enabled = False
			Cadre5.Enabled = False
		Else
			Option9.Enabled = False
			Option4.Enabled = True
			Option5.Enabled = True
			If opt6 <> "o" Then
				Option6.Enabled = True
			End If
			Option8.Enabled = True
			Option10.Enabled = True
			Option11.Enabled = True
			Option12.Enabled = True
			
			Coche16.Enabled = True
			Cadre5.Enabled = True
		End If
		
		' This block runs last, so its settings override the earlier ones: Option5 is forced and
		' Coche8 is re-enabled. apimage runs only when way is "delfi" or empty.
		If dpixtab = "O" Then
			Cadre3.Enabled = False
			Coche9.Enabled = False
			Coche14.Enabled = False
			Coche13.Enabled = False
			coche17.Enabled = False
			check4.Enabled = False
			Coche8.Enabled = True
			Option5.Checked = True
			Liste3.Enabled = False
			Cadre7.Enabled = False
			ListeModifiable5.Enabled = False
			If way = "delfi" Or way = "" Then
				apimage()
			End If
		End If
		
	End Sub
	
	Private Sub fixopt()
		' The flags are tested in order, so when several are "O" the last one wins. For example,
		' nuage and histo both "O" give fixopti "histo" and fixop 4. If no flag is set, both
		' values keep their previous contents.
		If lignop = "O" Then fixopti = "ligne" : fixop = 1
		If nuage = "O" Then fixopti = "nuage" : fixop = 2
		If surface = "O" Then fixopti = "surface" : fixop = 3
		If histo = "O" Then fixopti = "histo" : fixop = 4
		If linhisto = "O" Then fixopti = "linhisto" : fixop = 5
		If emphisto = "O" Then fixopti = "emphisto" : fixop = 6
		If polar = "O" Then fixopti = "polar" : fixop = 7
		If t3d = "O" Then fixopti = "t3d" : fixop = 8
		motivi = motiv
		' dicvali takes the thickness only while Coche13 is checked.
		If Coche13.CheckState = System.Windows.Forms.CheckState.Checked Then dicvali = dicval
	End Sub
	
	Private Sub Feuille7_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		mig_frm_load()
		' f7_loaded is set after mig_frm_load. ListeModifiable5_TextChanged reads it to decide
		' whether to forward to the selection handler.
		f7_loaded = True
		frm_undispose(7, 0)
	End Sub
	
	Private Sub Feuille7_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
		' Layout through dimensions runs on paint only while dimdone is 0. Resize clears it and
		' forces a repaint.
		If Me.Visible = True And dimdone = 0 Then
			dimensions(Me, 1)
		End If
	End Sub
	
	Private Sub Feuille7_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		Dim iffrmc7 As String
		Dim retfunc7 As Short
		
		' In "frm" mode the close reason comes from the event; otherwise the stored f7_unloadmode
		' is used.
		If testpfm("frm") = 1 Then
			iffrmc7 = mig_frm_close(UnloadMode, 7)
		Else
			iffrmc7 = mig_frm_close(f7_unloadmode, 7)
		End If
		
		retfunc7 = frm_unload(iffrmc7)
		' A result of 6 passes the form to proxdye. A result of 99 either hides and re-shows the
		' form or, when testpfm("std") is not 0, cancels the close.
		Select Case retfunc7
			Case 6
				proxdye(Me)
			Case 99
				If testpfm("std") = 0 Then
					Me.Hide()
					form7show(1)
				Else
					eventArgs.Cancel = True
				End If
			Case Else
		End Select
		
		If testkit(1) Then
		Else
		End If
		
		' Dispose and frm_dispose(7) are skipped when the close was cancelled, so the form stays
		' usable.
		If Not eventArgs.Cancel Then
			Me.Dispose()
			frm_dispose(7)
		End If
	End Sub
	
	Private Sub histsns()
		Dim myr As String = ""
		' And binds tighter than Or, so vertical is listed first unless ynomu is "O" with yaxo not
		' "X". In both branches the first entry matches the hstori chosen.
		If ynomu = "O" And yaxo = "X" Or ynomu <> "O" Then
			If langue = "F" Then
				Liste2.Items.Insert(0, "Histo. vertical")
				Liste2.Items.Insert(1, "Histo. horizontal")
			Else
				Liste2.Items.Insert(0, "Vertical bars")
				Liste2.Items.Insert(1, "Horizontal bars")
			End If
			hstori = defhstori(1)
		Else
			If langue = "F" Then
				Liste2.Items.Insert(0, "Histo. horizontal")
				Liste2.Items.Insert(1, "Histo. vertical")
			Else
				Liste2.Items.Insert(0, "Horizontal bars")
				Liste2.Items.Insert(1, "Vertical bars")
			End If
			hstori = defhstori(2)
		End If
		
		If visuvar = "o" Or echelle = "semilog" Then
			Coche9.Enabled = False
		End If
		If echelle = "semilog" Then
			Option12.Enabled = False
		End If
		
		' Option12 is disabled for a vertical histogram on a semilog scale or when y1..y2 spans
		' zero. It is also disabled for a horizontal one when x1..x2 spans zero; for example,
		' histhori with x1=-5 and x2=5 disables it.
		If hstori = "histvert" And (echelle = "semilog" Or y1 < 0 And y2 > 0) Or hstori = "histhori" And x1 < 0 And x2 > 0 Then
			Option12.Enabled = False
		End If
		
	End Sub
	
	Private Sub init0()
		' Copies each current setting into its twin variable ending in 0; the copies are not read
		' in this code.
		histo0 = histo
		dick0 = dick
		nuage0 = nuage
		nodick0 = nodick
		hstori0 = hstori
		linhisto0 = linhisto
		emphisto0 = emphisto
		t3d0 = t3d
		surface0 = surface
		polar0 = polar
		dicval0 = dicval
		opfres10 = opfres1
		appel0 = appel
		echfix0 = echfix
		imprim0 = imprim
		ptmark0 = ptmark
		surdelim0 = surdelim
		progdisp0 = progdisp
	End Sub
	
	Private Sub Feuille7_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
		dimdone = 0 : Me.Refresh()
	End Sub
	
	Private Sub interspbox_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles interspbox.TextChanged
		valstrspbox = interspbox.Text
	End Sub
	
	Private Sub Liste1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Liste1.SelectedIndexChanged
		motif = Liste1.Text
		' Longitudinal hatching needs a thickness of at least 5. Below that a message is shown and
		' the form is hidden and re-shown.
		If (motif = "hachures longitudinales" Or motif = "longitudinal lines") And dicval < 5 Then
			Dim x As Short = showmess(0, mess(422, 0), MsgBoxStyle.Information, mess(37, 0)) : Me.Hide() : form7show(1)
		End If
		
		' Pattern codes 0 to 7 are mapped only for surface or polar graphs. An unmatched name
		' leaves motiv unchanged, and the result is also kept per instance in motivl(inst).
		If surface = "O" Or polar = "O" Then
			If motif = "plein" Or motif = "solid" Then motiv = 0
			If motif = "transparent" Then motiv = 1
			If motif = "horizontal" Then motiv = 2
			If motif = "vertical" Then motiv = 3
			If motif = "diagonal ascend." Or motif = "backward diagonal" Then motiv = 4
			If motif = "diagonal descend." Or motif = "forward diagonal" Then motiv = 5
			If motif = "croisé" Or motif = "crossed" Then motiv = 6
			If motif = "diagonal croisé" Or motif = "diagonal crossed" Then motiv = 7
			motivl(inst) = motiv
		End If
	End Sub
	
	Private Sub Liste1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Liste1.DoubleClick
		motif = Liste1.Text
		' A double-click behaves like pressing Commande2 with the clicked pattern.
		commande2_Click(Commande2, New System.EventArgs())
	End Sub
	
	Private Sub Liste2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Liste2.SelectedIndexChanged
		If Liste2.Text = "Histo. horizontal" Or Liste2.Text = "Horizontal bars" Then
			hstori = defhstori(2)
		Else
			hstori = defhstori(1)
		End If
		
		' Warning 931 is shown once; msg931 suppresses repeats.
		If hstori = "histhori" And (y1 < 0 And y2 > 0) Or hstori = "histvert" And (x1 < 0 And x2 > 0) Then
			
			If msg931 <> "o" Then
				showmess(0, mess(931, 0), MsgBoxStyle.Information, "information")
				msg931 = "o"
			End If
		End If
	End Sub
	
	Private Sub Liste3_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Liste3.SelectedIndexChanged
		' Marker codes run from 1 to 4; unrecognised text leaves ptmark unchanged.
		Select Case Liste3.Text
			Case "cônes", "cones"
				ptmark = 1
			Case "squares", "carrés"
				ptmark = 2
			Case "ronds", "rounds"
				ptmark = 3
			Case "pixels"
				ptmark = 4
		End Select
	End Sub
	
	Private Sub ListeModifiable1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListeModifiable1.TextChanged
		Dim msg406 As String
		Dim rep As Short
		
		' In "std" mode list_custom is called while list_init for that list is 0. The other
		' editable lists repeat this pattern.
		If testpfm("std") = 1 And list_init(1) = 0 Then list_custom(1)
		
		' Only the center and preglage programs take this value. Valid text is stored in
		' tunval(coreg) and valad is set to "o".
		If program = "center" Or program = "preglage" Then
			If Not isi13numerik(ListeModifiable1.Text) Then
				msg406 = mess(407, 0)
				rep = showmess(0, msg406 & " : réglages/settings", MsgBoxStyle.Exclamation, "message")
				Me.Hide() : form7show(1)
			Else
				valad = "o"
				tunval(coreg) = ListeModifiable1.Text
			End If
		End If
		
	End Sub
	
	Private Sub ListeModifiable1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListeModifiable1.SelectedIndexChanged
		Dim rep As Short
		Dim fint As Single
		' The inner loop scans -10 to 10 in steps of 0.5; for example, "2.5" matches after 25
		' steps. The outer loop repeats until valad is "o", which may already be set from an
		' earlier call.
		Do 
			fint = -10
			Do 
				If CSng(ListeModifiable1.Text) = fint Then valad = "o" : tunval(coreg) = fint : Exit Do
				fint = fint + 0.5
			Loop Until fint > 10
			
			If valad = "o" Then Exit Do
			If Not isi13numerik(ListeModifiable1.Text) Then
				rep = showmess(0, mess(1099, 0), MsgBoxStyle.Exclamation, "message") : form7show(1)
			End If
		Loop
		
	End Sub
	
	Private Sub ListeModifiable2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListeModifiable2.TextChanged
		Dim rep As Short
		Dim msg406 As String
		
		If testpfm("std") = 1 And list_init(2) = 0 Then list_custom(2)
		
		If Not isi13numerik(ListeModifiable2.Text) Then
			msg406 = mess(407, 0)
			rep = showmess(0, msg406 & " : épaisseur/thickness", MsgBoxStyle.Exclamation, "message") : form7show(1)
		Else
			' A thickness below 3 enables the marker list; for example, 2 enables it and 3
			' disables it.
			dicval = CShort(ListeModifiable2.Text)
			If dicval < 3 Then
				Liste3.Enabled = True
			Else
				Liste3.Enabled = False
			End If
		End If
		
	End Sub
	
	Private Sub listemodifiable2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListeModifiable2.SelectedIndexChanged
		' CSng then CShort rounds to even, so "2.5" gives 2. Above 10, with yaxo not "X", ex and
		' exx(inst) shrink to 95% of ex1.
		dicval = CShort(CSng(ListeModifiable2.Text))
		If dicval > 10 And yaxo <> "X" Then
			ex = ex1 * 0.95
			exx(inst) = ex1 * 0.95
		Else
		End If
	End Sub
	
    Private Sub ListeModifiable3_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListeModifiable3.TextChanged
        Dim msg406 As String
        Dim rep As Short

        If testpfm("std") = 1 And list_init(3) = 0 Then list_custom(3)

        ' Curve density is read only while check5 is checked, and tuncur changes only when
        ' cader4(2) is "cur". The selection handler below skips both the check5 and the numeric
        ' checks.
        If check5.CheckState = System.Windows.Forms.CheckState.Checked Then
            If Not isi13numerik(ListeModifiable3.Text) Then

                msg406 = mess(407, 0)
                rep = showmess(0, msg406 & " : densité courbes/curves density", MsgBoxStyle.Exclamation, "message")

            ElseIf cader4(2) = "cur" Then
                tuncur = CShort(ListeModifiable3.Text)
            End If
        End If
    End Sub
	
	Private Sub ListeModifiable3_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListeModifiable3.SelectedIndexChanged
		If cader4(2) = "cur" Then
			tuncur = CShort(ListeModifiable3.Text)
		End If
	End Sub
	
    Private Sub ListeModifiable4_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListeModifiable4.TextChanged
        Dim msg406 As String
        Dim rep As Short

        If testpfm("std") = 1 And list_init(4) = 0 Then list_custom(4)

        ' This follows the same rule as curve density, with tunax gated by cader4(1) being "ax".
        If check5.CheckState = System.Windows.Forms.CheckState.Checked Then
            If Not isi13numerik(ListeModifiable4.Text) Then

                msg406 = mess(407, 0)
                rep = showmess(0, msg406 & " : densité axes/axes density", MsgBoxStyle.Exclamation, "message")

            ElseIf cader4(1) = "ax" Then
                tunax = CShort(ListeModifiable4.Text)
            End If
        End If
    End Sub
	
	Private Sub ListeModifiable4_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListeModifiable4.SelectedIndexChanged
		If cader4(1) = "ax" Then
			tunax = CShort(ListeModifiable4.Text)
		End If
	End Sub
	
	Private Sub ListeModifiable5_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListeModifiable5.TextChanged
        ' The static fm counts calls across invocations. It starts as Nothing, which late-bound
        ' addition treats as 0, so the first call gives 1.
        Static fm As Object

        If program <> "center" Then Exit Sub

        fm = fm + 1
        Dim rep As Short
        ' The first "std" call fills the list and sets fm to 0, so that fill is not treated as a
        ' user edit.
        If testpfm("std") = 1 And list_init(5) = 0 Then
            list_custom(5) : fm = 0
        End If

        If fm = 0 Then Exit Sub

        ' lmodif5nochg skips exactly one change and then clears itself.
        If lmodif5nochg = 1 Then
            lmodif5nochg = 0
            Exit Sub
        Else
            valmod5 = ListeModifiable5.Text

            If valmod5 = "n/a" Then Exit Sub

            ' A trailing "*" is stripped and recorded in valmod5a, otherwise "#" is stored. For
            ' example, "3*" gives valmod5 "3" and valmod5a "*".
            If Strings.Right(valmod5, 1) = "*" Then
                valmod5 = Strings.Left(valmod5, Len(valmod5) - 1)
                valmod5a = "*"
            Else
                valmod5a = "#"
            End If

            If isi13numerik(valmod5) Then
                ' Column numbers outside 1..nbc only raise an informational message; valmod5 keeps
                ' the value.
                If CShort(valmod5) < 1 Or CShort(valmod5) > nbc Then
                    rep = showmess(0, mess(236, 0), MsgBoxStyle.Information, "information")
                End If
            End If
        End If

        ' Before the load completes, the selection handler is called directly.
        If Not f7_loaded Then listemodifiable5_SelectedIndexChanged(ListeModifiable5, New System.EventArgs())

    End Sub
End Class
