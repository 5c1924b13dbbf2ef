' Manages a grid of points (abscissa, ordinate, curve number, point number) kept in random-access
' files 1, 2 and 3, with files 4 and 5 supplying blank and extra records. The user adds points by
' typing values into Text5 and clicking Commande10 once per value. The grid can be paged with four
' buttons or the slider, filtered by a criteria dialog, copied to the clipboard, and converted
' between a day number and day, month and year. The shared slider_* fields are copied onto slider1
' during loading. Most behaviour also depends on module-level state such as tra, tramax,
' applycrit, sel2000, supdelf8, nbc and numrec, which these handlers read and update in turn.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class Feuille8
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Used by FormClosing as the close reason whenever testpfm("frm") is not 1, so it must be set
	''' before the form is closed by code.
	''' </summary>
	Public Shared f8_unloadmode As Integer
	Public Shared f8_loaded As Boolean
	Public Shared f8_vloaded As Boolean
	Public Shared f8_loading As Boolean
	Public Shared f8_closed As Boolean
    ''' <summary>
    ''' The four slider_* values are copied onto slider1 at the end of mig_frm_load, so they must be
    ''' set before the form loads to take effect.
    ''' </summary>
    Public Shared slider_visible As Boolean
    Public Shared slider_enabled As Boolean
    Public Shared slider_minimum As Integer
    Public Shared slider_maximum As Integer
    '
    Dim readabs As String
    ''' <summary>
    ''' Records which navigation button (11 to 14) ran last; each of those handlers sets it before
    ''' doing its work.
    ''' </summary>
    Dim cmdnav As String
    ''' <summary>
    ''' Hover counter for coche3. Mouse movement starts it at 1, timer1 advances it once per tick,
    ''' and past 10 it puts coche3 into the Indeterminate state.
    ''' </summary>
    Dim coltime1 As Short
    ''' <summary>
    ''' Last CheckState that the coche3 handler acted on. mig_frm_load sets it to -1, which matches
    ''' no real state, so the first change after loading is always handled.
    ''' </summary>
    Dim recchkcas3 As Short
	''' <summary>
	''' Flips f8autosize: "o" or empty becomes "n", and anything else becomes "o". timer1 resizes
	''' the grid on every tick while the value is not "n".
	''' </summary>
	Private Sub Check1_Click()
		If f8autosize = "o" Or f8autosize = "" Then
			f8autosize = "n"
		Else
			f8autosize = "o"
		End If
	End Sub
	
	''' <summary>
	''' In update mode, a double click in the grid edits the row instead of only showing a message.
	''' Checking the box turns on the mode matching the list kind chosen in List1 ("pnt" for points,
	''' "pds" for weights); unchecking turns off both modes.
	''' </summary>
	Private Sub Coche1_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles coche1.CheckStateChanged
		If coche1.CheckState = System.Windows.Forms.CheckState.Checked Then
			If supdelf8 = "pnt" Then
				cmajpnt = "o"
			End If
			If supdelf8 = "pds" Then
				cmajpds = "o"
			End If
		Else
			cmajpds = "n"
			cmajpnt = "n"
		End If
	End Sub
	
	''' <summary>
	''' Same toggle as Check1_Click. Starting from an empty f8autosize, the first change sets "n",
	''' which stops the automatic resize in timer1.
	''' </summary>
	Private Sub Coche2_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche2.CheckStateChanged
		If f8autosize = "o" Or f8autosize = "" Then
			f8autosize = "n"
		Else
			f8autosize = "o"
		End If
	End Sub
	
	''' <summary>
	''' Three-state colour switch for Frame3, Frame6 and Frame7: unchecked paints them white,
	''' checked restores bkcol0, and indeterminate lets the user pick a colour with Feuille6's
	''' colour dialog.
	''' </summary>
	Private Sub Coche3_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles coche3.CheckStateChanged
        On Error GoTo err_coche3_Click
        ''  recupere valeur precedente
        If Me.coche3.CheckState = recchkcas3 Then Exit Sub
        '
        If Me.coche3.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            Me.Frame3.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
            Me.Frame6.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
            Me.Frame7.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        End If
        If Me.coche3.CheckState = System.Windows.Forms.CheckState.Checked Then
            Me.Frame3.BackColor = System.Drawing.ColorTranslator.FromOle(bkcol0)
            Me.Frame6.BackColor = System.Drawing.ColorTranslator.FromOle(bkcol0)
            Me.Frame7.BackColor = System.Drawing.ColorTranslator.FromOle(bkcol0)
        End If
        ' dialoc is "o" only while the dialog is open. A chosen colour whose OLE value is 0 fails
        ' the c > 0 test and leaves the frames unchanged.
        If Me.coche3.CheckState = System.Windows.Forms.CheckState.Indeterminate Then
            dialoc = "o"
            Feuille6.Dialogue1Color.ShowDialog(feuille0)
            Dim c As Integer = System.Drawing.ColorTranslator.ToOle(Feuille6.Dialogue1Color.Color)
            dialoc = "n"
            If c > 0 Then
                Me.Frame3.BackColor = System.Drawing.ColorTranslator.FromOle(c)
                Me.Frame6.BackColor = System.Drawing.ColorTranslator.FromOle(c)
                Me.Frame7.BackColor = System.Drawing.ColorTranslator.FromOle(c)
            End If
        End If
        ' Saved only after a successful pass. The error path jumps over it, so after a failure the
        ' same state is handled again next time.
        recchkcas3 = Me.coche3.CheckState 'ajout 1211
        '
        Exit Sub
' Any error resumes at label 2000, which ends the sub. Frames not yet recoloured keep their old
' colour and no message is shown.
err_coche3_Click:
1999:   Resume 2000
2000:
    End Sub
	''' <summary>
	''' Starts the hover delay only if it is idle, so continued movement over coche3 does not
	''' restart the count that timer1 is advancing.
	''' </summary>
	Private Sub coche3_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles coche3.MouseMove
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y
		If coltime1 = 0 Then
			coltime1 = 1
		End If
	End Sub
	
	''' <summary>
	''' Accepts a whole day from 1 to 31 and clears anything else. For example, "12.5" gives Val
	''' 12.5, which differs from Int 12.5 = 12, so the box is cleared. majcd9 then re-evaluates
	''' whether date-to-number conversion is allowed.
	''' </summary>
	Private Sub combo1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.TextChanged
        On Error GoTo err_combo1_Keypress
        Dim Combo1_Renamed As String
        Dim j2 As Double
        Combo1_Renamed = ""
        If isi13numerik(Me.Combo1.Text) Then
            j2 = VB.Val(Me.Combo1.Text)
            If j2 = VB.Int(j2) Then
                If j2 >= 1 And j2 <= 31 Then
                    Combo1_Renamed = "ok"
                End If
            End If
        End If
        '
        If Combo1_Renamed <> "ok" Then Me.Combo1.Text = ""
        majcd9()
        Exit Sub
' On error the box is cleared and error handling is switched off for the rest of the sub.
err_combo1_Keypress:
260:    Resume 270
270:    Me.Combo1.Text = ""
280:    On Error GoTo 0
        Exit Sub
    End Sub
	''' <summary>
	''' Same check as combo1_TextChanged, but for a whole month from 1 to 12.
	''' </summary>
	Private Sub combo2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo2.TextChanged
        On Error GoTo err_combo2_Click
        Dim Combo2_Renamed As String
        Dim j2 As Double
        Combo2_Renamed = ""
        If isi13numerik(Me.Combo2.Text) Then
            j2 = VB.Val(Me.Combo2.Text)
            If j2 = VB.Int(j2) Then
                If j2 >= 1 And j2 <= 12 Then
                    Combo2_Renamed = "ok"
                End If
            End If
        End If
        '
        If Combo2_Renamed <> "ok" Then Me.Combo2.Text = ""
        majcd9()
        Exit Sub
