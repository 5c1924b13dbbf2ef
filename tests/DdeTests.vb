Imports System.Windows.Forms
Imports Xunit
Imports Trace313

' Grid > DDE link (proglink) to the stand-in spreadsheet, as a user answers Feuille9 and the prompts. The sheet
' (tests/data/dde/feuille.csv) holds in rows 2 to 5 n°, x, y, curve, point: (1, 2.5) (2, 3.5) (3, 4.25) (4, 6).
Public Class DdeTests
    ' The spreadsheet opens the workbooks of TRACE313_SHEETS at the program's first search for a DDE server: one
    ' folder for the class, feuille.csv open there and its copy ferme.csv not.
    Private Shared ReadOnly Sheet As String = DataTests.Copie("dde/feuille.csv")

    Shared Sub New()
        Environment.SetEnvironmentVariable("TRACE313_SHEETS", Sheet)
        IO.File.Copy(Sheet, IO.Path.Combine(IO.Path.GetDirectoryName(Sheet), "ferme.csv"))
    End Sub

    <Fact>
    Public Sub LinkReadsTheCellsOfTheSheetIntoTheDataFile()
        Link("feuille.csv", "", "!No", "!No")
        ' The job enables Save, which writes the data file.
        Using New Answers()
            PRINCIPZ.launchmod("sauvegarder")
        End Using
        Assert.Equal({1, 2.5, 2, 3.5, 3, 4.25, 4, 6}, DataTests.Points(IO.Path.ChangeExtension(Sheet, ".xy")))
    End Sub

    ' A workbook that the spreadsheet doesn't hold open: the program's message, then the search for the
    ' spreadsheet's program, cancelled, and the rows not given.
    <Fact>
    Public Sub AWorkbookNotOpenGivesTheProgramsMessage()
        Assert.Contains(MESSAGIZ.mess(1386, 0), Link("ferme.csv", "", "!No", "", "", "!No", "!No", "!No", "!No"))
    End Sub

    ' Runs the link to a workbook of the folder into a new data file of its name: in Feuille9 the application
    ' "all", the folder and the workbook, then Cancel where the program asks for the spreadsheet's program; typed:
    ' the application (excel), 1 curve of 4 points, rows 2 to 5, a title and a curve name; replies to the
    ' message boxes after the notice of the session's first link. Returns their texts.
    Private Shared Function Link(book As String, ParamArray replies() As Object) As List(Of String)
        Dim choose As Action(Of Form) =
            Sub(w)
                Dim f9 As Feuille9 = w
                ' "all" stands twice in the list: the one not selected is chosen.
                f9.ListeModifiable1.SelectedIndex = If(f9.ListeModifiable1.SelectedIndex = 0, 3, 0)
                f9.Lecteur1.SelectedIndex = 0
                f9.Répertoire1.Path = IO.Path.GetDirectoryName(Sheet)
                f9.Fichier1.SelectedIndex = f9.Fichier1.Items.IndexOf(book)
                f9.Commande1.PerformClick()
            End Sub
        Dim cancel As Action(Of Form) = Sub(w) If CType(w, Feuille9).Commande2.Enabled Then CType(w, Feuille9).Commande2.PerformClick()
        DataTests.Menu()
        Using a As New Answers("O"), d As New Typist(a, Dialog, IO.Path.ChangeExtension(IO.Path.Combine(IO.Path.GetDirectoryName(Sheet), book), ".xy")),
              f As New Typist(a, GetType(Feuille9), choose, cancel, cancel), p As New Typist(a, GetType(feuille13), "excel", "1", "4", "2", "5", "titre", "courbe"),
              m As New Typist(a, MessageBoxes, If(repet2 = 0, New Object() {""}.Concat(replies), replies).ToArray())
            PRINCIPZ.launchmod("proglink")
            Return m.Seen
        End Using
    End Function
End Class
