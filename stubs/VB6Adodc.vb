' Stand-in for the ADO data control of Microsoft.VisualBasic.Compatibility.VB6 (ADODC, not to be had here): a bar
' with first/previous/next/last buttons and a caption over an ADODB Recordset (the ADODB stand-in), which Refresh
' opens from ConnectionString, RecordSource and CommandType. It passes on the Recordset's WillMove and MoveComplete.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>
    ''' Draws four navigation buttons around the Text caption and moves the Recordset opened by
    ''' Refresh when one is clicked, falling back to the first or last record past either end; it
    ''' re-raises the Recordset's WillMove and MoveComplete, and clicks do nothing before Refresh.
    ''' </summary>
    Public Class ADODC
        Inherits Control

        Public Enum BOFActionEnum
            adDoMoveFirst = 0
        End Enum

        Public Enum EOFActionEnum
            adDoMoveLast = 0
        End Enum

        Public Enum OrientationEnum
            adHorizontal = 0
        End Enum

        Public Event WillMove(ByVal adReason As ADODB.EventReasonEnum, ByRef adStatus As ADODB.EventStatusEnum, ByVal pRecordset As ADODB.Recordset)
        Public Event MoveComplete(ByVal adReason As ADODB.EventReasonEnum, ByVal pError As ADODB.Error, ByRef adStatus As ADODB.EventStatusEnum, ByVal pRecordset As ADODB.Recordset)

        Public Property ConnectionString As String = ""
        Public Property RecordSource As String = ""
        Public Property UserName As String = ""
        Public Property CommandType As ADODB.CommandTypeEnum = ADODB.CommandTypeEnum.adCmdUnknown
        Public Property CursorLocation As ADODB.CursorLocationEnum = ADODB.CursorLocationEnum.adUseClient
        Public Property CursorType As ADODB.CursorTypeEnum = ADODB.CursorTypeEnum.adOpenStatic
        Public Property LockType As ADODB.LockTypeEnum = ADODB.LockTypeEnum.adLockOptimistic
        ' Réglages du contrôle d'origine, sans effet sur un curseur client qui lit tout à l'ouverture
        Public Property ConnectionTimeout As Integer = 15
        Public Property CommandTimeout As Integer = 30
        Public Property CacheSize As Integer = 50
        Public Property MaxRecords As Integer
        Public Property BOFAction As BOFActionEnum
        Public Property EOFAction As EOFActionEnum
        Public Property Orientation As OrientationEnum

        Private WithEvents rs As ADODB.Recordset

        Public ReadOnly Property Recordset() As ADODB.Recordset
            Get
                Return rs
            End Get
        End Property

        ' Ouvre à nouveau le Recordset d'après la source de données
        Public Shadows Sub Refresh()
            If rs IsNot Nothing AndAlso rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
            Dim r As New ADODB.Recordset
            r.CursorLocation = CursorLocation
            r.Open(RecordSource, ConnectionString & If(UserName <> "", ";UID=" & UserName, ""), CursorType, LockType, CommandType)
            rs = r
            Invalidate()
        End Sub

        Private Sub rs_WillMove(ByVal adReason As ADODB.EventReasonEnum, ByRef adStatus As ADODB.EventStatusEnum, ByVal pRecordset As ADODB.Recordset) Handles rs.WillMove
            RaiseEvent WillMove(adReason, adStatus, pRecordset)
        End Sub

        Private Sub rs_MoveComplete(ByVal adReason As ADODB.EventReasonEnum, ByVal pError As ADODB.Error, ByRef adStatus As ADODB.EventStatusEnum, ByVal pRecordset As ADODB.Recordset) Handles rs.MoveComplete
            RaiseEvent MoveComplete(adReason, pError, adStatus, pRecordset)
        End Sub

        ' Boutons : |< et < à gauche, > et >| à droite, chacun aussi large que la barre est haute
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            ' Orientation is never read here, so the bar is always horizontal, whereas the ADO
            ' data control stands it upright for adVertical.
            Dim h As Integer = Math.Min(Height, Width \ 5)
            Dim marks() As String = {"|<", "<", ">", ">|"}
            For i As Integer = 0 To 3
                Dim b As New Rectangle(If(i < 2, i * h, Width - (4 - i) * h), 0, h, Height)
                ControlPaint.DrawButton(e.Graphics, b, If(Enabled, ButtonState.Normal, ButtonState.Inactive))
                TextRenderer.DrawText(e.Graphics, marks(i), Font, b, ForeColor)
            Next
            TextRenderer.DrawText(e.Graphics, Text, Font, New Rectangle(2 * h, 0, Width - 4 * h, Height), ForeColor, BackColor)
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim h As Integer = Math.Min(Height, Width \ 5)
            If rs Is Nothing OrElse rs.State = ADODB.ObjectStateEnum.adStateClosed OrElse rs.RecordCount = 0 Then Exit Sub
            If e.X < h Then
                rs.MoveFirst()
            ElseIf e.X < 2 * h Then
                If Not rs.BOF Then rs.MovePrevious()
                If rs.BOF AndAlso BOFAction = BOFActionEnum.adDoMoveFirst Then rs.MoveFirst()
            ElseIf e.X >= Width - h Then
                rs.MoveLast()
            ElseIf e.X >= Width - 2 * h Then
                If Not rs.EOF Then rs.MoveNext()
                If rs.EOF AndAlso EOFAction = EOFActionEnum.adDoMoveLast Then rs.MoveLast()
            End If
        End Sub
    End Class
End Namespace