err_combo2_Click:
360:    Resume 370
370:    Me.Combo2.Text = ""
380:    On Error GoTo 0
        Exit Sub
    End Sub
	''' <summary>
	''' List1 sets supdelf8, and that value decides whether points or weights are added. For points,
	''' Text5 gets focus and Frame4 is enabled first, so the entry fields are ready for Commande10.
	''' </summary>
	Private Sub commande1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande1.Click
		If supdelf8 = "pnt" Then
			Me.Text5.Focus()
			Frame4.Enabled = True
            addpnts4mig()
		ElseIf supdelf8 = "pds" Then 
            addpds()
		End If
	End Sub
	
	''' <summary>
	''' Adds points through a dialogue spread over several clicks. Each click takes the Text5 value
	''' into gridval, and two clicks (abscissa, then ordinate) make one point. The Static locals
	''' keep the batch across clicks: ncheckz is the point number shown to the user, col10 and col11
	''' count the points still to enter, coi10 and coi11 keep the starting counts for display,
	''' varfix stays 0 until the batch size is known, and mixo is "o" when a new curve is added
	''' after existing ones.
	''' </summary>
	Private Sub Commande10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande10.Click
		Static coi11 As Short
		Static col11 As Short
		Static ncheckz As Short
		Static col10 As Short
		Static coi10 As Short
		Static varfix As Short
		Static nbpoints As String
		Static val2 As String
		Static xj As String
		Static mixo As String
		Static nbajout As String
		Dim av As String
		Dim nz As Integer
		Dim incremz As Short
		'
		Dim rep1 As Short
		Dim rep2 As Short
		Dim nomi As String
		Dim j1 As Short
		Dim j2 As Integer
		Dim nr2kren As Integer
		Dim filrcord As Short
		Dim nord2 As Integer
		Dim j3 As Integer
		Dim i As Short
		Dim sboxr As Short
		Dim nord As Integer
        ' The typed value is moved out of Text5 and the box is cleared at once, so the next click
        ' reads a fresh entry.
        gridval = Me.Text5.Text
		Me.Text5.Text = ""
		Me.Text5.Focus()
		' nz is a fresh local on every click, so this branch always runs. It records Text4's
		' background before L0 recolours it, and that colour is put back on Text4 and Text5 when
		' the batch ends.
		If nz = 0 Then
			If System.Drawing.ColorTranslator.ToOle(Me.Text4.BackColor) <> 15724527 Then
				nz = System.Drawing.ColorTranslator.ToOle(Me.Text4.BackColor)
			Else
				nz = 15724527
			End If
		End If
		'
		''
		If ncheckz = 0 Then
			' ncheckz is 0 only on the first click of a batch, since it is Static and is set back
			' to 0 when a batch finishes.
			' That click sets up reading of the abscissa.
			nbpoints = ""
			nbajout = ""
			varfix = 0
			mixo = "n"
			ncheckz = 1
			readabs = "o"
		End If
        'ajout pour caracteres g () et menu contextuel
L0:
        ' Highlights the entry boxes and re-enables entry, then goes to the dispatch at L3, which
        ' picks L1 or the ordinate loop from readabs.
        Me.Frame4.Enabled = True
        Me.Commande10.Enabled = True
        Me.Text4.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFF)
        Me.Text5.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFF)
        Me.Text5.ForeColor = System.Drawing.ColorTranslator.FromOle(&H8000)
        GoTo L3
' Reads the abscissa. If it is empty, showmess either ends the click (return 1) or flags a quit.
' If it is not numeric, a return of 6 lets the user retype and any other answer abandons the click
' at L8.
L1:
        xj = gridval
        If xj = "" Then
            If showmess(1, mess(4, 0), 49, mess(99, 0)) = 1 Then Exit Sub
            varquit = "O"
            repet = repet + 1
            Exit Sub
        End If
        If (isi13numerik(xj) = False) Then
            If showmess(1, mess(8, 0), 36, mess(98, 0)) = 6 Then
                Exit Sub
            Else
                GoTo L8
            End If
        End If
' The abscissa is accepted. The mode switches to ordinate, Text4 prompts with point number
' ncheckz, and the click ends; the next click supplies the ordinate.
L2:
        readabs = "n"
        Me.Text4.Text = mess(5, 0) & Space(2) & CStr(ncheckz) & av
        Exit Sub
' Dispatch point. With readabs "o" the abscissa is read; otherwise control falls into the ordinate
' loop.
L3:
        If readabs = "o" Then
            GoTo L1
        End If
        ' This loop runs at most once, because each path either leaves the sub or sets readabs
        ' back to "o". Errors on the ordinate send control to L2, which prompts for the same point
        ' again.
        Do While readabs = "n"
            val2 = gridval
            If val2 = "" Then
                If showmess(1, mess(4, 0), 49, mess(99, 0)) = 1 Then
                    GoTo L2
                Else
                    varquit = "O"
                    repet = repet + 1
                    Exit Sub
                End If
            End If
            If isi13numerik(val2) = False Then
                If showmess(1, mess(8, 0), 36, mess(98, 0)) = 6 Then
                    GoTo L2
                Else
                    GoTo L8
                End If
            End If
            readabs = "o"
        Loop
        '
        'désactiver fonctions, combo,txt6
        Me.Commande10.Enabled = False
        Me.Frame4.Enabled = False
        '
        '
        If varfix = 0 Then
            If FreeFile() = 1 Then
                rep2 = popena(0, "111000", 0)
                If testkit(4) = True Then Exit Sub
            End If
            If nbc = 0 Then
                titre = dinputbox(mess(133, 0), mess(426, 0), mess(120, 0), 0, 0)
                If testkit(3) = True Then Exit Sub
                fiche3.titri = titre
                nomi = dinputbox(mess(288, 0), mess(426, 0), mess(671, 0), 0, 0)
                If testkit(3) = True Then Exit Sub
                fiche2.nomi = nomi
                sboxr = showmess(1, mess(137, 0), 36, mess(426, 0))
                If sboxr = 6 Then
                    fiche3.ponderi = "O"
                End If
                fiche2.npndi = 0
                gpond()
                If testkit(1) = True Then GoTo L8
            Else
                If showmess(1, mess(6, 0), 292, mess(37, 0)) <> 6 Then
                    GoTo L6
                End If
                mixo = "o"
                nomi = dinputbox(mess(288, 0), mess(426, 0), mess(671, 0), 0, 0)
                If testkit(3) = True Then Exit Sub
                fiche2.nomi = nomi
                fiche2.npndi = 0
                gpond()
                If testkit(1) = True Then GoTo L8
            End If
            ' Starts a new curve. nbc grows by one, ReDim Preserve extends nop, npnd and npndc
            ' while keeping the earlier curves' entries, numbering starts at 1, and the new curve
            ' count is saved in record 1 of file 3.
            nbc = nbc + 1
            ReDim Preserve nop(nbc)
            ReDim Preserve npnd(nbc)
            ReDim Preserve npndc(nbc)
            nop(nbc) = 1
            j2 = nop(nbc)
            j1 = nbc
            fiche3.nbci = nbc
            FilePut(3, fiche3, 1)
            Call ef_update(3, -1)
