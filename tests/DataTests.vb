Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports Xunit
Imports Trace313

' The data-file jobs (grid, DDE link, add, delete, edit, list, detect, merge, save, unlock, parameters), run
' from their menu code as a user answers them. mesures.xy (tests/data/data) holds the points of
' tests/data/mesures.csv as the import writes them: one curve, (1, 2.5) (2, 3.5) (3, 4.25) (4, 6).
Public Class DataTests
    <Fact>
    Public Sub GridShowsThePointsAndSavesAnUpdatedAnAddedAndADeletedPoint()
        Dim f As String = Copie("data/mesures.xy"), shown As String = ""
        Dim work As Action(Of Form) =
            Sub(w)
                Dim f8 As Feuille8 = w
                shown = Cells(f8.Grid1)
                ' Update: double-click on y of point 2, typed 9.5.
                f8.List1.SelectedIndex = 1
                f8.coche1.CheckState = CheckState.Checked
                f8.Grid1.Row = 2 : f8.Grid1.Col = 2
                Raise(f8.Grid1, "OnDoubleClick", EventArgs.Empty)
                ' Add (5, 7) to the curve, then delete point 1, then close (the file is saved).
                f8.Commande1.PerformClick()
                f8.Text5.Text = "5" : f8.Commande10.PerformClick()
                f8.Text5.Text = "7" : f8.Commande10.PerformClick()
                f8.Grid1.Row = 1
                f8.Commande2.PerformClick()
                f8.Commande3.PerformClick()
            End Sub
        Menu()
        Using a As New Answers(), d As New Typist(a, Dialog, f), g As New Typist(a, GetType(Feuille8), work),
              p As New Typist(a, GetType(feuille13), "9.5", ""), m As New Typist(a, MessageBoxes, "", "", "", "", "", "", "!No")
            PRINCIPZ.launchmod("proggrille")
        End Using
        Assert.Equal("1 1 2.5 1 1|2 2 3.5 1 2|3 3 4.25 1 3|4 4 6 1 4", shown)
        Assert.Equal({2, 9.5, 3, 4.25, 4, 6, 5, 7}, Points(f))
    End Sub

    <Fact>
    Public Sub ParamfileListsTheTitleAndCurvesOfEachFileOfTheFolder()
        Dim f As String = Copie("data/mesures.xy")
        Menu()
        Using a As New Answers(), d As New Typist(a, Dialog, f)
            PRINCIPZ.launchmod("paramfile")
        End Using
        Assert.Matches("----- mesures.xy +" & vbTab & "data extracted from : mesures.csv +" & vbTab & "1", IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetDirectoryName(f), "paramfiles.txt")))
    End Sub

    <Fact>
    Public Sub UnlockDeletesTheLockOfAFileAndTellsWhenThereIsNone()
        Dim f As String = Copie("data/mesures.xy"), lock As String = f.Replace(".xy", "0")
        ' A file left open: its working files beside it, and the lock that counts its users.
        Menu()
        PRINCIPZ.fichiers = f : PRINCIPZ.Fichier1 = f : CENTERZ.openregroup() : PRINCIPZ.pclose(0)
        IO.File.WriteAllText(lock, "*****")
        For Each locked As Boolean In {True, False}
            Menu()
            Using a As New Answers(), d As New Typist(a, Dialog, f)
                PRINCIPZ.launchmod("unlock")
                Assert.False(IO.File.Exists(lock))
                Assert.Equal(Not locked, a.Seen.Any(Function(s) s.Contains("The file was not locked")))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub AjoutAddsAPointToTheChosenCurveThatTheSaveKeeps()
        Dim f As String = Copie("data/mesures.xy")
        Menu()
        ' Mode 1 (insertion), curve 1, point (5, 7), no other point, no other curve; then the file is saved.
        Using a As New Answers("1", "5", "7", "n", "n"), d As New Typist(a, Dialog, f), p As New Typist(a, GetType(feuille13), "1")
            PRINCIPZ.launchmod("progajout")
            PRINCIPZ.launchmod("sauvegarder")
        End Using
        Assert.Equal({1, 2.5, 2, 3.5, 3, 4.25, 4, 6, 5, 7}, Points(f))
    End Sub

    <Fact>
    Public Sub SuppressionDeletesABlockOfRecords()
        Dim f As String = Copie("data/mesures.xy")
        Menu()
        ' Data (1): 1 record from record 2, confirmed.
        Using a As New Answers("1", "1", "2", "1"), d As New Typist(a, Dialog, f)
            PRINCIPZ.launchmod("suppression")
        End Using
        Assert.Equal({1, 2.5, 3, 4.25, 4, 6}, Points(f))
    End Sub

    <Fact>
    Public Sub SuppressionOverThreeCurvesLowersTheCountOfEach()
        ' deux.xy made three curves of 5, 3 and 2 points: the record of curve 2 copied for curve 3, whose points are the last two.
        Dim f As String = Copie("stats/deux.xy"), b As List(Of Byte) = IO.File.ReadAllBytes(f).ToList()
        b(5) = 3 : b(165) = 3 : b.InsertRange(227, b.GetRange(165, 62)) : b(227) = 2
        For i As Integer = 8 To 9 : b(291 + i * 30 + 16) = 3 : b(291 + i * 30 + 18) = i - 7 : Next
        IO.File.WriteAllBytes(f, b.ToArray())
        Menu()
        ' Data (1): 6 records from record 4 (points 4 and 5 of curve 1, all of curve 2, point 1 of curve 3), confirmed.
        Using a As New Answers("1", "6", "4", "1"), d As New Typist(a, Dialog, f)
            PRINCIPZ.launchmod("suppression")
        End Using
        Dim r() As Byte = IO.File.ReadAllBytes(f)
        Assert.Equal({3, 0, 1}, Enumerable.Range(0, 3).Select(Function(k) BitConverter.ToInt32(r, 103 + 62 * k)).ToArray())
    End Sub

    <Fact>
    Public Sub DetectionFindsAWrongCurveNumberAndRenumbers()
        ' anomalie.xy: mesures.xy whose record 3 says curve 5 (the file has one curve).
        Dim f As String = Copie("data/anomalie.xy")
        Menu()
        ' The anomaly is found; 2 recalculates the curve and point numbers of every record.
        Using a As New Answers("2"), d As New Typist(a, Dialog, f), g As New Typist(a, GetType(Feuille1))
            PRINCIPZ.launchmod("détection")
            Assert.Contains(a.Seen, Function(s) s.StartsWith("do you want to eliminate records in anomaly"))
        End Using
        ' The curve number of each record (after its x and y) is 1 again; the points stay.
        Dim b() As Byte = IO.File.ReadAllBytes(f)
        Assert.Equal({1S, 1S, 1S, 1S}, Enumerable.Range(0, 4).Select(Function(i) BitConverter.ToInt16(b, 167 + 16 + i * 30)).ToArray())
        Assert.Equal({1, 2.5, 2, 3.5, 3, 4.25, 4, 6}, Points(f))
    End Sub

    <Fact>
    Public Sub DetectionEliminatesTheMarkedRecords()
        ' mesures.xy whose records 2 and 4 say curve 5 (the file has one curve).
        Dim f As String = Copie("data/mesures.xy"), b() As Byte = IO.File.ReadAllBytes(f)
        For Each r As Integer In {2, 4} : b(167 + (r - 1) * 30 + 16) = 5 : Next
        IO.File.WriteAllBytes(f, b)
        Menu()
        ' 1 eliminates the records in anomaly; backups confirmed, no listing of the records left.
        Using a As New Answers("1", "n"), d As New Typist(a, Dialog, f), g As New Typist(a, GetType(Feuille1)), m As New Typist(a, MessageBoxes, "!Yes", "!Yes")
            PRINCIPZ.launchmod("détection")
            Assert.Equal(2, m.Seen.Count)
        End Using
        Assert.Equal({1, 2.5, 3, 4.25}, Points(f))
    End Sub

    <Fact>
    Public Sub AjoutMode2PutsThePointAtTheRecordTyped()
        Dim f As String = Copie("data/mesures.xy")
        Menu()
        ' Mode 2 (the evaluation edition asks the position): record 3, confirmed, point (2.5, 3), the count
        ' raised, no other point.
        Using a As New Answers("3", "1", "2.5", "3", "", "n", "n"), d As New Typist(a, Dialog, f), p As New Typist(a, GetType(feuille13), "2")
            PRINCIPZ.launchmod("progajout")
            PRINCIPZ.launchmod("sauvegarder")
        End Using
        Assert.Equal({1, 2.5, 2, 3.5, 2.5, 3, 3, 4.25, 4, 6}, Points(f))
    End Sub

    <Fact>
    Public Sub AjoutMode3RefusesANegativeCountOfCurves()
        Dim f As String = Copie("data/mesures.xy")
        Menu()
        ' Mode 3 (curve by curve): -1 curves, refused; then the count is cancelled and the file saved.
        Using a As New Answers("-1", "annul"), d As New Typist(a, Dialog, f), p As New Typist(a, GetType(feuille13), "3")
            PRINCIPZ.launchmod("progajout")
            PRINCIPZ.launchmod("sauvegarder")
        End Using
        Assert.Equal({1, 2.5, 2, 3.5, 3, 4.25, 4, 6}, Points(f))
    End Sub

    <Fact>
    Public Sub DetectionClearsACommentLineAndKeepsTheRestOfItsRecord()
        ' mesures.xy (no names declared, so no check of the names) with a comment and a name on title line 1.
        Dim f As String = Copie("data/mesures.xy"), b() As Byte = IO.File.ReadAllBytes(f)
        System.Text.Encoding.ASCII.GetBytes("Un commentaire").CopyTo(b, 292) : System.Text.Encoding.ASCII.GetBytes("Temp").CopyTo(b, 362)
        IO.File.WriteAllBytes(f, b)
        ' The comments not confirmed, line 1 deleted (the other questions, and the note of the x check if it is
        ' seen, answered as they come); backups confirmed; then the file is saved.
        Dim reply As Action(Of Form) =
            Sub(w)
                Dim p As Feuille3 = w
                p.Texte2.Text = If(p.RichText1p.Text.StartsWith("Do you confirm the displayed lines as comments"), "n", If(p.RichText1p.Text.StartsWith("Enter the interval"), "1-1", ""))
                p.Commande1.PerformClick()
            End Sub
        DetectAndSave(f, reply)
        ' Title line 1, after the points: a mark, the comment (70), the name (10), a spare.
        Dim t As String = System.Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(f), 291, 82).Replace(ChrW(0), " ")
        Assert.Equal({"", "Temp"}, {Trim(t.Substring(1, 70)), Trim(t.Substring(71, 10))})
    End Sub

    <Fact>
    Public Sub DetectionShowsTheCurvesOfAFullPageOfThePointCheck()
        ' mesures.xy made 12 curves, the record of curve 1 copied with no points for the others; curve 1 says 3 points,
        ' so the points of the curves do not add up to those of the file.
        Dim f As String = Copie("data/mesures.xy"), b As List(Of Byte) = IO.File.ReadAllBytes(f).ToList(), r As List(Of Byte) = b.GetRange(103, 62)
        r(0) = 0 : b(5) = 12 : b(103) = 3
        For k As Integer = 2 To 12 : b.InsertRange(165, r) : Next
        IO.File.WriteAllBytes(f, b.ToArray())
        ' The lines of text of each new drawing shown.
        Dim shown As New List(Of Integer)
        Dim shot As Action(Of Form) =
            Sub(w)
                Dim n As Integer = Lines(New Drawing.Bitmap(CType(w, Feuille1).Image1.Image))
                If n > 0 And (shown.Count = 0 OrElse n <> shown.Last()) Then shown.Add(n)
                CType(w, Feuille1).Commande1.PerformClick()
            End Sub
        Menu()
        Using a As New Answers(), d As New Typist(a, Dialog, f), g As New Typist(a, GetType(Feuille1), shot, shot, shot, shot, shot), m As New Typist(a, MessageBoxes)
            PRINCIPZ.launchmod("détection")
        End Using
        ' After the start and the curve count check, the first page of the point check adds the count check, the
        ' totals and the lines of curves 1 to 11.
        Assert.InRange(shown(2) - shown(1), 11, 17)
    End Sub

    <Fact>
    Public Sub DetectionWritesTheSettingsLinesMarkedInvalidFromAPartRange()
        ' mesures.xy has no settings: its 20 lines show as n/s.
        Dim f As String = Copie("data/mesures.xy")
        ' The settings not confirmed, line 1 marked invalid, then confirmed (the other questions answered as they
        ' come); then the file is saved.
        Dim reply As Action(Of Form) =
            Sub(w)
                Dim p As Feuille3 = w, t As String = p.RichText1p.Text
                p.Texte2.Text = If(t.Contains("as tunings") And Not t.Contains("Confirmation request"), "n", If(t.StartsWith("Enter the interval"), "1-1", ""))
                p.Commande1.PerformClick()
            End Sub
        DetectAndSave(f, reply)
        ' Settings line 1 follows the 25 title lines (82 bytes each, from byte 293); its mark is its byte 42.
        Assert.Equal(AscW("#"), IO.File.ReadAllBytes(f).ElementAtOrDefault(293 + 25 * 82 + 42))
    End Sub

    '----- helpers

    ' Update > Detection on f, each question of Feuille3 answered by reply and message boxes with Yes; then File > Save.
    Private Shared Sub DetectAndSave(f As String, reply As Action(Of Form))
        Menu()
        Using a As New Answers(), d As New Typist(a, Dialog, f), g As New Typist(a, GetType(Feuille1)), m As New Typist(a, MessageBoxes, "!Yes"),
              q As New Typist(a, GetType(Feuille3), reply, reply, reply, reply, reply, reply)
            PRINCIPZ.launchmod("détection")
            PRINCIPZ.launchmod("sauvegarder")
        End Using
    End Sub

    ' A copy of a file of tests/data in a new folder.
    Friend Shared Function Copie(name As String, <CallerFilePath> Optional here As String = "") As String
        Dim d As String = IO.Path.Combine(IO.Path.GetTempPath(), "data" & Guid.NewGuid().ToString("N").Substring(0, 8))
        IO.Directory.CreateDirectory(d)
        Dim f As String = IO.Path.Combine(d, IO.Path.GetFileName(name))
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(here), "data", name), f)
        Return f
    End Function

    ' What the main window sets as it loads again before each job: razvq, inibla; no file open.
    Friend Shared Sub Menu()
        Start.Once()
        PRINCIPZ.razvq() : CENTERZ.inibla() : PRINCIPZ.pclose(0) : PRINCIPZ.fichiers = ""
    End Sub

    ' x1, y1, x2, y2... of a .xy file: header 103 bytes, 62 per curve, 2, then 30 per point (x, y, ...).
    Friend Shared Function Points(f As String) As Double()
        Dim b() As Byte = IO.File.ReadAllBytes(f), p As Integer = 103 + BitConverter.ToInt16(b, 5) * 62 + 2
        Return Enumerable.Range(0, 2 * BitConverter.ToInt32(b, 103)).Select(Function(i) BitConverter.ToDouble(b, p + (i \ 2) * 30 + (i Mod 2) * 8)).ToArray()
    End Function

    ' The lines of text of a drawing: the bands of rows drawn on (lines that touch count as one), the background
    ' being the colour of its last pixel.
    Private Shared Function Lines(bm As Drawing.Bitmap) As Integer
        Dim back As Integer = bm.GetPixel(bm.Width - 1, bm.Height - 1).ToArgb()
        Dim ink As Func(Of Integer, Boolean) = Function(y) y >= 0 AndAlso Enumerable.Range(0, bm.Width).Any(Function(x) bm.GetPixel(x, y).ToArgb() <> back)
        Return Enumerable.Range(0, bm.Height).Count(Function(y) ink(y) And Not ink(y - 1))
    End Function

    ' The rows of the grid, cells of the columns 0 to 4 (record, x, y, curve, point).
    Private Shared Function Cells(g As AxMSFlexGridLib.AxMSFlexGrid) As String
        Return String.Join("|", Enumerable.Range(1, g.Rows - 1).Select(Function(r) String.Join(" ", Enumerable.Range(0, 5).Select(
            Function(c)
                g.Row = r : g.Col = c
                Return g.Text
            End Function))))
    End Function
