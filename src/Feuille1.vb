' Hosts the plot window form. On load it sizes and prepares the drawing surface. It shows the axis
' coordinates under the pointer, lets the user drag a box to choose a zoom or filter region, and
' handles keys for printing, naming points and a three-value ratio capture. Most state lives in
' shared program globals indexed by the document number inst, or by see in the 'pictur' mode.
' Every screen-to-axis conversion uses the same origin (ph1, pve), scale (exx, eyy) and offset
' (delta, epsilon) values. A press stores the first corner, a move draws the box from it, and a
' release converts the second corner and hands both on; imgmsup, set by each release, lets
' mig_image1_click run once per press-release cycle.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class Feuille1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Bitmap count for this form; unsetbitmap lowers it by one only when it actually disposes go,
    ''' and nothing in this class raises it.
    ''' </summary>
    Public nbbmp As Integer
    ''' <summary>
    ''' Gate for mig_image1_click: Image1_MouseUp sets it to 1 and mig_image1_click clears it, so
    ''' that routine acts once per release whether it is reached from the release itself or from a
    ''' Click.
    ''' </summary>
    Dim imgmsup As Integer

    ''' <summary>
    ''' Close code used by Feuille1_FormClosing in place of the event's CloseReason when
    ''' testpfm("frm") is not 1.
    ''' </summary>
    Public Shared f1_unloadmode As Integer
    ''' <summary>
    ''' Shared by every instance of the form; set to True after Feuille1_Load has run mig_frm_load.
    ''' </summary>
    Public Shared f1_loaded As Boolean
    Public Shared f1_vloaded As Boolean
    Public Shared f1_loading As Boolean
    Public Shared f1_closed As Boolean
    Public Shared f1_inscalewidth As Integer
    Public Shared f1_inscaleheight As Integer
    Public Shared f1_inscaletop As Integer
    Public Shared f1_inscaleleft As Integer

    ''' <summary>
    ''' Set to 1 after a drag selection completes in Image1_MouseUp; mig_image1_click then swallows
    ''' one call and resets it to 0, so finishing a selection does not also bring up the replot
    ''' question.
    ''' </summary>
    Dim filterxy0 As Short
    ''' <summary>
    ''' Is 'O' from a press in capture mode until the next release; Image1_MouseMove draws the box
    ''' only while it is 'O'.
    ''' </summary>
    Dim pzone As String
    ''' <summary>
    ''' Trace of mouse operations: each press resets it to "down", then click, move and release
    ''' append "_clk", "_mov" and "_up", giving for example "down_mov_mov_clk_up".
    ''' </summary>
    Dim im1mousoper As String

    ''' <summary>
    ''' Counts how many divisions by ten bring exx(snst) to 10 or less. For exx = 250 the steps are
    ''' 250, then 25, then 2.5, so ndec = 2. If ndec exceeds sigx that count is returned; otherwise
    ''' the result is decosig(sigx). A scale of 10 or less gives ndec = 0, so the decosig branch is
    ''' taken whenever sigx is zero or more.
    ''' </summary>
    Private Function adpx(ByRef snst As Short) As Short
        Dim mult As Single = 1
        Dim ndec As Short
        Dim valx As Double
        valx = exx(snst)
        Do While valx > 10
            mult = mult * 10
            valx = exx(snst) / mult
            ndec = ndec + 1
        Loop
        If ndec > sigx Then
            Return ndec
        Else
            Return decosig(sigx)
        End If
    End Function

    ''' <summary>
    ''' Same decimal count as adpx, but taken from the y scale eyy(snst) and compared with sigy.
    ''' </summary>
    Private Function adpy(ByRef snst As Short) As Short
        Dim mult As Single = 1
        Dim ndec As Short
        Dim valy As Double
        valy = eyy(snst)
        Do While valy > 10
            mult = mult * 10
            valy = eyy(snst) / mult
            ndec = ndec + 1
        Loop
        If ndec > sigy Then
            Return ndec
        Else
            Return decosig(sigy)
        End If
    End Function

    ''' <summary>
    ''' Clears noprogri and only hides the form, so the form and its drawing remain for a later
    ''' show.
    ''' </summary>
    Private Sub commande1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande1.Click
        noprogri = ""
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Packs the current column names, name lengths and column numbers into fixed-size buffers and
    ''' passes them to spans. The names are flattened into one character-code array of at most 2501
    ''' entries, and the per-column data go into arrays of 251 entries; both are zero-filled past
    ''' the used part. In the 'pictur' mode the stored data for document see are copied as they are,
    ''' with no tf reordering, and acevaria stays 0 because only the other branch sets it.
    ''' </summary>
    Sub Dessin1_Click()

        Dim mtf As Short
        Dim acevaria As Short
        Dim nbcpila As Short
        Dim doss As Short
        Dim kjj As Short
        Dim lengg As Short
        Dim lengi As Short
        Dim nomcpila As Short

        Dim Calcul1 As Integer
        ' Declared up to indices 251 and 2501 to match the caps the loops enforce; the loops start
        ' at 1, so index 0 is never filled.
        Dim tabnumca(251) As Integer
        Dim tblongsa(251) As Short
        Dim tabnoms(2501) As Short

801:    If program <> "pictur" Then

            On Error GoTo err_Renamed

            ' Refreshes this document's stored column count from nbcp1, because that count drives
            ' every loop below.
            nbcpi(inst) = nbcp1

810:        If cmylen(inst) > 2501 Then
                ' Only warns: the copy still runs and stops storing name characters after 2501.
                showmess(0, mess(1029, 0), 64, "avertissement/warning")
            End If

            ' Passes calvers() to spans as a flag that is 1 only when calvers() returns 1.
            If calvers() = 1 Then
                acevaria = 1
            Else
                acevaria = 0
            End If

            nomcpila = 0
            ' Gives mynames 2501 character slots for this document; Preserve keeps what is already
            ' stored.
            ReDim Preserve mynames(2501, inst)

820:        For mtf = 1 To nbcpi(inst)

                ' tf(mtf) maps the mtf-th display position to a column, so the names are packed in
                ' display order. Each name is trimmed and appended one character at a time as its
                ' ascp code: the names "AB" and "C" fill slots 1 to 3, and the counter ends at 3.
                lengi = Len(Trim(nom(tf(mtf))))

                For lengg = 1 To lengi

                    nomcpila = nomcpila + 1
                    ' Leaves only the inner loop; after the cap, each further name adds one to the
                    ' counter and stops, so nothing is written past the array.
                    If nomcpila > 2501 Then Exit For
                    mynames(nomcpila, inst) = ascp(Mid(Trim(nom(tf(mtf))), lengg, 1))

                Next lengg

            Next mtf

840:        For kjj = nomcpila + 1 To 2501
                ' Zero-fills the unused tail so that codes from an earlier, longer set of names
                ' are not passed on; the loop does not run when the names already reached the cap.
                mynames(kjj, inst) = 0
            Next kjj

850:        For doss = 1 To 251

                ' All 251 slots are set: used columns get their name length and column number
                ' through tf, and the rest are zeroed like the name buffer.
                If doss <= nbcpi(inst) Then
                    tblongsa(doss) = mylenames(tf(doss), inst)
                    tabnumca(doss) = mycols(tf(doss), inst)
                Else
                    tblongsa(doss) = 0
                    tabnumca(doss) = 0
                End If

            Next doss

855:        nbcpila = nbcpi(inst)

860:        For doss = 1 To nbcpila
                ' Writes the used slots again with the same values as the loop above; nbcpila
                ' supplies the count handed to spans.
                tblongsa(doss) = mylenames(tf(doss), inst)
                tabnumca(doss) = mycols(tf(doss), inst)
            Next doss

870:        For doss = 1 To 2501

                tabnoms(doss) = mynames(doss, inst)

            Next doss

            ' spans receives the ascp code of langue, the flag, the column count and the three
            ' buffers.
            Calcul1 = spans(ascp(langue), acevaria, nbcpila, tblongsa, tabnoms, tabnumca)

        Else

880:        nbcpila = nbcpi(see)

            ' In this branch index doss reads document see directly, without the tf display
            ' mapping.
            For doss = 1 To nbcpila
                tblongsa(doss) = mylenames(doss, see)
                tabnumca(doss) = mycols(doss, see)
            Next doss

890:        For doss = 1 To 2501

                tabnoms(doss) = mynames(doss, see)

            Next doss
            Calcul1 = spans(ascp(langue), acevaria, nbcpila, tblongsa, tabnoms, tabnumca)

        End If
        Exit Sub

' Error handler for the whole routine. Under testpfm("std") = 1, error 91 (object variable not
' set) raised under the label of the cmylen check or of the 'pictur' branch is passed over by
' leaving through L2. Any other error is shown to the user: a reply of 6 resumes at the next
' statement, and any other reply goes to L1, which flags the quit and calls sortie.
err_Renamed:

901:    errorplus()

        If testpfm("std") = 1 Then
            If Err.Number = 91 And (Erl = 810 Or Erl = 880) Then
                Resume L2
            End If
        End If

        If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
910:        Resume Next
        End If

        Resume L1

L1:
931:    repet += 1
        ' varquit 'O' is the same quit flag that mig_frm_load checks before it opens its settings
        ' file.
        varquit = "O"
        sortie()
        Exit Sub

L2:
940:
    End Sub

    ''' <summary>
    ''' Runs the shared keys first. generic_keypress may set KeyAscii to 0 to swallow the key;
    ''' image_keypress is then skipped and the event is marked handled. Either routine may change
    ''' the value, so it is written back to KeyChar.
    ''' </summary>
    Private Sub Feuille1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        generic_keypress(KeyAscii)
        If KeyAscii > 0 Then
            image_keypress(CShort(KeyAscii))
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Disposes the current go object when nogoobj says one exists, then gives Image1 a new blank
    ''' bitmap of the control's current size. Both branches attach the bitmap to this form's Image1;
    ''' the doc(dst0) lookup in the second branch does not change the target.
    ''' </summary>
    Friend Sub setbitmap(ByRef dst0 As Short)

        Dim KI As Short
        Dim LI As Short
        Dim myform As Feuille1

        If nogoobj() Then
        Else
            go.Dispose()
            godisposed = True
        End If

        If dst0 = 0 Then

            KI = Image1.Width
            LI = Image1.Height

            With Image1
                .Image = New System.Drawing.Bitmap(KI, LI)
            End With

        Else

            myform = doc(dst0)

            KI = Image1.Width
            LI = Image1.Height

            With Image1
                .Image = New System.Drawing.Bitmap(KI, LI)
            End With

            myform = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Disposes go and lowers nbbmp only when nogoobj reports an object, so repeated calls do not
    ''' keep lowering the count.
    ''' </summary>
    Friend Sub unsetbitmap()

        If nogoobj() Then
        Else
            go.Dispose()
            godisposed = True
            nbbmp = nbbmp - 1
        End If

    End Sub

    ''' <summary>
    ''' Prepares the form for drawing in this order: guard against a second load of the instance,
    ''' shared load steps, window and image sizing for the screen resolution, a per-resolution
    ''' vertical offset read from the settings file, and finally placing and clearing the f1imag2
    ''' overlay. dpj0 values 1 and 11 select instance 0, and 19 and 191 select document dst0; any
    ''' other value also uses instance 0. The early exits (colour program, short modes, quit
    ''' pending) return before the overlay is placed.
    ''' </summary>
    Friend Sub mig_frm_load(ByVal dpj0 As Short, ByVal dst0 As Short)

        Dim KC As Short
        Dim Li As Short
        Dim KJ As Short
        Dim myinst As Short
        Dim mystatus As Short
        Dim myaction As Integer
        Dim parform As Single

        On Error GoTo 1000

        Select Case dpj0

            Case 1, 11

                myinst = 0

            Case 19, 191

                myinst = dst0

        End Select

        ' goflod marks the instance as loading before any other work, so a re-entrant call made
        ' during preload or compat_load returns here instead of repeating the setup.
        If goflod(1, myinst) = "loaded" Or goflod(1, myinst) = "loading" Then Exit Sub

        goflod(1, myinst) = "loading"

        preload(Me, 1)

        compat_load(1, dst0)

        Me.Text = mess(929, 0) & kaption

        Commande1.Text = "ok"

        f1imag2.iapply(0)
        Label1.Visible = False

        ' Stops here for the colour program, and for instance 0 unless the short3 quick mode is
        ' requested.
        If (program = "color") Or ((inst = 0) And short3 <> "o") Then

            Exit Sub

        End If

        f1wasld = 1

        ' Quick path: sizes the window from a 9600 x 7200 base scaled by resoh/640 and resov/480,
        ' makes the image fill it, and returns after clearing short3 so that the next load takes
        ' the full path. At 1280 x 960 both factors are 2.
        If short3 = "o" Then

            Me.Height = wxi(0, 7200, 0, "y") * (resov / 480)

            Me.Width = wxi(0, 9600, 0, "x") * (resoh / 640)

            Commande1.Width = wxi(0, 960, 0, "x") * (resoh / 640)

            drz_scalewidth(1, 0, Me.Width)

            drz_scaleheight(1, 0, Me.Height)

            Image1.Height = Me.Height
            Image1.Width = Me.Width

            drz_scaleheight(11, 0, Image1.Height)
            drz_scalewidth(11, 0, Image1.Width)

            drz_autoredraw(1, 0, True)

            ' With spfm = 1 the factor is the usable share of the height: a drs_nutilheight of 60
            ' on a height of 600 gives scale_factors(0) = 0.9. The mouse handlers later divide y
            ' values by this factor.
            If spfm = 1 Then
                scale_factors(0) = 1 - drs_nutilheight(1, 0, "tt") / Me.Height
            Else
                scale_factors(0) = 1
            End If

            short3 = "n"
            Exit Sub

        End If

        ' short1 'o' requests only neoload and is a one-shot flag, cleared here.
        If short1 = "o" Then

            neoload()
            short1 = "n"
            Exit Sub

        End If

        If short2 <> "o" Then

            neoload()
            ' urreso holds resoh from before initres; if initres changed the resolution, the old
            ' value moves to prevreso and urreso takes the new one.
            urreso = resoh
            Call initres()
            If urreso <> resoh Then
                prevreso = urreso
                urreso = resoh
            End If
500:
        End If

550:    Select Case dpj0

            Case 1, 11

                drz_autoredraw(1, 0, True)

            Case 19, 191

                ' A document window is sized and scaled only the first time; init(inst) = 'o'
                ' marks that as done, so later loads keep the current size.
                If init(inst) <> "o" Then

                    If newload = "o" Then
                        neofont()
                    End If

                    ' Records the frame size (outer size minus client scale size) in pixels before
                    ' the window is resized.
                    extra_hei = wqs(doc(inst).Height - drs_scaleheight(19, inst)) / tppy
                    extra_wid = wqs(doc(inst).Width - drs_scalewidth(19, inst)) / tppx

                    ' The width base is 9650 here, not the 9600 used for the main window.
                    doc(inst).Width = wxi(0, 9650, 0, "x") * (resoh / 640)
                    doc(inst).Height = wxi(0, 7200, 0, "y") * (resov / 480)

                    drz_scalewidth(19, inst, doc(inst).Width)
                    drz_scaleheight(19, inst, doc(inst).Height)

                    doc(inst).Image1.Height = doc(inst).Height
                    doc(inst).Image1.Width = doc(inst).Width

                    drz_scaleheight(191, inst, doc(inst).Image1.Height)
                    drz_scalewidth(191, inst, doc(inst).Image1.Width)

                    drz_autoredraw(191, inst, True)

                    If spfm = 1 Then
                        scale_factors(inst) = 1 - drs_nutilheight(19, inst, "tt") / doc(inst).Height
                    Else
                        scale_factors(inst) = 1
                    End If

                    init(inst) = "o"

                End If

        End Select

600:    If resov >= 768 Then parform = wxi(0, 1110, 0, "y") * (resov / 768)
        ' parform is the overlay's vertical margin. The three tests use a base of 1110 for 768
        ' rows or more, 950 for 600 and 1030 for 480, each scaled by resov/768; any other height
        ' leaves parform at 0. At resov = 600 the base is multiplied by 0.78125.
        If resov = 600 Then parform = wxi(0, 950, 0, "y") * (resov / 768)
        If resov = 480 Then parform = wxi(0, 1030, 0, "y") * (resov / 768)

        ' short2 'o' applies the stored hpt and lpt size to the document image once, then clears
        ' the flag.
        If short2 = "o" Then

            drz_scaleheight(191, inst, hpt)

            drz_scalewidth(191, inst, lpt)

            drz_autoredraw(191, inst, True)

            short2 = "n"

        End If

800:    If nomreg = "" Then
            ' The settings file is opened only when a data file is set and no quit is pending. Its
            ' name is Fichier1 & "5", or fichier5 when support ends in "dro". When nomreg is
            ' already set the file is skipped and the overlay is placed with whatever tune(5, 1)
            ' holds.
            If fichier <> "" And varquit <> "O" Then

                If VB.Right(support, 3) <> "dro" Then

                    nomreg = Fichier1 & "5"

                Else

                    nomreg = fichier5

                End If

                ' A non-zero popen status is not raised as an error. It is kept in mystatus and,
                ' after the testkit(4) check, sent to the handler, which acts on statuses 52, 53
                ' and 55 by value.
                mystatus = popen(1, nomreg, 5, "r", Len(fiche5), 0)

            Else

                GoTo L1

            End If

        Else

            GoTo L4

        End If

802:    If testkit(4) Then
            ' Under testkit(4) the file is only closed (when it opened) and the overlay is not
            ' placed.
            If mystatus = 0 Then pclose(5)
            Exit Sub
        End If

        If mystatus <> 0 Then GoTo 1000
        If FileLen(nomreg) = 0 Then
            pclose(5)
        Else
            ' The record count is the file length divided by the record length: 300 bytes of
            ' 100-byte records give 3. An empty file leaves KC at 0, so no record is read.
            KC = FileLen(nomreg) / Len(fiche5)
        End If

        For Li = 1 To KC

            FileGet(5, fiche5, Li)

            With fiche5
                ' Only records for the current horizontal resolution and font size count. With
                ' coreg = 0 each match overwrites tune(5, 1), so the last match wins. Otherwise a
                ' match is taken only while tune(5, 1) is still 0 and some tabc entry is 0, so the
                ' first such match wins.
                If .resohi = resoh And .screeni = screenv2 Then

                    If coreg = 0 Then

                        tune(5, 1) = .tuni9

                    Else

                        For KJ = 1 To coreg

                            If tune(5, 1) = 0 And tabc(KJ) = 0 Then

                                tune(5, 1) = .tuni9

                            End If

                        Next KJ

                    End If

                End If

            End With

        Next Li

        pclose(5)
        GoTo L2

L1:
L2:
L4:
905:    If init(inst) = "o" Then

            ' The overlay's hot spot sits at 2.5% of the width and 90% of the height, with a
            ' radius of one thirtieth of the height: 20 on an image 600 high. Image1_MouseMove
            ' tests the pointer against this area before it calls Dessin1_Click.
            f1imag2.curtarget = inst
            f1imag2.radius = drs_scaleheight(191, inst) / 30

            tabpts.x = CSng(drs_scalewidth(191, inst) * 0.025)
            tabpts.y = CSng(drs_scaleheight(191, inst) * 0.9)
            f1imag2.center(tabpts.x, tabpts.y)

            ' Centred across the image, raised by parform from the bottom, then moved down by
            ' tune(5, 1) steps of tppy from the settings file.
            f1imag2.left_position = (drs_scalewidth(191, inst) - wqs(f1imag2.width)) / 2
            f1imag2.top_position = drs_scaleheight(191, inst) - parform + tppy * tune(5, 1)

            ' In the pixel-table mode the overlay is a third of the image width and sits only half
            ' as far from the bottom.
            If dpixtab = "O" Then

                f1imag2.width = doc(inst).Image1.Width / 3

                f1imag2.left_position = (drs_scalewidth(191, inst) - wqs(f1imag2.width)) / 2
                f1imag2.top_position = drs_scaleheight(191, inst) - (parform / 2) + tppy * tune(5, 1)

            End If

            f1imag2.cls_img(191, inst)

        End If

        Exit Sub

1000:   errorplus()

        ' The handler receives both real errors and popen statuses. mystatus is consumed and reset
        ' first, so the status check after the testkit(4) test passes on re-entry. Codes 52 and 53
        ' skip to placing the overlay. Code 55 resumes the next statement after a real error, or,
        ' for a status, goes back to the testkit(4) check and reads the file. Any other code also
        ' goes to placing the overlay.
        If mystatus <> 0 Then

            myaction = mystatus
            mystatus = 0

        Else

            myaction = Err.Number

        End If

        Select Case myaction

            Case 52, 53

                ' Resume is needed to leave error mode after a real error; a popen status has no
                ' active error, so a plain GoTo is used.
                If Err.Number <> 0 Then Resume L4
                GoTo L4

            Case 55

                If Err.Number <> 0 Then Resume Next
                GoTo 802

            Case Else

                If Err.Number <> 0 Then Resume L4
                GoTo L4

        End Select

    End Sub

    Private Sub Feuille1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim instd As Short
        ' A document window is loaded only when dpf1 is 191. Any other value is forced to 1 with
        ' instance 0, so the main-window setup runs.
        If dpf1 = 191 Then
            instd = inst
        Else
            dpf1 = 1
            instd = 0
        End If
        mig_frm_load(dpf1, instd)
        f1_loaded = True
        ' frm_undispose runs after the load steps, for form number 1 and the same instance.
        frm_undispose(1, instd)
    End Sub

    ''' <summary>
    ''' Turns the close request into a code through mig_frm_close and acts on frm_unload's reply;
    ''' f1wasld is reset whatever the reply.
    ''' </summary>
    Private Sub Feuille1_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Dim locuse As System.Windows.Forms.CloseReason

        locuse = eventArgs.CloseReason
        ' Mono ends ShowDialog on a form hidden by its code with UserClosing, where Windows gives None.
        If Me.Modal And Not Me.Visible Then locuse = System.Windows.Forms.CloseReason.None

        Dim iop As String

        ' With testpfm("frm") = 1 the close reason, possibly corrected above, is passed on;
        ' otherwise the code stored in f1_unloadmode is used.
        If testpfm("frm") = 1 Then

            iop = mig_frm_close(CShort(locuse), 1)

        Else

            iop = mig_frm_close(CShort(f1_unloadmode), 1)
        End If

        ' frm_unload maps the reply: 1 flags the quit, 6 calls proxdye, and 99 either hides the
        ' form and reshows the main window modally with printing enabled (spfm = 0) or cancels the
        ' close.
        Select Case frm_unload(iop)

            Case 0

            Case 1

                varquit = "O"

            Case 6

                proxdye(Me)

            Case 99

                If spfm = 0 Then

                    Me.Hide()
                    keyp = "ena"
                    drz_showmodal(1, 0, 0)

                Else

                    eventArgs.Cancel = True

                End If

        End Select

        f1wasld = 0

        ' The close goes through only under testkit(0) or when mig_frm_close returned "code"; any
        ' other close is cancelled, so the form stays in existence.
        If testkit(0) Or iop = "code" Then
        Else
            eventArgs.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Records the click in the trace and calls mig_image1_click, which does nothing unless a
    ''' release has set imgmsup since its last run.
    ''' </summary>
    Private Sub Image1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Image1.Click

        im1mousoper = im1mousoper & "_clk"

        mig_image1_click()

    End Sub

    Private Sub Image1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Image1.MouseDown
        ' Converts the WinForms values to VB6-style codes: MouseButtons.Left (1048576) gives 1,
        ' Right gives 2 and Middle gives 4. The Shift, Control and Alt modifier keys divided by
        ' 65536 likewise give 1, 2 and 4.
        Dim Button As Short = CShort(eventArgs.Button \ 1048576)
        Dim Shift As Short = CShort(System.Windows.Forms.Control.ModifierKeys \ 65536)
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y

        Dim ycxc As Double
        Dim ycr As Double

        Dim jd As Integer
        Dim jm As Short
        Dim jk As Short
        Dim ja As Double
        Dim jdl As Integer
        Dim mym As String
        Dim ycll As Short

        On Error GoTo kj

        orix1 = X
        oriy1 = Y

        ' Stores the press point as the first corner, with y divided by the height factor from
        ' mig_frm_load so it matches the scaled drawing: y = 270 with a factor of 0.9 becomes 300.
        oriy1 = oriy1 / scale_factors(inst)

        im1mousoper = "down"

        ' A press starts a region selection only for the 'center' program in view mode, on a plot
        ' that is neither polar nor has a category y axis, and with capture mode on. Any other
        ' press only records the corner.
        If program = "center" And _
            visu = "o" And _
            starof(inst) <> "o" And _
            ynomu <> "o" And _
            capzone = "O" Then

            drz_mousepointer(191, inst, 2)

            pzone = "O"

            mym = ""

            ' Opens output file 1 when newfn(1, 2) returns 0, so the corner can be logged below.
            If newfn(1, 2) = 0 Then

                opnfn(1, "")

            End If

            If UCase(qdat) <> "O" Then

                mym = mym & ""

                ' Converts screen x to an axis value: subtract the origin ph1, divide by exx,
                ' remove delta, then scale by 10^-fax. With X = 300, ph1 = 100, exx = 50, delta =
                ' 1 and fax = 0 the result is 3.
                ycxc = ((X - ph1) / exx(inst) - delta) * (10 ^ -fax)

                If echelle = "semilog" Then

                    mym = mym & "log"

                    If epsilon <> 0 Then
                        ycr = Math.Exp(Math.Abs(epsilon))
                    Else
                        ycr = 0
                    End If

                    ' On a semilog y axis the pixel distance from the axis line pve becomes a
                    ' value through Exp. For a positive eyy both branches give Exp(|Y − pve| /
                    ' eyy). jk is Short, so a distance of 2·eyy gives Exp(2) ≈ 7.39, stored as 7.
                    ' Points closer to the axis than 0.0005·resov (0.384 at 768 rows) take 1 or 0,
                    ' depending on aproxor.
                    If (Y - pve) >= 0 Then

                        If Y - pve < (0.0005 * resov) Then

                            If aproxor = "o" Then
                                jk = 1
                            Else
                                jk = 0
                            End If

                        Else

                            jk = Math.Exp(-(Y - pve) / eyy(inst) * -1)

                        End If

                    Else

                        If Math.Abs(Y - pve) < (0.0005 * resov) Then

                            If aproxor = "o" Then
                                jk = 1
                            Else
                                jk = 0
                            End If

                        Else

                            jk = Math.Exp(-(Y - pve) / eyy(inst) * 1)

                        End If

                    End If

                    ' Adds Exp(|epsilon|), or 0 when epsilon is 0.
                    ja = jk + ycr

                Else

                    ' Linear y uses the scaled oriy1, negated because screen y grows downward: 50
                    ' units above pve with eyy = 25, epsilon = 0 and fac = 0 gives 2.
                    ja = (-(oriy1 - pve) / eyy(inst) - epsilon) * (10 ^ -fac)

                End If

            Else

                mym = mym & "date"
                ' On a date axis the day number is split into year, month and day for the log
                ' line, and kept whole in filterx1d.
                jdl = (X - ph1) / exx(inst) - delta
                jd = calcul.year2(jdl)
                jm = calcul.month2(jdl)
                ycll = calcul.day2(jdl)

                If echelle = "semilog" Then

                    mym = mym & "log"

                    If epsilon <> 0 Then
                        ycr = Math.Exp(Math.Abs(epsilon))
                    Else
                        ycr = 0
                    End If

                    If (Y - pve) >= 0 Then

                        If Y - pve < (0.0005 * resov) Then

                            If aproxor = "o" Then
                                jk = 1
                            Else
                                jk = 0
                            End If

                        Else

                            jk = Math.Exp(-(Y - pve) / eyy(inst) * -1)

                        End If

                    Else

                        If Math.Abs(Y - pve) < (0.0005 * resov) Then

                            If aproxor = "o" Then
                                jk = 1
                            Else
                                jk = 0
                            End If

                        Else

                            jk = Math.Exp(-(Y - pve) / eyy(inst) * 1)

                        End If

                    End If

                    ja = jk + ycr
                Else

                    ja = (-(oriy1 - pve) / eyy(inst) - epsilon) * (10 ^ -fac)

                End If

            End If

            ' mym combines the axis kinds ("" or "date", plus "log"). Every case stores the first
            ' corner and sets filterxy1 to 'o'. A log line is written only while no second corner
            ' is pending.
            Select Case mym

                Case ""

                    If pzone = "O" And filterxy2 <> "o" Then
                        newfprint(1, "x=" & Space(1) & CStr(ycxc) & Space(2) & "y=" & Space(1) & CStr(ja) & Space(1) & CStr(Now) & Space(1) & "mousedw")
                    End If

                    ' Multiplying by 10^fax and 10^fac undoes the display scaling, so the stored
                    ' corner is in raw axis units.
                    filterx1 = ycxc * (10 ^ fax)
                    filtery1 = ja * (10 ^ fac)
                    filterxy1 = "o"

                Case "log"

                    If pzone = "O" And filterxy2 <> "o" Then
                        newfprint(1, "x=" & Space(1) & "\;" & CStr(ycxc) & Space(2) & "y=" & Space(1) & "\;" & CStr(ja) & Space(1) & CStr(Now) & Space(1) & "mousedw")
                    End If

                    filterx1 = ycxc * (10 ^ fax)
                    filtery1 = ja * (10 ^ fac)
                    filterxy1 = "o"

                Case "datelog"

                    If pzone = "O" And filterxy2 <> "o" Then
                        newfprint(1, "x=" & Space(1) & CStr(ycll) & "/" & CStr(jm) & "/" & CStr(jd) & Space(2) & "y=" & Space(1) & "\;" & CStr(ja) & Space(1) & CStr(Now) & Space(1) & "mousedw")
                    End If

                    filterx1d = jdl
                    filtery1 = ja * (10 ^ fac)
                    filterxy1 = "o"

                Case "date"

                    If pzone = "O" And filterxy2 <> "o" Then
                        newfprint(1, "x=" & Space(1) & CStr(ycll) & "/" & CStr(jm) & "/" & CStr(jd) & Space(2) & "y=" & Space(1) & CStr(ja) & Space(1) & CStr(Now) & Space(1) & "mousedw")
                    End If

                    filterx1d = jdl
                    filtery1 = ja * (10 ^ fac)
                    filterxy1 = "o"

            End Select

        End If

        Exit Sub

' On error the user is asked, and a reply of 6 resumes after the failing statement. Otherwise the
' quit is flagged, docout resets the display state and the document window is hidden.
kj:
11300:  errorplus()

        If showmess(1, _
                    ErrorToString() & _
                    msgplus & " ; " & _
                    mess(101, 0), 20, _
                    mess(98, 0)) = 6 Then
11304:      Resume Next
        End If

        varquit = "O"
        sortie()

        Resume kjfin

        drz_mousepointer(191, inst, 1)

kjfin:
11306:  docout()
        If doc(inst).Visible Then doc(inst).Hide()

    End Sub

    ''' <summary>
    ''' Does three things on each move: calls Dessin1_Click when the pointer is over the overlay's
    ''' hot spot, draws the selection box during a drag, and writes the axis values under the
    ''' pointer into the overlay. The readout builds a key pfui from the axis kinds and picks the
    ''' message format from it.
    ''' </summary>
    Private Sub Image1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Image1.MouseMove

        Dim Button As Short = CShort(eventArgs.Button \ 1048576)
        Dim Shift As Short = CShort(System.Windows.Forms.Control.ModifierKeys \ 65536)
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y

        Dim ycxc As Double
        Dim ycr As Double
        Dim ycrd As Single
        Dim ajcom As String
        Dim jr As Short
        Dim vjv As Short
        Dim jdl As Integer
        Dim pfui As String
        Dim pfok As String
        Dim Message As String
        Dim istat As Integer
        Dim docin As Short

        Dim pxr1 As Single

        Dim jd As Integer
        Dim jm As Short
        Dim jv As Short
        Dim ycr4 As Double

        Dim gcolor0 As gcolors
        Dim gcol As Integer

        Dim jk As Short
        Dim jl As Short
        Dim ycm As Single
        Dim ycll As Short
        Dim ryxq As Single
        Dim ryxz As Single
        Dim datok As Boolean

        im1mousoper = im1mousoper & "_mov"

        permx = X
        permy = Y

        Message = ""

        ' The hot spot is a square of side 2·radius around tabpts: with tabpts at (15, 540) and
        ' radius 20, x must lie from −5 to 35 and y from 520 to 560.
        If permx <= tabpts.x + f1imag2.radius And permx >= tabpts.x - f1imag2.radius Then

            If permy <= tabpts.y + f1imag2.radius And permy >= tabpts.y - f1imag2.radius Then

                If program <> "pictur" And fonktion <> "pictur" Then
                    docin = inst
                Else
                    docin = see
                End If

                ' Dessin1_Click runs only when minumi of the column count and its limit is above
                ' 15, and it runs again on every move while the pointer stays in the square.
                If minumi(nbcpi(docin), limnbc(docin)) > 15 Then Call Dessin1_Click()

            End If

        End If

        If capzone = "O" Then

            If pzone = "O" Then

                ' permy is scaled here for the box; the readout scales it only when this branch
                ' did not, so it is never divided twice.
                permy = permy / scale_factors(inst)

                ' The colour depends on ponand(stdcol, ptdcol, "n"). The same colour is used for
                ' the fill and for the "B" box outline drawn from the press point.
                If ponand(stdcol, ptdcol, "n") = 1 Then
                    gcol = &HE7D6C2
                Else
                    gcol = 3438015
                End If

                gcolor0.front = 0
                gcolor0.back = gcol

                drz_fillcolor(191, inst, gcolor0)

                drz_line(191, inst, orix1, oriy1, permx, permy, 0, 0, gcol, "B")

            End If

        End If

        ' The readout is skipped in preview mode and when axes are hidden, after any box has been
        ' drawn.
        If InStr(preview, "o") > 0 Then Exit Sub

        If showax <> "O" Then Exit Sub

        ' And binds tighter than Or, so the readout runs for 'center' in view mode, or for
        ' 'pictur'.
        If program = "center" And visu = "o" Or _
        program = "pictur" Then

            pfok = ""
            pfui = ""

            If program <> "pictur" And fonktion <> "pictur" Then

                vjv = inst

                If capzone <> "O" Or pzone <> "O" Then permy = permy / scale_factors(inst)

                ' Clears the overlay before writing the new readout.
                f1imag2.cls_img(191, vjv)

                If UCase(qdat) <> "O" Then

                    ' Category x axis: the label index is the distance along x measured in steps
                    ' of rxx. When chvarx is not 'O' the quotient is rounded into Short; otherwise
                    ' it is rounded and 1 is added, so 2.3 gives 2 in the first case and 3 in the
                    ' second. pfok, and with it the label, is set only when the pointer is within
                    ' lecr and, in the first case, at least half a step out on the side given by
                    ' the sign of x2.
                    If ynomu = "O" And yaxo = "X" Then

                        pfui = "vnnx"

                        If UCase(chvarx) <> "O" Then
                            If x2 > 0 And (X - ph1) / exx(inst) >= (rxx(inst) / 2) And Math.Abs(X - ph1) <= lecr Then pfok = "o"
                            If x2 < 0 And (X - ph1) / exx(inst) <= (rxx(inst) / 2) And Math.Abs(X - ph1) <= lecr Then pfok = "o"
                            ycll = Math.Abs((X - ph1) / exx(inst) / rxx(inst))
                        Else
                            If x2 > 0 And Math.Abs(X - ph1) <= lecr Then pfok = "o"
                            If x2 < 0 And Math.Abs(X - ph1) <= lecr Then pfok = "o"
                            ycll = CShort(Math.Abs((X - ph1) / exx(inst) / rxx(inst))) + 1
                        End If

                        If pfok = "o" Then
                            varnomo = varnoma(inst, ycll)
                        Else
                            varnomo = ""
                        End If

                    Else

                        pfui = ""
                        If starof(inst) <> "o" Then
                            ycxc = ((X - ph1) / exx(inst) - delta) * (10 ^ -fax)
                        Else
                            pfui = "vnnx"
                            pfok = "o"

                            ' Polar plot: the pointer's angle is matched to the first sector whose
                            ' centre angle(jk) is within half the spacing of the first two angles.
                            ' With angles 30, 60 and 90 the half-width is 15, so 62 matches sector
                            ' 2. When none matches, jr stays 1.
                            ycm = CENTERZ.canglp(inst, permx, permy)

                            pxr1 = Math.Abs(angle(2) - angle(1)) / 2
                            jr = 1

                            For jk = 1 To nax(inst)

                                If Math.Abs(ycm) < Math.Abs(angle(jk) + pxr1) And _
                                   Math.Abs(ycm) > Math.Abs(angle(jk) - pxr1) Then

                                    jr = jk
                                    Exit For

                                End If

                            Next jk

                            If pfok = "o" And jr > 0 And jr <= nax(inst) Then
                                varnomo = varnoma(inst, jr)
                            Else
                                varnomo = ""
                            End If

                        End If
                    End If

                    ' Semilog y uses the same exponential mapping as Image1_MouseDown, but the
                    ' result is kept in the Single ryxq, not rounded to a Short.
                    If echelle = "semilog" Then

                        pfui = pfui & "log"

                        If epsilon <> 0 Then
                            ycr = Math.Exp(Math.Abs(epsilon))
                        Else
                            ycr = 0
                        End If

                        If (Y - pve) >= 0 Then

                            If (Y - pve) < (0.0005 * resov) Then

                                If aproxor = "o" Then
                                    ryxq = 1
                                Else
                                    ryxq = 0
                                End If
                            Else
                                ryxq = Math.Exp(-(Y - pve) / eyy(inst) * -1)
                            End If
                        Else

                            If Math.Abs(Y - pve) < (0.0005 * resov) Then

                                If aproxor = "o" Then
                                    ryxq = 1
                                Else
                                    ryxq = 0
                                End If
                            Else
                                ryxq = Math.Exp(-(Y - pve) / eyy(inst) * 1)
                            End If
                        End If

                        ycr4 = ryxq + ycr

                    Else

                        pfui = pfui & ""

                        ' Category y axis: the same index rule as the category x axis, measured
                        ' along y in steps of ryy and limited to hecr − margey.
                        If ynomu = "O" And yaxo = "Y" Then

                            pfui = pfui & "vnny"

                            If UCase(chvary) <> "O" Then
                                If y2 > 0 And (-Y + pve) / eyy(inst) >= (ryy(inst) / 2) And Math.Abs(-Y + pve) <= (hecr - margey) Then pfok = "o"
                                If y2 < 0 And (-Y + pve) / eyy(inst) <= (ryy(inst) / 2) And Math.Abs(-Y + pve) <= (hecr - margey) Then pfok = "o"
                                ycll = Math.Abs((Y - pve) / eyy(inst) / ryy(inst))
                            Else
                                If y2 > 0 And Math.Abs(-Y + pve) <= (hecr - margey) Then pfok = "o"
                                If y2 < 0 And Math.Abs(-Y + pve) <= (hecr - margey) Then pfok = "o"
                                ycll = CShort(Math.Abs((Y - pve) / eyy(inst) / ryy(inst))) + 1
                            End If

                            If pfok = "o" Then
                                varnomo = varnoma(inst, ycll)
                            Else
                                varnomo = ""
                            End If

                        Else

                            pfui = pfui & ""
                            If starof(inst) <> "o" Then
                                ycr4 = (-(permy - pve) / eyy(inst) - epsilon) * (10 ^ -fac)
                            Else

                                ' Polar radius: the direction from the centre (pc1, pc2) gives
                                ' ryxz, and a vertical direction is set to π/2 or 3π/2. The
                                ' vertical distance divided by sin(ryxz) gives the radial value,
                                ' which is 0 when the sine is 0.
                                If (permx - pc1) <> 0 Then

                                    ryxz = Math.Atan((permy - pc2) / (permx - pc1))

                                Else
                                    If (permy - pc2) > 0 Then
                                        ryxz = KK_PI / 2
                                    Else
                                        ryxz = 3 * KK_PI / 2
                                    End If
                                End If

                                If Math.Sin(ryxz) <> 0 Then
                                    ycr4 = Math.Abs((-(permy - pc2) / eyy(inst) - epsilon) / Math.Sin(ryxz))
                                Else
                                    ycr4 = 0
                                End If
                            End If

                        End If

                    End If

                Else

                    pfui = "date"
                    ' Date x: jdl is the day number rounded to whole days, plus one to the right
                    ' of ph1. A value strictly between −1 and 0 is forced to 0, which is shown as
                    ' 31/12/-1 instead of being passed to calcul. For example, ycrd = −0.4 to the
                    ' right of ph1 first gives 1, then 0.
                    ycrd = ((X - ph1) / exx(inst) - delta)
                    jdl = (X - ph1) / exx(inst) - delta
                    If (X - ph1) > 0 Then jdl = jdl + 1
                    If ycrd > -1 And ycrd < 0 Then jdl = 0

                    datok = False

                    If jdl = 0 Then

                        jd = -1
                        jm = 12
                        jv = 31

                    Else

                        jd = calcul.year2(jdl)
                        jm = calcul.month2(jdl)
                        jv = calcul.day2(jdl)

                    End If

                    If echelle = "semilog" Then

                        pfui = pfui & "log"

                        If epsilon <> 0 Then
                            ycr = Math.Exp(Math.Abs(epsilon))
                        Else
                            ycr = 0
                        End If

                        If (Y - pve) >= 0 Then

                            If (Y - pve) < (0.0005 * resov) Then

                                If aproxor = "o" Then
                                    ryxq = 1
                                Else
                                    ryxq = 0
                                End If

                            Else
                                ryxq = Math.Exp(-(Y - pve) / eyy(inst) * -1)
                            End If
                        Else

                            If Math.Abs(Y - pve) < (0.0005 * resov) Then

                                If aproxor = "o" Then
                                    ryxq = 1
                                Else
                                    ryxq = 0
                                End If

                            Else
                                ryxq = Math.Exp(-(Y - pve) / eyy(inst) * 1)
                            End If
                        End If

                        ycr4 = ryxq + ycr

                    Else
                        If ynomu = "O" And yaxo = "Y" Then

                            pfui = pfui & "vnny"

                            If UCase(chvary) <> "O" Then
                                If y2 > 0 And (-Y + pve) / eyy(inst) >= (ryy(inst) / 2) And Math.Abs(-Y + pve) <= (hecr - margey) Then pfok = "o"
                                If y2 < 0 And (-Y + pve) / eyy(inst) <= (ryy(inst) / 2) And Math.Abs(-Y + pve) <= (hecr - margey) Then pfok = "o"
                                ycll = Math.Abs((Y - pve) / eyy(inst) / ryy(inst))
                            Else
                                If y2 > 0 And Math.Abs(-Y + pve) <= (hecr - margey) Then pfok = "o"
                                If y2 < 0 And Math.Abs(-Y + pve) <= (hecr - margey) Then pfok = "o"
                                ycll = CShort(Math.Abs((Y - pve) / eyy(inst) / ryy(inst))) + 1
                            End If

                            If pfok = "o" Then
                                varnomo = varnoma(inst, ycll)
                            Else
                                varnomo = ""
                            End If

                        Else

                            pfui = pfui & ""

                            ycr4 = (-(Y - pve) / eyy(inst) - epsilon) * (10 ^ -fac)

                        End If

                    End If

                End If

                ' Decimal counts for the two values come from the scales, as worked out in adpx
                ' and adpy.
                jk = adpx(inst)
                jl = adpy(inst)

                ' pfui is made of an optional "date" or "vnnx", followed by "log" or "vnny". A key
                ' with no case here, such as "vnnxvnny", leaves Message empty. Log values are
                ' printed in scientific form, so 1234.5 shows as 1.23e+003.
                Select Case pfui

                    Case ""

                        Message = "x=" & Space(1) & formax(jk, "z", ycxc) & Space(2) & "y=" & Space(1) & formax(jl, "z", ycr4)

                    Case "vnnx"

                        Message = "x=" & Space(1) & varnomo & Space(2) & "y=" & Space(1) & formax(jl, "z", ycr4)

                    Case "log"

                        Message = "x=" & Space(1) & formax(jk, "z", ycxc) & Space(2) & "y=" & Space(1) & VB6.Format(ycr4, "0.00e+000")

                    Case "vnnxlog"

                        Message = "x=" & Space(1) & varnomo & Space(2) & "y=" & Space(1) & VB6.Format(ycr4, "0.00e+000")

                    Case "vnny"

                        Message = "x=" & Space(1) & formax(jk, "z", ycxc) & Space(2) & "y=" & Space(1) & varnomo

                    Case "datelog"

                        Message = "x=" & Space(1) & jv & "/" & jm & "/" & jd & Space(2) & "y=" & Space(1) & VB6.Format(ycr4, "0.00e+000")

                    Case "datevnny"

                        Message = "x=" & Space(1) & jv & "/" & jm & "/" & jd & Space(2) & "y=" & Space(1) & varnomo

                    Case "date"

                        Message = "x=" & Space(1) & jv & "/" & jm & "/" & jd & Space(2) & "y=" & Space(1) & formax(jl, "z", ycr4)

                End Select

            Else 'pictur

                ' The 'pictur' mode reads each setting from the per-document arrays for see
                ' instead of the current-plot globals; otherwise it follows the branch above.
                vjv = see

                permy = permy / scale_factors(see)

                f1imag2.cls_img(191, vjv)

                ' And binds tighter than Or: a zero x scale outside polar mode, or any zero y
                ' scale, stops the readout with a message and sets kinst = 16 and maxinst = 'o'.
                If exx(see) = 0 And cpolar() <> "O" Or eyy(see) = 0 Then

                    msgmm = mess(104, 0) & see & ". "

                    kinst = 16
                    maxinst = "o"
                    Exit Sub

                End If

                msgmm = ""

                If UCase(qdatt(see)) <> "O" Then

                    If ynomaa(see) = "O" And yaxa(see) = "X" Then

                        pfui = "vnnx"

                        If chvrx(see) <> "O" Then
                            If x22a(see) > 0 And (X - phii(see)) / exx(see) >= (rxx(see) / 2) And Math.Abs(X - phii(see)) <= lecra(see) Then pfok = "o"
                            If x22a(see) < 0 And (X - phii(see)) / exx(see) <= (rxx(see) / 2) And Math.Abs(X - phii(see)) <= lecra(see) Then pfok = "o"
                            ycll = Math.Abs((X - phii(see)) / exx(see) / rxx(see))
                        Else
                            If x22a(see) > 0 And Math.Abs(X - phii(see)) <= lecra(see) Then pfok = "o"
                            If x22a(see) < 0 And Math.Abs(X - phii(see)) <= lecra(see) Then pfok = "o"
                            ycll = CShort(Math.Abs((X - phii(see)) / exx(see) / rxx(see))) + 1
                        End If

                        If pfok = "o" Then
                            varnomo = varnoma(see, ycll)
                        Else
                            varnomo = ""
                        End If

                    Else

                        pfui = ""
                        If starof(see) <> "o" Then
                            If exx(see) <> 0 Then
                                ycxc = (X - phii(see)) / exx(see) - deltaa(see)
                            Else
                                ycxc = 0
                            End If
                        Else
                            pfui = "vnnx"
                            pfok = "o"

                            ' calangle refreshes the sector angles for this document's axis count
                            ' before matching.
                            calangle(CShort(nax(see)))
                            ycm = canglp(see, permx, permy)

                            pxr1 = Math.Abs(angle(2) - angle(1)) / 2
                            jr = 1

                            For jk = 1 To nax(see)

                                If Math.Abs(ycm) < Math.Abs(angle(jk) + pxr1) And _
                                   Math.Abs(ycm) > Math.Abs(angle(jk) - pxr1) Then

                                    jr = jk
                                    Exit For

                                End If

                            Next jk

                            If pfok = "o" And jr > 0 And jr <= nax(see) Then
                                varnomo = varnoma(see, jr)
                            Else
                                varnomo = ""
                            End If

                        End If
                    End If

                    If echel(see) = "semilog" Then

                        pfui = pfui & "log"

                        If epslon(see) <> 0 Then
                            ycr = Math.Exp(Math.Abs(epslon(see)))
                        Else
                            ycr = 0
                        End If

                        If (Y - pvee(see)) >= 0 Then

                            If (Y - pvee(see)) < (0.0005 * resov) Then

                                If aproxar(see) = "o" Then
                                    ryxq = 1
                                Else
                                    ryxq = 0
                                End If
                            Else
                                ryxq = Math.Exp(-(Y - pvee(see)) / eyy(see) * -1)
                            End If
                        Else

                            If Math.Abs(Y - pvee(see)) < (0.0005 * resov) Then

                                If aproxar(see) = "o" Then
                                    ryxq = 1
                                Else
                                    ryxq = 0
                                End If
                            Else
                                ryxq = Math.Exp(-(Y - pvee(see)) / eyy(see) * 1)
                            End If
                        End If

                        ycr4 = ryxq + ycr

                    Else

                        pfui = pfui & ""

                        If ynomaa(see) = "O" And yaxa(see) = "Y" Then

                            pfui = pfui & "vnny"

                            If chvry(see) <> "O" Then
                                If y22a(see) > 0 And (-Y + pvee(see)) / eyy(see) >= ryy(see) And Math.Abs(-Y + pvee(see)) <= (hecra(see) - margeya(see)) Then pfok = "o"
                                If y22a(see) < 0 And (-Y + pvee(see)) / eyy(see) <= ryy(see) And Math.Abs(-Y + pvee(see)) <= (hecra(see) - margeya(see)) Then pfok = "o"
                                ycll = Math.Abs((Y - pvee(see)) / eyy(see) / ryy(see))
                            Else
                                If y22a(see) > 0 And Math.Abs(-Y + pvee(see)) <= (hecra(see) - margeya(see)) Then pfok = "o"
                                If y22a(see) < 0 And Math.Abs(-Y + pvee(see)) <= (hecra(see) - margeya(see)) Then pfok = "o"
                                ycll = CShort(Math.Abs((Y - pvee(see)) / eyy(see) / ryy(see))) + 1
                            End If

                            If pfok = "o" Then
                                varnomo = varnoma(see, ycll)
                            Else
                                varnomo = ""
                            End If

                        Else
                            pfui = pfui & ""

                            If starof(see) <> "o" Then
                                ' Here the linear y value is divided by echh(see) instead of being
                                ' scaled by 10^-fac.
                                ycr4 = (-(permy - pvee(see)) / eyy(see) - epslon(see)) * 1 / echh(see)
                            Else

                                If (permx - pc16(see, 1)) <> 0 Then

                                    ryxz = Math.Atan((permy - pc16(see, 2)) / (permx - pc16(see, 1)))

                                Else
                                    If (permy - pc16(see, 2)) > 0 Then
                                        ryxz = KK_PI / 2
                                    Else
                                        ryxz = 3 * KK_PI / 2
                                    End If
                                End If

                                If Math.Sin(ryxz) <> 0 Then
                                    ycr4 = Math.Abs((-(permy - pc16(see, 2)) / eyy(see) - epslon(see)) / Math.Sin(ryxz))
                                Else
                                    ycr4 = 0
                                End If

                            End If

                        End If

                    End If

                Else

                    pfui = "date"
                    ycrd = ((X - phii(see)) / exx(see) - deltaa(see))
                    ' Same day-number rule as in the branch above, using phii(see) and
                    ' deltaa(see).
                    jdl = (X - phii(see)) / exx(see) - deltaa(see)
                    If (X - phii(see)) > 0 Then jdl = jdl + 1
                    If ycrd > -1 And ycrd < 0 Then jdl = 0

                    If jdl = 0 Then

                        jd = -1
                        jm = 12
                        jv = 31

                    Else

                        jd = calcul.year2(jdl)
                        jm = calcul.month2(jdl)
                        jv = calcul.day2(jdl)

                    End If

                    If echel(see) = "semilog" Then

                        pfui = pfui & "log"

                        If epslon(see) <> 0 Then
                            ycr = Math.Exp(Math.Abs(epslon(see)))
                        Else
                            ycr = 0
                        End If

                        If (Y - pvee(see)) >= 0 Then

                            If (Y - pvee(see)) < (0.0005 * resov) Then

                                If aproxar(see) = "o" Then
                                    ryxq = 1
                                Else
                                    ryxq = 0
                                End If
                            Else
                                ryxq = Math.Exp(-(Y - pvee(see)) / eyy(see) * -1)
                            End If
                        Else
                            If Math.Abs(Y - pvee(see)) < (0.0005 * resov) Then
                                If aproxar(see) = "o" Then
                                    ryxq = 1
                                Else
                                    ryxq = 0
                                End If
                            Else
                                ryxq = Math.Exp(-(Y - pvee(see)) / eyy(see) * 1)
                            End If
                        End If

                        ycr4 = ryxq + ycr
                        ycr4 = ryxq + ycr

                    Else
                        If ynomaa(see) = "O" And yaxa(see) = "Y" Then

                            pfui = pfui & "vnny"

                            If chvry(see) <> "O" Then
                                If y22a(see) > 0 And (-Y + pvee(see)) / eyy(see) >= ryy(see) And Math.Abs(-Y + pvee(see)) <= (hecra(see) - margeya(see)) Then pfok = "o"
                                If y22a(see) < 0 And (-Y + pvee(see)) / eyy(see) <= ryy(see) And Math.Abs(-Y + pvee(see)) <= (hecra(see) - margeya(see)) Then pfok = "o"
                                ycll = Math.Abs((Y - pvee(see)) / eyy(see) / ryy(see))
                            Else
                                If y22a(see) > 0 And Math.Abs(-Y + pvee(see)) <= (hecra(see) - margeya(see)) Then pfok = "o"
                                If y22a(see) < 0 And Math.Abs(-Y + pvee(see)) <= (hecra(see) - margeya(see)) Then pfok = "o"
                                ycll = CShort(Math.Abs((Y - pvee(see)) / eyy(see) / ryy(see))) + 1
                            End If

                            If pfok = "o" Then
                                varnomo = varnoma(see, ycll)
                            Else
                                varnomo = ""
                            End If

                        Else

                            ycr4 = (-(Y - pvee(see)) / eyy(see) - epslon(see)) * 1 / echh(see)

                        End If

                    End If
                End If

                jk = adpx(see)
                jl = adpy(see)

                Select Case pfui

                    Case ""

                        Message = "x=" & Space(1) & formax(jk, "z", ycxc) & Space(2) & "y=" & Space(1) & formax(jl, "z", ycr4)

                    Case "vnnx"

                        Message = "x=" & Space(1) & varnomo & Space(2) & "y=" & Space(1) & formax(jl, "z", ycr4)

                    Case "log"

                        Message = "x=" & Space(1) & formax(jk, "z", ycxc) & Space(2) & "y=" & Space(1) & VB6.Format(ycr4, "0.00e+000")

                    Case "vnnxlog"

                        Message = "x=" & Space(1) & varnomo & Space(2) & "y=" & Space(1) & VB6.Format(ycr4, "0.00e+000")

                    Case "vnny"

                        Message = "x=" & Space(1) & formax(jk, "z", ycxc) & Space(2) & "y=" & Space(1) & varnomo

                    Case "datelog"

                        Message = "x=" & Space(1) & jv & "/" & jm & "/" & jd & Space(2) & "y=" & Space(1) & VB6.Format(ycr4, "0.00e+000")

                    Case "datevnny"

                        Message = "x=" & Space(1) & jv & "/" & jm & "/" & jd & Space(2) & "y=" & Space(1) & varnomo

                    Case "date"

                        Message = "x=" & Space(1) & jv & "/" & jm & "/" & jd & Space(2) & "y=" & Space(1) & formax(jl, "z", ycr4)

                End Select

            End If
            ' In pixel-table mode, with inmemdl "", "o2" or "o3" and oribp "n", the colour under
            ' the pointer is read and spalcol's index is appended, as in " - |7|". An index of −1
            ' appends " - ||".
            If dpixtab = "O" And (inmemdl = "" Or inmemdl = "o3" Or inmemdl = "o2") And oribp = "n" Then

                istat = drs_point(191, vjv, X, Y)

                jr = spalcol(istat)

                Dim myixtab As Boolean = False
                ajcom = ""
                If jr <> -1 Then
                    Message = Message & " - |" & jr & "|" & ajcom
                Else
                    Message = Message & " - ||" & ajcom
                End If

            End If

            ' Writes at (0, 0) of the target vjv, which is inst or see.
            f1imag2.print_str(191, vjv, Message, 0, 0)

        End If
        ' Refreshes the document image only for a document window under testpfm("std") = 1.
        If inst > 0 And testpfm("std") = 1 Then doc(inst).Image1.Refresh()

    End Sub

    ''' <summary>
    ''' Ends a press. The right button in the 'center' program opens the option menu or starts a new
    ''' operation. Any other button finishes a drag selection: the second corner is converted and
    ''' the filter applied. Every path ends in mig_image1_click, which the imgmsup value set here
    ''' allows to run once.
    ''' </summary>
    Private Sub Image1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Image1.MouseUp

        Dim Button As Short = CShort(eventArgs.Button \ 1048576)
        Dim Shift As Short = CShort(System.Windows.Forms.Control.ModifierKeys \ 65536)
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y

        Dim jd As Integer
        Dim jm As Short
        Dim ja As Double
        Dim ycxc As Double
        Dim jdl As Integer
        Dim ycr As Double
        Dim jr As Short
        Dim mym As String
        Dim jk As Short
        Dim jp As Short

        Dim vjc0 As String
        Dim jx As Short
        Dim jnf As String
        Dim pfui As String

        im1mousoper = im1mousoper & "_up"

        orix2 = X
        oriy2 = Y
        ' Second corner, scaled the same way as the first in Image1_MouseDown.
        oriy2 = oriy2 / scale_factors(inst)

        imgmsup = 1

        If Button = 2 And program = "center" Then

            ' tboxt shows the option menu and fills myopt. A return of 2 sets msg1060, and once
            ' msg1060 is 'o', option 0 is preset before later calls.
            If dpixtab = "O" Then

                If msg1060 = "o" Then myopt(0) = 1

                If inmemdl = "o3" Then
                    jk = 0
                Else
                    jk = 1
                End If

                jp = tboxt(ascp(langue), calvers(), X, Y, myopt)
                If jp = 2 Then msg1060 = "o"

                ' Option 0 turns capture mode on and clears both corners, so the next drag starts
                ' a fresh selection; control then goes straight to mig_image1_click.
                If myopt(0) = 1 Then

                    capzone = "O"
                    filterxy1 = ""
                    filterxy2 = ""
                    optfil = "o"
                    GoTo 4

                Else

                    If myopt(1) = 1 Then
                        capzone = "n"
                        optfil = "o"
                    End If
                    ' Option 2 stores the press point as the reference point in axis units,
                    ' without the fax or fac scaling.
                    If myopt(2) = 1 Then
                        capzone = "n"
                        optfil = "o"
                        refix = ((orix1 - ph1) / exx(inst) - delta)
                        refiy = (-(oriy1 - pve) / eyy(inst) - epsilon)
                    End If
                    ' Option 3, like a right click outside pixel-table mode, counts a new
                    ' operation, resets ltimer1 and hides the document window.
                    If myopt(3) = 1 Then

                        newop = newop + 1
                        final = "n"
                        newopt = "o"
                        ltimer1 = -1
                        doc(inst).Hide()

                    End If

                    ' Option 4 asks for a name, with the current date and time as the default, and
                    ' passes it to appendme with the current bounds and the reference point.
                    If myopt(4) = 1 Then

                        jnf = mess(1334, 0)
                        vjc0 = Now
                        pfui = dinputbox(jnf, vjc0, "", 0, 0)
                        appendme(pfui, pran, mandelx1, mandelx2, mandely1, mandely2, refix, refiy, nobcol, sepcol)

                    End If

                End If

            Else
                newop = newop + 1
                final = "n"
                newopt = "o"
                ltimer1 = -1
                doc(inst).Hide()

            End If

        Else
            ' Any other button ends the drag: clearing pzone stops Image1_MouseMove from drawing
            ' the box.
            newopt = "n"
            newapt = "n"
            pzone = ""
            ' A second corner is made only when a first corner exists and none is pending, and
            ' only when both x and y have changed; a release at the same x or the same y gives no
            ' selection.
            If filterxy1 <> "o" Or filterxy2 = "o" Then GoTo 4
            If orix2 = orix1 Or oriy2 = oriy1 Then GoTo 4

            If "n" = "O" And dbgfileopen1 = 0 Then

                opnfn(1, "")

            End If

            ' Same conditions and conversions as Image1_MouseDown, except that y comes from oriy2
            ' and the results go to the second-corner variables.
            If program = "center" And visu = "o" And starof(inst) <> "o" And ynomu <> "o" Then

                mym = ""

                If UCase(qdat) <> "O" Then

                    mym = mym & ""

                    ycxc = ((X - ph1) / exx(inst) - delta) * (10 ^ -fax)

                    If echelle = "semilog" Then

                        mym = mym & "log"

                        If epsilon <> 0 Then
                            ycr = Math.Exp(Math.Abs(epsilon))
                        Else
                            ycr = 0
                        End If

                        If (Y - pve) >= 0 Then

                            If Y - pve < (0.0005 * resov) Then

                                If aproxor = "o" Then
                                    jk = 1
                                Else
                                    jk = 0
                                End If
                            Else

                                jk = Math.Exp(-(Y - pve) / eyy(inst) * -1)

                            End If

                        Else

                            If Math.Abs(Y - pve) < (0.0005 * resov) Then

                                If aproxor = "o" Then
                                    jk = 1
                                Else
                                    jk = 0
                                End If
                            Else

                                jk = Math.Exp(-(Y - pve) / eyy(inst) * 1)

                            End If

                        End If

                        ja = jk + ycr

                    Else

                        ja = (-(oriy2 - pve) / eyy(inst) - epsilon) * (10 ^ -fac)

                    End If

                Else

                    mym = mym & "date"
                    jdl = (X - ph1) / exx(inst) - delta
                    jd = calcul.year2(jdl)
                    jm = calcul.month2(jdl)
                    jr = calcul.day2(jdl)

                    If echelle = "semilog" Then

                        mym = mym & "log"

                        If epsilon <> 0 Then
                            ycr = Math.Exp(Math.Abs(epsilon))
                        Else
                            ycr = 0
                        End If

                        If (Y - pve) >= 0 Then

                            If Y - pve < (0.0005 * resov) Then

                                If aproxor = "o" Then
                                    jk = 1
                                Else
                                    jk = 0
                                End If
                            Else

                                jk = Math.Exp(-(Y - pve) / eyy(inst) * -1)

                            End If

                        Else

                            If Math.Abs(Y - pve) < (0.0005 * resov) Then

                                If aproxor = "o" Then
                                    jk = 1
                                Else
                                    jk = 0
                                End If
                            Else

                                jk = Math.Exp(-(Y - pve) / eyy(inst) * 1)

                            End If

                        End If

                        ja = jk + ycr
                    Else

                        ja = (-(oriy2 - pve) / eyy(inst) - epsilon) * (10 ^ -fac)

                    End If
                End If

                Select Case mym

                    Case ""

                        If filterxy1 = "o" Then
                            newfprint(1, "x=" & Space(1) & CStr(ycxc) & Space(2) & "y=" & Space(1) & CStr(ja) & Space(1) & CStr(Now) & Space(1) & "mouseup")
                        End If

                        filterx2 = ycxc * (10 ^ fax)
                        filtery2 = ja * (10 ^ fac)
                        filterxy2 = "o"

                    Case "log"

                        If filterxy1 = "o" Then
                            newfprint(1, "x=" & Space(1) & CStr(ycxc) & Space(2) & "y=" & Space(1) & CStr(ja) & Space(1) & CStr(Now) & Space(1) & "mouseup")
                        End If

                        filterx2 = ycxc * (10 ^ fax)
                        filtery2 = ja * (10 ^ fac)
                        filterxy2 = "o"

                    Case "datelog"

                        If filterxy1 = "o" Then
                            newfprint(1, "x=" & Space(1) & CStr(jr) & "/" & CStr(jm) & "/" & CStr(jd) & Space(2) & "y=" & Space(1) & CStr(ja) & Space(1) & CStr(Now) & Space(1) & "mouseup")
                        End If

                        filterx2d = jdl
                        filtery2 = ja * (10 ^ fac)
                        filterxy2 = "o"

                    Case "date"

                        If filterxy1 = "o" Then
                            newfprint(1, "x=" & Space(1) & CStr(jr) & "/" & CStr(jm) & "/" & CStr(jd) & Space(2) & "y=" & Space(1) & CStr(ja) & Space(1) & CStr(Now) & Space(1) & "mouseup")
                        End If

                        filterx2d = jdl
                        filtery2 = ja * (10 ^ fac)
                        filterxy2 = "o"

                End Select

                ' filterxy0 = 1 makes mig_image1_click swallow its next call, so the selection
                ' does not trigger the replot question. selectz counts selections: when calvers()
                ' is 0 only the first is applied and later ones show a message, and when it is 1
                ' every selection is applied.
                filterxy0 = 1
                selectz = selectz + 1

                If (calvers() = 0 And selectz < 2) Or calvers() = 1 Then

                    ' Outside pixel-table mode applyfilterz works from the stored corners; in that
                    ' mode progsuiteg gets both x values and both y values with mode 1.
                    If dpixtab <> "O" Then
                        applyfilterz()
                    Else
                        progsuiteg(filterx1, filterx2, filtery1, filtery2, 1)
                    End If

                Else

                    jx = showmess(0, mess(1069, 0), 64, "information")

                End If

            End If

        End If

        drz_mousepointer(191, inst, 0)

        ' Closes the debug output file when it is marked open, and clears the mark.
        If dbgfileopen1 = 1 Then
            pclose(newfn(1, 1))
            dbgfileopen1 = 0
        End If
4:
        mig_image1_click()

    End Sub

    ''' <summary>
    ''' Repaints only when norepaintimg is off and calling_pntimg is 1.
    ''' </summary>
    Private Sub image1_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles Image1.Paint
        If Not norepaintimg Then
            If calling_pntimg = 1 Then
                Call mig_frm_paint()
            End If
        End If
    End Sub

    ''' <summary>
    ''' ctimer1 counts ticks. On the 600th, docout runs and among its resets sets ctimer1 back to 0,
    ''' so the cycle repeats every 600 ticks.
    ''' </summary>
    Private Sub timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        ctimer1 = ctimer1 + 1
        If ctimer1 = 600 Then docout()
    End Sub

    ''' <summary>
    ''' Resets the display state: clears barpic, pixwycur and intermed, sets ltimer1 to −1, resets
    ''' ctimer1 and turns progdisp off. inmemdl "o1" is cleared when the next pixel1i slot is empty.
    ''' Any error here, including one from that lookup, also clears inmemdl and returns quietly.
    ''' </summary>
    Sub docout()

        On Error GoTo myer
        barpic = ""
        pixwycur = ""
        ltimer1 = -1
        ctimer1 = 0
        intermed = ""

        If progdisp = "O" Then

            progdisp = "n"

        End If

        If inmemdl = "o1" And pixel1i(inst + 1) = "" Then inmemdl = ""
myok:
120:    Exit Sub
myer:
125:    inmemdl = ""
        Resume myok

    End Sub

    ''' <summary>
    ''' Applies the screen font and resets the overlay once for each time newload is 'o'; clearing
    ''' newload prevents a repeat on later loads.
    ''' </summary>
    Sub neoload()

        If newload = "o" Then

            neofont()
            f1imag2.iapply(0)
            doc(inst).Label1.Visible = False
            newload = "n"

        End If

    End Sub

    ''' <summary>
    ''' Sets the document image font from screenv1 to screenv4 and copies the same four values into
    ''' f1imag2, so text drawn by either uses one font.
    ''' </summary>
    Sub neofont()

        drz_fontname(191, inst, screenv1)
        drz_fontsize(191, inst, screenv2)
        drz_fontbold(191, inst, screenv3)
        drz_fontitalic(191, inst, screenv4)

        f1imag2.curfontname = screenv1
        f1imag2.curfontsize = screenv2
        f1imag2.curfontbld = screenv3
        f1imag2.curfontitl = screenv4

    End Sub

    ''' <summary>
    ''' Handles keys that act on the plot. With xfab "1", F starts capturing three x positions under
    ''' the pointer with keys 1 to 3; key 3 writes their ratio to output file 2, and any other key
    ''' cancels. N draws the name that showname finds for the pointer position, and O redraws the
    ''' last "not identified" message.
    ''' </summary>
    Sub image_keypress(ByRef keyascii As Short)

        ' Static so that the O key can redraw the last "not identified" text on a later call.
        Static msgoflabo As String
        Dim typy As String
        Dim fi As String
        Dim dys As String
        typy = ""
        fi = ""
        Dim rid As Short
        Dim start_val As Single
        Dim yf As Double
        Dim xv As Double
        Dim nowy As Double
        Dim hey As Double
        Dim dnil As Short
        Dim sti As Short

        If xfab = "1" Then

            On Error GoTo utb

            If startfaba = "" And UCase(Chr(keyascii)) = "F" Then

                startfaba = "o"

                ' Three slots, filled by keys 1, 2 and 3; the ratio is computed when 3 is pressed.
                ReDim calfaba(3)

                dnil = opnfn(2, "")

                sti = showmess(0, mess(1036, 0) & " : " & fabnom, 64, "information")

                Exit Sub

            End If

            If startfaba = "o" Then

                ' The pointer's x in axis units, converted as in Image1_MouseDown from the permx
                ' saved by Image1_MouseMove.
                hey = (((permx - ph1) / exx(inst) - delta) * (10 ^ -fax))

                Select Case Chr(keyascii)

                    Case "1"c

                        calfaba(1) = hey

                    Case "2"c

                        calfaba(2) = hey

                    Case "3"c

                        calfaba(3) = hey

                        ' yf = (v2 − v1) / (v3 − v2): with 3, 3.449 and 3.544 this is 0.449 /
                        ' 0.095 ≈ 4.726, written with up to six decimals.
                        yf = (calfaba(2) - calfaba(1)) / (calfaba(3) - calfaba(2))

                        newfprint(2, CStr(Today) & Space(2) & CStr(TimeOfDay) & " - data file : " & fichiers & " - value 1 =" & calfaba(1) & " : value 2 =" & calfaba(2) & " : value 3 =" & calfaba(3) & " : constante Faigenbaum =" & VB6.Format(yf, "0.######"))
                        FileClose(newfn(2, 1))

                    Case Else

                        ' Any other key ends the capture, reports it and closes file 2.
                        startfaba = ""

                        sti = showmess(0, mess(1037, 0), 64, "information")
                        FileClose(newfn(2, 1))

                End Select
            End If

        End If

2000:   If keyascii = 78 Or keyascii = 110 Then     'n

            ' Converts the last pointer position to axis values for the N key (78 or 110); nowy is
            ' not scaled by 10^-fac.
            xv = ((permx - ph1) / exx(inst) - delta) * (10 ^ -fax)
            nowy = -(permy - pve) / eyy(inst) - epsilon

            ' typy is set to "" at the start and is not changed before this test, so the test
            ' fails and the lookup uses xv.
            If typy <> "" AndAlso typy <> "vnny" Then

                If typy <> "date" Then
                    GoTo myif2
                Else
                    GoTo mydate
                End If

            End If

            fi = showname(CSng(xv), CSng(nowy))
            GoTo myif2

mydate:
            fi = showname(start_val, CSng(nowy))

myif2:
            fi = Trim(fi)

            If fi <> "" Then

                ' An unmatched point is reported in bold at the lower right, 90% across and 95%
                ' down, and kept in msgoflabo for the O key.
                If fi = "non identifié" Or fi = "not identified" Then

                    drz_currenty(191, inst, CSng(resov * 0.95), 0, 0)
                    drz_currentx(191, inst, CSng(resoh * 0.9), 0, 0)
                    drz_forecolor(191, inst, 16777215)
                    drz_fontbold(191, inst, 1)
                    msgoflabo = fi
                    drz_print(191, inst, fi, 0, 0)
                    drz_fontbold(191, inst, 0)

                Else

                    rid = Len(fi)
                    drz_currenty(191, inst, permy, 0, 0)
                    ' The name is drawn at the pointer but moved left by rid / co when permx · co
                    ' exceeds resoh · co − rid; with rid = 12 and co = 10 that happens whenever
                    ' permx is above resoh − 1.2.
                    If permx * co > resoh * co - rid Then
                        drz_currentx(191, inst, permx - rid / co, 0, 0)
                    Else
                        drz_currentx(191, inst, permx, 0, 0)
                    End If

                    drz_print(191, inst, fi, 0, 0)
                End If

            End If

        End If
        ' O (79 or 111) redraws msgoflabo at the same place, in a different colour.
        If keyascii = 79 Or keyascii = 111 Then     'o

            drz_currenty(191, inst, CSng(resov * 0.95), 0, 0)
            drz_currentx(191, inst, CSng(resoh * 0.9), 0, 0)
            drz_forecolor(191, inst, 12632256)
            drz_fontbold(191, inst, 1)
            drz_print(191, inst, msgoflabo, 0, 0)
            drz_fontbold(191, inst, 0)

        End If

        Exit Sub

' A reply of 6 to the error message resumes at the next statement. Otherwise the quit is flagged,
' the pointer is reset and sortie is called.
utb:
5000:   errorplus()

        dys = ErrorToString() & msgplus & ". "

        dys = dys & mess(257, 0)

        If showmess(1, dys, 36, mess(98, 0)) = 6 Then
            Resume Next
        End If

        Resume L3

L3:
5010:   repet += 1
        varquit = "O"
        drz_mousepointer(0, 0, 0)
        sortie()

    End Sub

    ''' <summary>
    ''' P prints. With keyp "ena" the main form is printed without the overlay and the OK button;
    ''' each is shown again afterwards only if it was showing before. With "en1" the document form
    ''' is printed with the overlay hidden. Any other keyp swallows the P by setting keyascii to 0.
    ''' An error shows a message and ends the routine.
    ''' </summary>
    Sub generic_keypress(ByRef keyascii As Short)
        On Error GoTo erro

        Dim rwx As String
        Dim rwy As String
        Dim jnil As Short
        rwx = ""
        rwy = ""

        If UCase(Chr(keyascii)) = "P" Then

            If keyp = "ena" Then

                f1imag2.curtarget = 0

                ' f1imag2.visible is −1 when the overlay is shown; rwx and rwy remember what was
                ' hidden, so only that is shown again.
                If f1imag2.visible = -1 Then
                    rwy = "o"
                    f1imag2.ivisible(0, 0)
                End If
                If Commande1.Visible Then
                    rwx = "o"
                    Commande1.Visible = False
                End If

                drz_printform(1, 0)

                If rwx = "o" Then Commande1.Visible = True
                If rwy = "o" Then f1imag2.ivisible(-1, 0)

            Else

                f1imag2.curtarget = inst

                If keyp = "en1" Then

                    f1imag2.ivisible(0, 0)
                    drz_printform(19, inst)
                    f1imag2.ivisible(-1, 0)

                Else

                    keyascii = 0

                End If

            End If
        End If
finp:
        Exit Sub
erro:
        errorplus()
        jnil = showmess(0, mess(1450, 0) & " : " & ErrorToString(), 16, mess(98, 0))
        Resume finp
    End Sub

    ''' <summary>
    ''' Redraws the plot for the current document: see in 'pictur' mode, inst otherwise. Outside
    ''' 'pictur' it draws only when f equals appel, which mig_image1_click sets for a replot.
    ''' spelh3d selects the steps: "S" draws polygons and the last line, and "P" runs prog4d, the
    ''' polygons and prog5d. In pixel-table mode with way "vb" it draws through dmandel and reports
    ''' the time taken.
    ''' </summary>
    Sub mig_frm_paint()

        Static ep As Short
        Dim mlk As Short
        Dim myi As Short
        Dim gyb As Short
        Dim tim1 As Double
        Dim tim2 As Double
        Dim tim3 As Double

        If program = "progsuit5" Then

            Exit Sub

        End If

        If fonktion = "pictur" Then

            myi = see
            gyb = 1

        Else

            myi = inst

            ' Otherwise gyb stays 0 and the whole drawing block is skipped.
            If (f = appel) Then

                gyb = 1

            End If
        End If

        ' barpic is set to 'o' even when nothing is drawn; docout clears it.
        barpic = "o"

        Dim nil As Short
        Dim zorg As Integer

        If gyb = 1 Then
            If "oui" = "non" And spelh3d(myi) = "SB" Then
                Dim jmq As Boolean

                jmq = True

                zorg = DECLIZ.StretchBlt(dc1(myi), left1(myi), haut1(myi), right1(myi), bas1(myi), dcsrc1a, src1a, src2a, src3a, src4a, CInt(13369376))

                mlk = polygona(myi, dc1(myi), color1, color2, tabpnt)

                selmod(myi)
                drz_forecolor(191, myi, 0)

                lastlin(myi, 1, 0)

                comment(lblanc, cblanc, 0, 0)

            End If

            If spelh3d(myi) = "S" Then
                Dim mlf As Boolean

                mlf = True

                mlk = polygona(myi, dc1(myi), color1, color2, tabpnt)

                drz_forecolor(191, myi, 0)

                selmod(myi)
                drz_forecolor(191, myi, 0)

                lastlin(myi, 1, 0)

                comment(lblanc, cblanc, 0, 0)

            End If

            If "oui" = "non" And spelh3d(myi) <> "SB" And (Mid(spelh3d(myi), 2, 1) = "B") Then

                For f = 1 To limnbc(myi)

                    colora(0)
                    courbe2(myi, 1, 0)
                Next f

                drz_forecolor(191, myi, 0)
                selmod(myi)
                drz_forecolor(191, myi, 0)
                lastlin(myi, 1, 0)

                comment(lblanc, cblanc, 0, 0)

            End If

            If spelh3d(myi) = "P" Then
                Dim jml As Boolean
                drz_forecolor(191, myi, 0)

                prog4d(myi, 1, 0, 0)

                jml = True
                mlk = polygona(myi, dc1(myi), color1, color2, tabpnt)

                prog5d(myi)
                comment(lblanc, cblanc, 0, 0)

            End If

            If dpixtab = "O" And way = "vb" Then

                ' Now.ToOADate counts in days, so the difference is a fraction of a day and
                ' formats as h:mm:ss: one minute, 1/1440 of a day, shows as 0:01:00.
                tim2 = Now.ToOADate
                drz_autoredraw(191, myi, True)
                dmandel(myi)
                selmod(myi)
                lastlin(myi, 1, 0)
                tim3 = Now.ToOADate
                tim1 = tim3 - tim2

                nil = showmess(0, mess(1063, 0) & VB6.Format(tim1, "h:mm:ss"), 64, "information")
                doc(myi).Image1.Refresh()

            End If
            ' ep is static and counts drawing passes.
            ep = ep + 1

        End If
    End Sub

    ''' <summary>
    ''' Decides what follows a click or release on the plot. It runs once per release (imgmsup),
    ''' ignores the call after a drag selection (filterxy0) and the first click after a new
    ''' operation, and exits for program values such as "détection" or any starting with "stat".
    ''' Otherwise it asks whether to plot again, unless introduc has already decided. Reply 2
    ''' replots, reply 1 resets the display and hides the document window, and any other reply
    ''' continues towards progentry.
    ''' </summary>
    Sub mig_image1_click()

        Dim lpye0 As String
        Dim abcx1 As Double
        Dim abcx2 As Double
        Dim abcy1 As Double
        Dim abcy2 As Double

        If imgmsup = 0 Then Exit Sub
        imgmsup = 0

        ' Under testkit(1) the question is skipped and the form goes straight to docout and
        ' hiding.
        If testkit(1) Then
        Else

            ' optfil 'o', set by a menu choice in Image1_MouseUp, means the answer is already 2
            ' and no question is asked.
            If optfil = "o" Then

                reponse = 2

            Else

                If filterxy0 = 1 Then

                    filterxy0 = 0
                    Exit Sub

                End If

                ' After a new operation newopt stays 'o' until the next release. The first click
                ' sets newapt and the next one clears it, and each of them leaves at once.
                If newopt = "o" Then
                    newapt = "o"
                    Exit Sub
                Else
                    If newapt = "o" Then
                        newapt = "n"
                        Exit Sub
                    End If
                End If

                If program = "détection" Or _
                   program = "suppression" Or _
                   program = "ajout" Or _
                   program = "fusion" Or _
                   program = "intero" Or _
                   VB.Left(program, 4) = "stat" Then

                    Exit Sub

                End If

                ' introduc 'O' goes straight to progentry and becomes "OO"; "OO" only hides the
                ' form and becomes "OOO". Any other value asks the question, prefixed with any
                ' pending msgmm, such as the zero-scale message from Image1_MouseMove.
                If introduc = "O" Then
                    GoTo fong
                ElseIf introduc = "OO" Then
                    GoTo fonge
                Else

                    lpye0 = msgmm & mess(271, 0) & " ?"

                    reponse = showmess(1, lpye0, 33, "tracé/plot")
                    msgmm = ""

                End If

                ' In 'pictur' mode the answer is handled at fongtole2, for document see.
                If Not (program <> "pictur" And fonktion <> "pictur") Then
                    GoTo fongtole2
                End If

            End If

            ' Replot: keyp "en1" enables printing of the document form, appel = f lets
            ' mig_frm_paint draw, and optfil is used up. Option 1 replots the fixed square from
            ' −1.75 to 1.75 on both axes, and option 2 replots the stored mandel bounds.
            If reponse = 2 Then
                keyp = "en1"
                appel = f
                optfil = ""

                If myopt(1) = 1 Then
                    abcx1 = -1.75
                    abcx2 = 1.75
                    abcy1 = -1.75
                    abcy2 = 1.75
                    progsuiteg(abcx1, abcx2, abcy1, abcy2, 2)

                End If

                If myopt(2) = 1 Then
                    progsuiteg(mandelx1, mandelx2, mandely1, mandely2, 3)
                End If

                Exit Sub

            End If

            ' Reply 1 falls through to docout and hiding; any other reply resets reponse and
            ' continues at fong2.
            If reponse <> 1 Then
                GoTo fongtole
            End If

        End If

        docout()
        If doc(inst).Visible Then doc(inst).Hide()
        Exit Sub

fongtole:

        reponse = 0
        GoTo fong2

fongtole2:

        If reponse = 2 Then

            Exit Sub

        ElseIf reponse = 1 Then

            If doc(see).Visible Then doc(see).Hide()
            docout()
            Exit Sub

        End If

' Under testkit(1) both this form and the document window are hidden. Otherwise control falls into
' fong and calls progentry.
fong2:

        If testkit(1) Then

            If Me.Visible Then
                Me.Hide()
            End If
            If doc(inst).Visible Then doc(inst).Hide()
            Exit Sub

        End If

fong:

        introduc = "OO"
        Me.Hide()

        lpye0 = ""
        Call progentry(lpye0)

        Exit Sub

fonge:

        introduc = "OOO"
        Me.Hide()

    End Sub
End Class
