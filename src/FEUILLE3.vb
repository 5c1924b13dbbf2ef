' A data-entry dialog: the user types into Texte2 and confirms, cancels, closes, prints or ends,
' and each handler writes its outcome into shared module-level variables (intermed, varquit,
' msg743, impress and others) before unloading the form through frm_ausladen(3). The Load event
' runs initf3sicht and then mig_frm_load, which sets captions by language, position, control
' visibility (recorded in f3sicht) and an optional progress bar drawn on Image1. Prompt text is
' shown in RichText1p through rt_settext, which can color one marked span. FormClosing saves the
' position and widths that mig_frm_load and topwidth3 later reapply.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Math
Imports Microsoft.Win32 
Friend Class Feuille3
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed to mig_frm_close as the close reason when testpfm("frm") does not return 1.
    ''' </summary>
    Public Shared f3_unloadmode As Integer
    ''' <summary>
    ''' Set True at the end of the Load handler, once mig_frm_load has finished.
    ''' </summary>
    Public Shared f3_loaded As Boolean
    Public Shared f3_vloaded As Boolean
    Public Shared f3_loading As Boolean
    Public Shared f3_closed As Boolean

	''' <summary>
	''' Mirrors the box into noprogri as "o" or "n"; mig_frm_load reads noprogri back to set the
	''' check state on the next load.
	''' </summary>
	Private Sub Check1_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.CheckStateChanged
		If Check1.CheckState = System.Windows.Forms.CheckState.Checked Then
			noprogri = "o"
		Else
			noprogri = "n"
		End If
	End Sub
	
	''' <summary>
	''' An empty entry with antwort "O" hides the form, writes q and then message 743 into Texte1,
	''' and raises msg743 to "o"; the early exit skips the enapers update below.
	''' </summary>
	Private Sub commande1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande1.Click
		msg743 = ""
		If Texte2.Text = "" Then
			If UCase(antwort) = "O" Then
				Me.Hide()
                Texte1 = concatext(1, q)
                Texte1 = concatext(1, mess(743, 1))
                msg743 = "o"
                Exit Sub
			Else
                ' An empty entry without antwort "O" falls back to the default held in intermin.
                intermed = intermin
                frm_ausladen(3)
			End If 
		Else
			msg743 = ""
			intermed = Texte2.Text
            frm_ausladen(3)
		End If 
        ' Reached only on the two unloading paths, so enapers becomes 1 only after a real answer
        ' or the default was accepted.
        If reponse = 1 Then
            enapers = 1
        End If
	End Sub
	
	''' <summary>
	''' A right click in the "intero" program during the "coordinates" stage keeps prompting through
	''' evalutext until quit, cancel or a valid "P" or "C" entry; any other entry loops again.
	''' </summary>
	Private Sub Commande1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Commande1.MouseUp
		' MouseButtons.Right is &H200000, so this integer division yields 2 for a right click and
		' 1 for a left one.
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y
		Dim couk As Short
		Dim rintat As Integer
		Dim intermedR As String
        If program = "intero" And stagelist = "coordinates" And Button = 2 Then
            Do
                Texte1 = mess(986, 0)
                antwort = "o"
                Me.Hide()
                evalutext()
                If varquit = "O" Then Exit Do
                If intermed = "annul" Then Exit Do
                intermedR = UCase(intermed)
                If VB.Left(intermedR, 1) = "P" Or VB.Left(intermedR, 1) = "C" Then
                    Select Case VB.Left(intermedR, 1)
                        ' "P<n>" sets rintero to n directly, for example "P12" gives 12.
                        Case "P"
                            intermedR = VB.Right(intermedR, Len(intermedR) - 1)
                            If IsNumeric(intermedR) Then
                                rintero = Val(intermedR)
                                Exit Do
                            End If
                        ' "C<n>" with n not above nbc sums the nopi field of records 1 to n-1 read
                        ' from file number 2; "C3" gives nopi of record 1 plus record 2, while
                        ' "C1" runs no loop and gives 0.
                        Case "C"
                            intermedR = VB.Right(intermedR, Len(intermedR) - 1)
                            If IsNumeric(intermedR) Then
                                If Val(intermedR) <= nbc Then
                                    Dim dummy3(nbc) As Short
                                    rintat = 0
                                    For couk = 1 To Val(intermedR) - 1 Step 1
                                        FileGet(2, fiche2, couk)
                                        dummy3(couk) = fiche2.nopi
                                        rintat = rintat + dummy3(couk)
                                    Next couk
                                    rintero = rintat
                                    Exit Do
                                End If
                            End If
                    End Select
                End If
            Loop
        End If

	End Sub
	
	''' <summary>
	''' "annul" is the value the code after evalutext tests for, as in the right-click loop and
	''' Commande4_Click.
	''' </summary>
	Private Sub commande2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande2.Click
		msg743 = ""
        intermed = "annul"
        frm_ausladen(3)
	End Sub
	
	''' <summary>
	''' While closmes is not "n", a confirmation box is shown and only answer 1 resets the shared
	''' state; otherwise the form closes at once and closmes goes back to "o", so the next close
	''' asks again.
	''' </summary>
	Private Sub Commande3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande3.Click
		msg743 = ""
		If closmes <> "n" Then
            If showmess(1, mess(744, 0), 33, mess(745, 0)) = 1 Then
                frm_ausladen(3)
                reponse = 0
                repet = repet + 1
                varquit = "O"
                varcont = "N"
                final = "n"
                final2 = "n"
                program = "fin"
                pondu = "n"
                delta = 0
                epsilon = 0
                detec = 0
                ' The main form is unloaded too when it is loaded, ending the session.
                If Feuille1.f1_loaded Then
                    frm_ausladen(1)
                    Feuille1 = Nothing
                End If
            End If
		Else
			closmes = "o"
            frm_ausladen(3)
            If reponse = 1 Then
                enapers = 1
            End If
			reponse = 0
			repet = repet + 1
			varquit = "O"
			final = "n"
			final2 = "n"
			program = "fin"
			pondu = "n"
			delta = 0
			epsilon = 0
			detec = 0
            If Feuille1.f1_loaded Then
                frm_ausladen(1)
                Feuille1 = Nothing
            End If
		End If
	End Sub
	
	''' <summary>
	''' Printing unloads and reloads this form, prompts with message 746 and evaluates the answer:
	''' quitting in the "édition" program calls sortie, cancelling clears impress, and any other
	''' answer is copied into suite.
	''' </summary>
	Private Sub Commande4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande4.Click
		impress = "o"
        frm_ausladen(3)
        drz_load(3, 0)
        Texte1 = concatext(1, q + mess(746, 1))
        
		evalutext()
		If varquit = "O" Then
			If program = "édition" Then
				sortie()
			End If
		Else
			If intermed = "annul" Then
				impress = "n"
			Else
				suite = Texte2.Text
			End If
		End If
	End Sub
	
	''' <summary>
	''' Ending marks a quit and turns the progress display off by setting progril to "n" and
	''' noprogri to "o".
	''' </summary>
	Private Sub Commande5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande5.Click
		repet = repet + 1
		varquit = "O"
		progril = "n"
		noprogri = "o"
        frm_ausladen(3)
        
	End Sub
	
    ''' <summary>
    ''' Runs from the Load handler; when goflod reports the form as already loaded it returns after
    ''' only enrichme and redimrtf3 have run.
    ''' </summary>
    Friend Sub mig_frm_load()
		Dim lf, rpt As Single
		Dim cou As Short
		
		ReDim lhb(2)
		ReDim lhh(3)
		
		
		Dim fn As String = "mig_frm_load_f3"
		enrichme()
		redimrtf3()
		f3txt2 = "O"
		If goflod(3, 0) = "loaded" Then
			Exit Sub
		End If
        
        inifdim(3)
		preload(Me, 3)
		
		TopMost = True 
		AcceptButton = Commande1
		CancelButton = Commande2
		Text = mess(929, 0) & kaption
		
		Commande5.Enabled = False
		Commande6.Enabled = False
		Check1.Enabled = False
		Image1.Enabled = False
		
		Commande5.Visible = False
		' Each hidden control has its visibility stored as 0 or 1 in column 1 of f3sicht, at the
		' row found in column 2 of that control's slot.
		f3sicht(f3sicht(6, 2), 1) = 0
		Commande6.Visible = False
		f3sicht(f3sicht(7, 2), 1) = 0
		Check1.Visible = False
		f3sicht(f3sicht(10, 2), 1) = 0
		Image1.Visible = False
		f3sicht(f3sicht(1, 2), 1) = 0
		
		' Every control is resized and repositioned by the resise helpers, tagged with fn.
		For cou = 0 To Controls.Count - 1
            resisew(Controls.Item(cou), 1, fn)
            resiseh(Controls.Item(cou), 1, fn)
            resiset(Controls.Item(cou), 1, fn)
            resisel(Controls.Item(cou), 1, fn)
        Next cou

        If f3v2 = 0 Then
            fimensions(Me)
        End If
		bkcolor(Me)
		
		' Check1 is shown only when noprogri is exactly "o" or "n"; any other value leaves it
		' hidden.
		If noprogri = "o" Then
			Check1.Visible = True
			f3sicht(f3sicht(10, 2), 1) = 1
			Check1.CheckState = System.Windows.Forms.CheckState.Checked
		End If
		
		If noprogri = "n" Then
			Check1.Visible = True
			f3sicht(f3sicht(10, 2), 1) = 1
			Check1.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		
		' A zero leftf3 means no position was saved at close, so the form starts at the left edge.
		If leftf3 = 0 Then
			Me.Left = 0
		Else
			Me.Left = leftf3
		End If
		
		If langue = "F" Then
			Me.Text = Me.Text & " : entrée des données"
			' Below 800 vertical pixels the French captions are shortened so they fit the buttons.
			If resoh < 800 Then
				Commande2.Text = "annul."
				Commande3.Text = "fermer"
				Commande4.Text = "imprim."
				Commande5.Text = "fin"
			Else
				Commande2.Text = "annuler"
				Commande3.Text = "fermer"
				Commande4.Text = "imprimer"
				Commande5.Text = "fin"
			End If
		Else
			Me.Text = Me.Text & " : data entry"
			Commande2.Text = "cancel"
			Commande3.Text = "close"
			Commande4.Text = "print"
			Commande5.Text = "end"
		End If
		
		' With no saved top, the form is placed above the bottom of the primary screen by its own
		' height plus resov.
		If topf3 = 0 Then
            Me.Top = wxi(0, wqs(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - wqs(Me.Height) - resov, 1, "y")
		Else
			Me.Top = topf3
		End If
		
		' The bar is drawn only when progress is on and not suppressed; the limita test also
		' prevents a division by zero. The original height is kept in f3htbg before the form grows
		' by a third, and the filled box is Image1's width scaled by valeura over limita: width
		' 300, valeura 25 and limita 100 give 75.
		If progril = "o" And noprogri <> "o" Then
			If limita <> 0 Then
                
				f3htbg = Me.Height
				Me.Height = Me.Height * 1.33
				lf = (Image1.Width * valeura) / limita
				rpt = Image1.Height
                drz_line(31, 0, 0, 0, lf, rpt, 0, 1, QBColor(10), "BF")
			End If
		End If
		
        initevalu()
	End Sub


    Private Sub Feuille3_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Static er As Short
        initf3sicht()

        mig_frm_load()
        er += 1
        f3_loaded = True
        frm_undispose(3, 0)
    End Sub

    ''' <summary>
    ''' Layout is recomputed only while the form is visible and dimdone is 0; the Resize handler
    ''' clears dimdone to request it again.
    ''' </summary>
    Private Sub Feuille3_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If Me.Visible And dimdone = 0 Then
            dimensions(Me, 1)
        End If
    End Sub
	
	Private Sub Feuille3_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim ltest As String
		Dim retval as Short
		
		' The real close reason is used when testpfm("frm") returns 1, otherwise the stored
		' f3_unloadmode.
		If testpfm("frm") = 1 Then
			ltest = mig_frm_close(UnloadMode, 3)
		Else
			ltest = mig_frm_close(f3_unloadmode, 3)
		End If

        ' Saves geometry so mig_frm_load and topwidth3 can restore the same position and widths
        ' next time.
        topf3 = Me.Top
        leftf3 = Me.Left
        widthf3 = Me.Width
        cd1wd1 = Commande1.Width
        cd2wd1 = Commande2.Width
        cd3wd1 = Commande3.Width
        cd4wd1 = Commande4.Width
        cd5wd1 = Commande5.Width
        cd6wd1 = Commande6.Width

		Select Case retval
			Case 0
			Case 1
                varquit = "O"
			Case 6
                proxdye(Me)
			Case 99
				If spfm = 0 Then
					Me.Hide()
					evalutext()
				Else
					eventArgs.Cancel = True
				End If
		End Select
		
        ' Disposal and frm_dispose run only when the close was not cancelled.
        If Not eventArgs.Cancel Then
            MyBase.Dispose()
            frm_dispose(3)
        End If
	End Sub

    Private Sub Image1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Image1.Click
        Texte1 = concatext(1, mess(742, 1))

    End Sub

	Private Sub Feuille3_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        If Me.WindowState = System.Windows.Forms.FormWindowState.Normal Then
            dimdone = 0
            Me.Refresh()
        End If
	End Sub
	
	''' <summary>
	''' Enter in the entry box acts exactly like a Commande1 click.
	''' </summary>
	Private Sub Texte2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Texte2.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Return Then
            commande1_Click(Me.Commande1, New System.EventArgs())
        End If
	End Sub
    ''' <summary>
    ''' Places RichText1p exactly over Text1p so the two can be swapped without moving anything.
    ''' </summary>
    Sub redimrtf3()
        RichText1p.Height = Text1p.Height
        RichText1p.Width = Text1p.Width
        RichText1p.Top = Text1p.Top
        RichText1p.Left = Text1p.Left
    End Sub

    ''' <summary>
    ''' Shows the rich box and hides the plain one, recording both states in f3sicht.
    ''' </summary>
    Sub enrichme()
        initf3sicht()
        altvisible(1, 0)
    End Sub

    ''' <summary>
    ''' vf is treated as a Boolean, nonzero meaning visible; sync 0 switches both boxes in opposite
    ''' directions, any other value only the rich box.
    ''' </summary>
    Sub altvisible(ByRef vf As Short, ByRef sync As Short)
        If sync = 0 Then
            Text1p.Visible = compat_not(vf)
            RichText1p.Visible = vf
            f3sicht(f3sicht(0, 2), 1) = Bool2int(vf)
            f3sicht(f3sicht(9, 2), 1) = Bool2int(compat_not(vf))
        Else
            RichText1p.Visible = vf
            f3sicht(f3sicht(0, 2), 1) = Bool2int(vf)
        End If
    End Sub

    ''' <summary>
    ''' The alt and falt pairs convert between twips, the unit callers use, and pixels; at 96 DPI
    ''' 1440 twips are 96 pixels.
    ''' </summary>
    Sub altheight(ByRef vh As Single)
        RichText1p.Height = VB6.TwipsToPixelsY(vh)
    End Sub

    Sub altleft(ByRef vl As Single)
        RichText1p.Left = VB6.TwipsToPixelsX(vl)
    End Sub

    Sub alttop(ByRef vt As Single)
        RichText1p.Top = VB6.TwipsToPixelsY(vt)
    End Sub
    Sub altwidth(ByRef vw As Single)
        RichText1p.Width = VB6.TwipsToPixelsX(vw)
    End Sub
    Function faltheight() As Single
        faltheight = VB6.PixelsToTwipsY(RichText1p.Height)
    End Function
    Function faltleft() As Single
        faltleft = VB6.PixelsToTwipsX(RichText1p.Left)
    End Function
    Function falttop() As Single
        falttop = VB6.PixelsToTwipsY(RichText1p.Top)
    End Function
    Function faltwidth() As Single
        faltwidth = VB6.PixelsToTwipsX(RichText1p.Width)
    End Function
    Sub alttext(ByRef vt As String)
        rt_settext(vt)

    End Sub

    Function falttext() As String
        falttext = RichText1p.Text
    End Function
    ''' <summary>
    ''' Always returns 0; altforecolor only stores its color in f3t1p, which rt_settext applies to
    ''' the text.
    ''' </summary>
    Function faltforecolor() As Integer
        faltforecolor = 0
    End Function

    Sub altforecolor(ByRef vc As Integer)
        f3t1p = vc
    End Sub
    Function faltbackcolor() As Integer
        faltbackcolor = System.Drawing.ColorTranslator.ToOle(RichText1p.BackColor)
    End Function

    Sub altbackcolor(ByRef vc As Integer)
        RichText1p.BackColor = System.Drawing.ColorTranslator.FromOle(vc)
    End Sub
    Private Sub RichText1p_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RichText1p.TextChanged
    End Sub
    ''' <summary>
    ''' Marked text takes the form before, Chr(179), span, Chr(180), OLE color, Chr(180), after; the
    ''' markers and the color are dropped from the shown text and the span is colored. For "ab"
    ''' Chr(179) "XY" Chr(180) "255" Chr(180) "cd" the box shows "abXYcd" and characters 2 to 3 get
    ''' color 255.
    ''' </summary>
    Sub rt_settext(ByVal rt As String)
        Dim f1, f2, f3 As Short
        Dim col As Integer
        Dim col0, coule As String
        Dim rt2 As String
        Dim tsel, tlen As Short
        rt2 = (rt)
        f1 = InStr(rt2, Chr(179))
        f2 = InStr(rt2, Chr(180))
        f3 = InStrRev(rt2, Chr(180))
        If (f1 > 0 And f2 > 0 And f3 > 0) Then
            col = Mid$(rt2, f2 + 1, f3 - f2 - 1)
            coule = Mid(rt2, f1 + 1, f2 - f1 - 1)
            col0 = VB.Left(rt2, f1 - 1) & coule & VB.Right(rt2, Len(rt2) - f3)
            RichText1p.Text = col0
            ' The selection starts at the first occurrence of the span, so identical earlier text
            ' would be colored instead; when the shown text contains q the start is taken one
            ' character earlier.
            If InStr(col0, q) > 0 Then
                tsel = InStr(col0, coule) - 2
                tlen = Len(coule)
            Else
                tsel = InStr(col0, coule) - 1
                tlen = Len(coule)
            End If
            RichText1p.SelectionStart = tsel
            RichText1p.SelectionLength = tlen
            RichText1p.SelectionColor = System.Drawing.ColorTranslator.FromOle(col)
        Else
            RichText1p.Text = rt2
            RichText1p.SelectionStart = 0
            If f3t1p = 0 Then
                RichText1p.SelectionLength = 0
            Else
                RichText1p.SelectionLength = Len(rt2)
            End If
            RichText1p.SelectionColor = System.Drawing.ColorTranslator.FromOle(f3t1p)
        End If

    End Sub
    ''' <summary>
    ''' Reapplies the geometry saved at close; with no saved top the position is computed as in
    ''' mig_frm_load but through wxs.
    ''' </summary>
    Sub topwidth3()
        Dim cd2left, cd5right, fact3 As Single

        If topf3 = 0 Then
            Me.Top = wxs(0, wqs(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height) - resov, 0, "y")
        Else
            Me.Top = topf3
        End If

        ' Text boxes and the image scale by saved width over fwidth(3, 1), Texte2 at 95 percent of
        ' that: 600 over 400 gives 1.5, so a 200 wide Texte2 becomes 285.
        If widthf3 <> 0 Then
            Me.Width = widthf3
            Commande1.Width = cd1wd1
            Commande2.Width = cd2wd1
            Commande3.Width = cd3wd1
            Commande4.Width = cd4wd1
            Commande5.Width = cd5wd1
            Commande6.Width = cd6wd1
            fact3 = widthf3 / fwidth(3, 1)
            RichText1p.Width = RichText1p.Width * fact3
            Text1p.Width = Text1p.Width * fact3
            Text1m.Width = Text1m.Width * fact3
            Texte2.Width = Texte2.Width * fact3 * 0.95
            Image1.Width = Image1.Width * fact3
            ' The text boxes start right after Commande2, Commande4 follows Commande3, and Texte2
            ' starts at the larger of Commande4's right edge and that start.
            cd2left = Commande2.Left + cd2wd1
            Text1p.Left = cd2left
            RichText1p.Left = cd2left
            Text1m.Left = cd2left
            Commande4.Left = Commande3.Left + cd3wd1
            cd5right = Commande4.Left + cd4wd1
            Texte2.Left = maxums(cd5right, cd2left)
        End If
    End Sub

    ''' <summary>
    ''' go is disposed first whenever nogoobj returns 0; only value 1 then gives Image1 a new blank
    ''' bitmap of its current size.
    ''' </summary>
    Sub setbitmap(ByVal dst0 As Short)
        Dim cou As Short
        Dim itmp1, itmp2 As Short
        cou = dst0
        If nogoobj() = 0 Then
            go.Dispose()
            godisposed = True
        End If
        Select Case cou
            Case 1
                itmp1 = Image1.Width
                itmp2 = Image1.Height
                With Image1
                    .Image = New System.Drawing.Bitmap(itmp1, itmp2)
                End With
        End Select
    End Sub
End Class