End Class

' Works one kind of window (Feuille4, Feuille8, Feuille10, feuille13, Mono's dialogs and message boxes) as a
' user does: each time it shows (a font dialog aside), the next step runs: "text" goes into its box (Texte1, Text2 or a file name)
' and OK is clicked, "" clicks OK as it is, "!name" clicks the button of that name or caption, an
' Action(Of Form) does what it says; with no step left, OK is clicked.
Friend Class Typist
    Implements IDisposable
    Private ReadOnly steps As New Queue(Of Object)
    Private ReadOnly kind As Type
    Private WithEvents clock As New Timer With {.Interval = 50}
    Private answered, known As Form
    ' The texts of the message boxes answered.
    Public ReadOnly Seen As New List(Of String)

    Sub New(a As Answers, kind As Type, ParamArray s() As Object)
        Me.kind = kind
        a.keep.Add(kind)
        For Each x As Object In s : steps.Enqueue(x) : Next
        clock.Start()
    End Sub

    Private Sub clock_Tick(sender As Object, e As EventArgs) Handles clock.Tick
        Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType() Is kind AndAlso x.Visible)
        If f Is Nothing Or f Is answered Then Exit Sub
        ' A window hidden and shown again in one go is a new showing too.
        If f IsNot known Then known = f : AddHandler f.VisibleChanged, Sub() If Not f.Visible Then answered = Nothing
        answered = f
        If kind Is MessageBoxes Then Seen.Add(BoxText(f))
        ' A font dialog takes no step: its font is kept.
        Dim s As Object = If(f.Text = "Font" Or steps.Count = 0, "", steps.Dequeue())
        f.BeginInvoke(New Action(
            Sub()
                If TypeOf s Is Action(Of Form) Then
                    CType(s, Action(Of Form))(f)
                ElseIf s.StartsWith("!") Then
                    Flat(f).OfType(Of Button)().First(Function(b) b.Name = s.Substring(1) Or b.Text = s.Substring(1)).PerformClick()
                Else
                    Dim box As Control = If(f.Controls.Find("Texte1", True).FirstOrDefault(), If(f.Controls.Find("Text2", True).FirstOrDefault(),
                        Flat(f).FirstOrDefault(Function(c) TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)))
                    If box IsNot Nothing And s <> "" Then box.Text = s
                    CType(If(f.Controls.Find("Commande1", True).FirstOrDefault(), If(f.AcceptButton, Flat(f).OfType(Of Button)().First())), IButtonControl).PerformClick()
                End If
            End Sub))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        clock.Stop()
    End Sub
End Class
