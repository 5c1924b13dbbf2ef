' Handles the menus, toolbar and life-cycle events of the Feuille2 window. Most menu handlers
' follow one pattern: call frm_ausladen(2), then store a keyword in the shared modlaunch variable,
' sometimes also setting program or numligne. Others do their work at once, such as the picture
' conversions, the colour choosers and the environment settings. Almost every menu item has a twin
' whose name ends in 1, which either repeats the body or forwards to the first handler;
' mig_frm_load makes either the French or the other menu set visible, depending on langue. Loading
' goes from Feuille2_Load into mig_frm_load, and closing asks frm_unload whether to quit, show the
' form again or cancel; the shared counter repet, raised by several handlers, gates the one-time
' warning shown at load.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class Feuille2
  Inherits System.Windows.Forms.Form
	'***************
  Sub belapp_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles belapp.Click
		' frm_ausladen(2) is always called before modlaunch is set, the same order every launch
		' handler below keeps; in most of them the stored keyword is the only thing that differs.
		frm_ausladen(2)
		modlaunch = "progbalg"
	End Sub
  Sub belapp1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles belapp1.Click
		' This twin repeats the body instead of forwarding to belapp_Click, so any change to one
		' must be copied to the other.
		frm_ausladen(2)
		modlaunch = "progbalg"
	End Sub
	'**************J
  Sub bmcbmp_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles bmcbmp.Click
		' Runs the conversion at once, without unloading the form or setting modlaunch.
		Call bmc2bmp()
	End Sub
  Sub bmcbmp1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles bmcbmp1.Click
		' Forwards with the primary menu item as sender, so both entries behave the same and only
		' bmcbmp_Click needs changing.
		bmcbmp_Click(bmcbmp, New System.EventArgs())
	End Sub
	'******************
  Sub bmpbmc_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles bmpbmc.Click
		' Same immediate style as the conversion above: no frm_ausladen and no modlaunch.
		Call bmp2bmc()
	End Sub
  Sub bmpbmc1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles bmpbmc1.Click
		bmpbmc_Click(bmpbmc, New System.EventArgs())
	End Sub
	'***************
  Sub dispmod_printer_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles dispmod_printer.Click
		frm_ausladen(2)
		modlaunch = "dispmod_printer"
	End Sub
  Sub dispmod_printer1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles dispmod_printer1.Click
		frm_ausladen(2)
		modlaunch = "dispmod_printer"
	End Sub
  Sub dispmod_screen_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles dispmod_screen.Click
		frm_ausladen(2)
		modlaunch = "dispmod_screen"
	End Sub
  Sub dispmod_screen1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles dispmod_screen1.Click
		frm_ausladen(2)
		modlaunch = "dispmod_screen"
	End Sub
  Sub dispptr_other_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles dispptr_other.Click
		frm_ausladen(2)
		modlaunch = "dispptr_other"
	End Sub
  Sub dispptr_other1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles dispptr_other1.Click
		frm_ausladen(2)
		modlaunch = "dispptr_other"
	End Sub
  Sub dispscr_other_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles dispscr_other.Click
		frm_ausladen(2)
		modlaunch = "dispscr_other"
	End Sub
  Sub dispscr_other1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles dispscr_other1.Click
		frm_ausladen(2)
		modlaunch = "dispscr_other"
	End Sub
	'*******************
  Friend Sub disablero(ByVal vf As Short)
		Dim once As Boolean = True
		Dim encore As Boolean = False
		' vf is a Short; with Option Strict Off it converts to Boolean, so 0 disables these items
		' and any nonzero value enables them, e.g. both 1 and -1 enable.
		mainToolBar.Buttons.Item(4).Enabled = vf
		mainToolBar.Buttons.Item(5).Enabled = vf
		mainToolBar.Buttons.Item(2).Enabled = vf
		' Both language variants of each menu entry are switched together, so the state holds
		' whichever set is visible.
		mnuajout1.Enabled = vf
		mnuajout.Enabled = vf
		mnuedit.Enabled = vf
		mnuedit1.Enabled = vf
		mnusupp.Enabled = vf
		mnusupp1.Enabled = vf
		' f8alter receives the raw Short rather than the Boolean, so callers passing 1 and -1
		' leave different values in it.
		f8alter = vf
	End Sub
  Friend Sub mig_frm_load()
		' Makes repeated loads do nothing; Feuille2_Load still sets f2_loaded and calls
		' frm_undispose after this early return.
		If goflod(2, 0) = "loaded" Then Exit Sub
		' Until the On Error GoTo 0 after the picture load, any runtime error jumps to label 999.
		On Error GoTo 999
		Call CreateDnamicToolbar()
		Dim valu, upd, p As Short
		Dim titi2, okmsg, msgh As String
		inifdim(2)
    preload(Me, 2)
		Text = mess(929, 0) & kaption
		' menu principal
		Texte1 = ""
		multilin = ""
		noprogri = ""
    initres()
		short3 = ""
    inibla()
    ' With no program open, the title and file name are reset; both lines share the same test.
    If program = "" Then : titlefile = "123456789" : End If
    If program = "" Then : namefile = "" : End If
    dimensions(Me, 0)
    bkcolor(Me)
    ' When langue is "F", the French menu set is shown and the alternative set hidden, and the
    ' Else branch does the reverse, so only one set is visible. In each branch the preview item of
    ' the visible set is enabled only when enapers is nonzero.
    If langue = "F" Then : mnumodule1.Visible = True : mnuaffich.Visible = True : mnugrille.Visible = True : mnumodule2.Visible = True : mnutest.Visible = True : mnustat.Visible = True : mnuopt.Visible = True : mnumodule3.Visible = True : mnumodule1a.Visible = False : mnuaffich1.Visible = False : mnugrille1.Visible = False : mnumodule2a.Visible = False : mnutest1.Visible = False : mnustat1.Visible = False : mnuopt1.Visible = False : mnumodule31.Visible = False
      If enapers = 0 Then : mnuaperçu.Enabled = False : Else : mnuaperçu.Enabled = True : End If
    Else : mnumodule1.Visible = False : mnuaffich.Visible = False : mnugrille.Visible = False : mnumodule2.Visible = False : mnutest.Visible = False : mnustat.Visible = False : mnuopt.Visible = False : mnumodule3.Visible = False : mnumodule1a.Visible = True : mnuaffich1.Visible = True : mnugrille1.Visible = True : mnumodule2a.Visible = True : mnutest1.Visible = True : mnustat1.Visible = True : mnuopt1.Visible = True : mnumodule31.Visible = True
      If enapers = 0 Then : mnuaperçu1.Enabled = False : Else : mnuaperçu1.Enabled = True : End If
    End If
    valu = 0
    app_title("IIax_Tracer")
    titi2 = "n"
    frm_ausladen(1)
    ' windir is looked up only when still empty and is then kept in the shared variable; the
    ' picture paths below are built by plain concatenation with it.
    If windir = "" Then windir = getwindowsdirex()
    ' Picture load failures are skipped, so a missing or unreadable image leaves Image1 as it was
    ' instead of aborting the load.
    On Error Resume Next
    If "eval" = "complete" Or regctl0 = "o" Then
      Image1.Image = System.Drawing.Image.FromFile(windir & "inf3" & picext)
    Else : Image1.Image = System.Drawing.Image.FromFile(windir & "inf2" & picext)
    End If
    ' This also turns off the 999 handler, so from here on errors go to the caller rather than to
    ' the recovery code at 999.
    On Error GoTo 0
    Call razvq()
    If "data" = "dataver" And repet < 1 Then Call virgula()
    On Error GoTo 0
    ' The warning is shown only while repet is below 1; the handlers that increment repet keep it
    ' from appearing again.
    If repet < 1 Then
      okmsg = "Messages can be read in english in choosing the 'environment' command in the 'tools' menu and entering 'a' instead of 'f'. If the program asks to answer by yes or no, answering otherwise than 'y', 'Y' or '1' is equivalent to 'no'. It may occur cases where the french answer is expected ('o', 'O', '1' for yes)."
      ' The message joins two catalogue entries and q, then wraps the English text between
      ' Chr(179) and Chr(180).
      msgh = mess(14, 0) & q & mess(13, 0) & Chr(179) & okmsg & Chr(180)
      valu = showmess(0, msgh, 2 ^ 6, "avertissement/warning")
    End If
    ' Save starts disabled in the visible language set and is enabled only if some entry of
    ' updated(1 To 15) equals -1, the Visual Basic value of True. Exit For stops at the first
    ' match; e.g. updated(7) = -1 with all others 0 enables it at upd = 7.
    If langue = "F" Then
      mnusave.Enabled = False
    Else : mnusave1.Enabled = False
    End If
    For upd = 1 To 15
      If updated(upd) = -1 Then
        If langue = "F" Then : mnusave.Enabled = True : Else : mnusave1.Enabled = True : End If
        Exit For
      End If
    Next
		pclose(0)
		On Error GoTo 0
		Exit Sub
