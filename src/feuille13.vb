' Shows a small dialog that displays one text, lets the user edit a second and returns the result
' through the shared PRINCIPZ.f13partab array. The caller fills slots 1 to 5 before showing it:
' slot 1 for the first box, 2 for the caption suffix, 3 for the editable value, and 4 and 5 for a
' left and top position in twips. Both buttons only hide the form, so the caller reads slot 3
' afterwards. Closing goes through shared helpers that may cancel, reshow or dispose the form.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class feuille13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stands in for the event's close reason when testpfm("frm") is not 1.
    ''' </summary>
    Public Shared f13_unloadmode As Integer
    Public Shared f13_loaded As Boolean
    Public Shared f13_vloaded As Boolean
    Public Shared f13_loading As Boolean
    Public Shared f13_closed As Boolean


    Friend Sub mig_frm_load()

        Dim zr As Single
        Dim zl As Single

        ' Cleared here because the close path sets it to "O" when frm_unload returns 1.
        PRINCIPZ.varquit_dialog = ""

        ' Enter triggers commande1, which keeps the edit, and Escape triggers commande2, which
        ' discards it.
        Me.AcceptButton = commande1 : Me.CancelButton = commande2

        Dim il As Single

        ' BORDES

        il = (PixelsToTwipsX(commande2.Left) - (PixelsToTwipsX(commande1.Left) + PixelsToTwipsX(commande1.Width)))
        ' The gap between the buttons is kept while the pair is centred: a 4000-twip form with two
        ' 1200-twip buttons and a 240 gap gives zl = (4000 - 2640) / 2 = 680, and commande2 starts
        ' at 680 + 1200 + 240 = 2120.
        zl = (PixelsToTwipsX(Me.Width) - (PixelsToTwipsX(commande1.Width) + PixelsToTwipsX(commande2.Width) + il)) / 2

        commande1.Left = TwipsToPixelsX(zl)
        commande2.Left = TwipsToPixelsX(zl + PixelsToTwipsX(commande1.Width) + il)

        Text1.Text = PRINCIPZ.f13partab(1)
        Text2.Text = PRINCIPZ.f13partab(3)

        Me.Text = "IIax-Tracer  " & PRINCIPZ.f13partab(2)

        ' Both boxes are centred by Text1's width, so they share one left edge.
        zr = (PixelsToTwipsX(Me.Width) - PixelsToTwipsX(Text1.Width)) / 2

        Text1.Left = TwipsToPixelsX(zr) : Text2.Left = TwipsToPixelsX(zr)

        ' A position is used if either coordinate is positive; Val gives 0 for text that is not a
        ' number, so the form falls back to the centre of the primary screen.
        If Val(PRINCIPZ.f13partab(4)) > 0 Or Val(PRINCIPZ.f13partab(5)) > 0 Then
            Me.Left = TwipsToPixelsX(Val(PRINCIPZ.f13partab(4))) : Me.Top = TwipsToPixelsY(Val(PRINCIPZ.f13partab(5)))
        Else
            Me.Left = TwipsToPixelsX((PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - PixelsToTwipsX(Me.Width)) / 2)
            Me.Top = TwipsToPixelsY((PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - PixelsToTwipsY(Me.Height)) / 2)
        End If


    End Sub

    Private Sub commande1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles commande1.Click
        PRINCIPZ.f13partab(3) = Text2.Text
        Me.Hide()
    End Sub

    Private Sub commande2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles commande2.Click
        ' Cancel leaves slot 3 empty, whatever was typed.
        PRINCIPZ.f13partab(3) = ""
        Me.Hide()
    End Sub

    Private Sub feuille13_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        mig_frm_load()
        f13_loaded = True
        frm_undispose(13, 0)
    End Sub

    Private Sub feuille13_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        Dim wretval As String : Dim wf As System.Windows.Forms.Form

        If testpfm("frm") = 1 Then
            wretval = mig_frm_close(UnloadMode, 13)
        Else
            wretval = mig_frm_close(f13_unloadmode, 13)
        End If

        ' Codes not listed here leave the close to go ahead unchanged.
        Select Case frm_unload(wretval)
            Case 0
            Case 1
                varquit_dialog = "O"
            Case 6
                wf = Me : proxdye(wf)
            ' When spfm is 0 the form is hidden and shown again modally; otherwise the close is
            ' cancelled.
            Case 99
                If PRINCIPZ.spfm = 0 Then
                    Me.Hide()
                    drz_showmodal(13, 0, 0)
                Else
                    eventArgs.Cancel = True
                End If
        End Select

        If testkit(1) Then
        Else
        End If
        ' The form is disposed only when nothing above cancelled the close, and frm_dispose(13)
        ' pairs with the frm_undispose(13, 0) call made on Load.
        If Not eventArgs.Cancel Then
            Me.Dispose()
            frm_dispose(13)
        End If

    End Sub

End Class
