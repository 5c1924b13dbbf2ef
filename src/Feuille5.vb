' A form that shows text in Texte1 and lets the user close it, print it or pick a number, with its
' layout and captions driven by the global program and langue settings. Load runs mig_frm_load to
' set captions, then sets f5_loaded, and Resize does nothing until that flag is set. Printing goes
' through the clipboard: the selection, if any, is printed; otherwise a range of pages chosen in
' Feuille6's print dialog is built from Texte1 or écrand. FormClosing lets frm_unload's result
' decide whether the form is hidden, kept open or disposed.
Option Strict Off
Option Explicit On
Friend Class Feuille5
	Inherits System.Windows.Forms.Form
	Public Shared f5_unloadmode As Integer
	''' <summary>
	''' Set true by Feuille5_Load only after mig_frm_load has finished; Feuille5_Resize returns
	''' early until then.
	''' </summary>
	Public Shared f5_loaded As Boolean
	Public Shared f5_vloaded As Boolean
	Public Shared f5_loading As Boolean
	Public Shared f5_closed As Boolean


	Private Sub commande1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande1.Click
		
		ltimer2 = 0 - 1 'avoids timer loop before sortie sub (frm_unload) 10-97
		
		' In preview mode the printerobj1 window is hidden and unloaded as form 0; otherwise this
		' form hides itself and is unloaded as form 5.
		If preview = "o" Then
			printerobj1.Hide
            frm_ausladen(0)
		Else
			Me.Hide
			frm_ausladen(5)
        End If
        repet += 1 's001, w3005
    End Sub

    Private Sub commande2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande2.Click
        Dim ret As Short
        ' Caps the font size and page range outside "assist" mode, and sets how many écrand rows
        ' become pages.
        Dim cpt2max As Short = 3
		Dim amplitzmax As Short
        Dim anz1, jjj As Short
        Dim ok As String
        Dim zeichn, clipsel, tirets As String
        Dim clpbrdtxt As String
		Dim zeile(), lignes() As String
		Dim i As Short
        Dim s As String
        ' boute is still zero when tested below, so the print block is entered.
        Dim boute, src, ck As Short

		' In preview mode this button only disables printerobj4 and closes the pending print
		' document.
		If preview = "o" Then
			printerobj4.Enabled = False
			Call relachdc9()
			Call progapers()
			Call printer_enddoc()
		Else
10:
			' Pages are indexed from 1; in "assist" mode the highest reachable index is 12, which
			' fits this size.
			ReDim zeile(12)
14:
			Call Clipboard_Clear()

            clipsel = ""

			dialoc = "o"

			Call dialog_flags(6, 12291, "print")
15:
            ' The selection is round-tripped through the clipboard; a non-empty clipsel later
            ' selects printing the selection instead of a page range.
            s = Texte1.SelectedText
            Call clipboard_settext(s)
16:
            clipsel = clipboard_gettext()

			If boute <> 7 Then
60:
				On Error GoTo commande2_Click_Error
				Call choofont1(5, 1)
100:
				Feuille6.Dialogue1Font.MinSize = 1
                Feuille6.Dialogue1Print.PrinterSettings.MinimumPage = 1
110:
                If program = "assist" Then
                    ' The result is converted to Short with round-half-to-even: font size 8 gives
                    ' 10.5, stored as 10; size 10 gives 13.125, stored as 13 and later capped to
                    ' 12 at ToPage.
                    amplitzmax = 1.3125 * Feuille6.Dialogue1Font.Font.Size
                    If Texte1.Font.SizeInPoints < 9 Then
                        Feuille6.Dialogue1Font.MaxSize = 10
                        Feuille6.Dialogue1Print.PrinterSettings.MaximumPage = 10
					Else
                        Feuille6.Dialogue1Font.MaxSize = 12
                        Feuille6.Dialogue1Print.PrinterSettings.MaximumPage = 12
					End If
                Else
                    Feuille6.Dialogue1Font.MaxSize = cpt2max
                    Feuille6.Dialogue1Print.PrinterSettings.MaximumPage = cpt2max
                    ' Equals 0.45 times the font size; size 10 gives 4.5, stored as 4, then ToPage
                    ' is capped to cpt2max, giving 3.
                    amplitzmax = 1.2 * cpt2max / 8 * Feuille6.Dialogue1Font.Font.Size
                End If
