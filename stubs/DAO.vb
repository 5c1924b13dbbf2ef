' Stand-in for DAO (Microsoft Data Access Objects, a COM library not to be had here): DBEngine, Database, TableDefs and
' Recordset as the program calls them. It reads through the Jet stand-in (JetData.vb), like the ADODB stand-in.
Imports System.Data

Namespace DAO

    Public Class DBEngine
        ''' <summary>Clé des pilotes ISAM de Jet : gardée, le stand-in choisit son lecteur d'après la chaîne de connexion.</summary>
        Public Property IniPath As String = ""

        ' Connect : "dBase III;", "ODBC;DSN=..." ... ; sans Connect, la base est un fichier (Access, SQLite, dbf, csv, xls)
        Public Function OpenDatabase(ByVal Name As String, Optional ByVal Options As Object = False, Optional ByVal [ReadOnly] As Object = False, Optional ByVal Connect As Object = "") As Database
            ' Options and ReadOnly are ignored in this stub, unlike DAO, where True opens the
            ' database exclusively or read-only.
            Dim c As String = CStr(Connect)
            Return New Database(JetSource.Open(If(c.TrimStart.StartsWith("odbc", StringComparison.OrdinalIgnoreCase), c, "Data Source=" & Name & ";Extended Properties=" & c)))
        End Function
    End Class

    Public Class Database
        Private src As JetSource

        Friend Sub New(ByVal s As JetSource)
            src = s
        End Sub

        Public ReadOnly Property TableDefs() As TableDefs
            Get
                Return New TableDefs(src.TableNames())
            End Get
        End Property

        Public Function OpenRecordset(ByVal Name As String) As Recordset
            Return New Recordset(New JetRows(src.Query(Name, Not Name.TrimStart.StartsWith("select", StringComparison.OrdinalIgnoreCase))))
        End Function

        Public Sub Close()
            src.Close()
        End Sub
    End Class

    Public Class TableDefs
        Private ReadOnly names As List(Of String)

        Friend Sub New(ByVal n As List(Of String))
            names = n
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return names.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As TableDef
            Get
                ' Only a numeric index works in this stub, because a table name as index fails in
                ' CInt, whereas DAO's TableDefs also accept the table's name.
                Return New TableDef(names(CInt(Index)))
            End Get
        End Property
    End Class

    Public Class TableDef
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal n As String)
            Name = n
        End Sub
    End Class

    Public Class Recordset
        Private ReadOnly rows As JetRows
        Private nomatch_ As Boolean

        Friend Sub New(ByVal r As JetRows)
            rows = r
        End Sub

        Public ReadOnly Property Fields() As JetFields(Of Field)
            Get
                Return New JetFields(Of Field)(rows, Function(r As JetRows, c As DataColumn) New Field(r, c))
            End Get
        End Property

        Public ReadOnly Property RecordCount() As Integer
            Get
                Return rows.Count
            End Get
        End Property

        Public ReadOnly Property EOF() As Boolean
            Get
                Return rows.EOF
            End Get
        End Property

        Public ReadOnly Property NoMatch() As Boolean
            Get
                Return nomatch_
            End Get
        End Property

        Public Sub MoveFirst()
            rows.Pos = rows.Target(0)
        End Sub

        Public Sub MoveNext()
            rows.Pos = rows.Target(1)
        End Sub

        Public Sub MovePrevious()
            rows.Pos = rows.Target(-1)
        End Sub

        Public Sub MoveLast(Optional ByVal Options As Integer = 0)
            ' Options is ignored in this stub, whereas DAO takes dbRunAsync here to move to the
            ' last record asynchronously.
            rows.Pos = rows.Target(2)
        End Sub

        Public Sub FindFirst(ByVal Criteria As String)
            Seek(Criteria, 0)
        End Sub

        Public Sub FindNext(ByVal Criteria As String)
            Seek(Criteria, rows.Pos + 1)
        End Sub

        ' Sans résultat, NoMatch et l'enregistrement courant reste le même
        Private Sub Seek(ByVal crit As String, ByVal start As Integer)
            Dim i As Integer = rows.Find(crit, start)
            nomatch_ = i >= rows.Count
            If Not nomatch_ Then rows.Pos = i
        End Sub
    End Class

    Public Class Field
        Inherits JetField

        Friend Sub New(ByVal r As JetRows, ByVal c As DataColumn)
            MyBase.New(r, c)
        End Sub

        Public ReadOnly Property OrdinalPosition() As Short
            Get
                Return CShort(col.Ordinal)
            End Get
        End Property

        Public ReadOnly Property Size() As Integer
            Get
                Return rows.Size(col)
            End Get
        End Property

        ' Codes de type DAO : dbBoolean 1, dbByte 2, dbInteger 3, dbLong 4, dbSingle 6, dbDouble 7, dbDate 8,
        ' dbLongBinary 11, dbText 10, dbGUID 15, dbBigInt 16, dbDecimal 20
        Public ReadOnly Property Type() As Short
            Get
                If col.DataType Is GetType(Guid) Then Return 15
                If col.DataType Is GetType(Byte()) Then Return 11
                Select Case System.Type.GetTypeCode(col.DataType)
                    Case TypeCode.Boolean : Return 1
                    Case TypeCode.Byte, TypeCode.SByte : Return 2
                    Case TypeCode.Int16 : Return 3
                    Case TypeCode.Int32, TypeCode.UInt16 : Return 4
                    Case TypeCode.Int64, TypeCode.UInt32, TypeCode.UInt64 : Return 16
                    Case TypeCode.Single : Return 6
                    Case TypeCode.Decimal : Return 20
                    Case TypeCode.DateTime : Return 8
                    ' Every text column gives dbText in this stub, long ones too, where DAO
                    ' reports memo fields as dbMemo (12).
                    Case TypeCode.String : Return 10
                    Case Else : Return 7
                End Select
            End Get
        End Property
    End Class
End Namespace