' Asks how many points the new curve gets and repeats until a numeric value of at least 1 is
' given. "0" only shows an information message and asks again. A "No" (7) to an error message
' flags a quit.
L4:
            nbpoints = dinputbox(mess(7, 0) & nbc, mess(100, 0), "1", 0, 0)
            If testkit(3) = True Then Exit Sub
            If nbpoints = "" Then
                If showmess(1, mess(101, 0), 36, mess(98, 0)) = 6 Then
                    GoTo L4
                Else
                    varquit = "O"
                    repet = repet + 1
                    Exit Sub
                End If
            ElseIf (isi13numerik(nbpoints) = False) Then
                If showmess(1, mess(8, 0), 36, mess(98, 0)) = 7 Then
                    varquit = "O"
                    repet = repet + 1
                    Exit Sub
                End If
                GoTo L4
            ElseIf CSng(nbpoints) < 1 Then
                If nbpoints <> "0" Then
                    If showmess(1, mess(9, 0), 36, mess(98, 0)) = 7 Then
                        varquit = "O"
                        repet = repet + 1
                        Exit Sub
                    End If
                Else
                    rep1 = showmess(0, mess(864, 0), 64, mess(98, 0))
                End If
                GoTo L4
            End If
            ' CShort rounds the text, so "2.7" gives col10 = 3. coi10 keeps that starting count so
            ' majtext4 can show the total.
            col10 = CShort(nbpoints)
            coi10 = col10
            GoTo L7
' Appends to curve nbc. Its stored point count is read from file 2, and numbering continues one
' past it.
L6:
            FileGet(2, fiche2, nbc)
            nop(nbc) = fiche2.nopi
            nop(nbc) = nop(nbc) + 1
' Asks how many more points to append. Unlike L4, "0" is accepted here, and it means only this one
' point is added.
L5:
            nbajout = dinputbox(mess(7, 0) & nbc, mess(10, 0), "0", 0, 0)
            If testkit(3) = True Then Exit Sub
            If nbajout = "" Then
                If showmess(1, mess(101, 0), 36, mess(98, 0)) = 6 Then
                    GoTo L5
                Else
                    varquit = "O"
                    repet = repet + 1
                    Exit Sub
                End If
            ElseIf (isi13numerik(nbajout) = False) Then
                If showmess(1, mess(8, 0), 36, mess(98, 0)) = 7 Then
                    varquit = "O"
                    repet = repet + 1
                    Exit Sub
                End If
                GoTo L5
            ElseIf CSng(nbajout) < 1 And nbajout <> "0" Then
                If showmess(1, mess(9, 0), 36, mess(98, 0)) = 7 Then
                    varquit = "O"
                    repet = repet + 1
                    Exit Sub
                End If
                GoTo L5
            End If
            col11 = CShort(nbajout)
            coi11 = col11
            j2 = nop(nbc)
            j1 = nbc
L7:
        Else
            numrec = numrec + 1
            nop(nbc) = nop(nbc) + 1
            j2 = nop(nbc)
            j1 = nbc
        End If
        ' Saves the curve's new point count in file 2. The min and max tracking treats a bound
        ' that is still Nothing as unset, so the first value seeds it and later values only widen
        ' it. param3 reads these bounds when the form closes.
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(255, 255, 255))
        Text3.Text = ""
        fiche2.nopi = nop(nbc)
        FilePut(2, fiche2, nbc)
        Call ef_update(2, -1)
        fiche.absc = xj
        If IsNothing(mindat) Then
            mindat = Val(xj)
        Else
            If Val(xj) < mindat Then
                mindat = Val(xj)
            End If
        End If
        If IsNothing(maxdat) Then
            maxdat = Val(xj)
        Else
            If Val(xj) > maxdat Then
                maxdat = Val(xj)
            End If
        End If
        fiche.ordo = val2
        If IsNothing(minord) Then
            minord = Val(val2)
        Else
            If Val(val2) < minord Then
                minord = Val(val2)
            End If
        End If
        If IsNothing(maxord) Then
            maxord = Val(val2)
        Else
            If Val(val2) > maxord Then
                maxord = Val(val2)
            End If
        End If
        ' Tags the point with its curve and point number. calcnumpos1 turns the curve and record
        ' count into the record number used in file 1.
        fiche.ordcorb = nbc
        fiche.ordpnt = nop(nbc)
        nr2kren = calcnumpos1(nbc, numrec)
        FileGet(3, fiche3, 1)
        ' This applies only when file 3's header enables a filter on the X axis and ascp of the
        ' filter position is at least 45. A nonzero deposi result has its last digit stored in the
        ' point; for example, 12 stores "2".
        If fiche3.filtri <> "n" And fiche3.axefili = "X" And ascp(fiche3.filposi) >= 45 Then
            filrcord = deposi(fiche3.filposi)
            If filrcord Then
                fiche.Filter_Renamed = VB.Right(CStr(filrcord), 1)
            End If
            fiche3.filpnti = fiche.absc
        End If
        ' The point record, the updated header and the counters nopi2 and rajou are written before
        ' the grid is touched. The ef_update calls follow each write to its file.
        FilePut(1, fiche, nr2kren)
        nopi2 = nopi2 + 1
        rajou = rajou + 1
        Call ef_update(1, -1)
        FilePut(3, fiche3, 1)
        Call ef_update(3, -1)
        emptyl = "n"
        ' Reuses an existing grid row when the grid already has more rows than numrec; otherwise a
        ' tab-separated row is appended.
        If Grid1.Rows > numrec Then
            Call newrow(CShort(Me.Grid1.Rows), numrec, CSng(xj), CSng(val2), j1, j2)
        Else
            Grid1.AddItem(numrec & vbTab & xj & vbTab & val2 & vbTab & j1 & vbTab & j2)
        End If
        Grid1.Refresh()
        ' Later points of a batch count down col10 first, then col11. Each decrement prompts for
        ' the next point and ends the click, and the batch finishes only when both counters are 0.
        If varfix > 0 Then
            If col10 >= 1 Then
                col10 = col10 - 1
                ncheckz = ncheckz + 1
                majtext4(ncheckz, coi11, coi10)
                Exit Sub
            Else
                incremz = 1
            End If
            '
            If col11 >= 1 Then
                col11 = col11 - 1
                ncheckz = ncheckz + 1
                majtext4(ncheckz, coi11, coi10)
                Exit Sub
            Else
                incremz = 1
            End If
        End If
        '
        If varfix = 0 Then
            If col10 >= 1 Or col11 >= 1 Then
                varfix = varfix + 1
                If col11 >= 1 Then
                    col11 = col11 - 1
                End If
                If col10 >= 1 Then
                    col10 = col10 - 1
                End If
                ncheckz = ncheckz + 1
                majtext4(ncheckz, coi11, coi10)
                Exit Sub
            End If
            If col11 = 0 Then incremz = 1
        End If
        '
        If incremz = 1 Then
            repaj = repaj + 1
            If mixo = "o" And nbc > 1 Then
                nord = 104 + (nbc - 1) * 62 + 2 + (numrec - CShort(nbpoints) - 2) * 30
                nord2 = 104 + nbc * 62 + 2 + (numrec - CShort(nbpoints) - 2) * 30
                For j3 = 1 To numrec - CShort(nbpoints) - 1
                    FileGet(1, fiche, nord - (j3 - 1) * 30)
                    FilePut(1, fiche, nord2 - (j3 - 1) * 30)
                Next j3
            End If
            nord = 104 + nbc * 62 + 2 + numrec * 30
            Call regallf7(numpnd, nord, 1)
            '
            'reecriture blank feuillet 4&6 fiche1    97/09/04
            nord = 104 + nbc * 62 + 2 + rajou * 30 + 4 + numpnd * 14
            Seek(1, nord)
            For i = 1 To 25
                If xcom <> "1" Then
                    FileGet(4, fiche4, i)
                    FilePut(1, fiche4, -1)
                Else
                    FileGet(4, fiche6, i)
                    FilePut(1, fiche6, -1)
                End If
            Next i
            ' blank fiche5
            FilePut(1, blanc(5), -1, False)
            For sboxr = 1 To nbtun
                FileGet(5, fiche5, sboxr)
                FilePut(1, fiche5, -1)
            Next sboxr
            ' Restores the grid layout, the buttons and Text4's colour. Setting ncheckz back to 0
            ' makes the next click start a new batch.
            Call adaptgrid(numrec)
            'activer fonctions grid,txt6
            Commande2.Enabled = True
            Commande5.Enabled = True
            Commande6.Enabled = True
            Commande7.Enabled = True
            Me.Text4.BackColor = System.Drawing.ColorTranslator.FromOle(nz)
            Text4.Text = ""
            Text5.BackColor = System.Drawing.ColorTranslator.FromOle(nz)
            ncheckz = 0
        End If
        Exit Sub
