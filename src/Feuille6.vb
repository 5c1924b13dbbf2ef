' Drives an about window that doubles as a registration screen, drawing its text into the bitmap
' behind Image1 through the drz_* routines on target dpj (61). The Load event calls mig_frm_load
' once to set up the title, colours and centred position, and size2 = 0 marks that the layout has
' not been captured yet. Each Resize event goes to mig_frm_resize: the first pass stores the
' original geometry and prints fixed-padded text with printonf6_, a maximized pass rescales the
' controls and prints centred text with printonf6, and a later restore puts the stored geometry
' back. Commande1 hides and unloads the window and may offer registration, and FormClosing decides
' through mig_frm_close and frm_unload whether the close goes ahead.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class Feuille6
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set to -1 after load, 1 after the first draw or a restore, 2 when maximized and 0 when
    ''' minimized.
    ''' </summary>
    Public f6_state As Short 'window state (restore,minimize,maximize)
    ''' <summary>
    ''' Used as the close reason in FormClosing when testpfm("frm") is not 1, in place of the
    ''' event's CloseReason.
    ''' </summary>
    Public Shared f6_unloadmode As Integer
    ''' <summary>
    ''' Set in the Load event; Feuille6_Resize ignores events until both this and f6_vloaded are
    ''' True.
    ''' </summary>
    Public Shared f6_loaded As Boolean
    Public Shared f6_vloaded As Boolean 'form resources are loaded
    Public Shared f6_loading As Boolean 'form is being loaded
    Public Shared f6_closed As Boolean 'form has been closed
    Public Shared f6_resized As Boolean 'form was resized
    Public Shared f6_resizing As Boolean 'form is being resized
    Public Shared f6_resizable As Boolean 'form is resizable
    ''' <summary>
    ''' Gives Image1 a fresh blank bitmap of its current size and points the shared Graphics go at
    ''' it. Call it after every change to Image1's bounds, or go keeps drawing on a bitmap of the
    ''' old size. Both values of c give the same result; c only picks which local holds the bitmap.
    ''' </summary>
    Friend Sub setbitmap(ByVal c As Short)
        Dim pixx As Short
        Dim piyy As Short
        Dim goa As System.Drawing.Bitmap
        Dim go1 As System.Drawing.Bitmap
        pixx = Image1.Width
        piyy = Image1.Height
        ' go is Nothing on the first call; afterwards the old Graphics is disposed before it is
        ' replaced at the end.
        If go Is Nothing = True Then
        Else
            go.Dispose()
        End If
        If c = 1 Then
            goa = New System.Drawing.Bitmap(pixx, piyy)
        Else
            go1 = New System.Drawing.Bitmap(pixx, piyy)
        End If
        With Image1
            ' The old bitmap is disposed before the new one is assigned.
            If .Image Is Nothing = False Then .Image.Dispose()
            If c = 1 Then
                .Image = goa
            Else
                .Image = go1
            End If
        End With
        go = System.Drawing.Graphics.FromImage(Image1.Image)
    End Sub
    ''' <summary>
    ''' Returns at once when goflod(6, 0) reports "loaded", so the setup runs only once per load.
    ''' </summary>
    Friend Sub mig_frm_load()
        If goflod(6, 0) = "loaded" Then Exit Sub
        preload(Me, 6)
        Call dialog_cancelerror(6, -1, "")
        If langue = "F" Then
            Me.Text = "A propos de 'IIax-Tracer'"
        Else
            Me.Text = "About 'IIax-Tracer'"
        End If
        Call inifdim(6)
        Call bkcolor(Me)
        Call drawctl6()
        ' size2 = 0 makes the next mig_frm_resize capture the original geometry and do the first
        ' draw.
        size2 = 0
        dpj = 61
        Call drz_autoredraw(dpj, 0, True)
        Call drz_currentx(dpj, 0, 0, 0, 0)
        Call drz_currenty(dpj, 0, 0, 0, 0)
        Call drz_backcolor(dpj, 0, QBColor(14))
        ' Centres the window on the primary screen, e.g. a 768-pixel-high screen and a
        ' 400-pixel-high form give Top = 184.
        Me.Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2
        Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2
        f6_state = -1
        ' Lets Feuille6_Load skip this sub and lets Resize events through.
        f6_vloaded = True
        f6_resizable = True
    End Sub
    ''' <summary>
    ''' Runs only while program equals "àpropos". When spfm = 1, a nested call is blocked by
    ''' f6_resizing, and calls are also blocked while f6_resizable is False.
    ''' </summary>
    Public Sub mig_frm_resize()
        On Error GoTo err_mig_frm_resize
        ' The statics keep the original layout between calls; they are filled only while size2 is
        ' 0.
        Static cx2 As Short
        Static cy2 As Short
        Static pw2 As Short
        Static ph2 As Short
        Static pl2 As Short
        Static pt2 As Short
        Static cw2 As Short
        Static ch2 As Short
        Static hw2 As Short
        Static hh2 As Short
        Dim coef As Single
        Dim coefh As Single
        Dim coefv As Single
        Dim coefa As Single
        Dim coefb As Single
        Dim ffz As Single
        If program <> "àpropos" Then Exit Sub
        If spfm = 1 Then
            If f6_resizing Or f6_resizable = False Then
                Exit Sub
            End If
        End If
        f6_resizing = True
        If size2 = 0 Then
            cx2 = Commande1.Left
            cy2 = Commande1.Top
            pw2 = Image1.Width
            ph2 = Image1.Height
            pl2 = Image1.Left
            pt2 = Image1.Top
            cw2 = Commande1.Width
            ch2 = Commande1.Height
            hw2 = Me.Width
            hh2 = Me.Height
        End If
        dimdone = 0
        ' The first pass prints the text with fixed space padding instead of computed centring.
        If size2 = 0 Then
            setbitmap(1)
            Call drz_cls(dpj, 0)
            printonf6_()
            f6_state = 1
        End If
        ' size2 counts passes, so the restore branch below runs only from the second pass on and
        ' never overwrites the layout just captured.
        size2 = size2 + 1
        Call drz_scalemode(6, 0, 1)
        ' Ratios of the resoh/resov resolution to 640x480, e.g. resoh = 1280 gives coefh = 2.
        coefh = resoh / 640
        coefv = resov / 480
        coefa = wqs(Me.Width) / tppx / resoh
        ' When Me.Top is below the value wxl returns for 45000, layout is skipped and only the
        ' resizing flag is cleared.
        If Me.Top < wxl(0, 45000, 0, "y") Then GoTo sortproc
        If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            ' Image1 fills the form less margins scaled by coefh/coefv, so setbitmap(2) must
            ' follow to resize the drawing surface.
            Image1.SetBounds(0, 0, Me.Width - wxi(0, 100, 0, "x") / coefh, Me.Height - wxi(0, 1000, 0, "y") / coefv)
            setbitmap(2)
            Commande1.SetBounds(wxi(0, 6500, 0, "x") * coefh * coefa, wxi(0, 5300, 0, "y") * coefv * coefa, wxi(0, 1000, 0, "x"), wxi(0, 350, 0, "y"))
            ' Text scale factors passed to printonf6, e.g. an 11-point font with
            ' wqs(Me.Width)/tppx equal to resoh gives coefb = 1 and ffz ≈ 1.045.
            ffz = 11.5 / Image1.Font.SizeInPoints * (wqs(Me.Width) / tppx) / resoh
            coefb = 11 / Image1.Font.SizeInPoints * (wqs(Me.Width) / tppx) / resoh
            Call drz_cls(dpj, 0)
            ' Five blank lines are printed before the text here, against two in the restore
            ' branch.
            printonf6(ffz, coefb, 5)
            Call drz_forecolor(dpj, 0, 0)
            Call drz_fillstyle(dpj, 0, 1, 0)
            ' The circle is centred on the scale area of dpj, with a radius of half the scale
            ' width of form 6.
            Call drz_circle(dpj, 0, drs_scalewidth(dpj, 0) / 2, drs_scaleheight(dpj, 0) / 2, drs_scalewidth(6, 0) / 2, 0, 0, 0, 0, 2)
            f6_state = 2
        Else
            If size2 > 1 Then
                ' Image1 is put back first so that setbitmap(1) creates a bitmap of the original
                ' size before anything is redrawn.
                Image1.SetBounds(pl2, pt2, pw2, ph2)
                setbitmap(1)
                Call drz_cls(dpj, 0)
                Me.Width = hw2
                Me.Height = hh2
                Commande1.Left = cx2
                Commande1.Top = cy2
                Image1.Width = pw2
                Image1.Height = ph2
                Commande1.Width = cw2
                Commande1.Height = ch2
                Image1.Left = pl2
                Image1.Top = pt2
                ' Unlike the maximized branch, these factors come from Image1's width rather than
                ' the form's width.
                ffz = 11.5 / Image1.Font.SizeInPoints * (wqs(Image1.Width) / tppx) / resoh
                coefb = 11 / Image1.Font.SizeInPoints * (wqs(Image1.Width) / tppx) / resoh
                printonf6(ffz, coefb, 2)
                f6_state = 1
            End If
        End If
