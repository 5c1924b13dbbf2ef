' Starts the program: Main runs this form as the startup form. On Load the form marks itself
' loaded, hides, and passes control to PRINCIPZ.Mainpoint.
Imports System.Runtime.InteropServices
Friend Class feuille0
    Inherits System.Windows.Forms.Form
    Dim f0_unloadmode As Short
    Dim f0_loaded, f0_vloaded, f0_closed As Boolean
    <System.STAThreadAttribute()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(My.Forms.feuille0)
    End Sub

    Friend Sub mig_frm_load()
        If (PRINCIPZ.goflod(0, 0) = "loaded") Then
            Exit Sub
        End If
        PRINCIPZ.goflod(0, 0) = "loaded"

    End Sub
    Private Sub feuille0_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        '''''''''''''''''''''''
        mig_frm_load()
        Me.Hide()
        PRINCIPZ.Mainpoint()
        System.GC.Collect()

        ' Closing the startup form given to Application.Run ends its message loop, so the program
        ' exits once Mainpoint returns.
        Me.Close() '/ v84 open ne pas oublier cette fichue instruction....

    End Sub

End Class