' Exit used when a prompt is refused. The Static locals keep their values, so readabs and ncheckz
' decide what the next click does.
L8:
    End Sub
    ''' <summary>
    ''' Goes to the first page. minslider moves the slider to its minimum, and c16click or c11click
    ''' redraws the page depending on whether criteria are applied.
    ''' </summary>
    Private Sub Commande11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande11.Click
        cmdnav = "11"
        minslider()
        If applycrit = "o" Then 'si criteres
            c16click() 'evaluer critres voir plus bas
        Else
            c11click()
        End If
    End Sub
    ''' <summary>
    ''' Goes one page back, but only when tra is above 0. majslider steps the slider without
    ''' triggering another page change, and the grid is emptied and refilled with operat(4), or with
    ''' operat(8) when sel2000 is set.
    ''' </summary>
    Private Sub Commande12_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande12.Click
        'gaffe slider1
        On Error GoTo err_Commande12_Click
        Dim av As String
        '
        cmdnav = "12"
        '
        If tra > 0 Then
            majslider(-1, 12) ''devalider les chg sur le slider1
            suplines() 'effacer contenu grid1
            gridrows()   'remplir grid1
            If sel2000 = "" Then
                Call drz_mousepointer(0, 0, 11)
                fill_lines(operat(4)) 'affichage
            Else
                Call drz_mousepointer(0, 0, 11)
                fill_lines(operat(8)) 'affichage2
            End If
            majsize(0)
            '
10303:      If tra > 0 Then
                Commande11.Enabled = True
                Commande12.Enabled = True
                Commande13.Enabled = True
                Commande14.Enabled = True
            Else
                Commande11.Enabled = False
                Commande12.Enabled = False
                Commande13.Enabled = True
                Commande14.Enabled = True
            End If
            Call drz_mousepointer(0, 0, 0)
        End If
        Exit Sub
' A return of 6 from the error message resumes after the failing statement. Any other answer flags
' a quit, restores the pointer and calls sortie.
err_Commande12_Click:
10503:  errorplus()
        av = ErrorToString() & msgplus & ". "
        av = av & mess(257, 0)
        av = showmess(1, av, 36, mess(98, 0))
        If av = 6 Then
            Resume Next
        End If
        Resume 10603
10603:  repet = repet + 1
        varquit = "O"
        Call drz_mousepointer(0, 0, 0)
        Call sortie()
    End Sub
    ''' <summary>
    ''' Mirror of Commande12: goes one page forward while tra is below tramax, fills with operat(3)
    ''' or operat(7), and disables next and last once tra reaches tramax.
    ''' </summary>
    Private Sub Commande13_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande13.Click
        cmdnav = "13"
        On Error GoTo err_Commande13_Click
        Dim av As String
        '
        If tra < tramax Then
            majslider(1, 13) ''devalider les chg sur le slider1
            suplines() 'effacer contenu grid1
            gridrows()   'remplir grid1
            If sel2000 = "" Then
                Call drz_mousepointer(0, 0, 11)
                fill_lines(operat(3)) 'affichage
            Else
                Call drz_mousepointer(0, 0, 11)
                fill_lines(operat(7)) 'affichage2
            End If
            majsize(0)
            '
10300:      If tra < tramax Then
                Commande11.Enabled = True
                Commande12.Enabled = True
                Commande13.Enabled = True
                Commande14.Enabled = True
            Else
                Commande11.Enabled = True
                Commande12.Enabled = True
                Commande13.Enabled = False
                Commande14.Enabled = False
            End If
            Call drz_mousepointer(0, 0, 0)
        End If
        Exit Sub
err_Commande13_Click:
10500:  errorplus()
        av = ErrorToString() & msgplus & ". "
        av = av & mess(257, 0)
        av = showmess(1, av, 36, mess(98, 0))
        If av = 6 Then
            Resume Next
        End If
        Resume 10600
10600:  repet = repet + 1
        varquit = "O"
        Call drz_mousepointer(0, 0, 0)
        Call sortie()
    End Sub
    ''' <summary>
    ''' Goes to the last page without any bound check. The grid is filled with operat(14) under
    ''' criteria, or operat(5) otherwise, and the previous and first buttons are enabled.
    ''' </summary>
    Private Sub Commande14_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande14.Click
        'gaffe slider1
        On Error GoTo err_Commande14_Click
        cmdnav = "14"
        Dim av As String
        maxslider()
        suplines() 'effacer contenu grid1
        gridrows()   'remplir grid1
        Call drz_mousepointer(0, 0, 11)
        If applycrit = "o" Then 'si criteres applique
            fill_lines(operat(14))  'affichage3
        Else
            fill_lines(operat(5))   'affichage
        End If
        majsize(0)
        Commande11.Enabled = True
        Commande12.Enabled = True
        Commande13.Enabled = False
        Commande14.Enabled = False
        Call drz_mousepointer(0, 0, 0)
        Exit Sub
err_Commande14_Click:
10501:  errorplus()
        av = ErrorToString() & msgplus & ". "
        av = av & mess(257, 0)
        av = showmess(1, av, 36, mess(98, 0))
        If av = 6 Then
            Resume Next
        End If
        Resume 10601
10601:  repet = repet + 1
        varquit = "O"
        Call drz_mousepointer(0, 0, 0)
        Call sortie()
    End Sub
    ''' <summary>
    ''' Opens the criteria dialog through sboxs, which fills mycrit(1..14). A return other than 1
    ''' only shows a message. Each bound is built from three entries as mantissa and exponent text;
    ''' for example, 3, 25 and 2 give "3.25e2", which Val reads as 325 whatever the locale.
    ''' </summary>
    Private Sub Commande15_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande15.Click
        Dim d2 As Integer
        Dim av As Short
        Dim j1 As Integer
        '
        mycrit = New Short(14) {}
        Me.Text4.Text = ""
        For j1 = 1 To 14
            mycrit(j1) = 0
        Next j1
        av = sboxs(ascp(langue), calvers, mycrit) 'sboxMM
        If av <> 1 Then
            MsgBox("erreur de liaison", MsgBoxStyle.Information, "information")
        Else
            Dim xp1 As Double
            Dim xp2 As Double
            Dim yp1 As Double
            Dim yp2 As Double
            Dim fv1 As String
            Dim fv2 As String
            Dim fv3 As String
            Dim fv4 As String
            fv1 = mycrit(1) & "." & mycrit(2) & "e" & mycrit(3)
            xp1 = Val(fv1)
            fv2 = mycrit(4) & "." & mycrit(5) & "e" & mycrit(6)
            yp1 = Val(fv2)
            fv3 = mycrit(7) & "." & mycrit(8) & "e" & mycrit(9)
            xp2 = Val(fv3)
            fv4 = mycrit(10) & "." & mycrit(11) & "e" & mycrit(12)
            yp2 = Val(fv4)
            jv1 = 0
            jv0 = 0
            ' Checks every record. mycrit(13) picks the test on the abscissa and mycrit(14) the
            ' test on the ordinate. A point that fails either test counts in jv0, and one that
            ' passes both counts in jv1. A code outside the listed cases performs no test, so that
            ' axis passes.
            For j1 = 1 To numrec
                d2 = calcnumpos1(nbc, j1)
                FileGet(1, fiche, d2)
                Select Case mycrit(13)
                    Case 60 ' inf
                        If fiche.absc >= xp1 Then
                            jv0 = jv0 + 1
                            GoTo saut_affx
                        End If
                    Case 61 ' egal
                        If fiche.absc <> xp1 Then
                            jv0 = jv0 + 1
                            GoTo saut_affx
                        End If
                    Case 62 ' sup
                        If fiche.absc <= xp1 Then
                            jv0 = jv0 + 1
                            GoTo saut_affx
                        End If
                    Case 121 ' inf ou egal
                        If fiche.absc > xp1 Then
                            jv0 = jv0 + 1
                            GoTo saut_affx
                        End If
                    Case 123 ' sup ou egal
                        If fiche.absc < xp1 Then
                            jv0 = jv0 + 1
                            GoTo saut_affx
                        End If
                    ' "Between" keeps bounds inclusive, so with xp1=1 and xp2=5 a value of 5
                    ' passes. The excluded case rejects both bounds.
                    Case 91 ' entre
                        If fiche.absc < xp1 Or fiche.absc > xp2 Then
                            jv0 = jv0 + 1
                            GoTo saut_affx
                        End If
                    Case 93 ' exclu
                        If fiche.absc <= xp1 Or fiche.absc >= xp2 Then
                            jv0 = jv0 + 1
                            GoTo saut_affx
                        End If
                End Select
                Select Case mycrit(14)
                    Case 60 ' inf
                        If fiche.ordo >= yp1 Then
                            jv0 = jv0 + 1
                            GoTo saut_affx
                        End If
                    Case 61 ' egal
                        If fiche.ordo <> yp1 Then
                            jv0 = jv0 + 1
                            GoTo saut_affx
                        End If
                    Case 62 ' sup
                        If fiche.ordo <= yp1 Then
                            jv0 = jv0 + 1
                            GoTo saut_affx
                        End If
                    Case 121 ' inf ou egal
                        If fiche.ordo > yp1 Then
                            jv0 = jv0 + 1
                            GoTo saut_affx
                        End If
                    Case 123 ' sup ou egal
                        If fiche.ordo < yp1 Then
                            jv0 = jv0 + 1
                            GoTo saut_affx
                        End If
                    Case 91 ' entre
                        If fiche.ordo < yp1 Or fiche.ordo > yp2 Then
                            jv0 = jv0 + 1
                            GoTo saut_affx
                        End If
                    Case 93 ' exclu
                        If fiche.ordo <= yp1 Or fiche.ordo >= yp2 Then
                            jv0 = jv0 + 1
                            GoTo saut_affx
                        End If
                End Select
                jv1 = jv1 + 1
