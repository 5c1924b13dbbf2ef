Imports System.Windows.Forms
Imports Trace313

' Answers the modal windows that a job opens while a test drives it: Feuille3's prompt takes the next
' typed answer (OK), a message box or any other dialog is closed with OK. Every text seen is kept.
Friend Class Answers
    Implements IDisposable
    Private ReadOnly typed As New Queue(Of String)
    Private WithEvents clock As New Timer With {.Interval = 50}
    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly answered, hooked As New HashSet(Of Form)
    ' The windows that the test itself works in, left open.
    Public ReadOnly keep As New List(Of Type)

    Sub New(ParamArray answers() As String)
        For Each a As String In answers : typed.Enqueue(a) : Next
        clock.Start()
    End Sub

    Private Sub clock_Tick(sender As Object, e As EventArgs) Handles clock.Tick
        answered.RemoveWhere(Function(f) Not f.Visible)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible OrElse answered.Contains(f) OrElse TypeOf f Is Feuille1 OrElse TypeOf f Is Feuille2 OrElse keep.Contains(f.GetType()) Then Continue For
            answered.Add(f)
            ' A window hidden and shown again between two ticks is a new question.
            If hooked.Add(f) Then AddHandler f.VisibleChanged, Sub() If Not f.Visible Then answered.Remove(f)
            If TypeOf f Is Feuille3 Then
                Dim p As Feuille3 = f
                Seen.Add(p.RichText1p.Text)
                p.Texte2.Text = If(typed.Count > 0, typed.Dequeue(), "")
                p.BeginInvoke(New Action(Sub() If p.Texte2.Text = "annul" Then p.Commande2.PerformClick() Else p.Commande1.PerformClick()))
            Else
                Seen.Add(f.Text & ": " & If(f.GetType() Is MessageBoxes, BoxText(f), "") & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                Dim bs As List(Of Button) = Flat(f).OfType(Of Button)().ToList()
                Dim ok As IButtonControl = If(f.AcceptButton, If(bs.FirstOrDefault(Function(b) b.Text.Trim().ToUpper() = "OK"), bs.FirstOrDefault()))
                f.BeginInvoke(New Action(Sub() If ok IsNot Nothing Then ok.PerformClick() Else f.DialogResult = DialogResult.OK : f.Close()))
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        clock.Stop()
    End Sub
End Class

' The program's start, once per test run: what Mainpoint sets before the main window shows.
Friend Module Start
    Private started As Boolean
    Sub Once()
        If started Then Exit Sub
        Using New Answers()
            PRINCIPZ.initmain()
        End Using
        started = True
    End Sub
End Module

' What the tests reach inside Mono's Windows Forms: its file dialog and message box windows, the text of a message
' box, the controls inside a window, and the protected raisers of the events a user's mouse makes.
Friend Module Ui
    Private ReadOnly hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
    Friend ReadOnly Dialog As Type = GetType(CommonDialog).GetNestedType("DialogForm", Reflection.BindingFlags.NonPublic)
    Friend ReadOnly MessageBoxes As Type = GetType(MessageBox).GetNestedType("MessageBoxForm", Reflection.BindingFlags.NonPublic)

    Function BoxText(f As Form) As String
        Return CStr(MessageBoxes.GetField("msgbox_text", hidden).GetValue(f))
    End Function

    Function Flat(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Flat(x)))
    End Function

    Sub Raise(c As Control, name As String, e As EventArgs)
        c.GetType().GetMethod(name, hidden).Invoke(c, {e})
    End Sub
End Module
