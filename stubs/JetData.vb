' Stand-in for the Jet database engine that ADODB and DAO (Microsoft's data access COM libraries, not to be had
' here) drive: it reads the sources named by the connection strings the program builds. Access files and ODBC data
' sources go through System.Data.Odbc (unixODBC with Debian's MDBTools and SQLite drivers), Excel files through
' ExcelDataReader, text/CSV and dBase/FoxPro .dbf files through the plain readers below. Paradox, Lotus and Btrieve
' have no reader here: opening them raises the error Jet gives for a missing ISAM driver.
Imports System.Data
Imports System.Data.Odbc
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Text
Imports System.Text.RegularExpressions

Friend Class JetSource
    Friend Kind As String ' odbc, text, dbase, excel
    Friend Path As String ' fichier ou dossier de Data Source
    Friend Props As String ' Extended Properties
    Friend Odbc As OdbcConnection
    Friend ListSql As String ' requête des noms de tables (odbc)

    Friend Const E_FAIL As Integer = -2147467259
    Friend Const E_NOTABLE As Integer = -2147217865
    Friend Const E_SYNTAX As Integer = -2147217900

    Friend Shared Sub Fail(ByVal number As Integer, ByVal text As String)
        Err.Raise(number, "JET", text)
    End Sub

    ' Connection string ADO/DAO : "dsn=...", "odbc; dsn=...", ou Jet "Data Source=...;Extended Properties=..."
    Friend Shared Function Open(ByVal cs As String) As JetSource
        Dim s As New JetSource, pairs As New Dictionary(Of String, String)
        Dim m As Match = Regex.Match(cs, "extended\s+properties\s*=\s*(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If m.Success Then s.Props = m.Groups(1).Value.Trim(" "c, """"c, "'"c) : cs = cs.Substring(0, m.Index) Else s.Props = ""
        cs = Regex.Replace(cs, "^\s*odbc\s*;", "", RegexOptions.IgnoreCase)
        For Each p As String In cs.Split(";"c)
            Dim i As Integer = p.IndexOf("="c)
            If i > 0 Then pairs(Regex.Replace(p.Substring(0, i).Trim.ToLowerInvariant, "\s+", " ")) = p.Substring(i + 1).Trim
        Next
        If pairs.ContainsKey("dsn") OrElse pairs.ContainsKey("driver") Then
            Dim odbcs As New StringBuilder
            For Each kv As KeyValuePair(Of String, String) In pairs
                If kv.Key <> "provider" AndAlso kv.Value <> "" Then odbcs.Append(kv.Key.ToUpperInvariant & "=" & kv.Value & ";")
            Next
            s.OpenOdbc(odbcs.ToString, "")
            Return s
        End If
        If Not pairs.TryGetValue("data source", s.Path) OrElse s.Path = "" Then Fail(E_FAIL, "No data source is given.")
        If IO.Path.DirectorySeparatorChar = "/"c Then s.Path = s.Path.Replace("\"c, "/"c)
        If Not File.Exists(s.Path) AndAlso Not Directory.Exists(s.Path) Then Fail(E_FAIL, "Could not find file '" & s.Path & "'.")
        Dim isam As String = Regex.Match(s.Props, "^\s*([a-z]*)", RegexOptions.IgnoreCase).Groups(1).Value.ToLowerInvariant
        Select Case isam
            Case "text" : s.Kind = "text"
            Case "dbase", "foxpro" : s.Kind = "dbase"
            Case "excel" : s.Kind = "excel"
            Case "" : s.ByContent()
            Case Else : Fail(E_FAIL, "Could not find installable ISAM (" & s.Props.Trim & ").")
        End Select
        Return s
    End Function

    ' Base sans pilote désigné : reconnue à sa signature, sinon à son extension
    Private Sub ByContent()
        Dim head As String = ""
        If File.Exists(Path) Then
            Using f As FileStream = File.OpenRead(Path)
                Dim b(19) As Byte
                head = Encoding.ASCII.GetString(b, 0, f.Read(b, 0, 20))
            End Using
        End If
        If head.StartsWith("SQLite format 3") Then
            OpenOdbc("Driver=SQLite3;Database=" & Path & ";", "select name from sqlite_master where type='table' and name not like 'sqlite_%'")
        ElseIf head.Contains("Standard Jet DB") OrElse head.Contains("Standard ACE DB") Then
            OpenOdbc("DRIVER=MDBTools;DBQ=" & Path & ";", "select Name from MSysObjects where Type=1 and Flags=0")
        Else
            Select Case IO.Path.GetExtension(Path).ToLowerInvariant
                Case ".dbf" : Kind = "dbase"
                Case ".csv", ".txt" : Kind = "text"
                Case ".xls", ".xlsx" : Kind = "excel"
                Case Else : Fail(E_FAIL, "Unrecognized database format '" & Path & "'.")
            End Select
        End If
    End Sub

    Private Sub OpenOdbc(ByVal cs As String, ByVal list As String)
        Kind = "odbc"
        ListSql = list
        Odbc = New OdbcConnection(cs)
        Try
            Odbc.Open()
        Catch ex As OdbcException
            Fail(E_FAIL, ex.Message)
        End Try
    End Sub

    Friend Sub Close()
        If Odbc IsNot Nothing Then Odbc.Close()
    End Sub

    ' Lit une table (isTable) ou exécute une requête. ODBC reçoit le SQL tel quel ; une requête "select * from t
    ' [where ...] [order by ...]" que le pilote refuse (MDBTools ne connaît ni parenthèses ni order by) est faite
    ' ici sur la table entière, comme pour les fichiers
    Friend Function Query(ByVal source As String, ByVal isTable As Boolean) As DataTable
        Dim m As Match = Regex.Match(source, "^\s*select\s+\*\s+from\s+(\[[^\]]+\]|\S+)(?:\s+where\s+(.*?))?(?:\s+order\s+by\s+(.*?))?\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Kind = "odbc" Then
            Try
                Return ReadOdbc(If(isTable, "select * from " & Bracket(source), source), If(isTable, source, m.Groups(1).Value))
            Catch ex As OdbcException When Not isTable AndAlso m.Success
            Catch ex As OdbcException
                Fail(If(isTable, E_NOTABLE, E_SYNTAX), ex.Message)
            End Try
        End If
        If isTable Then Return ReadTable(source)
        ' Only "select * from" one table, with an optional where and order by, is run for file
        ' sources and for queries the ODBC driver refuses; Jet itself accepts full SQL such as
        ' column lists, joins and grouping, which raise a syntax error here instead.
        If Not m.Success Then Fail(E_SYNTAX, "Syntax error in query: " & source)
        Dim tb As DataTable = ReadTable(m.Groups(1).Value)
        Dim res As DataTable = tb.Clone()
        Try
            For Each r As DataRow In tb.Select(Criteria(m.Groups(2).Value), m.Groups(3).Value)
                res.ImportRow(r)
            Next
        Catch ex As Exception When TypeOf ex Is EvaluateException OrElse TypeOf ex Is SyntaxErrorException OrElse TypeOf ex Is IndexOutOfRangeException
            Fail(E_SYNTAX, ex.Message)
        End Try
        Return res
    End Function

    Private Shared Function Bracket(ByVal t As String) As String
        Return If(Regex.IsMatch(t, "^\w+$"), t, "[" & t.Trim("["c, "]"c) & "]")
    End Function

    ' Lignes d'une requête ODBC ; un pilote qui ne nomme pas ses colonnes (MDBTools) les décrit par "describe table"
    Private Function ReadOdbc(ByVal sql As String, ByVal table As String) As DataTable
        Dim t As New DataTable
        Using rd As OdbcDataReader = New OdbcCommand(sql, Odbc).ExecuteReader()
            Dim sizes As DataTable = rd.GetSchemaTable()
            For i As Integer = 0 To rd.FieldCount - 1
                t.Columns.Add(If(rd.GetName(i) = "", "Column" & (i + 1), rd.GetName(i)), rd.GetFieldType(i)).ExtendedProperties("size") = If(rd.GetFieldType(i) Is GetType(String), sizes.Rows(i)("ColumnSize"), Nothing)
            Next
            Dim v(rd.FieldCount - 1) As Object
            While rd.Read()
                rd.GetValues(v)
                t.Rows.Add(v)
            End While
            If t.Columns.Count = 0 OrElse rd.GetName(0) <> "" OrElse table = "" Then Return t
        End Using
        Using rd As OdbcDataReader = New OdbcCommand("describe table " & Bracket(table), Odbc).ExecuteReader()
            Dim i As Integer = 0
            While rd.Read() AndAlso i < t.Columns.Count
                t.Columns(i).ColumnName = rd.GetString(0)
                If t.Columns(i).DataType Is GetType(String) Then t.Columns(i).ExtendedProperties("size") = CInt(rd.GetValue(2)) \ If(rd.GetString(1) = "Text", 2, 1)
                i += 1
            End While
        End Using
        Return t
    End Function

    ' Critère Jet en filtre de DataTable : seul "between" n'y a pas d'équivalent
    Friend Shared Function Criteria(ByVal c As String) As String
        Const term As String = "(#[^#]*#|'[^']*'|[^\s()]+)"
        Return Regex.Replace(c, "(\[[^\]]+\]|\w+)\s+(not\s+)?between\s+" & term & "\s+and\s+" & term,
            Function(m As Match) If(m.Groups(2).Success, "(" & m.Groups(1).Value & " < " & m.Groups(3).Value & " or " & m.Groups(1).Value & " > " & m.Groups(4).Value & ")",
                                    "(" & m.Groups(1).Value & " >= " & m.Groups(3).Value & " and " & m.Groups(1).Value & " <= " & m.Groups(4).Value & ")"),
            RegexOptions.IgnoreCase)
    End Function

    ' Noms des tables : fichiers du dossier, feuilles du classeur, ou tables de la base ODBC
    Friend Function TableNames() As List(Of String)
        Dim names As New List(Of String)
        Select Case Kind
            Case "odbc"
                Using rd As OdbcDataReader = New OdbcCommand(ListSql, Odbc).ExecuteReader()
                    While rd.Read()
                        names.Add(rd.GetString(0))
                    End While
                End Using
            Case "excel"
                Using st As FileStream = File.Open(Path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), rd As ExcelDataReader.IExcelDataReader = ExcelDataReader.ExcelReaderFactory.CreateReader(st)
                    Do
                        names.Add(rd.Name)
                    Loop While rd.NextResult()
                End Using
            Case Else
                For Each f As String In Directory.GetFiles(Folder())
                    If Array.IndexOf(Extensions(), IO.Path.GetExtension(f).ToLowerInvariant) >= 0 Then names.Add(IO.Path.GetFileNameWithoutExtension(f))
                Next
        End Select
        Return names
    End Function

    Private Function Folder() As String
        Return If(Directory.Exists(Path), Path, IO.Path.GetDirectoryName(Path))
    End Function

    Private Function Extensions() As String()
        Return If(Kind = "dbase", {".dbf"}, {".csv", ".txt"})
    End Function

    Private Function ReadTable(ByVal name As String) As DataTable
        name = name.Trim("["c, "]"c)
        If Kind = "odbc" Then
            Try
                Return ReadOdbc("select * from " & Bracket(name), name)
            Catch ex As OdbcException
                Fail(E_NOTABLE, ex.Message)
            End Try
        End If
        If Kind = "excel" Then Return ReadExcel(name.Trim("'"c).TrimEnd("$"c))
        ' Jet écrit le point du nom de fichier "#" ; la casse des noms ne compte pas
        name = name.Replace("#"c, "."c)
        For Each f As String In Directory.GetFiles(Folder())
            Dim fn As String = IO.Path.GetFileName(f)
            If String.Equals(fn, name, StringComparison.OrdinalIgnoreCase) OrElse
               (String.Equals(IO.Path.GetFileNameWithoutExtension(f), name, StringComparison.OrdinalIgnoreCase) AndAlso Array.IndexOf(Extensions(), IO.Path.GetExtension(f).ToLowerInvariant) >= 0) Then
                Return If(Kind = "dbase", ReadDbf(f), ReadText(f))
            End If
        Next
        Fail(E_NOTABLE, "The table '" & name & "' cannot be found.")
        Return Nothing
    End Function

    ' Texte délimité : HDR=Yes par défaut, virgule sauf FMT=Delimited(x) ou TabDelimited
    Private Function ReadText(ByVal f As String) As DataTable
        Dim sep As Char = ","c
        ' Only FMT in Extended Properties chooses the separator here, and a schema.ini file in the
        ' folder is ignored, whereas Jet's text driver reads schema.ini for the format, header and
        ' column types of each file.
        Dim m As Match = Regex.Match(Props, "FMT\s*=\s*(\w+)(?:\((.)\))?", RegexOptions.IgnoreCase)
        If m.Groups(2).Success Then sep = m.Groups(2).Value(0) Else If m.Groups(1).Value.ToLowerInvariant = "tabdelimited" Then sep = vbTab(0)
        Dim rows As New List(Of Object())
        For Each line As String In File.ReadAllLines(f, Encoding.Default)
            If line.Trim <> "" Then rows.Add(SplitLine(line, sep))
        Next
        Return Typed(rows, 25)
    End Function

    Private Shared Function SplitLine(ByVal line As String, ByVal sep As Char) As Object()
        Dim cells As New List(Of Object), cur As New StringBuilder, quoted As Boolean
        For i As Integer = 0 To line.Length - 1
            Dim c As Char = line(i)
            If c = """"c Then
                If quoted AndAlso i + 1 < line.Length AndAlso line(i + 1) = """"c Then cur.Append(c) : i += 1 Else quoted = Not quoted
            ElseIf c = sep AndAlso Not quoted Then
                cells.Add(cur.ToString) : cur.Clear()
            Else
                cur.Append(c)
            End If
        Next
        cells.Add(cur.ToString)
        Return cells.ToArray
    End Function

    Private Function ReadExcel(ByVal sheet As String) As DataTable
        Using st As FileStream = File.Open(Path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), rd As ExcelDataReader.IExcelDataReader = ExcelDataReader.ExcelReaderFactory.CreateReader(st)
            Do
                If String.Equals(rd.Name, sheet, StringComparison.OrdinalIgnoreCase) Then
                    Dim rows As New List(Of Object())
                    While rd.Read()
                        Dim v(rd.FieldCount - 1) As Object
                        For i As Integer = 0 To rd.FieldCount - 1
                            v(i) = rd.GetValue(i)
                        Next
                        rows.Add(v)
                    End While
                    Return Typed(rows, 8)
                End If
            Loop While rd.NextResult()
        End Using
        Fail(E_NOTABLE, "The sheet '" & sheet & "' cannot be found in '" & Path & "'.")
        Return Nothing
    End Function

    ' Types des colonnes devinés sur les premières lignes, comme Jet (entier, réel, date, booléen, texte)
    Private Function Typed(ByVal rows As List(Of Object()), ByVal scan As Integer) As DataTable
        Dim t As New DataTable, hdr As Boolean = Not Regex.IsMatch(Props, "HDR\s*=\s*no", RegexOptions.IgnoreCase)
        Dim n As Integer = 0
        For Each r As Object() In rows
            n = Math.Max(n, r.Length)
        Next
        For c As Integer = 0 To n - 1
            Dim name As String = If(hdr AndAlso rows.Count > 0 AndAlso c < rows(0).Length AndAlso Convert.ToString(rows(0)(c)).Trim <> "", Convert.ToString(rows(0)(c)).Trim, "F" & (c + 1))
            Dim kind As Type = Nothing
            For i As Integer = If(hdr, 1, 0) To Math.Min(rows.Count - 1, scan)
                Dim k As Type = ValueType(If(c < rows(i).Length, rows(i)(c), Nothing))
                If k Is Nothing OrElse k Is kind Then Continue For
                If kind Is Nothing Then
                    kind = k
                ElseIf {kind, k}.All(Function(x) x Is GetType(Integer) OrElse x Is GetType(Double)) Then
                    kind = GetType(Double)
                Else
                    kind = GetType(String)
                End If
            Next
            t.Columns.Add(name, If(kind, GetType(String))).ExtendedProperties("size") = If(kind Is Nothing OrElse kind Is GetType(String), CObj(255), Nothing)
        Next
        For i As Integer = If(hdr, 1, 0) To rows.Count - 1
            Dim v(n - 1) As Object
            For c As Integer = 0 To n - 1
                v(c) = DBNull.Value
                Dim raw As Object = If(c < rows(i).Length, rows(i)(c), Nothing)
                If ValueType(raw) Is Nothing Then Continue For
                Try
                    v(c) = If(TypeOf raw Is String AndAlso t.Columns(c).DataType IsNot GetType(String), Parse(CStr(raw), t.Columns(c).DataType), Convert.ChangeType(raw, t.Columns(c).DataType, CultureInfo.InvariantCulture))
                Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                End Try
            Next
            t.Rows.Add(v)
        Next
        Return t
    End Function

    Private Shared Function ValueType(ByVal v As Object) As Type
        If v Is Nothing OrElse IsDBNull(v) Then Return Nothing
        If Not TypeOf v Is String Then Return If(TypeOf v Is DateTime OrElse TypeOf v Is Boolean, v.GetType, GetType(Double))
        Dim s As String = CStr(v).Trim
        If s = "" Then Return Nothing
        For Each k As Type In {GetType(Integer), GetType(Double), GetType(DateTime)}
            Try
                Parse(s, k)
                Return k
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
            End Try
        Next
        Return GetType(String)
    End Function

    Private Shared Function Parse(ByVal s As String, ByVal k As Type) As Object
        If k Is GetType(Integer) Then Return Integer.Parse(s, NumberStyles.Integer, CultureInfo.InvariantCulture)
        If k Is GetType(Double) Then Return Double.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture)
        If k Is GetType(DateTime) AndAlso Regex.IsMatch(s, "^\d{1,4}[-/.]\d{1,2}[-/.]\d{1,4}( .*)?$") Then Return DateTime.Parse(s, CultureInfo.CurrentCulture)
        If k Is GetType(Boolean) Then Return Boolean.Parse(s)
        Throw New FormatException(s)
    End Function

    ' dBase III/IV/V et FoxPro 2.x : en-tête, descripteurs de champs, puis enregistrements de longueur fixe
    Private Shared Function ReadDbf(ByVal f As String) As DataTable
        Dim b() As Byte = File.ReadAllBytes(f)
        Dim enc As Encoding
        Select Case b(29)
            Case 1 : enc = Encoding.GetEncoding(437)
            Case 2 : enc = Encoding.GetEncoding(850)
            Case Else : enc = Encoding.GetEncoding(1252)
        End Select
        Dim t As New DataTable, types As New List(Of Char), lens As New List(Of Integer)
        Dim p As Integer = 32
        While b(p) <> &HD
            Dim name As String = enc.GetString(b, p, 11)
            If name.IndexOf(ChrW(0)) >= 0 Then name = name.Substring(0, name.IndexOf(ChrW(0)))
            types.Add(ChrW(b(p + 11)))
            lens.Add(b(p + 16))
            Dim k As Type = GetType(String)
            Select Case types(types.Count - 1)
                Case "N"c, "F"c : k = GetType(Double)
                Case "D"c : k = GetType(DateTime)
                Case "L"c : k = GetType(Boolean)
            End Select
            t.Columns.Add(name.Trim, k).ExtendedProperties("size") = If(k Is GetType(String), CObj(lens(lens.Count - 1)), Nothing)
            p += 32
        End While
        Dim hl As Integer = BitConverter.ToUInt16(b, 8), rl As Integer = BitConverter.ToUInt16(b, 10)
        For r As Integer = 0 To BitConverter.ToInt32(b, 4) - 1
            Dim o As Integer = hl + r * rl
            If o + rl > b.Length Then Exit For
            If b(o) = AscW("*"c) Then Continue For
            o += 1
            Dim v(types.Count - 1) As Object
            For c As Integer = 0 To types.Count - 1
                Dim s As String = enc.GetString(b, o, lens(c))
                o += lens(c)
                v(c) = DBNull.Value
                ' Field types other than C, N, F, D and L, including memo fields whose text sits
                ' in a separate .dbt or .fpt file, stay DBNull here, whereas Jet's dBase driver
                ' returns the memo text.
                Select Case types(c)
                    Case "N"c, "F"c
                        Dim d As Double
                        If Double.TryParse(s.Trim, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then v(c) = d
                    Case "D"c
                        Dim d As DateTime
                        If DateTime.TryParseExact(s.Trim, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then v(c) = d
                    Case "L"c
                        If "TtYy".Contains(s.Trim) AndAlso s.Trim <> "" Then v(c) = True
                        If "FfNn".Contains(s.Trim) AndAlso s.Trim <> "" Then v(c) = False
                    Case "C"c
                        v(c) = s.TrimEnd
                End Select
            Next
            t.Rows.Add(v)
        Next
        Return t
    End Function
End Class

' Curseur client commun aux Recordset ADODB et DAO : toutes les lignes sont lues à l'ouverture
Friend Class JetRows
    Friend Table As DataTable
    Friend Pos As Integer

    Friend Sub New(ByVal t As DataTable)
        Table = t
    End Sub

    Friend ReadOnly Property Count() As Integer
        Get
            Return Table.Rows.Count
        End Get
    End Property

    Friend Function BOF() As Boolean
        Return Count = 0 OrElse Pos < 0
    End Function

    Friend Function EOF() As Boolean
        Return Count = 0 OrElse Pos >= Count
    End Function

    Friend Shared Sub NoCurrent()
        JetSource.Fail(3021, "Either BOF or EOF is True, or the current record has been deleted.")
    End Sub

    ' Ligne visée par un déplacement (où : 0 premier, 1 suivant, -1 précédent, 2 dernier)
    Friend Function Target(ByVal où As Integer) As Integer
        If Count = 0 OrElse (où = 1 AndAlso EOF()) OrElse (où = -1 AndAlso BOF()) Then NoCurrent()
        Select Case où
            Case 0 : Return 0
            Case 2 : Return Count - 1
            Case Else : Return Pos + où
        End Select
    End Function

    Friend Function Value(ByVal col As Integer) As Object
        If BOF() OrElse EOF() Then NoCurrent()
        Return Table.Rows(Pos)(col)
    End Function

    Friend Function Column(ByVal index As Object) As DataColumn
        Dim i As Integer = -1
        If TypeOf index Is String Then i = Table.Columns.IndexOf(CStr(index)) Else i = CInt(index)
        If i < 0 OrElse i >= Table.Columns.Count Then JetSource.Fail(3265, "Item cannot be found in the collection corresponding to the requested name or ordinal.")
        Return Table.Columns(i)
    End Function

    Friend Function Size(ByVal col As DataColumn) As Integer
        Dim s As Object = col.ExtendedProperties("size")
        If s IsNot Nothing AndAlso Not IsDBNull(s) Then Return CInt(s)
        Select Case Type.GetTypeCode(col.DataType)
            Case TypeCode.Boolean, TypeCode.Byte, TypeCode.SByte : Return 1
            Case TypeCode.Int16 : Return 2
            Case TypeCode.Int32, TypeCode.Single : Return 4
            Case TypeCode.Decimal : Return 16
            Case Else : Return 8
        End Select
    End Function

    ' Première ligne conforme au critère à partir de la ligne donnée, ou Count
    Friend Function Find(ByVal crit As String, ByVal start As Integer) As Integer
        Dim hits As HashSet(Of DataRow)
        Try
            hits = New HashSet(Of DataRow)(Table.Select(JetSource.Criteria(crit)))
        Catch ex As Exception When TypeOf ex Is EvaluateException OrElse TypeOf ex Is SyntaxErrorException OrElse TypeOf ex Is IndexOutOfRangeException
            JetSource.Fail(JetSource.E_SYNTAX, ex.Message)
            Return Count
        End Try
        For i As Integer = Math.Max(start, 0) To Count - 1
            If hits.Contains(Table.Rows(i)) Then Return i
        Next
        Return Count
    End Function
End Class

' Champ commun aux Recordset ADODB et DAO : nom et valeur de la ligne courante
Public MustInherit Class JetField
    Friend ReadOnly rows As JetRows
    Friend ReadOnly col As DataColumn

    Friend Sub New(ByVal r As JetRows, ByVal c As DataColumn)
        rows = r
        col = c
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return col.ColumnName
        End Get
    End Property

    ''' <summary>
    ''' Value is read-only in this stub, so no record can be changed through a field; in ADO and DAO
    ''' a field's Value can also be assigned to update the current record.
    ''' </summary>
    Public ReadOnly Property Value() As Object
        Get
            Return rows.Value(col.Ordinal)
        End Get
    End Property
End Class

' Collection Fields des Recordset ADODB et DAO, par numéro ou par nom
Public Class JetFields(Of T As JetField)
    Private ReadOnly rows As JetRows
    Private ReadOnly make As Func(Of JetRows, DataColumn, T)

    Friend Sub New(ByVal r As JetRows, ByVal m As Func(Of JetRows, DataColumn, T))
        rows = r
        make = m
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return rows.Table.Columns.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As T
        Get
            Return make(rows, rows.Column(Index))
        End Get
    End Property
End Class