120:
                Feuille6.Dialogue1Print.PrinterSettings.FromPage = 1
130:
140:
                Feuille6.Dialogue1Print.PrinterSettings.ToPage = Math.Min(amplitzmax, Feuille6.Dialogue1Print.PrinterSettings.MaximumPage)
145:
                On Error GoTo commande2_Click_Error
150:
                Call printdialog()

				'determines printout lenght
160:
                src = Feuille6.Dialogue1Print.PrinterSettings.FromPage
165:
                ck = Feuille6.Dialogue1Print.PrinterSettings.ToPage
180:
                numcop1 = Feuille6.Dialogue1Print.PrinterSettings.Copies
190:
                clpbrdtxt = ""
                If program = "assist" Then
                    ' The help text is shared out, line by line, over the pages that the dialog
                    ' offered at first (1 to amplitzmax, within the dialog's highest page).
                    lignes = Texte1.Lines
                    For jjj = 0 To UBound(lignes)
                        ' Multiplication binds tighter than \, so jjj times the page count is
                        ' divided by the line count. With 6 lines over 3 pages, jjj 0 to 5 gives
                        ' pages 1,1,2,2,3,3, and the last page never exceeds the page count.
                        anz1 = 1 + jjj * Math.Min(amplitzmax, Feuille6.Dialogue1Print.PrinterSettings.MaximumPage) \ (UBound(lignes) + 1)
                        zeile(anz1) = zeile(anz1) & lignes(jjj) & q
                    Next
                Else
                    ' ReDim without Preserve discards the earlier array; rows 1 to 3 are filled
                    ' from écrand.
                    ReDim zeile(cpt2max + 1) ' rel558

                    For jjj = 1 To cpt2max 'changed from amplitzmax cpt2max  18.02.92
                        zeile(jjj) = écrand(jjj)
                    Next

                End If
				dialoc = "n"

                tirets = Space(80)
                ' Ten copies of q followed by "fin. " close every printed text.
                zeichn = q & q & q & q & q & q & q & q & q & q
325:
				If clipsel <> "" Then
326:
					clpbrdtxt = clipsel
                    clpbrdtxt = clpbrdtxt & zeichn & "fin. "
					' mode is not reset in this method, so it stays "a" for later clicks.
					mode = "a" 's098c : point 5
327:
                Else
328:
330:
                    ' Pages src to ck come from the dialog; an index past zeile's upper bound
                    ' raises an error that goes to commande2_Click_Error.
                    For anz1 = src To ck
340:
                        clpbrdtxt = clpbrdtxt & zeile(anz1)
350:
                    Next anz1
                    clpbrdtxt = clpbrdtxt & zeichn & "fin. "
                End If
352:
                ' Each copy is printed and ended as its own document.
                For i = 1 To numcop1 'twice possible rel558b
354:
                    If mode <> "a" Then 'premier jet d'impression
358:
                        s = clpbrdtxt
                        Call printer_print(s, 0, 0)
364:
                    Else
366:
                        s = clpbrdtxt ' line above does not print beginning of string
                        Call printer_print(s, 0, 0)
368:
                    End If
380:
                    Call printer_enddoc()
390:
                Next i
395:
                Me.Hide()
                Call drz_showmodal(5, 0, 0)
                ' When testkit(2) is true, the method returns before the confirmation message.
                If testkit(2) Then Exit Sub
            End If
500:
            ' The confirmation is only shown when the selection, not a page range, was printed.
            If clipsel <> "" Then
                boute = showmess(0, mess(403, 0), 32, "confirmation")
                Me.Hide()
                Call drz_showmodal(5, 0, 0)
            End If
            repet += 1
        End If
	Exit Sub
' A return of 6 from showmess resumes after the failing statement; any other answer sets varquit
' and calls sortie.
commande2_Click_Error: 
650:
		Call errorplus()
		ok = ErrorToString() & msgplus
		ret = showmess(1, ok & mess(698, 0), 16 + 4, mess(37, 0))
		If ret = 6 Then
			Resume Next
		End If
		Resume varquit_label
varquit_label: 
660:
		varquit = "O"
		sortie()
