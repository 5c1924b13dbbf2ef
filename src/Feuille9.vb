' Drives the file window used to create a DDE link: a source-application list, drive, directory
' and file lists, and a check box that swaps those lists for a file dialog. Loading fills the
' application list and localises the captions. Choosing a drive, directory or application cascades
' through the event handlers down to refreshfiles, which recounts the files and gates Commande1.
' After a dialog pick, refreshosctl splits the chosen path and pushes the drive, directory and
' application back into the lists. Each selection is also copied into curf9selections, and closing
' goes through the shared unload helpers with form number 9.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class Feuille9
	Inherits System.Windows.Forms.Form
	'fenêtre fichier

	Public Shared f9_unloadmode As Integer
	Public f9_loading As Boolean
	''' <summary>
	''' Set to True once Load has run mig_frm_load.
	''' </summary>
	Public f9_loaded As Boolean
	Public f9_vloaded As Boolean
	Public f9_closed As Boolean
	''' <summary>
	''' Holds "o" after fillf9 has run; mig_frm_load clears it just before testing it, so every load
	''' that passes the goflod check refills the list.
	''' </summary>
	Private f9_filled As String

	''' <summary>
	''' Appends in two groups, so the list ends with eight items in this order: ddeapplicats 0, 1,
	''' 2, 0, 3, 4, 5, 6. The second assignment wins, so ddeindsrc ends as ddeapplicats(3).
	''' refreshapp selects by position in this order.
	''' </summary>
	Public Sub fillf9()
		Dim filla As Boolean
		filla = True
		ListeModifiable1.Items.Add(ddeapplicats(0))
		ListeModifiable1.Items.Add(ddeapplicats(1))
		ListeModifiable1.Items.Add(ddeapplicats(2))
		ddeindsrc = ddeapplicats(1)
		filla = True
		ListeModifiable1.Items.Add(ddeapplicats(0))
		ListeModifiable1.Items.Add(ddeapplicats(3))
		ListeModifiable1.Items.Add(ddeapplicats(4))
		ListeModifiable1.Items.Add(ddeapplicats(5))
		ListeModifiable1.Items.Add(ddeapplicats(6))
		ddeindsrc = ddeapplicats(3)
		filla = False
		f9_filled = "o"
	End Sub

	Private Sub Check1_CheckStateChanged(sender As Object, e As EventArgs) Handles check1.CheckStateChanged
        Dim dirloc As String = ""

        ' Error 32755 jumps to the end and leaves the handler; any other error runs Resume, which
        ' retries the statement that failed.
        On Error GoTo 500
        ' Checked: the drive and directory lists are disabled and a file dialog is used instead.
        ' The filter and starting folder depend on lnkstage: "data" uses filter 2 and dirant,
        ' "appp" uses filter 4 and dirant2; an empty remembered folder leaves dirloc empty.
        If check1.CheckState = 1 Then
            Lecteur1.Enabled = False
            Répertoire1.Enabled = False
            Select Case lnkstage
                Case "data"
                    majfilter((2))
                    If dirant <> "" Then dirloc = dirant
                Case "appp"
                    majfilter((4))
                    If dirant2 <> "" Then dirloc = dirant2
            End Select
            dialog_fileaction((1), 0, "", "", "", 0, "", dirloc)
            ' The chosen path is read back from restab(1) after the dialog returns, and
            ' refreshosctl then moves the drive, directory and file lists to it.
            Select Case lnkstage
                Case "data"
                    srpath1 = filepath(restab(1))
                Case "appp"
                    srpath2 = filepath(restab(1))
            End Select
            refreshosctl()
        Else
            ' Unchecked: all three lists are enabled again.
            Lecteur1.Enabled = True
            Répertoire1.Enabled = True
            Fichier1.Enabled = True
        End If
        Exit Sub
500:    If Err.Number = 32755 Then Resume 510
        Resume
