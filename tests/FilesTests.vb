Imports System.Windows.Forms
Imports Xunit
Imports Trace313

' The data-file jobs edit (B.21), list (B.22), merge (B.25) and save (B.26), run from their menu code as a user
' answers them, on copies of tests/data/data/mesures.xy (one curve, (1, 2.5) (2, 3.5) (3, 4.25) (4, 6)) or on
' files that the import writes.
Public Class FilesTests
    <Fact>
    Public Sub EditedColourTitleAndCommentReachTheFileWhenSaved()
        Dim f As String = DataTests.Copie("data/mesures.xy"), before() As Byte = IO.File.ReadAllBytes(f)
        ' The colour box: colour 5 clicked, then OK.
        Dim colour As Action(Of Form) =
            Sub(w)
                Raise(w.Controls.OfType(Of Panel)().ElementAt(4), "OnClick", EventArgs.Empty)
                w.AcceptButton.PerformClick()
            End Sub
        DataTests.Menu()
        ' Colours (F) of curve 1, then other parameters (1, yes in either language): not a curve's (n), item 22 the
        ' title; then comments, one line (No to "a lines area"), line 3.
        Using a As New Answers("", "F", "1", "", "1", "n", "22", "Nouveau titre", "", "n", "n", "1", "", "3", "Un commentaire"),
              d As New Typist(a, Dialog, f), c As New Typist(a, GetType(Form), colour), m As New Typist(a, MessageBoxes, "", "", "!No")
            PRINCIPZ.launchmod("programme")
            ' The edits wait in the working files until saved.
            Assert.Equal(before, IO.File.ReadAllBytes(f))
            PRINCIPZ.launchmod("sauvegarder")
        End Using
        Dim b() As Byte = IO.File.ReadAllBytes(f), text As String = System.Text.Encoding.GetEncoding(28591).GetString(b)
        Assert.Contains("Nouveau titre", text)
        Assert.Contains("Un commentaire", text)
        Assert.DoesNotContain("data extracted from", text)
        ' Colours by curve (header byte 17), colour 5 for curve 1 (byte 52 of its record).
        Assert.Equal({1S, 5S}, {BitConverter.ToInt16(b, 17), BitConverter.ToInt16(b, 103 + 52)})
        Assert.Equal({1, 2.5, 2, 3.5, 3, 4.25, 4, 6}, DataTests.Points(f))
    End Sub

    ' A curve's new name, its record's update declined with "no": the record is not written, so the save keeps the old name.
    <Fact>
    Public Sub CurveEditDeclinedWithNoIsNotSaved()
        Dim f As String = DataTests.Copie("data/mesures.xy")
        DataTests.Menu()
        ' Parameters (P) of a curve (1), curve 1, item 3 its name; "no" to the record's update, then no more edits.
        Using a As New Answers("", "P", "1", "1", "3", "Autre nom", "no", "n", "n", "n"), d As New Typist(a, Dialog, f)
            PRINCIPZ.launchmod("programme")
            PRINCIPZ.launchmod("sauvegarder")
            Assert.Contains(a.Seen, Function(t) t.StartsWith("Do you want to update record"))
        End Using
        Dim text As String = System.Text.Encoding.GetEncoding(28591).GetString(IO.File.ReadAllBytes(f))
        Assert.Contains("curve 1", text)
        Assert.DoesNotContain("Autre nom", text)
    End Sub

    <Fact>
    Public Sub ListingShowsTheTitleAndCurvesOfTheFile()
        Dim f As String = DataTests.Copie("data/mesures.xy")
        DataTests.Menu()
        Using a As New Answers(), d As New Typist(a, Dialog, f)
            PRINCIPZ.launchmod("progintero")
            Assert.Contains("end of data", a.Seen.Last())
        End Using
        Assert.Equal("data extracted from : mesures.csv", RTrim(PRINCIPZ.titro))
        Assert.StartsWith("curve 1...", PRINCIPZ.nom(1))
    End Sub

    ' The files merged are imports of plain numbers: a dBase file, and a CSV file whose first x, 1.5, looks like a
    ' date, so that the import asks and takes its default (no dates).
    <Fact>
    Public Sub MergeWritesTheCurvesOfBothFilesAndDeletesTheirWorkingFiles()
        Dim f As String = ImportTests.Importe(DataTests.Copie("mesures.dbf"), "4"), g As String = IO.Path.Combine(IO.Path.GetDirectoryName(f), "autre.csv")
        IO.File.WriteAllText(g, "x,y,nom" & vbLf & "1.5,7,a" & vbLf & "2,8,b" & vbLf & "3,9.5,c" & vbLf & "4,11,d" & vbLf)
        g = ImportTests.Importe(g, "11")
        Dim m As String = IO.Path.Combine(IO.Path.GetDirectoryName(f), "fusion.xy")
        DataTests.Menu()
        ' The merge's window waits for its button; "no other file" is confirmed with 1 (yes in either language); a file
        ' not read ("go back to the file selection?") is answered No.
        Using a As New Answers(), d As New Typist(a, Dialog, f, g, m), w As New Typist(a, GetType(Feuille1)), i As New Typist(a, GetType(feuille13), "1"),
              b As New Typist(a, MessageBoxes, "", "!No")
            PRINCIPZ.launchmod("fusion")
        End Using
        Assert.Equal({1, 1, 2.5, 1, 2, 3.5, 1, 3, 4.25, 1, 4, 6, 2, 1.5, 7, 2, 2, 8, 2, 3, 9.5, 2, 4, 11}, Courbes(m))
        ' The working files of both files are deleted (their locks, name & "0", are left as an open file leaves its own).
        For Each x As String In {f, g}
            Assert.Empty(IO.Directory.GetFiles(IO.Path.GetDirectoryName(x), IO.Path.GetFileNameWithoutExtension(x) & "?").Where(Function(y) Not y.EndsWith("0")))
        Next
    End Sub

    ' Two constant curves, y = 5 and y = 7, at x = 1, 2, 3: the name of the first is cancelled, so the curves are written again from the first.
    <Fact>
    Public Sub EquationCurvesWrittenAgainAfterACancelledNameStartAtTheFirstRecord()
        Dim f As String = IO.Path.Combine(IO.Path.GetDirectoryName(DataTests.Copie("data/mesures.xy")), "equation.xy")
        DataTests.Menu()
        ' 2 curves of 3 points from x = 1 by 1; degrees 0 and 0 of each curve, coefficients 5 / 1 and 7 / 1; the first
        ' name cancelled, then A and B; the comments kept.
        Using a As New Answers("0", "0", "0", "0", "5", "1", "7", "1", "annul", "A", "B", "n"), d As New Typist(a, Dialog, f),
              p As New Typist(a, GetType(feuille13), "2", "3", "1", "1")
            PRINCIPZ.launchmod("progequa")
        End Using
        Assert.Equal({1, 1, 5, 1, 2, 5, 1, 3, 5, 2, 1, 7, 2, 2, 7, 2, 3, 7}, Courbes(f))
    End Sub

    ' Two curves of 3 points from x = 1 by 1: 1 / (x - 2), whose point at x = 2 is deleted, then y = 7. The first
    ' curve is made up to 3 points with x = 4; the second keeps its 3.
    <Fact>
    Public Sub EquationPointDeletedIsMadeUpInItsOwnCurve()
        Dim f As String = IO.Path.Combine(IO.Path.GetDirectoryName(DataTests.Copie("data/mesures.xy")), "equation.xy")
        DataTests.Menu()
        ' Degrees 0 / 1 and 0 / 0, coefficients 1 / -2, 1 and 7 / 1; the deletion of x = 2 confirmed (Yes); names A
        ' and B; the comments kept.
        Using a As New Answers("0", "1", "0", "0", "1", "-2", "1", "7", "1", "A", "B", "n"), d As New Typist(a, Dialog, f),
              p As New Typist(a, GetType(feuille13), "2", "3", "1", "1")
            PRINCIPZ.launchmod("progequa")
        End Using
        Assert.Equal({1, 1, -1, 1, 3, 1, 1, 4, 0.5, 2, 1, 7, 2, 2, 7, 2, 3, 7}, Courbes(f))
    End Sub

    ' The number of measures asked for the equations: 2 is refused, 5 is returned.
    <Fact>
    Public Sub NumberOfMeasuresTypedIsReturned()
        DataTests.Menu()
        Using a As New Answers(), p As New Typist(a, GetType(feuille13), "2", "5")
            Assert.Equal(5, EQUAZ.waiting())
        End Using
    End Sub

    ' Curve, x and y of each point of a .xy file of several curves (DataTests.Points reads the first curve's): header
    ' 103 bytes, per curve 62 (point count first), 2, then 30 per point (x, y, curve).
    Private Shared Function Courbes(f As String) As Double()
        Dim b() As Byte = IO.File.ReadAllBytes(f), nbc As Short = BitConverter.ToInt16(b, 5)
        Dim n As Integer = Enumerable.Range(0, nbc).Sum(Function(k) BitConverter.ToInt32(b, 103 + 62 * k))
        Return Enumerable.Range(0, n).Select(Function(i) 105 + 62 * nbc + 30 * i).SelectMany(
            Function(o) {BitConverter.ToInt16(b, o + 16), BitConverter.ToDouble(b, o), BitConverter.ToDouble(b, o + 8)}).ToArray()
    End Function
End Class