saut_affx:
            Next j1
            ' Shows the bounds and both counts in Text4, with labels in French unless langue is
            ' "A". q separates the lines.
            If UCase(langue) <> "A" Then
                Text4.Text = xp1 & " - " & xp2 _
                & " : " & yp1 & " - " & yp2
                Text4.Text = Text4.Text & q & "nbr pts trouvés" & "=" & jv1
                Text4.Text = Text4.Text & q & "nbr pts rejetés" & "=" & jv0
            Else
                Text4.Text = xp1 & " - " & xp2 _
                & " : " & yp1 & " - " & yp2
                Text4.Text = Text4.Text & q & "nbr pts found" & "=" & jv1
                Text4.Text = Text4.Text & q & "nbr pts rejected" & "=" & jv0
            End If
            ' Applying criteria is allowed only if at least one point matched.
            If jv1 > 0 Then
                Commande16.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Applies the criteria. Navigation is disabled first, and DoEvents lets the disabled buttons
    ''' and the Text3 notice repaint before evalcrit and c16click do the long work.
    ''' </summary>
    Private Sub Commande16_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande16.Click
        applycrit = "o"
        applycol()  'griser couleurs coches
        minslider()
        Text3.Text = mess(367, 0) 'rappel critères
        Commande11.Enabled = False
        Commande12.Enabled = False
        Commande13.Enabled = False
        Commande14.Enabled = False
        System.Windows.Forms.Application.DoEvents()
        evalcrit()
        c16click()
        aplcritbtn()
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Removes the criteria by clearing applycrit and sel2000. The original display, operat(10), is
    ''' restored and previous and first are disabled.
    ''' </summary>
    Private Sub Commande17_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande17.Click
        On Error GoTo err_Commande17_Click
        Dim av As String
        '
        applycrit = ""
        sel2000 = ""
        applycol()  'griser couleurs coches
        minslider()
        '
        Call adaptgrid(numrec)
        Call drz_mousepointer(0, 0, 11)
        fill_lines(operat(10)) 'affichage original
        majsize(0)
        Commande11.Enabled = False
        Commande12.Enabled = False
        '
        aplcritbtn()
        '
        Call drz_mousepointer(0, 0, 0)
        Exit Sub
err_Commande17_Click:
9050:   errorplus()
        av = ErrorToString() & msgplus & ". "
        av = av & mess(257, 0)
        av = showmess(1, av, 36, mess(98, 0))
        If av = 6 Then
            Resume Next
        End If
        Resume 11600
11600:  repet = repet + 1
        varquit = "O"
        Call drz_mousepointer(0, 0, 0)
        Call sortie()
    End Sub
    ''' <summary>
    ''' Deletes points or weights according to the kind chosen in List1. Nothing happens when no
    ''' kind is set.
    ''' </summary>
    Private Sub commande2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande2.Click
        If supdelf8 = "pnt" Then
            delpnts()
        ElseIf supdelf8 = "pds" Then
            delpds()
        End If
    End Sub
    ''' <summary>
    ''' Closes and unloads the form. param3 first settles the axis flags. A regroup runs if any of
    ''' updated(1), (2) or (7) is -1, and checkemptyf runs otherwise.
    ''' </summary>
    Private Sub Commande3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande3.Click
        On Error GoTo err_Commande3_Click
        Dim av As Short
        origin = ""
        Call param3()
        '90/01/09 ajout regroup sinon tableau et tableau sur feuil2 pas pareil
        If updated(1) = -1 Or updated(2) = -1 Or updated(7) = -1 Then
            regroupall3()
        Else
            checkemptyf()
        End If
        repet = repet + 1
        frm_ausladen(8)
        varquit = "O"
        Exit Sub
' Error 30015 is skipped with Resume Next. Any other error is shown and the sub ends without
' finishing the close.
err_Commande3_Click:
        '