999:
    ' errorplus runs first, then the user is asked whether to go on; a reply of 6 resumes at the
    ' statement after the one that failed. Any other reply jumps to 1010, which sets varquit to
    ' "O" before calling sortie.
    Call errorplus()
    If showmess(1, ErrorToString() & msgplus & " ; " & mess(101, 0), 20, mess(98, 0)) = 6 Then
1000:
      Resume Next
    End If
    Resume 1010
1010:
    varquit = "O"
    sortie()
  End Sub
  Private Sub Feuille2_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
    ' mig_frm_load runs first; the loaded flag and frm_undispose follow whether it did the full
    ' setup, returned early or recovered from an error.
    Call mig_frm_load()
		f2_loaded = True
		frm_undispose(2, 0)
  End Sub
  Private Sub Feuille2_Paint(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    Dim once As Boolean = True
		' These run on every repaint, not only the first, so the toolbar routines are called again
		' with "init" and "setwidth" each time the form is painted.
		toolbar_managemnt("init")
    toolbar_managemnt("setwidth")
    code_migrator("f2load")
	End Sub
	Private Sub Feuille2_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    Dim reasons As System.Windows.Forms.CloseReason = eventArgs.CloseReason
    Dim mig_unload_mode As String
    Dim reshown As Boolean = False
    ' The unload mode comes from the real CloseReason when testpfm("frm") returns 1, otherwise
    ' from the stored f2_unloadmode; both go through mig_frm_close with form number 2.
    If testpfm("frm") = 1 Then : mig_unload_mode = mig_frm_close(reasons, 2) : Else : mig_unload_mode = mig_frm_close(f2_unloadmode, 2) : End If
    ' frm_unload decides the outcome: 6 calls proxdye; 99 hides the form and shows it again
    ' modally when spfm is 0, else cancels the close; other values fall through.
    Select Case frm_unload(mig_unload_mode)
      Case 6 : Call proxdye(Me)
      Case 99 : If spfm = 0 Then : Me.Hide() : Call drz_showmodal(2, 0, 0) : reshown = True : Else : eventArgs.Cancel = True : End If
    End Select
    ' The close goes ahead only when varqitx is "o" or the mode is "code"; e.g. varqitx = "n" with
    ' any other mode sets Cancel to True, even after case 6.
    If varqitx = "o" Or mig_unload_mode = "code" Then
    Else
      eventArgs.Cancel = True
    End If
    ' Dispose and frm_dispose run only when the close was not cancelled and case 99 did not show
    ' the form again.
    If Not eventArgs.Cancel AndAlso Not reshown Then MyBase.Dispose() : Call frm_dispose(2)
  End Sub
	'********************
  Private Sub Feuille2_Resize(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Resize
    ' Any error during the resize is ignored, including one in toolbar_managemnt or flagtool.
    On Error Resume Next
    ' eq counts Resize events over the form's life; toolbar resizing is skipped until the count
    ' exceeds 1, so with eq starting at 0 the first event is skipped.
    eq = eq + 1
    If eq > 1 Then
      If windir = "" Then : windir = getwindowsdir() : End If
      toolbar_managemnt("resize")
    End If
    flagtool()
    ' Image1 is sized to the full client area on every resize, including the first.
    Image1.Width = Me.ClientRectangle.Width
    Image1.Height = Me.ClientRectangle.Height
  End Sub
  Sub genercase_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles genercase.Click
    frm_ausladen(2)
    modlaunch = "progcad"
  End Sub
  Sub genercase1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles genercase1.Click
    frm_ausladen(2)
    modlaunch = "progcad"
  End Sub
  Sub mnu_unlock_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnu_unlock.Click
    ' Hides the form instead of calling frm_ausladen, unlike most launch handlers.
    Me.Hide()
    modlaunch = "unlock"
  End Sub
  Sub mnu_unlock1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnu_unlock1.Click
    mnu_unlock_Click(mnu_unlock, New System.EventArgs())
  End Sub
  Sub mnuajout_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuajout.Click
    frm_ausladen(2)
    ' numligne is reset to 1 before launching, as in the other handlers that set it.
    numligne = 1
    modlaunch = "progajout"
  End Sub
  Sub mnuajout1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuajout1.Click
    frm_ausladen(2)
    numligne = 1
    modlaunch = "progajout"
  End Sub
  Sub mnuaperçu_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuaperçu.Click
    Me.Hide()
    ' program and modlaunch both receive the same keyword here.
    program = "monaperçu"
    modlaunch = "monaperçu"
  End Sub
  Sub mnuaperçu1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuaperçu1.Click
    mnuaperçu_Click(mnuaperçu, New System.EventArgs())
  End Sub
  Sub mnuassist_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuassist.Click
    Me.Hide()
    program = "assist"
    modlaunch = "assist"
  End Sub
  Sub mnuassist1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuassist1.Click
    Me.Hide()
    program = "assist"
    modlaunch = "assist"
  End Sub
  Sub mnuasso_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuasso.Click
    ' Any error in the association shows mess(530) followed by the error text, then leaves through
    ' assofin.
    On Error GoTo assoerr
    Dim resul, valu As Short
    resul = associationdesfichiers1(1)
    ' A result of 1 picks the information message mess(1071); any other value picks mess(1072).
    If resul = 1 Then
      valu = showmess(0, mess(1071, 0), 64, "information")
    Else
      valu = showmess(0, mess(1072, 0), 48, mess(11, 0))
    End If
assofin:
    Exit Sub
assoerr:
    valu = showmess(0, mess(530, 0) & ErrorToString(), 16, mess(98, 0))
    Resume assofin
  End Sub
  Sub mnuasso1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuasso1.Click
    mnuasso_Click(mnuasso, New System.EventArgs())
  End Sub
  Sub mnufcolor_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnufcolor.Click
    On Error GoTo 99
    Dim valu As Short
    frm_ausladen(2)
    program = "fcolor"
    modlaunch = ""
    ' dialoc is "o" only while the colour dialog is open.
    dialoc = "o"
    My.Forms.Feuille6.Dialogue1Color.ShowDialog()
    ' The colour is stored as an OLE colour integer; e.g. pure red becomes 255 and pure blue
    ' 16711680. The dialog result is not checked, so Color is read whether the dialog was
    ' confirmed or not.
    bkcol0 = System.Drawing.ColorTranslator.ToOle(My.Forms.Feuille6.Dialogue1Color.Color)
    dialoc = "n"
    If bkcol0 = 0 Then bkcol = 16777215
    program = ""
    ' The value shown to the user is the integer just stored in bkcol0.
    valu = showmess(0, mess(1064, 0) & bkcol0, 64, "information")
    repet = repet + 1
    On Error GoTo 0
    Exit Sub
99:
    ' Resume 100 clears the error and execution falls through 100 and 101, so repet still rises
    ' once on this path; program and dialoc keep the values set above.
    Resume 100
100:
    On Error GoTo 0
101:
    repet = repet + 1
  End Sub
  Sub mnufcolor1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnufcolor1.Click
    mnufcolor_Click(mnufcolor, New System.EventArgs())
  End Sub
  Sub mnufiltermod_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnufiltermod.Click
    frm_ausladen(2)
    environfilt()
    repet = repet + 1
  End Sub
  Sub mnufiltermod1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnufiltermod1.Click
    mnufiltermod_Click(mnufiltermod, New System.EventArgs())
  End Sub
  Private Sub mnucreat_Click(ByRef Index As Short)
  End Sub
  Sub mnucrit_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnucrit.Click
    frm_ausladen(2)
    modlaunch = "critere"
  End Sub
  Sub mnucrit1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnucrit1.Click
    frm_ausladen(2)
    modlaunch = "critere"
  End Sub
  Sub mnudates_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnudates.Click
    frm_ausladen(2)
    modlaunch = "test"
  End Sub
  Sub mnudates1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnudates1.Click
    frm_ausladen(2)
    modlaunch = "test"
  End Sub
  Sub mnudbmdl_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnudbmdl.Click
    frm_ausladen(2)
    modlaunch = "dbmdl"
  End Sub
  Sub mnudbmdl1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnudbmdl1.Click
    frm_ausladen(2)
    modlaunch = "dbmdl"
  End Sub
  Sub mnudeseas_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnudeseas.Click
    frm_ausladen(2)
    modlaunch = "deseason"
  End Sub
  Sub mnudeseas1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnudeseas1.Click
    frm_ausladen(2)
    modlaunch = "deseason"
  End Sub
  Sub mnudetect_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnudetect.Click
    frm_ausladen(2)
    numligne = 1
    modlaunch = "détection"
  End Sub
  Sub mnudetect1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnudetect1.Click
    frm_ausladen(2)
    numligne = 1
    modlaunch = "détection"
  End Sub
  Sub mnufractal_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnufractal.Click
    frm_ausladen(2)
    modlaunch = "fractales"
    repet = repet + 1
  End Sub
  Sub mnufractal1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnufractal1.Click
    frm_ausladen(2)
    modlaunch = "fractales"
    repet = repet + 1
  End Sub
  Sub mnuedit_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuedit.Click
    frm_ausladen(2)
    modlaunch = "programme"
  End Sub
  Sub mnuedit1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuedit1.Click
    frm_ausladen(2)
    modlaunch = "programme"
  End Sub
  Sub calcequat1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles calcequat1.Click
  End Sub
  Sub calcequat2_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles calcequat2.Click
  End Sub
  Sub defequat1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles defequat1.Click
    frm_ausladen(2)
    modlaunch = "progequa"
  End Sub
  Sub defequat2_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles defequat2.Click
    frm_ausladen(2)
    modlaunch = "progequa"
  End Sub
  Sub mnufiltre_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnufiltre.Click
    frm_ausladen(2)
    modlaunch = "filter"
  End Sub
  Sub mnufiltre1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnufiltre1.Click
    frm_ausladen(2)
    modlaunch = "filter"
  End Sub
  Sub mnufusion_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnufusion.Click
    frm_ausladen(2)
    modlaunch = "fusion"
  End Sub
  Sub mnufusion1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnufusion1.Click
    frm_ausladen(2)
    modlaunch = "fusion"
  End Sub
  Sub mnuhcolor_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuhcolor.Click
    On Error GoTo 99
    Dim valu As Short
    frm_ausladen(2)
    program = "hcolor"
    modlaunch = ""
    ' The value kboxk returns, given ascp(langue) and calvers(), is used directly as the colour.
    Dim kcol As Integer = kboxk(ascp(langue), calvers())
    ' A cancelled box (0) changes nothing and says nothing.
    If kcol = 0 Then program = "" : repet = repet + 1 : Exit Sub
    bkhcol0 = kcol
    program = ""
    valu = showmess(0, mess(1064, 0) & bkhcol0, 64, "information")
    repet = repet + 1
    On Error GoTo 0
    Exit Sub
99:
    ' As in mnufcolor_Click, the error path clears the error and raises repet once; program stays
    ' "hcolor".
    Resume 100
100:
    On Error GoTo 0
101:
    repet = repet + 1
  End Sub
  Sub mnuhcolor1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuhcolor1.Click
    mnuhcolor_Click(mnuhcolor, New System.EventArgs())
  End Sub
  Sub mnuimport_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuimport.Click
    frm_ausladen(2)
    ' finsel and final are both reset to "n" before the import is launched.
    finsel = "n"
    final = "n"
    modlaunch = "progimport"
  End Sub
  Sub mnuimport1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuimport1.Click
    mnuimport_Click(mnuimport, New System.EventArgs())
  End Sub
  Sub mnulang_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnulang.Click
    frm_ausladen(2)
    ' The language setting runs at once instead of through modlaunch; repet then increases, which
    ' suppresses the load warning later.
    environlgt()
    repet = repet + 1
  End Sub
  Sub mnulang1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnulang1.Click
    frm_ausladen(2)
    environlgt()
    repet = repet + 1
  End Sub
  Sub mnulink_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnulink.Click
    frm_ausladen(2)
    modlaunch = "proglink"
  End Sub
  Sub mnulink1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnulink1.Click
    frm_ausladen(2)
    modlaunch = "proglink"
  End Sub
  Sub mnuliste_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuliste.Click
    frm_ausladen(2)
    modlaunch = "progintero"
  End Sub
  Sub mnuliste1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuliste1.Click
    frm_ausladen(2)
    modlaunch = "progintero"
  End Sub
  Sub mnulogscale_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnulogscale.Click
    frm_ausladen(2)
    ' The logarithmic-scale setting runs at once; repet is raised afterwards.
    environlogarit()
    repet = repet + 1
  End Sub
  Sub mnufont_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnufont.Click
    frm_ausladen(2)
    ' The font setting runs at once, followed by the repet increment.
    environfonte()
    repet = repet + 1
  End Sub
  Sub mnulogscale1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnulogscale1.Click
    frm_ausladen(2)
    environlogarit()
    repet = repet + 1
  End Sub
  Sub mnufont1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnufont1.Click
    frm_ausladen(2)
    environfonte()
    repet = repet + 1
  End Sub
  Sub mnumonocourb_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnumonocourb.Click
    frm_ausladen(2)
    numligne = 1
    ' numligne is reset to 1 before launching the single-curve processing keyword.
    modlaunch = "traitement-mono"
  End Sub
  Sub mnumonocourb1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnumonocourb1.Click
    frm_ausladen(2)
    numligne = 1
    modlaunch = "traitement-mono"
  End Sub
  Sub mnumulticourb_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnumulticourb.Click
    frm_ausladen(2)
    numligne = 1
    ' Same as the single-curve handler except for the keyword stored.
    modlaunch = "traitement-multi"
  End Sub
  Sub mnumulticourb1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnumulticourb1.Click
    frm_ausladen(2)
    numligne = 1
    modlaunch = "traitement-multi"
  End Sub
  Private Sub mnuopen_Click()
    frm_ausladen(2)
    modlaunch = "progopen"
  End Sub
  Private Sub mnuopen1_Click()
    frm_ausladen(2)
    modlaunch = "progopen"
  End Sub
  Sub mnuparamfile_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuparamfile.Click
    frm_ausladen(2)
    modlaunch = "paramfile"
  End Sub
  Sub mnuparamfile1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuparamfile1.Click
    frm_ausladen(2)
    modlaunch = "paramfile"
  End Sub
  Sub mnupict_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnupict.Click
    frm_ausladen(2)
    modlaunch = "pictur"
  End Sub
  Sub mnupict1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnupict1.Click
    frm_ausladen(2)
    modlaunch = "pictur"
  End Sub
  Sub mnupropos_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnupropos.Click
    frm_ausladen(2)
    modlaunch = "àpropos"
  End Sub
  Sub mnupropos1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnupropos1.Click
    mnupropos_Click(mnupropos, New System.EventArgs())
  End Sub
  Sub mnuquit_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuquit.Click
    ' Quits through proxbye directly, without frm_ausladen or modlaunch.
    proxbye()
  End Sub
  Sub mnuquit1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuquit1.Click
    proxbye()
  End Sub
  Sub mnuregister_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuregister.Click
    frm_ausladen(2)
    ' Sets program as well as modlaunch, as the assist and preview handlers do.
    program = "register"
    modlaunch = "register"
  End Sub
  Sub mnuregister1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuregister1.Click
    frm_ausladen(2)
    program = "register"
    modlaunch = "register"
  End Sub
  Sub mnuregl_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuregl.Click
    frm_ausladen(2)
    modlaunch = "reglage"
  End Sub
  Sub mnuregl1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuregl1.Click
    mnuregl_Click(mnuregl, New System.EventArgs())
  End Sub
  Sub mnuregress_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuregress.Click
  End Sub
  Sub mnuresol_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuresol.Click
    ' Only mnuresol has a handler here; the launch follows the usual frm_ausladen then modlaunch
    ' order.
    frm_ausladen(2)
    modlaunch = "resolution"
  End Sub
End Class
