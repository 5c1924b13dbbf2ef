Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class Feuille12
    Inherits System.Windows.Forms.Form
    'fenêtre paramêtres de service web (SOAP) : fichier WSDL, services, ports, opérations, requête

    Public Shared f12_unloadmode As Integer
    Public Shared f12_loaded As Boolean
    Public Shared f12_vloaded As Boolean
    Public Shared f12_loading As Boolean
    Public Shared f12_closed As Boolean
    ' The list (1 to 3) that blinks while a choice is awaited, 0 for none.
    Private blinklist As Short

    ''' <summary>
    ''' Sets the form up once: sizes and preloads it, labels every control in French or English from
    ''' langue, then sizes, colours and refreshes the frame through majframe4.
    ''' </summary>
    Friend Sub mig_frm_load()

        Dim i As Short
        Dim captions() As String

        ' The goflod guard keeps a second load from reinitialising the form.
        If goflod(12, 0) = "loaded" Then Exit Sub
        inifdim((12))
        preload(Me, 12)

        Me.Text = mess(1228, 0) & kaption

        If langue = "F" Then
            captions = New String() {"utilisateur", "mot de passe", "adresse", "service", "port", "fonction", "paramêtres", "résultat", "divers", "action SOAP", "espace de nom", "fichier de données", _
                "services", "ports", "opérations", "paramêtres", "résultats", "requête"}
            Command1.Text = "connexion"
            commande2.Text = "Annuler"
        Else 'code anglais
            captions = New String() {"user", "password", "address", "service", "port", "function", "parameters", "result", "other", "SOAP action", "namespace", "data file", _
                "services", "ports", "operations", "parameters", "results", "request"}
            Command1.Text = "connect"
            commande2.Text = "Cancel"
        End If
        ' Entries 0 to 11 of captions name the fields, and entries 12 to 17 name the lists and
        ' buttons. Frame1 reuses entry 6.
        Frame1.Text = captions(6)
        For i = 0 To 11
            Label3(i).Text = captions(i)
        Next
        For i = 0 To 4
            Label4(i).Text = captions(12 + i)
            ' The offset i \ 4 is 0 for buttons 0 to 3, so they share the list titles. For i = 4
            ' it is 1, so button 4 takes entry 17, "request", and skips entry 16, which Label4(4)
            ' uses.
            Commandusr(i).Text = captions(12 + i + i \ 4)
        Next

        ' From now on a change of a field is a change of the parameters (see Text1_TextChanged).
        majf12on = -1

        dimensions(Me, 0)
        bkcolor(Me)
        ' Runs only after majf12on is set, so changes made while building the frame are recorded
        ' as parameter changes.
        Call majframe4()

    End Sub

    Private Sub Feuille12_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        mig_frm_load()
        f12_loaded = True
        frm_undispose(12, 0)
    End Sub

    Private Sub Feuille12_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim myunload As String
        ' When testpfm("frm") is 1 the real Windows close reason is used; otherwise the mode
        ' stored earlier in f12_unloadmode decides.
        If testpfm("frm") = 1 Then
            myunload = mig_frm_close(UnloadMode, 12)
        Else
            myunload = mig_frm_close(f12_unloadmode, 12)
        End If
        ' A result of 1 asks the program to quit through varquit, and 6 hands the form to proxdye.
        ' With 99 the form is hidden and reopened modally when spfm is 0; with any other spfm the
        ' close is cancelled. 0 and any other value do nothing here.
        Select Case frm_unload(myunload)
            Case 0
            Case 1
                varquit = "O"
            Case 6
                proxdye(Me)
            Case 99
                If spfm = 0 Then
                    Me.Hide()
                    drz_showmodal(12, 0, 0)
                Else
                    eventArgs.Cancel = True
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Field i shows row i + 1 of parsoap. Once the form is open (majf12on), a change is copied to
    ''' parsoap with its flag, for soapmaj1; f12maj marks the fields that hold a value, which
    ''' autoelek replays after the WSDL file is read.
    ''' </summary>
    Private Sub Text1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim i As Short = Array.IndexOf(Text1, eventSender)
        ' Trim makes a field holding only spaces count as empty, so f12maj stays 0 for it.
        If Trim(Text1(i).Text) = "" Then f12maj(i) = 0 Else f12maj(i) = 1
        If majf12on <> 0 Then
            ' Field i writes to row i + 1: column 2 holds the text and column 3 the changed flag.
            parsoap(i + 1, 2) = Text1(i).Text
            parsoap(i + 1, 3) = 1
        End If
    End Sub

    Private Sub Check1_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.CheckStateChanged
        If majf12on <> 0 Then
            ' CStr of the CheckState gives "0" for unchecked, "1" for checked and "2" for
            ' indeterminate.
            parsoap(16, 2) = CStr(Check1.CheckState)
            parsoap(16, 3) = 1
        End If
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Call loadwsdl()
    End Sub

    Private Sub Commandusr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Buttons 0 to 3 empty their list before refilling it, so entries never pile up across
        ' clicks. Button 3 also rebuilds the frame, and button 4 only sends the request.
        Select Case Array.IndexOf(Commandusr, eventSender)
            Case 0
                List1.Items.Clear()
                Call enumservices()
            Case 1
                List2.Items.Clear()
                Call enumports()
            Case 2
                List3.Items.Clear()
                Call enumoperations()
            Case 3
                List4.Items.Clear()
                Call enumparts()
                Call majframe4()
            Case 4
                Call soaprequest()
        End Select
    End Sub

    Private Sub List1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected, and that case is skipped.
        If List1.SelectedIndex >= 0 Then Call elektserv(2)
    End Sub

    Private Sub List2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List2.SelectedIndexChanged
        If List2.SelectedIndex >= 0 Then Call elektport(2)
    End Sub

    Private Sub List3_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List3.SelectedIndexChanged
        If List3.SelectedIndex >= 0 Then Call elektoperation(2)
    End Sub

    ''' <summary>
    ''' List n (1 services, 2 ports, 3 operations) blinks until the user picks in it; 0 stops.
    ''' </summary>
    Public Sub blink_select(ByVal n As Short)
        blinklist = n
        ' All three lists go back to the window colour, so a list that stopped mid-blink is not
        ' left yellow.
        List1.BackColor = System.Drawing.SystemColors.Window
        List2.BackColor = System.Drawing.SystemColors.Window
        List3.BackColor = System.Drawing.SystemColors.Window
        ' The timer runs only for n > 0. Timer1_Tick indexes with blinklist - 1, so any enabled
        ' value must lie between 1 and 3.
        Timer1.Enabled = n > 0
    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        ' For example, blinklist = 2 gives index 1, which is List2.
        Dim lst As System.Windows.Forms.ListBox = New System.Windows.Forms.ListBox() {List1, List2, List3}(blinklist - 1)
        ' Each tick flips the colour, so the list alternates between yellow and the window colour.
        If lst.BackColor = System.Drawing.Color.Yellow Then
            lst.BackColor = System.Drawing.SystemColors.Window
        Else
            lst.BackColor = System.Drawing.Color.Yellow
        End If
    End Sub

    ''' <summary>OK keeps the changed fields (soapmaj1); both buttons hide the form.</summary>
    Private Sub commande1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles commande1.Click
        Call soapmaj1()
        Me.Hide()
    End Sub

    Private Sub commande2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles commande2.Click
        ' Cancel hides the form without soapmaj1, so the edits copied to parsoap are not passed to
        ' soapmaj1.
        Me.Hide()
    End Sub

End Class