500:
        If Err.Number = 30015 Then Resume Next
        av = showmess(0, mess(591, 0) & ErrorToString(), 64, "information")
    End Sub
    ''' <summary>
    ''' Same closing steps as Commande3, except the grid is emptied first and the form is only
    ''' hidden, not unloaded.
    ''' </summary>
    Private Sub Commande4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande4.Click
        origin = ""
        suplines()
        param3()
        '90/01/09 ajout regroup sinon tableau et tableau sur feuil2 pas pareil
        If updated(1) = -1 Or updated(2) = -1 Or updated(7) = -1 Then
            regroupall3()
        Else
            checkemptyf()
        End If
        repet = repet + 1
        varquit = "O"
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Copies the grid selection as tab-separated text. If the confirmation returns 2, the form is
    ''' hidden and shown again modally, and the copy then goes ahead unless testkit(2) stops it.
    ''' </summary>
    Private Sub Commande5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande5.Click
        'copier
        Dim clip As String
        Dim a As String
        Dim tab As String
        If showmess(1, mess(55, 0), 33, "message") = 2 Then
            Me.Hide()
            Call drz_showmodal(8, 0, 0)
        Else
        End If
        If testkit(2) = True Then Exit Sub
        '--------------------------------------------
        'gestion selection
        tab = vbCrLf
        a = vbTab
        clip = ""
        Dim j1, j2 As Short
        Dim c1, c2, i1 As Short
        Dim i2 As Short
        c1 = Grid1.Col
        c2 = Grid1.ColSel
        i1 = Grid1.Row
        i2 = Grid1.RowSel
        '
        clip = a
        For j1 = c1 To c2
            Grid1.Col = j1
            Grid1.Row = 0
            clip = clip & Grid1.Text
            If j1 <> c2 Then
                clip = clip & a
            End If
        Next j1
        clip = clip & tab
        ' Grid1.Col and Grid1.Row are moved to read each cell and are left on the last cell read.
        For j2 = i1 To i2
            Grid1.Col = 0
            Grid1.Row = j2
            clip = clip & Grid1.Text & a
            For j1 = c1 To c2
                Grid1.Col = j1
                Grid1.Row = j2
                clip = clip & Grid1.Text
                If j1 <> c2 Then
                    clip = clip & a
                End If
            Next j1
            clip = clip & tab
        Next j2
        '--------------------------------------------
        Call clipboard_settext(clip)
        Me.Hide()
        Call drz_showmodal(8, 0, 0)
    End Sub
    ''' <summary>
    ''' Switches to linking. A regroup runs first if file 1's data changed, and the form is hidden;
    ''' it is shown again modally only when the answer is not 6.
    ''' </summary>
    Private Sub Commande6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande6.Click
        origin = "grille"
        If updated(1) = -1 Then regroupall3()
        If showmess(1, mess(56, 0), 36, mess(11, 0)) = 6 Then
            Me.Hide()
        Else
            Me.Hide()
            Call drz_showmodal(8, 0, 0)
        End If
    End Sub
    ''' <summary>
    ''' Asks for a statistics choice from 1 to 3 until chekinteger accepts it. A "No" (7) to the
    ''' error message leaves through sortie1.
    ''' </summary>
    Private Sub Commande7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande7.Click
        Dim av As String
        origin = "grille"
        If updated(1) = -1 Then regroupall3()
