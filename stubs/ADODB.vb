' Stand-in for ADODB (Microsoft ActiveX Data Objects, a COM library not to be had here): Connection, Recordset,
' Fields and the enums the program uses. A Recordset is a client-side cursor: Open reads all rows at once through
' the Jet stand-in (JetData.vb), which hands on to ODBC, ExcelDataReader or its own text and dBase readers.
Imports System.Data
Imports System.Text.RegularExpressions

Namespace ADODB

    Public Enum CommandTypeEnum
        adCmdText = 1
        adCmdTable = 2
        adCmdUnknown = 8
    End Enum

    Public Enum CursorLocationEnum
        adUseServer = 2
        adUseClient = 3
    End Enum

    Public Enum CursorTypeEnum
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockReadOnly = 1
        adLockOptimistic = 3
    End Enum

    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum

    Public Enum EventReasonEnum
        adRsnMove = 10
        adRsnMoveFirst = 12
        adRsnMoveNext = 13
        adRsnMovePrevious = 14
        adRsnMoveLast = 15
    End Enum

    Public Enum EventStatusEnum
        adStatusOK = 1
    End Enum

    Public Enum DataTypeEnum
        adEmpty = 0
        adSmallInt = 2
        adInteger = 3
        adSingle = 4
        adDouble = 5
        adCurrency = 6
        adDate = 7
        adBSTR = 8
        adError = 10
        adBoolean = 11
        adVariant = 12
        adDecimal = 14
        adTinyInt = 16
        adUnsignedTinyInt = 17
        adUnsignedSmallInt = 18
        adUnsignedInt = 19
        adBigInt = 20
        adUnsignedBigInt = 21
        adGUID = 72
        adChar = 129
        adWChar = 130
        adNumeric = 131
        adDBDate = 133
        adDBTime = 134
        adDBTimeStamp = 135
        adVarChar = 200
        adLongVarChar = 201
        adVarWChar = 202
        adLongVarWChar = 203
        adLongVarBinary = 205
    End Enum

    ''' <summary>Erreur d'un déplacement, passée aux événements MoveComplete (Nothing quand tout va bien).</summary>
    Public Class [Error]
    End Class

    Public Class Connection
        Public Property Provider As String = ""
        Private cs As String = ""
        Friend Source As JetSource

        Public Property ConnectionString() As String
            Get
                Return If(Provider <> "" AndAlso cs.IndexOf("provider", StringComparison.OrdinalIgnoreCase) < 0, "Provider=" & Provider & ";" & cs, cs)
            End Get
            Set(ByVal value As String)
                cs = value
            End Set
        End Property

        Public Sub Open(Optional ByVal ConnectionString As String = "", Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
            If ConnectionString <> "" Then cs = ConnectionString
            If UserID <> "" Then cs &= ";UID=" & UserID
            If Password <> "" Then cs &= ";PWD=" & Password
            Source = JetSource.Open(cs)
        End Sub

        Public Sub Close()
            If Source Is Nothing Then JetSource.Fail(3704, "Operation is not allowed when the object is closed.")
            Source.Close()
            Source = Nothing
        End Sub
    End Class

    Public Class Recordset
        Private rows As JetRows
        Private conn As Connection
        Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
        Public Property CursorType As CursorTypeEnum
        Public Property LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly

        Public Event WillMove(ByVal adReason As EventReasonEnum, ByRef adStatus As EventStatusEnum, ByVal pRecordset As Recordset)
        Public Event MoveComplete(ByVal adReason As EventReasonEnum, ByVal pError As [Error], ByRef adStatus As EventStatusEnum, ByVal pRecordset As Recordset)

        ' Source : nom de table (adCmdTable) ou requête (adCmdText) ; sans option, une requête commence par select
        Public Sub Open(ByVal Source As Object, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal CursorType As CursorTypeEnum = CType(-1, CursorTypeEnum), Optional ByVal LockType As LockTypeEnum = CType(-1, LockTypeEnum), Optional ByVal Options As Integer = -1)
            Dim cn As Connection = TryCast(ActiveConnection, Connection)
            If cn Is Nothing Then
                cn = New Connection
                cn.Open(CStr(ActiveConnection))
            End If
            If CursorType <> -1 Then Me.CursorType = CursorType
            If LockType <> -1 Then Me.LockType = LockType
            Dim src As String = CStr(Source)
            Dim isTable As Boolean = Options = CommandTypeEnum.adCmdTable OrElse (Options <> CommandTypeEnum.adCmdText AndAlso Not Regex.IsMatch(src, "^\s*select\s", RegexOptions.IgnoreCase))
            rows = New JetRows(cn.Source.Query(src, isTable))
            conn = cn
        End Sub

        Public Sub Close()
            R()
            rows = Nothing
        End Sub

        Private Function R() As JetRows
            If rows Is Nothing Then JetSource.Fail(3704, "Operation is not allowed when the object is closed.")
            Return rows
        End Function

        Public ReadOnly Property State() As ObjectStateEnum
            Get
                Return If(rows Is Nothing, ObjectStateEnum.adStateClosed, ObjectStateEnum.adStateOpen)
            End Get
        End Property

        Public ReadOnly Property ActiveConnection() As Object
            Get
                Return conn
            End Get
        End Property

        Public ReadOnly Property Fields() As JetFields(Of Field)
            Get
                Return New JetFields(Of Field)(R(), Function(r As JetRows, c As DataColumn) New Field(r, c))
            End Get
        End Property

        Public ReadOnly Property RecordCount() As Integer
            Get
                ' This stub returns the row count whatever CursorType and CursorLocation are set
                ' to, unlike ADO, which gives -1 for a forward-only server cursor.
                Return R().Count
            End Get
        End Property

        Public ReadOnly Property EOF() As Boolean
            Get
                Return R().EOF
            End Get
        End Property

        Public ReadOnly Property BOF() As Boolean
            Get
                Return R().BOF
            End Get
        End Property

        Public Property Bookmark() As Object
            Get
                R().Value(0)
                Return rows.Pos
            End Get
            Set(ByVal value As Object)
                Go(EventReasonEnum.adRsnMove, CInt(value))
            End Set
        End Property

        Private Sub Go(ByVal reason As EventReasonEnum, ByVal pos As Integer)
            Dim st As EventStatusEnum = EventStatusEnum.adStatusOK
            RaiseEvent WillMove(reason, st, Me)
            ' The status a WillMove handler sets is ignored, so the move always happens and
            ' MoveComplete always follows. In ADO, setting adStatus to adStatusCancel in WillMove
            ' cancels the move.
            R().Pos = pos
            RaiseEvent MoveComplete(reason, Nothing, st, Me)
        End Sub

        Public Sub MoveFirst()
            Go(EventReasonEnum.adRsnMoveFirst, R().Target(0))
        End Sub

        Public Sub MoveNext()
            Go(EventReasonEnum.adRsnMoveNext, R().Target(1))
        End Sub

        Public Sub MovePrevious()
            Go(EventReasonEnum.adRsnMovePrevious, R().Target(-1))
        End Sub

        Public Sub MoveLast()
            Go(EventReasonEnum.adRsnMoveLast, R().Target(2))
        End Sub

        ' Cherche vers l'avant depuis la ligne courante ; sans résultat, EOF
        Public Sub Find(ByVal Criteria As String)
            Go(EventReasonEnum.adRsnMove, R().Find(Criteria, rows.Pos))
        End Sub
    End Class

    Public Class Field
        Inherits JetField
        Private ReadOnly props As New Properties

        Friend Sub New(ByVal r As JetRows, ByVal c As DataColumn)
            MyBase.New(r, c)
        End Sub

        Public ReadOnly Property DefinedSize() As Integer
            Get
                Return rows.Size(col)
            End Get
        End Property

        Public ReadOnly Property Properties() As Properties
            Get
                Return props
            End Get
        End Property

        Public ReadOnly Property Type() As DataTypeEnum
            Get
                If col.DataType Is GetType(Guid) Then Return DataTypeEnum.adGUID
                If col.DataType Is GetType(Byte()) Then Return DataTypeEnum.adLongVarBinary
                Select Case System.Type.GetTypeCode(col.DataType)
                    Case TypeCode.Boolean : Return DataTypeEnum.adBoolean
                    Case TypeCode.Byte : Return DataTypeEnum.adUnsignedTinyInt
                    Case TypeCode.SByte : Return DataTypeEnum.adTinyInt
                    Case TypeCode.Int16 : Return DataTypeEnum.adSmallInt
                    Case TypeCode.UInt16 : Return DataTypeEnum.adUnsignedSmallInt
                    Case TypeCode.Int32 : Return DataTypeEnum.adInteger
                    Case TypeCode.UInt32 : Return DataTypeEnum.adUnsignedInt
                    Case TypeCode.Int64 : Return DataTypeEnum.adBigInt
                    Case TypeCode.UInt64 : Return DataTypeEnum.adUnsignedBigInt
                    Case TypeCode.Single : Return DataTypeEnum.adSingle
                    Case TypeCode.Double : Return DataTypeEnum.adDouble
                    Case TypeCode.Decimal : Return DataTypeEnum.adNumeric
                    Case TypeCode.DateTime : Return DataTypeEnum.adDate
                    Case TypeCode.String : Return DataTypeEnum.adVarWChar
                    Case Else : Return DataTypeEnum.adVariant
                End Select
            End Get
        End Property
    End Class

    ''' <summary>Propriétés dynamiques d'un champ (Optimize...) : gardées, sans effet sur un curseur client.</summary>
    Public Class Properties
        Private ReadOnly items As New Dictionary(Of String, [Property])(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal Index As String) As [Property]
            Get
                ' Any name, known or not, gets a new empty Property here, unlike ADO, which raises
                ' error 3265 for a property that is not in the collection.
                If Not items.ContainsKey(Index) Then items(Index) = New [Property]
                Return items(Index)
            End Get
        End Property
    End Class

    Public Class [Property]
        Public Property Value As Object
    End Class
End Namespace