700:
    End Sub

    Private Sub Commande3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande3.Click
        Dim nurm4 As String
        Dim rep As Short
        Dim csmd1, csmd2, csmd3 As String
        Dim csmd31, csmd32 As Single
		
		ok1: 
		csmd1 = mess(1149, 0)
		csmd2 = mess(1150, 0)
        csmd3 = lenmdl
		csmd31 = 0
		csmd32 = 0
		' Asks for a number with lenmdl as the default text.
		nurm4 = dinputbox(csmd1, csmd2, csmd3, csmd31, csmd32)
		If testkit(3) Then Exit Sub
		' An empty answer offers a retry: 6 loops back to ok1, anything else calls sortie1 and
		' leaves.
		If nurm4 = "" Then
            If showmess(1, mess(118, 0) & q & mess(97, 0), 4 + 32, mess(99, 0)) = 6 Then
				GoTo ok1
            Else
                Call sortie1()
                Exit Sub
            End If
        End If

        ' The answer must pass chekinteger for the range 1 to lenmdl; a reply of 7 leaves, any
        ' other reply asks again.
        If chekinteger(nurm4, 1, lenmdl) <> "ok" Then
			If showmess(1, mess(337, 0), 4 + 32, mess(98, 0)) = 7 Then
                Call sortie1()
                Exit Sub
            Else
                GoTo ok1
            End If
        Else
            nurmdl = nurm4
		End If

        ' When calvers returns 0, values above 2 are refused with a message and nurmdl is reset to
        ' 0.
        If calvers() = 0 And nurmdl > 2 Then
            rep = showmess(0, mess(1151, 0), 16 + 32 + 16, "information")
            nurmdl = 0
        End If
	End Sub


    Friend Sub mig_frm_load()
		
		Dim ok1, ok2, ok3, ok4, ok5, ok6 As String
        ' This repet is local, so the zero set at the end does not reach the counter raised by the
        ' Click handlers.
        Dim rep, repet As Short

        ' goflod returning "loaded" stops a second initialisation.
        If goflod(5, 0) = "loaded" Then Exit Sub
		
		'NOTE: The following procedure is required by the MIG FORM
        Call inifdim(5)
		Call preload(Me, 5)
		
		'FORM DESIGN
		
		Me.Text = mess(929, 0) & kaption
		
		'uses same bk and fk colors as in msform1
		
		Call bkcolor(Me)
		
		If langue = "F" Then
            ok1 = "fermer"
            ok2 = "imprimer"
            ok3 = "sélectionner"
            ok4 = " : aperçu avant impression"
            ok5 = "Base de données BMC"
            ok6 = " : résultats des calculs de désaisonalisation"
        Else
            ok1 = "close"
            ok2 = "print"
            ok3 = "select"
            ok4 = " : print preview"
            ok5 = "BMC database"
            ok6 = " : results of deseasoning calculation"
        End If

        Commande1.Text = ok1
        Commande2.Text = ok2
        Commande3.Text = ok3
        Commande1.Visible = True
        Commande2.Visible = True
		
		Select Case program
            ' "apersu" returns before dimensions is called, so that mode keeps its size as set by
            ' preload.
            Case "apersu"
                Me.Text = Me.Text & ok4
                nurmdl = 0
                ltimer2 = 0  's048, allows trace313 form3 to appear at program start-up
                Exit Sub
            Case "dbmdl"
                Me.Text = Me.Text & ok5
            Case "statistic3"
                Me.Text = Me.Text & ok6
            Case "assist"
                rep = showmess(0, mess(404, 0), 64, mess(37, 0))

        End Select

        Call dimensions(Me, 0)

        repet = 0
    End Sub

    Private Sub Feuille5_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        mig_frm_load()
        f5_loaded = True
        Call frm_undispose(5, 0)
	End Sub
	
    Private Sub Feuille5_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim strUnloadMode As String
        Dim x As Short
        Dim kk1 As String = "frm"
        ' testpfm decides whether the real CloseReason or the stored f5_unloadmode is passed to
        ' mig_frm_close.
        If testpfm(kk1) = 1 Then
            strUnloadMode = mig_frm_close(UnloadMode, 5)
        Else
            strUnloadMode = mig_frm_close(f5_unloadmode, 5)
        End If
        '-----------------------------------------------------------

        x = frm_unload(strUnloadMode)
        ' 6 hands the form to proxdye; 99 either hides it and shows it modally again or, when spfm
        ' is non-zero, cancels the close.
        Select Case x
            Case 6
                proxdye(Me)
            Case 99
                If spfm = 0 Then
                    Me.Hide()
                    Call drz_showmodal(5, 0, 0)
                Else
                    eventArgs.Cancel = True 's067 (prevents losing form after exiting trace313)
                End If
            Case Else
        End Select
        '---------------------------debut _form_unload
        If testkit(1) = True Then
        End If
        ' The form is only disposed and deregistered when no branch cancelled the close.
        If Not eventArgs.Cancel Then
            MyBase.Dispose()
            Call frm_dispose(5)
        End If
    End Sub

    Private Sub Feuille5_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' Static, so it counts Resize calls over the form's life; the first call after loading
        ' only rescales.
        Static initag As Short
        Dim r As Short
        Dim ok1 As String