L0:     av = dinputbox(mess(712, 0), mess(713, 0), "1", 0, 0)
        If testkit(3) = True Then Exit Sub
        '        Version francaise :  1= régression linéaire, 2=Classement
        '        , 3=Désaisonnalisation   - english:   1= linear regression ,
        '        2=Sorting , 3= de-seasonization
        If chekinteger(av, 1, 3) = "ok" Then
            Select Case CShort(av)
            Case 1
                Call regression()
            Case 2
                Call regclass()
            Case 3
                Call désaison()
            End Select
        Else
            If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
                Call sortie1()
                Exit Sub
            End If
            GoTo L0
        End If
    End Sub
    ''' <summary>
    ''' Converts the day number in Text2 into day, month and year using calcul. Setting the combos
    ''' and Text1 triggers their TextChanged checks, which then enable Commande9 through majcd9.
    ''' </summary>
    Private Sub Commande8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande8.Click
        Dim jj2 As Integer
        Dim kj As String
        Dim an As Integer
        Dim mois As Short
        Dim jour As Short
        Dim av As Short
        Dim a As String
        '
        a = Text2.Text
        If isi13numerik(a) Then
            jj2 = a
            kj = jj2
            an = calcul.year2(jj2)
            mois = calcul.month2(jj2)
            jour = calcul.day2(jj2)
            Combo1.Text = CStr(jour)
            Combo2.Text = CStr(mois)
            Text1.Text = CStr(an)
        Else 'non numerik
            av = showmess(0, mess(285, 0) & q & mess(1177, 0), 16, mess(98, 0))
        End If
    End Sub
    ''' <summary>
    ''' Converts day, month and year into a day number. Int truncates each field, so "12.9" counts
    ''' as day 12. Only the day range 1 to 31 and the month range 1 to 12 are checked here.
    ''' </summary>
    Private Sub Commande9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande9.Click
        Dim sm1 As Short
        Dim sm2 As Short
        Dim av As Short
        Dim i1 As Integer
        Dim i2 As Integer
        '
        If isi13numerik(Combo1.Text) And isi13numerik(Combo2.Text) And isi13numerik(Text1.Text) Then
            sm1 = VB.Int(CDbl(Combo1.Text))
            sm2 = VB.Int(CDbl(Combo2.Text))
            i1 = VB.Int(CDbl(Text1.Text))
            If sm1 >= 1 And sm1 <= 31 And sm2 >= 1 And sm2 <= 12 Then
                i2 = calcul.prog1nnj(sm1, sm2, i1)
                Text2.Text = CStr(i2)
                ' While Commande10 waits for an abscissa, the day number is also placed in Text5
                ' so it can be entered as that value.
                If readabs = "o" Then
                    Text5.Text = CStr(i2)
                End If
            Else
                av = showmess(0, mess(285, 0), 16, mess(98, 0))
            End If
        Else 'non numerik
            av = showmess(0, mess(285, 0), 16, mess(98, 0))
        End If
    End Sub
    ''' <summary>
    ''' Builds the form. recchkcas3 is reset before the early exit, so it is reset even when goflod
    ''' reports the form as already loaded. Texts are chosen from langue, and buttons that need
    ''' valid input start disabled.
    ''' </summary>
    Friend Sub mig_frm_load()
        recchkcas3 = -1
        '
        If goflod(8, 0) = "loaded" Then
            Exit Sub
        End If
        'mise aux dimensions chaines 
        Call inifdim(8)
        Call preload(Me, 8)
        '--------------------------
        Me.Text = mess(929, 0) & kaption
        '
        Call alignme(Me, Me.Width, Me.Height, 2)

        Call dimensions(Me, 0)

        Call bkcolor(Me)
        ' List1 indexes are fixed: 0 is blank, 1 is points, and 2 is weights, present only when
        ' calvers is 1. List1_SelectedIndexChanged relies on these positions.
        List1.Items.Insert(0, "")
        List1.Items.Insert(1, "points")
        If langue = "F" Then
            Me.Text = Me.Text & " : grille"
            Commande1.Text = "ajouter"
            Commande2.Text = "supprimer"
            Commande3.Text = "fermer"
            Commande5.Text = "copier"
            Commande6.Text = "liaison"
            Commande7.Text = "statistiques"
            coche1.Text = "mise à jour"
            Label1.Text = "jour :"
            Label2.Text = "mois :"
            Label3.Text = "an :"
            Label4.Text = "nombre :"
            Commande8.Text = "nombre -> date"
            Commande9.Text = "date -> nombre"
            If calvers = 1 Then
                List1.Items.Insert(2, "poids")
            End If
        Else
            Me.Text = Me.Text & " : grid"
            Commande1.Text = "add"
            Commande2.Text = "delete"
            Commande3.Text = "close"
            Commande5.Text = "copy"
            Commande6.Text = "link"
            Commande7.Text = "statistics"
            coche1.Text = "update"
            Label1.Text = "day :"
            Label2.Text = "month :"
            Label3.Text = "year :"
            Label4.Text = "number :"
            Commande8.Text = "number -> date"
            Commande9.Text = "date -> number"
            If calvers = 1 Then
                List1.Items.Insert(2, "weights")
            End If
        End If
        Call f8disablero(f8alter)
        If spfm = 1 Then
            Call list1_custom()
        End If
        '
        Dim val1 As Short
        ' Fills the day and month lists with 1 to 31 and 1 to 12, the same ranges the TextChanged
        ' checks accept.
        For val1 = 1 To 31
            Me.Combo1.Items.Add(CStr(val1))
        Next val1
        For val1 = 1 To 12
            Me.Combo2.Items.Add(CStr(val1))
        Next val1
        '
        Me.Frame1.BackColor = System.Drawing.ColorTranslator.FromOle(&H4080FF)
        Coche2.Text = ""
        coche3.Text = ""
        Me.ToolTip1.SetToolTip(Me.coche1, mess(1132, 0))
        Me.ToolTip1.SetToolTip(Me.Coche2, mess(1131, 0))
        Me.ToolTip1.SetToolTip(Me.coche3, mess(1138, 0))
        Me.ToolTip1.SetToolTip(Me.List1, mess(1133, 0))
        Me.ToolTip1.SetToolTip(Me.Commande15, mess(1134, 0))
        Me.ToolTip1.SetToolTip(Me.Commande16, mess(1135, 0))
        Me.ToolTip1.SetToolTip(Me.Commande17, mess(1136, 0))
        Dim nc2 As Boolean
        nc2 = True
        Commande7.Enabled = False

        If calvers() = 0 Then
            coche1.Enabled = False
        End If
        Commande8.Enabled = False
        Commande9.Enabled = False
        Commande10.Enabled = False
        Commande16.Enabled = False
        Commande17.Enabled = False
        Dim nq As Boolean
        nq = True
        ' The slider is configured last from the shared fields, so their values at load time
        ' decide its range.
        slider1.Visible = slider_visible
        slider1.Enabled = slider_enabled
        slider1.Minimum = slider_minimum
        slider1.Maximum = slider_maximum
        'end Load Form
        '
    End Sub
    ''' <summary>
    ''' f8_loaded becomes True only after mig_frm_load has run.
    ''' </summary>
    Private Sub Feuille8_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        mig_frm_load()
        f8_loaded = True
        Call frm_undispose(8, 0)
    End Sub
    ''' <summary>
    ''' dimdone is cleared by Resize, so the layout is recomputed once on the first paint after each
    ''' resize while the form is visible.
    ''' </summary>
    Private Sub Feuille8_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If Me.Visible = True And dimdone = 0 Then
            Call dimensions(Me, 1)
        End If
        If t5focus = 1 Then
            Me.Text5.Focus()
        End If
    End Sub
    ''' <summary>
    ''' mig_frm_close maps the close request to a reason code. "ui" saves and lets the form close.
    ''' "system" and "undef" ask first: a return of 6 saves and calls proxdye, and any other answer
    ''' either hides and reshows the form or, when testpfm("std") is not 0, cancels the close.
    ''' </summary>
    Private Sub Feuille8_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim retour As String
        On Error GoTo err_Feuille8_QueryUnload
        If testpfm("frm") = 1 Then
            retour = mig_frm_close(UnloadMode, 8)
        Else
            retour = mig_frm_close(f8_unloadmode, 8)
        End If
        If retour = "ui" Then
            If updated(1) = -1 Or updated(2) = -1 Or updated(7) = -1 Then
                regroupall3()
            Else
                checkemptyf()
            End If
            repet = repet + 1
            varquit = "O"
            modlaunch = ""
        ElseIf retour = "system" Or retour = "undef" Then
            'Feuille8 unloading with unloadmode 1
1:          If showmess(1, mess(845, 0), 4148, mess(11, 0)) = 6 Then
                If updated(1) = -1 Or updated(2) = -1 Or updated(7) = -1 Then
                    regroupall()
                End If
                Call proxdye(Me)
            Else
                If testpfm("std") = 0 Then
                    Me.Hide()
                    Call drz_showmodal(8, 0, 0)
                Else
                    eventArgs.Cancel = True
                    Exit Sub
                End If
            End If
        ElseIf retour = "code" Then
            'programmatic unload ???
        Else
            'programmatic unload ???
        End If
        GoTo suite
' A return of 6 from the error message resumes after the failing statement. Otherwise a quit is
' flagged and sortie runs before the dispose steps.
err_Feuille8_QueryUnload:
555:    If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
560:        Resume Next
        End If
        Resume 565
565:    repet = repet + 1
        varquit = "O"
        Call sortie()
' testkit(1) can stop the dispose. Otherwise the form is disposed and frm_dispose(8) is told it is
' gone.
suite:
        If testkit(1) = True Then Exit Sub
        Me.Dispose()
        frm_dispose(8)
    End Sub
    ''' <summary>
    ''' Forces a repaint so that Feuille8_Paint recomputes the layout.
    ''' </summary>
    Private Sub Feuille8_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        dimdone = 0
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Edits a grid cell by double click. In point update mode, columns 1 to 4 go to majpnts. In
    ''' weight update mode, column 5 adds a weight when the cell is empty; otherwise the abscissa
    ''' from column 1 and the number in column 3 are passed to watmaj.
    ''' </summary>
    Private Sub grid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Grid1.DblClick
        Dim vfx As Short
        Dim vp1 As Short
        Dim sboxr As Short
        Dim m As String
        Dim xc As Single
        Dim yc As Single
        Dim v1 As Integer
        '
        'si modif texte grid1
        vfx = Grid1.Col
        If cmajpnt = "o" And (vfx >= 1 And vfx <= 4) Then
            Call majpnts()
            Exit Sub
        End If
        If cmajpds = "o" And vfx = 5 Then
            m = Grid1.Text
            If m = "" Then
                Call addpds()
            Else
                yc = CSng(m)
                Grid1.Col = 1
                xc = CSng(Grid1.Text)
                Grid1.Col = 3
                vp1 = Grid1.Text
                ' A positive watmaj result updates that weight. Otherwise a nonzero weight shows
                ' an error, and a zero weight is added as a new one.
                v1 = watmaj(vp1, xc, yc)
                If v1 > 0 Then
                    Call majpds(vp1, v1, xc)
                Else
                    If yc <> 0 Then
                        sboxr = showmess(0, mess(1114, 0), 16, mess(98, 0))
                    Else
                        Call addpds()
                    End If
                End If
            End If
            Exit Sub
        End If
        ' With no update mode active, a double click on columns 1 to 5 only shows a message.
        If vfx >= 1 And vfx <= 5 Then
            sboxr = showmess(0, mess(1111, 0), 64, mess(98, 0))
        Else
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Resolves axis flags still marked "t" in file 3's header. An axis gets "o" when the absolute
    ''' value of its minimum is larger than its span and the span is nonzero. For example, 1000 to
    ''' 1010 gives 1000 &gt; 10, so "o"; 0 to 10 gives "n". The header is rewritten only if a flag
    ''' changed.
    ''' </summary>
    Private Sub param3()
        Dim lc1 As String
        FileGet(3, fiche3, 1)
        lc1 = ""
        If fiche3.chvarxi = "t" Then
            If Math.Abs(mindat) > Math.Abs(maxdat - mindat) And maxdat - mindat <> 0 Then
                chvarx = "o"
            Else
                chvarx = "n"
            End If
            fiche3.chvarxi = chvarx
            lc1 = "o"
        End If
        If fiche3.chvaryi = "t" Then
            If Math.Abs(minord) > Math.Abs(maxord - minord) And maxord - minord <> 0 Then
                chvary = "o"
            Else
                chvary = "n"
            End If
            fiche3.chvaryi = chvary
            lc1 = "o"
        End If
        If lc1 = "o" Then
            FilePut(3, fiche3, 1)
            Call ef_update(3, -1)
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Index 0 disables add, delete and update. Index 1 selects points and index 2 selects weights
    ''' through supdelf8.
    ''' </summary>
    Private Sub List1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.SelectedIndexChanged
        If List1.SelectedIndex = 0 Then
            Commande1.Enabled = False
            Commande2.Enabled = False
            coche1.Enabled = False
        Else
            Commande1.Enabled = True
            Commande2.Enabled = True
            coche1.Enabled = True
            If List1.SelectedIndex = 1 Then
                supdelf8 = "pnt"
            End If
            If List1.SelectedIndex = 2 Then
                supdelf8 = "pds"
            End If
        End If
    End Sub
    ''' <summary>
    ''' A non-empty slider Tag makes the event do nothing, so code can move the slider without
    ''' redrawing.
    ''' </summary>
    Private Sub Slider1_scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles slider1.Scroll
        '
        Static incremz As Integer
        Static incremz2 As Integer
        Dim ln6 As Short
        '
        On Error GoTo err_slider1_Scroll
        Dim av As String
        If Me.slider1.Tag = "" Then
            ' Reaching an end one step from the last position counts as a single page step; a
            ' larger jump goes straight to the first or last page. Either way the button handler
            ' redraws the page, and this handler exits.
            If Me.slider1.Value = Me.slider1.Maximum Then
                If lastpos = Me.slider1.Maximum - 1 Then
                    Me.Commande13_Click(Commande13, New System.EventArgs)
                Else
                    Me.Commande14_Click(Commande14, New System.EventArgs)
                End If
                Exit Sub
            ElseIf Me.slider1.Value = Me.slider1.Minimum Then
                If lastpos = Me.slider1.Minimum + 1 Then
                    Me.Commande12_Click(Commande12, New System.EventArgs)
                Else
                    Me.Commande11_Click(Commande11, New System.EventArgs)
                End If
                Exit Sub
            End If
        Else
            Exit Sub
        End If
        ' Small page counts (tramax of 10 or less) and pending programmatic changes (cmajtra "o")
        ' skip the redraw and only record the position.
        If tramax <= 10 Or cmajtra = "o" Then
            GoTo 11150
        End If
        '
        If cmajtra <> "o" Then
            ' The page follows the slider proportionally. For example, tramax=50, Value=30 and
            ' Maximum=100 give Int(50 * 0.3) = 15.
            tra = VB.Int(tramax * (Me.slider1.Value / Me.slider1.Maximum))
            strok = VB.Int(ln6 * ((Me.slider1.Value) / Me.slider1.Maximum))
        End If
        '
        incremz2 = tra
        ' incremz keeps the page drawn last, so staying on page 0 when page 0 was already drawn
        ' does not redraw the grid.
        If incremz2 = 0 And incremz = 0 Then
            GoTo 11150
        End If
        '
        suplines()
        Call drz_mousepointer(0, 0, 11)
        gridrows()   'remplir grid1
        If applycrit = "o" Then 'si criteres applique
            fill_lines(operat(13))  'affichage3
        Else
            fill_lines(operat(12))   'affichage
        End If
        majsize(0)
        '
        If tra > 0 Then
            Commande11.Enabled = True
            Commande12.Enabled = True
        Else
            Commande11.Enabled = False
            Commande12.Enabled = False
        End If
        If tra < tramax Then
            Commande13.Enabled = True
            Commande14.Enabled = True
        Else
            Commande13.Enabled = False
            Commande14.Enabled = False
        End If
        '
11100:  Call drz_mousepointer(0, 0, 0)
        incremz = incremz2 'sauve dernière valeur affinchée
11150:  cmajtra = "n"
        lastpos = Me.slider1.Value
        '
        Exit Sub
err_slider1_Scroll:
11501:  errorplus()
        av = ErrorToString() & msgplus & ". "
        av = av & mess(257, 0)
        av = showmess(1, av, 36, mess(98, 0))
        If av = 6 Then
            Resume Next
        End If
        Resume 11601
11601:  repet = repet + 1
        varquit = "O"
        Call drz_mousepointer(0, 0, 0)
        Call sortie()
    End Sub
    ''' <summary>
    ''' Keeps only whole years by clearing non-integers such as "2001.5". Non-numeric text is left
    ''' in place, and majcd9 then decides whether Commande9 is enabled.
    ''' </summary>
    Private Sub Text1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.TextChanged
        'monobjet text1
        'garde que les entiers
        On Error GoTo err_text1_Change
        Dim j2 As Double
        If isi13numerik(Me.Text1.Text) Then
            j2 = VB.Val(Me.Text1.Text)
            If j2 = VB.Int(j2) Then
            Else
                Me.Text1.Text = ""
            End If
        Else
            '
        End If
        majcd9()
        'fin text1change
        Exit Sub
err_text1_Change:
50:     Resume 60
60:     Me.Commande9.Enabled = False
70:     On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Enables number-to-date conversion for an integer day number and disables it for non-numeric
    ''' text. A numeric non-integer leaves the button as it was.
    ''' </summary>
    Private Sub Text2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.TextChanged
        'monobjet text2
        On Error GoTo err_text2_Change
        Dim j2 As Double
        If isi13numerik(Me.Text2.Text) Then
            j2 = VB.Val(Me.Text2.Text)
            If j2 = VB.Int(j2) Then
                'jour mois an
                Commande8.Enabled = True
            End If
        Else
            Commande8.Enabled = False
        End If
        Exit Sub
err_text2_Change:
150:    Resume 160
160:    Me.Commande9.Enabled = False
170:    On Error GoTo 0
        Exit Sub
    End Sub
    ''' <summary>
    ''' Enables Commande9 only when day, month and year are all non-empty. The TextChanged handlers
    ''' clear invalid days, months and fractional years.
    ''' </summary>
    Sub majcd9()
        If Combo1.Text <> "" And Combo2.Text <> "" And Text1.Text <> "" Then
            Commande9.Enabled = True
        Else
            Commande9.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' On every tick the grid is resized while autosize is on. Text3 gets dispname's text when jtim
    ''' passes 20, which happens every 21 ticks.
    ''' </summary>
    Private Sub timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Static jtim As Short
        jtim = jtim + 1
        Dim np As String
        If jtim > 20 Then
            np = dispname()
            If np <> "" Then
                Text3.Text = np
            End If
            jtim = 0
        End If
        If f8autosize <> "n" Then
            majsize(1)
        End If
        ' Once started at 1, the hover counter reaches 11 after ten ticks. coche3 then turns
        ' Indeterminate, which opens the colour dialog through its handler.
        If coltime1 >= 1 Then
            coltime1 = coltime1 + 1
            If coltime1 > 10 Then
                coche3.CheckState = System.Windows.Forms.CheckState.Indeterminate
                coltime1 = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Any nonzero value enables Frame3; 0 disables it.
    ''' </summary>
    Public Sub f8disablero(ByVal vf As Short)
        If vf Then
            Frame3.Enabled = True
        Else
            Frame3.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Shows the point prompt as "pv/total", where total is one more than the starting count. When
    ''' both counts are positive, ocv takes precedence over ncv. For example, pv=3, ocv=0 and ncv=4
    ''' give "3/5". With both counts at 0 no total is shown.
    ''' </summary>
    Public Sub majtext4(ByVal pv_Renamed As Short, ByVal ocv As Short, ByVal ncv As Short)
        Dim a As String
        Dim jv As Short
        If ncv > 0 Then
            jv = ncv
        End If
        If ocv > 0 Then
            jv = ocv
        End If
        Frame4.Enabled = True
        Commande10.Enabled = True
        If ncv = 0 And ocv = 0 Then
            a = ""
        Else
            a = "/" & CStr(jv + 1)
        End If
        Me.Text4.Text = mess(95, 0) & Space(2) & CStr(pv_Renamed) & a
    End Sub
End Class