510:
    End Sub

    Private Sub Check2_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check2.CheckStateChanged


        ' Only the checked (1) and unchecked (0) states change logdde; the indeterminate state
        ' leaves it as it was.
        If Check2.CheckState = 1 Then logdde = True
        If Check2.CheckState = 0 Then logdde = False

    End Sub

    Private Sub commande1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande1.Click
		repet = repet + 1
		' The form is hidden, not unloaded, so its lists keep their state. When no drive or no
		' directory is selected, both path lists fall back to the current drive so Fichier1 still
		' has a path.
		Me.Hide()
		If Lecteur1.SelectedIndex = -1 Or Répertoire1.DirListIndex = -1 Then
            Répertoire1.Path = Lecteur1.Drive
            Fichier1.Path = Répertoire1.Path
        End If

    End Sub

    Private Sub commande2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande2.Click
		repet = repet + 1
		' Form 9 is unloaded through frm_ausladen and varquit is flagged, the same flag
		' FormClosing sets for unload code 1.
		frm_ausladen((9))
        varquit = "O"


    End Sub

    Friend Sub mig_frm_load()


        ' When goflod reports "loaded", a repeated call does nothing, so setup and list filling
        ' run once per load.
        If goflod(9, 0) = "loaded" Then Exit Sub
        inifdim((9))

        preload(Me, 9)

        Me.Text = mess(929, 0) & kaption

        f9_filled = ""
        Check2.Enabled = False

        ' Only "A" gets the English check box labels; every other langue value gets the French
        ' ones.
        If langue <> "A" Then
            check1.Text = "dialogue selection fichier"
            Check2.Text = "log des requêtes"

        Else	'code anglais
            check1.Text = "file selection dialog box"
            Check2.Text = "requests log"
        End If
        dimensions(Me, 0)
        bkcolor(Me)

        If f9_filled <> "o" Then fillf9()
        ' Here the test is on "F": only "F" gets the French title suffix, and every other value,
        ' "A" included, gets the English one.
        If langue = "F" Then
            Me.Text = Me.Text & " : création de lien DDE"
        Else	'code anglais
            Me.Text = Me.Text & " : DDE link creation"
        End If
        Dim filla As Boolean
        filla = False
    End Sub

    ''' <summary>
    ''' An index of -1 (no selection) leaves curf9selections.fil unchanged.
    ''' </summary>
    Private Sub Fichier1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Fichier1.SelectedIndexChanged

        'UPGRADE_WARNING: Impossible de résoudre la propriété par défaut de l'objet curf9selections.fil. Cliquez pour plus d'informations.
        If Fichier1.SelectedIndex >= 0 Then curf9selections.fil = Fichier1.Items.Item(Fichier1.SelectedIndex)

    End Sub

	Private Sub Feuille9_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		mig_frm_load()
		f9_loaded = True
		frm_undispose(9, 0)
	End Sub

    Private Sub Feuille9_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim myunload As String
        ' When testpfm("frm") is 1 the event's own close reason is used; otherwise the value
        ' stored in f9_unloadmode is used.
        If testpfm("frm") = 1 Then
            myunload = mig_frm_close(UnloadMode, 9)
        Else
            myunload = mig_frm_close(f9_unloadmode, 9)
        End If
        ' frm_unload maps the mig_frm_close result to a code. 0 does nothing, 1 flags varquit, 6
        ' passes the form to proxdye, and 99 either hides the form and shows it modally again
        ' (spfm = 0) or cancels the close. Any other code takes no action.
        Select Case frm_unload(myunload)
            Case 0
            Case 1
                varquit = "O"
            Case 6
                proxdye(Me)
            Case 99
                If spfm = 0 Then
                    Me.Hide()
                    drz_showmodal(9, 0, 0)
                Else
                    eventArgs.Cancel = True
                End If
        End Select
        If testkit(1) Then
        Else
        End If

    End Sub

    Private Sub Lecteur1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Lecteur1.SelectedIndexChanged
        ' Pointing Répertoire1 at the drive and refreshing both lists keeps the directory and file
        ' views on the new drive.
        Répertoire1.Path = Lecteur1.Drive
        'UPGRADE_WARNING: Impossible de résoudre la propriété par défaut de l'objet curf9selections.drv. Cliquez pour plus d'informations.
        curf9selections.drv = Lecteur1.Drive
        Répertoire1.Refresh()
        Fichier1.Refresh()
    End Sub

    Private Sub ListeModifiable1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListeModifiable1.SelectedIndexChanged
        ' The combo text becomes the DDE source. Filter 1 is always applied, and filter 2 as well
        ' while the dialog mode is checked, before the file list is recounted.
        ddeindsrc = ListeModifiable1.Text
        'UPGRADE_WARNING: Impossible de résoudre la propriété par défaut de l'objet curf9selections.apl. Cliquez pour plus d'informations.
        curf9selections.apl = ddeindsrc

        majfilter((1))
        If check1.CheckState = 1 Then majfilter((2))
        refreshfiles()

    End Sub

    Private Sub Répertoire1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Répertoire1.Change
        Fichier1.Path = Répertoire1.Path
        'UPGRADE_WARNING: Impossible de résoudre la propriété par défaut de l'objet curf9selections.rep. Cliquez pour plus d'informations.
        curf9selections.rep = Répertoire1.Path
        refreshfiles()
    End Sub

    Public Sub refreshfiles()

        Fichier1.Refresh()
        ' With 5 files Texte2 reads "5  fichiers listés" (two spaces). Commande1 is enabled only
        ' when at least one file is listed.
        Texte2.Text = Fichier1.Items.Count & Space(2) & "fichiers listés"
        If Fichier1.Items.Count > 0 Then Commande1.Enabled = True Else Commande1.Enabled = False

    End Sub

    Public Sub refreshosctl()

        Dim curpath2, curdisk, curbase As String
        ' Splits the path left in restab(1) into a drive prefix and a folder, then moves the lists
        ' there.
        curpath2 = restab(1)


        Dim curpath1, newbase As String
        Dim xpos(), i As Short
        curpath1 = curpath2

        i = 1
        Do
            ReDim Preserve xpos(i)
            xpos(i) = 0
            If InStr(1, curpath1, IO.Path.DirectorySeparatorChar) = 0 Then Exit Do
            ' xpos(i) is the absolute position of the i-th path separator. For "C:\data\book.xls":
            ' xpos(1)=3, xpos(2)=8, then no separator remains in "book.xls" and the loop exits
            ' with i=3.
            xpos(i) = xpos(i - 1) + InStr(1, curpath1, IO.Path.DirectorySeparatorChar)
            If xpos(i) > Len(curpath2) Then Exit Do
            curpath1 = VB.Right(curpath2, Len(curpath2) - xpos(i))
            i = i + 1
        Loop


        ' restab(1) must hold at least one separator, or xpos(1)-1 is negative and Left raises an
        ' error. In the example curdisk is "C:" and curbase is "C:\data".
        curdisk = VB.Left(curpath2, xpos(1) - 1)
        curbase = VB.Left(curpath2, xpos(i - 1) - 1)

        'UPGRADE_WARNING: Impossible de résoudre la propriété par défaut de l'objet Lecteur1.List(). Cliquez pour plus d'informations.
        For i = 0 To Lecteur1.Items.Count - 1
			' The first drive entry whose first two characters match curdisk, ignoring case, is
			' selected; with no match the selection stays. Selecting raises
			' Lecteur1_SelectedIndexChanged, which points Répertoire1 at the drive, so the folder
			' is set only afterwards.
			If UCase(VB.Left(Lecteur1.Items.Item(i), 2)) = UCase(curdisk) Then
				'UPGRADE_WARNING: Impossible de résoudre la propriété par défaut de l'objet Lecteur1.Listindex. Cliquez pour plus d'informations.
				Lecteur1.SelectedIndex = i
				Exit For
			End If
		Next 
		Répertoire1.Path = curbase
		Fichier1.Path = Répertoire1.Path

		' refreshapp picks the application from the extension of srfile, and its selection change
		' re-applies the filters through ListeModifiable1_SelectedIndexChanged.
		refreshapp()
		refreshfiles()

	End Sub

    Public Sub refreshapp()

        ' The last three characters of srfile are compared case-sensitively. "book.xls" selects
        ' index 0 and "book.wk3" selects index 1; "BOOK.XLS" or an unknown extension leaves the
        ' selection unchanged.
        Select Case VB.Right(srfile, 3)
            Case "xls"
                ListeModifiable1.SelectedIndex = 0
            Case "wk1", "wk2", "wk3", "wks"
                ListeModifiable1.SelectedIndex = 1
            Case "123"
                ListeModifiable1.SelectedIndex = 2
            Case "sxc"
                ListeModifiable1.SelectedIndex = 3
            Case "ods"
                ListeModifiable1.SelectedIndex = 4
        End Select

    End Sub


    Private Sub Feuille9_DockChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DockChanged

    End Sub

    Private Sub Feuille9_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed

    End Sub
End Class