11100:
        On Error GoTo lbl_error
11200:
11250:
        's001, form must be loaded before resizing
        If Not f5_loaded Then Exit Sub
11300:
        initag += 1

        Call drz_scalemode(5, 0, 1)
11400:
        If program = "center" Or program = "apersu" Then Exit Sub 's118
11500:
        If initag > 1 Then 's019b
11600:
            ' Positions at or below the wxl threshold leave the layout unchanged.
            If Me.Top >= wxl(0, 45000, 0, "y") Then Exit Sub 's116
11701:
            Texte1.Top = wxi(0, 10, 0, "y")
11702:
            Texte1.Left = wxi(0, 10, 0, "x")
11703:
            Texte1.Height = 0.95 * Height 's057
11704:
            Texte1.Width = Width - wxi(0, 1200, 0, "x")

            ' Trims the caption to six characters: "sélectionner" becomes "sélect." in French,
            ' while "select" stays unchanged.
            Commande3.Text = Strings.Left(Commande3.Text, 6)
            If langue = "F" Then Commande3.Text = Commande3.Text & "."
11800:
            ' The buttons share one size and the right edge; from the bottom, Commande2 sits 1000
            ' units up, Commande1 1500 and Commande3 2000.
            Commande1.SetBounds(Width - wxi(0, 1050, 0, "x"), Height - wxi(0, 1500, 0, "y"), wxi(0, 850, 0, "x"), wxi(0, 250, 0, "y"))
11900:
            Commande2.SetBounds(Width - wxi(0, 1050, 0, "x"), Height - wxi(0, 1000, 0, "y"), wxi(0, 850, 0, "x"), wxi(0, 250, 0, "y"))
12000:
            Commande3.SetBounds(Width - wxi(0, 1050, 0, "x"), Height - wxi(0, 2000, 0, "y"), wxi(0, 850, 0, "x"), wxi(0, 250, 0, "y"))
12100:
        Else
12200:
        End If
12300:
        Exit Sub

lbl_error:
12600:
        errorplus()
        ok1 = ErrorToString() & msgplus & mess(698, 0)
        r = showmess(1, ok1, 16 + 4, mess(37, 0))
        If r = 6 Then Resume Next
        Resume varquit_label
varquit_label:
12610:
        varquit = "O"
        sortie()
	End Sub

    Private Sub image1_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles image1.Paint
		Dim valtp As Short
        ' Redraws only when imprimif(0) is above 1; valtp is see in "pictur" mode, otherwise inst.
        If imprimif(0) > 1 Then
            If fonktion = "pictur" Then
                valtp = see
            Else
                valtp = inst
            End If
            lcheck = 0
            ' Drawing only happens for surface or polar output when bacpic is not "O".
            If (surface = "O" Or polar = "O") And bacpic <> "O" Then
                Call bkc2(1)
                Call prz_polygona(valtp, pzcase)
                Call drz_forecolor(51, 0, 0)
                Call selmod((valtp))
                Call drz_forecolor(51, 0, 0)
                Call lastlin(valtp, 0, 0)
                Call comment(lblanc, cblanc, 0, 1)
            End If
        End If
    End Sub


End Class
