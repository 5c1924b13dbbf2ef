Imports System.Windows.Forms
Imports Trace313

' Answers the modal windows that a job opens while a test drives it: Feuille3's prompt takes the next
' typed answer (OK), a message box or any other dialog is closed with OK. Every text seen is kept.
Friend Class Answers
    Implements IDisposable
    Private ReadOnly typed As New Queue(Of String)
    Private WithEvents clock As New Timer With {.Interval = 50}
    Public ReadOnly Seen As New List(Of String)

    Sub New(ParamArray answers() As String)
        For Each a As String In answers : typed.Enqueue(a) : Next
        clock.Start()
    End Sub

    Private Sub clock_Tick(sender As Object, e As EventArgs) Handles clock.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible OrElse Not f.Modal Then Continue For
            If TypeOf f Is Feuille3 Then
                Dim p As Feuille3 = f
                Seen.Add(p.RichText1p.Text)
                p.Texte2.Text = If(typed.Count > 0, typed.Dequeue(), "")
                If p.Texte2.Text = "annul" Then p.Commande2.PerformClick() Else p.Commande1.PerformClick()
            Else
                Seen.Add(f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                f.DialogResult = DialogResult.OK
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        clock.Stop()
    End Sub
End Class