' Each exit from the layout, including after an error, passes here so f6_resizing is cleared and
' later resizes are not blocked.
sortproc:
        f6_resizing = False
        Exit Sub
err_mig_frm_resize:
999:
        Call errorplus()
        ' Error 5 resumes at the next statement; any other error ends the resize at sortproc.
        Select Case Err.Number
            Case 5
                Resume Next
        End Select
        Resume sortproc
1010:
        varquit = "O"
        Call sortie()
    End Sub
    ''' <summary>
    ''' size2 is reset so the next showing captures the geometry again. repet is incremented on
    ''' every click, whether or not registration is offered.
    ''' </summary>
    Private Sub Commande1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande1.Click
        size2 = 0
        Me.Hide()
        Dim gof As String
        Dim num As Short
        frm_ausladen(6)
        ' Under "register" the registration follows at once (register): it is not asked here too.
        If calvers() = 0 And program <> "register" Then
            gof = InputBox(mess(927, 0), mess(928, 0), "o")
            ' UCase makes "o" and "O" both accept; the InputBox default is "o", so confirming
            ' without typing accepts.
            If UCase(gof) = "O" Then
                num = 1
                Call regctl(num)
            End If
        End If
        repet = repet + 1
    End Sub
    Private Sub Feuille6_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If Not f6_vloaded Then mig_frm_load()
        f6_loaded = True
        Call frm_undispose(6, 0)
    End Sub
    Private Sub Feuille6_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
    End Sub
    ''' <summary>
    ''' The close reason comes from the event when testpfm("frm") is 1, otherwise from
    ''' f6_unloadmode. A result of 6 from frm_unload calls proxdye. A result of 99 hides the form
    ''' and shows it modally when spfm = 0, or cancels the close otherwise.
    ''' </summary>
    Private Sub Feuille6_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim action As String
        Dim exists As Short
        If testpfm("frm") = 1 Then
            action = mig_frm_close(UnloadMode, 6)
        Else
            action = mig_frm_close(f6_unloadmode, 6)
        End If
        exists = frm_unload(action)
        Select Case exists
            Case 6
                GoTo delff6
            Case 99
                GoTo erreur99
            Case Else
        End Select
        GoTo sortff6
delff6:
        Call proxdye(Me)
        GoTo sortff6
erreur99:
        If spfm = 0 Then
            Me.Hide()
            Call drz_showmodal(6, 0, 0)
        Else
            eventArgs.Cancel = True
        End If
sortff6:
        ' Whatever frm_unload returned, the close is cancelled unless varqitx is "o" or the action
        ' is "code".
        If varqitx = "o" Or action = "code" Then
        Else
            eventArgs.Cancel = True
        End If
        ' Only a close that goes through disposes the form and calls frm_dispose(6).
        If eventArgs.Cancel = False Then
            MyBase.Dispose()
            Call frm_dispose(6)
        End If
    End Sub
    Private Sub Feuille6_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' A minimized window is only marked with state 0 and is not redrawn.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            f6_state = 0
            Exit Sub
        End If
        If f6_vloaded = False Or f6_loaded = False Then Exit Sub
        mig_frm_resize()
    End Sub
    ''' <summary>
    ''' Places dessin1 at Image1's top-left corner, offset by what wxi returns for 250 on each axis.
    ''' </summary>
    Sub drawctl6()
        dessin1.Top = Image1.Top + wxi(0, 250, 1, "y")
        dessin1.Left = Image1.Left + wxi(0, 250, 1, "x")
    End Sub
    ''' <summary>
    ''' Prints the about text with fixed Space() padding for the first draw. "eval" = "complete" is
    ''' never true, so the first line depends only on regctl0 = "o", and period is always
    ''' "datastat", so that branch prints mess(952).
    ''' </summary>
    Sub printonf6_()
        Dim period As String
        Dim gof As String
        Dim rec As Short
        Dim size As Short
        If "eval" = "complete" Or regctl0 = "o" Then
            period = "datastat"
            Select Case period
                Case "personal"
                    Call drz_print(61, 0, Space(45) & mess(949, 0), 0, 0)
                Case "data"
                    Call drz_print(61, 0, Space(45) & mess(950, 0), 0, 0)
                Case "stat"
                    Call drz_print(61, 0, Space(45) & mess(951, 0), 0, 0)
                Case "datastat"
                    Call drz_print(61, 0, Space(45) & mess(952, 0), 0, 0)
            End Select
        Else
            Call drz_print(61, 0, Space(45) & mess(730, 0), 0, 0)
        End If
        ' After the heading come ten text lines, four blank lines, then four footer lines indented
        ' by two spaces.
        Call drz_print(61, 0, Space(33) & mess(731, 0), 0, 0)
        Call drz_print(61, 0, Space(33) & mess(732, 0), 0, 0)
        Call drz_print(61, 0, Space(41) & mess(733, 0), 0, 0)
        Call drz_print(61, 0, Space(46) & mess(734, 0), 0, 0)
        Call drz_print(61, 0, Space(46) & mess(735, 0), 0, 0)
        Call drz_print(61, 0, Space(43) & mess(736, 0), 0, 0)
        Call drz_print(61, 0, Space(42) & mess(737, 0), 0, 0) 'diffusion
        Call drz_print(61, 0, Space(39) & mess(882, 0), 0, 0) 'mail
        Call drz_print(61, 0, Space(10) & mess(1395, 0), 0, 0) 'http
        Call drz_print(61, 0, "", 0, 0)
        Call drz_print(61, 0, "", 0, 0)
        Call drz_print(61, 0, "", 0, 0)
        Call drz_print(61, 0, "", 0, 0)
        Call drz_print(61, 0, Space(2) & mess(738, 0), 0, 0)
        Call drz_print(61, 0, Space(2) & mess(739, 0), 0, 0)
        Call drz_print(61, 0, Space(2) & mess(740, 0), 0, 0)
        Call drz_print(61, 0, Space(2) & mess(741, 0), 0, 0)
    End Sub
    ''' <summary>
    ''' Centres each line by padding it with ((resoh / 8) * factor - length) / 2. For example, resoh
    ''' = 640 with factor 1 gives 80 columns, so a 30-character line gets 25. spa2 scales the main
    ''' block, spa1 scales the footer and the register text, and spa3 is the number of leading blank
    ''' lines.
    ''' </summary>
    Sub printonf6(ByRef spa1 As Single, ByRef spa2 As Single, ByRef spa3 As Short)
        Dim gof As String = ""
        Dim size As Short
        Dim period As String
        Dim spb As Short
        Dim spc As Short
        Dim spd As Short
        Dim spe As Short
        Dim spf As Short
        Dim spg As Short
        Dim sph As Short
        Dim spi As Short
        Dim spj As Short
        Dim spk As Short
        Dim spl As Short
        Dim i As Boolean
        Dim i2 As Short
        Dim lefoa As String
        ' The Select always matches "datastat", so calvers() = 1 gives mess(952) and any other
        ' result gives mess(730).
        If calvers() = 1 Then
            Select Case "datastat"
                Case "personal"
                    gof = mess(949, 0)
                Case "data"
                    gof = mess(950, 0)
                Case "stat"
                    gof = mess(951, 0)
                Case "datastat"
                    gof = mess(952, 0)
            End Select
        Else
            gof = mess(730, 0)
        End If
        ' Outside "register", prints the about text; under "register", sets the title and prints
        ' registration lines chosen by calvers().
        If program <> "register" Then

            For i2 = 1 To spa3
                Call drz_print(dpj, 0, "", 0, 0)
            Next i2
            spb = ((resoh / 8) * spa2 - VB.Len(gof)) / 2
            Call drz_print(dpj, 0, gof, 0, spb)
            spc = ((resoh / 8) * spa2 - VB.Len(mess(731, 0))) / 2
            Call drz_print(dpj, 0, mess(731, 0), 0, spc)
            spd = ((resoh / 8) * spa2 - VB.Len(mess(732, 0))) / 2
            Call drz_print(dpj, 0, mess(732, 0), 0, spd)
            spe = ((resoh / 8) * spa2 - VB.Len(mess(733, 0))) / 2
            Call drz_print(dpj, 0, mess(733, 0), 0, spe)
            spf = ((resoh / 8) * spa2 - VB.Len(mess(734, 0))) / 2
            Call drz_print(dpj, 0, mess(734, 0), 0, spf)
            spg = ((resoh / 8) * spa2 - VB.Len(mess(735, 0))) / 2
            Call drz_print(dpj, 0, mess(735, 0), 0, spg)
            sph = ((resoh / 8) * spa2 - VB.Len(mess(736, 0))) / 2
            Call drz_print(dpj, 0, mess(736, 0), 0, sph)
            spi = ((resoh / 8) * spa2 - VB.Len(mess(737, 0))) / 2 'diffusion
            Call drz_print(dpj, 0, mess(737, 0), 0, spi)
            spj = ((resoh / 8) * spa2 - VB.Len(mess(882, 0))) / 2 'mail
            Call drz_print(dpj, 0, mess(882, 0), 0, spj)
            spl = ((resoh / 8) * spa2 - VB.Len(mess(1395, 0))) / 2 'http
            Call drz_print(dpj, 0, mess(1395, 0), 0, spl)

            For i2 = 1 To 4
                Call drz_print(dpj, 0, "", 0, 0)
            Next i2
            ' Footer lines use spa1, the slightly larger factor computed by the caller.
            spd = ((resoh / 8) * spa1 - VB.Len(mess(738, 0))) / 2
            Call drz_print(dpj, 0, mess(738, 0), 0, spd)
            spk = ((resoh / 8) * spa1 - VB.Len(mess(739, 0))) / 2
            Call drz_print(dpj, 0, mess(739, 0), 0, spk)
            spc = ((resoh / 8) * spa1 - VB.Len(mess(740, 0))) / 2
            Call drz_print(dpj, 0, mess(740, 0), 0, spc)
            spi = ((resoh / 8) * spa1 - VB.Len(mess(741, 0))) / 2
            Call drz_print(dpj, 0, mess(741, 0), 0, spi)
        Else
            ' Eight blank lines push the registration text lower than the about text.
            Me.Text = mess(699, 0)

            For i2 = 1 To 8
                Call drz_print(dpj, 0, "", 0, 0)
            Next i2
            If calvers() = 0 Then
                spe = ((resoh / 8) * spa1 - VB.Len(mess(700, 0))) / 2
                Call drz_print(dpj, 0, mess(700, 0), 0, spe)
                spf = ((resoh / 8) * spa1 - VB.Len(mess(701, 0))) / 2
                Call drz_print(dpj, 0, mess(701, 0), 0, spf)
                ' The two leading spaces are counted in the length, so the padded line is centred
                ' as a whole.
                size = ((resoh / 8) * spa1 - VB.Len(Space(2) & mess(702, 0))) / 2
                Call drz_print(dpj, 0, Space(2) & mess(702, 0), 0, size)
            Else
                spe = ((resoh / 8) * spa1 - VB.Len(mess(704, 0))) / 2
                Call drz_print(dpj, 0, mess(704, 0), 0, spe)
                spf = ((resoh / 8) * spa1 - VB.Len(mess(703, 0))) / 2
                Call drz_print(dpj, 0, mess(703, 0), 0, spf)
                size = ((resoh / 8) * spa1 - VB.Len(Space(2) & mess(702, 0))) / 2
                Call drz_print(dpj, 0, Space(2) & mess(702, 0), 0, size)
            End If
        End If
        Exit Sub
999:
        Call errorplus()
        Select Case Err.Number
            Case 5
                Resume Next
        End Select
        Resume 1010
1010:
        varquit = "O"
        Call sortie()
    End Sub


End Class
