Imports System.Data.Odbc
Imports System.Windows.Forms
Imports Xunit
Imports Trace313

' File > Import (progimport): a table of tests/data (x, y, nom: (1, 2.5) (2, 3.5) (3, 4.25) (4, 6)) read into a
' .xy file, as a user answers Feuille4 (type, output name, fields x then y with all records) or, for ODBC,
' the source and table prompts and Feuille10.
Public Class ImportTests
    Private Shared ReadOnly Selection() As Object = {"!sélectionner", "", "", "x", "!suivant", "!sélectionner", "y", "!finselect"}
    Private Shared ReadOnly Mesures() As Double = {1, 2.5, 2, 3.5, 3, 4.25, 4, 6}

    ' The type, then for Access the table typed from the list of the file's tables.
    <Theory>
    <InlineData("mesures.csv", "11")>
    <InlineData("mesures.dbf", "4")>
    <InlineData("mesures.mdb", "1", "mesures")>
    <InlineData("mesures.xlsx", "9")>
    Public Sub AFileImportsIntoAXyFile(source As String, ParamArray typed() As String)
        Assert.Equal(Mesures, DataTests.Points(Importe(DataTests.Copie(source), typed)))
    End Sub

    ' An ODBC source whose name begins with "access": the tables of the file chosen are listed, one is typed.
    <Fact>
    Public Sub AnAccessFileImportsThroughItsOdbcSource()
        Dim f As String = DataTests.Copie("mesures.mdb"), d As String = IO.Path.GetDirectoryName(f)
        Dsn("access", "MDBTools", f)
        Import(f, New Object() {"mesures", ""}.Concat(Selection).ToArray(), {"access", d})
        Assert.Equal(Mesures, DataTests.Points(IO.Path.Combine(d, "mesures.xy")))
    End Sub

    <Fact>
    Public Sub AnOdbcTableImportsAndAMissingOneGivesTheProgramsMessage()
        Dim d As String = Sqlite("trace")
        ' qdat as a start leaves it: abscissae that are no dates are stored as such ("N"), as the merge compares them.
        PRINCIPZ.qdat = ""
        Import("", New Object() {""}.Concat(Selection).ToArray(), {"trace", "mesures", d})
        Assert.Equal(Mesures, DataTests.Points(IO.Path.Combine(d, "mesures.xy")))
        Assert.Equal(AscW("N"), CInt(IO.File.ReadAllBytes(IO.Path.Combine(d, "mesures.xy"))(10)))
        Assert.Contains("no such table: absent", Import("", {}, {"trace", "absent"}, "", "!Abort"))
    End Sub

    ' Records 3 to 4 of an ODBC table, a curve without criterion: the points are read in sequence and their
    ' arrays sized for the 2 points of the range, not for the whole table.
    <Fact>
    Public Sub AnOdbcRangeWithoutCriterionSizesItsPointsForTheRange()
        Dim d As String = Sqlite("plage")
        ' A first import of the session: no largest count of an earlier one.
        PRINCIPZ.qdat = "" : PRINCIPZ.maxxpt = 0
        Import("", {"", "!sélectionner", "3", "4", "x", "!suivant", "!sélectionner", "y", "!finselect"}, {"plage", "mesures", d})
        Assert.Equal({3, 4.25, 4, 6}, DataTests.Points(IO.Path.Combine(d, "mesures.xy")))
        Assert.Equal(2, PRINCIPZ.maxpt)
    End Sub

    ' Ordinates taken from the text field nom ('a'): the read fails and its error is shown; the selection starts
    ' again, and the user closes the window.
    <Fact>
    Public Sub AnOdbcValueThatIsNoNumberShowsTheError()
        Dim d As String = Sqlite("texte")
        Dim shown As String = Import("", {"", "!sélectionner", "", "", "x", "!suivant", "!suivant", "!sélectionner", "y", "!finselect", "!commande3"}, {"texte", "mesures", d})
        Assert.Contains("'Single'", shown)
    End Sub

    ' A Btrieve file (.dat, in a folder of its own) that no reader here reads: opening it gives the program's own
    ' import error, answered No (stop).
    <Fact>
    Public Sub ABtrieveFileGivesTheImportError()
        Dim f As String = IO.Path.ChangeExtension(DataTests.Copie("mesures.dbf"), ".dat")
        IO.File.WriteAllBytes(f, New Byte(99) {})
        Dim shown As String = Import(f, {"8"}, {}, "", "!No")
        Assert.Contains("Unrecognized database format", shown)
        Assert.Contains(MESSAGIZ.mess(469, 0), shown)
    End Sub

    <Fact>
    Public Sub AnEmptyTableShowsNoRecordAndWritesNoFile()
        Dim f As String = DataTests.Copie("data/vide.csv"), shown As String = ""
        Import(f, {"11", "", CType(Sub(w)
                                        shown = CType(w, Feuille4).Texte1.Text
                                        CType(w, Feuille4).Commande3.PerformClick()
                                    End Sub, Action(Of Form))}, {})
        Assert.EndsWith("record n°0", shown)
        Assert.False(IO.File.Exists(IO.Path.ChangeExtension(f, ".xy")))
    End Sub

    ' Records 3 to 4: an end of 2, before the start, is refused and asked again.
    <Fact>
    Public Sub AnEndBeforeTheStartIsAskedAgain()
        Dim f As String = DataTests.Copie("mesures.csv")
        ' A first import of the session: no largest count of an earlier one.
        PRINCIPZ.maxxpt = 0
        Import(f, {"11", "", "!sélectionner", "3", "2", "4", "x", "!suivant", "!sélectionner", "y", "!finselect"}, {})
        Assert.Equal({3, 4.25, 4, 6}, DataTests.Points(IO.Path.ChangeExtension(f, ".xy")))
        ' A curve without criterion: the points are sized for the range.
        Assert.Equal(2, PRINCIPZ.maxpt)
    End Sub

    ' The .xy file beside f that the import of its fields x and y writes, the type (and table) typed first.
    Friend Shared Function Importe(f As String, ParamArray typed() As String) As String
        Import(f, typed.Append("").Concat(Selection.Cast(Of String)).ToArray(), {})
        Return IO.Path.ChangeExtension(f, ".xy")
    End Function

    ' Runs the import of a file, or with no file of an ODBC source: steps for Feuille4 (Feuille10 for ODBC),
    ' typed for the prompts (source, table, folder), replies to the message boxes. Returns the texts seen.
    Private Shared Function Import(f As String, steps() As Object, typed() As Object, ParamArray replies() As Object) As String
        DataTests.Menu()
        Using a As New Answers(), d As New Typist(a, Dialog, f), t4 As New Typist(a, GetType(Feuille4), If(typed.Length > 0, {"12"}, steps)),
              t10 As New Typist(a, GetType(Feuille10), steps), p As New Typist(a, GetType(feuille13), typed),
              m As New Typist(a, MessageBoxes, replies)
            PRINCIPZ.launchmod("progimport")
            Return String.Join("|", a.Seen.Concat(m.Seen))
        End Using
    End Function

    ' The folder of a SQLite database whose table mesures holds the points, as the ODBC source name (one per
    ' test: unixODBC keeps a source as it first read it).
    Private Shared Function Sqlite(name As String) As String
        Dim d As String = IO.Path.GetDirectoryName(DataTests.Copie("mesures.csv")), db As String = IO.Path.Combine(d, "mesures.db")
        Dsn(name, "SQLite3", db)
        Using c As New OdbcConnection("DSN=" & name), k As New OdbcCommand("create table mesures (x double, y double, nom varchar(10))", c)
            c.Open() : k.ExecuteNonQuery()
            k.CommandText = "insert into mesures values (?, ?, 'a')"
            For i As Integer = 0 To 6 Step 2
                k.Parameters.Clear() : k.Parameters.AddWithValue("x", Mesures(i)) : k.Parameters.AddWithValue("y", Mesures(i + 1)) : k.ExecuteNonQuery()
            Next
        End Using
        Return d
    End Function

    ' An ODBC data source of its own: an odbc.ini beside the database that unixODBC reads (ODBCINI).
    Private Shared Sub Dsn(name As String, driver As String, database As String)
        Dim ini As String = IO.Path.Combine(IO.Path.GetDirectoryName(database), "odbc.ini")
        IO.File.WriteAllText(ini, "[" & name & "]" & vbLf & "Driver=" & driver & vbLf & "Database=" & database & vbLf)
        Environment.SetEnvironmentVariable("ODBCINI", ini)
    End Sub
End Class
