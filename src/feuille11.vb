Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Friend Class feuille11
	Inherits System.Windows.Forms.Form
	
	
    Public Shared f11_unloadmode As Integer
    Public Shared f11_loaded As Boolean
    Public Shared f11_vloaded As Boolean
    Public Shared f11_loading As Boolean
    Public Shared f11_closed As Boolean


    Friend Sub mig_frm_load()
        'Vérifier si la feuille était déjà chargée par autre routine.
        If goflod(11, 0) = "loaded" Then
            'Form disabled if running
            'N.B. needed to keep from base lines still links for debug and others
            Exit Sub
        End If
        Call inifdim(11)
        Call preload(Me, 11)
        ' This sets the caption of Feuille4, not of this form.
        Feuille4.Text = mess(929, 0) + kaption
        Call bkcolor(Me)
        Call drz_autoredraw(111, 0, -1)
    End Sub
	
    Private Sub timer1_Timer()
    End Sub
	
    Private Sub feuille11_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        'UPGRADE_WARNING: Feuille11.Load a été mis à niveau pour inclure un objet Form disposant d'un événement ShowInTaskbar dans Visual Basic .NET. Cliquez ici pour plus d'informations.

        Call mig_frm_load()
        ' Set even when mig_frm_load returned early because the form was already loaded.
        f11_loaded = True
        frm_undispose(11, 0)

    End Sub
	
    Private Sub feuille11_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim vstart As String
        ' The real close reason is used only when testpfm("frm") is 1; otherwise the value stored
        ' in f11_unloadmode decides.
        If testpfm("frm") = 1 Then
            vstart = mig_frm_close(UnloadMode, 11)
        Else
            vstart = mig_frm_close(f11_unloadmode, 11)
        End If
        ' Feuille3's position is stored in twips before the branch below can hide it.
        topf3 = VB6.PixelsToTwipsY(Feuille3.Top)
        leftf3 = VB6.PixelsToTwipsX(Feuille3.Left)
        Select Case vstart
            Case "ui"
                If showmess(1, mess(405, 0), 36, "confirmation") = vbYes Then
                    Call proxdye(Me)
                Else
                    repet = repet + 1
                    varquit = "O"
                    modlaunch = ""
                End If
            Case "system", "undef"
                ' When the answer is not Yes and testpfm("std") is 0, Feuille3 is hidden and
                ' evalutext runs; only otherwise is the close cancelled.
                If showmess(1, mess(845, 0), 4 + 4096, mess(11, 0)) = vbYes Then Call proxdye(Me) Else If testpfm("std") = 0 Then Feuille3.Hide() : Call evalutext() Else eventArgs.Cancel = True
            Case "code"
            Case Else 'Non documenté. Ne pas enlever, il y a des cas où la feuille est dejà deschargée et la logique de fermeture appelée.
        End Select
        If testkit(1) Then
        Else
        End If

        If Not eventArgs.Cancel Then
            Me.Dispose()
            Call frm_dispose(11)
        End If
    End Sub
End Class
