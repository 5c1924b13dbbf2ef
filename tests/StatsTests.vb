Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports Xunit
Imports Trace313

' The processing, statistics and conversion jobs, run from their menu code as a user answers them.
Public Class StatsTests
    ' A copy of tests/data/stats/deux.xy, two curves of five points: y1 = 3, 5.5, 6.5, 9, 11 and y2 = x, x = 1..5.
    Private Shared Function Copie(<CallerFilePath> Optional here As String = "") As String
        Dim d As String = IO.Path.Combine(IO.Path.GetTempPath(), "stats" & Guid.NewGuid().ToString("N").Substring(0, 8))
        IO.Directory.CreateDirectory(d)
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(here), "data", "stats", "deux.xy"), IO.Path.Combine(d, "deux.xy"))
        Return IO.Path.Combine(d, "deux.xy")
    End Function

    ' Point k of a two-curve .xy file: header 103 bytes, 62 per curve, 2, then 30 per point (x, y, ..., filter).
    Private Shared Function Pos(k As Integer) As Integer
        Return 103 + 2 * 62 + 2 + (k - 1) * 30
    End Function

    ' What the main window does as it shows again before a job (razvq, the section marks, files closed), with no
    ' message window left.
    Private Shared Sub Menu()
        Start.Once()
        PRINCIPZ.razvq() : CENTERZ.inibla() : PRINCIPZ.pclose(0) : vbcompat.frm_ausladen(3)
    End Sub

    ' Runs the job of a menu code with no file loaded; typed goes to Feuille3, replies to the other windows.
    Private Shared Function Job(code As String, typed() As String, ParamArray replies() As String) As String
        Menu() : PRINCIPZ.fichiers = ""
        Using a As New Answers(typed), r As New Replies(a, replies)
            PRINCIPZ.launchmod(code)
            Return String.Join("|", a.Seen.Concat(r.Seen))
        End Using
    End Function

    <Fact>
    Public Sub SymxySwapsXAndYAndDropsTheDateFlag()
        Dim f As String = Copie()
        Dim b() As Byte = IO.File.ReadAllBytes(f)
        b(10) = AscW("O") : IO.File.WriteAllBytes(f, b)
        ' A file refused for its extension is not left as the loaded file, which the next job would offer again.
        Dim notes As String = IO.Path.ChangeExtension(f, ".txt") : IO.File.WriteAllText(notes, "")
        Job("symxy", {}, notes, "no")
        Assert.Equal("", PRINCIPZ.fichiers)
        Dim seen As String = Job("symxy", {}, f, "no")
        b = IO.File.ReadAllBytes(f)
        Assert.Equal({3.0, 1.0, 5.0, 5.0}, {BitConverter.ToDouble(b, Pos(1)), BitConverter.ToDouble(b, Pos(1) + 8), BitConverter.ToDouble(b, Pos(10)), BitConverter.ToDouble(b, Pos(10) + 8)})
        Assert.Contains("will be set to 'n'", seen)
        Assert.Equal(AscW("n"), CInt(IO.File.ReadAllBytes(f.Replace(".xy", "3"))(10)))
    End Sub

    <Fact>
    Public Sub MonoAppliesTheFormulaToEachCurve()
        Dim f As String = Copie()
        Job("traitement-mono", {}, "", f, "no", "no", "1", "3", "", "", "2", "no", "", "Y", "", "Y")
        Dim b() As Byte = IO.File.ReadAllBytes(f)
        Assert.Equal({6.0, 22.0, 2.0}, {BitConverter.ToDouble(b, Pos(1) + 8), BitConverter.ToDouble(b, Pos(5) + 8), BitConverter.ToDouble(b, Pos(6) + 8)})
    End Sub

    <Fact>
    Public Sub MonoStepsReadTheirOwnAxisAndAReusedFormulaIsTheOneShown()
        Dim f As String = Copie()
        ' Curve 1: Y - id(Y) + Log(X) gives ln x. Curve 2 refuses Y + 100, starts again and takes curve 1's formula.
        Job("traitement-mono", {}, "", f, "no", "no", "1", "2", "", "no", "8", "Y", "", "1", "1", "", "no", "5", "X", "no", "", "Y",
            "no", "1", "1", "", "", "100", "no", "no", "", "", "Y")
        Dim b() As Byte = IO.File.ReadAllBytes(f)
        Assert.Equal({0.6931, 0.6931}, {Math.Round(BitConverter.ToDouble(b, Pos(2) + 8), 4), Math.Round(BitConverter.ToDouble(b, Pos(7) + 8), 4)})
    End Sub

    <Fact>
    Public Sub MultiAddsOneCurveToAnother()
        Dim f As String = Copie()
        ' c1 becomes c1 + c2, then a third curve c1 + c2 is added; Cancel at "other transformations?" puts the file back
        ' as it was.
        Dim before() As Byte = IO.File.ReadAllBytes(f)
        Job("traitement-multi", {"2", "c1-c2", "c1", "", "2", "c1-c2", "", "annul"}, f, "no", "no", "1", "", "1", "")
        Assert.Equal(before, IO.File.ReadAllBytes(f))
        ' c1 becomes c1 + c2, keeping its own colour (1, where c2 has 2), and the job ends; Cancel at the title keeps the old one.
        Job("traitement-multi", {"2", "c1-c2", "c1", "", "0", "annul"}, f, "no", "no", "1", "")
        Dim b() As Byte = IO.File.ReadAllBytes(f)
        Assert.Equal("deux courbes", Text.Encoding.ASCII.GetString(b, 27, 12))
        Assert.Equal(1S, BitConverter.ToInt16(b, 103 + 52))
        Assert.Equal({4.0, 16.0, 1.0}, {BitConverter.ToDouble(b, Pos(1) + 8), BitConverter.ToDouble(b, Pos(5) + 8), BitConverter.ToDouble(b, Pos(6) + 8)})
    End Sub

    <Fact>
    Public Sub MultiRaisesANegativeValueToAFractionalPower()
        ' c1 becomes c1 ^ c2 with -8 ^ 1.5 at the first point: the power of 8, negated.
        Dim f As String = Copie()
        Dim b() As Byte = IO.File.ReadAllBytes(f)
        BitConverter.GetBytes(-8.0).CopyTo(b, Pos(1) + 8) : BitConverter.GetBytes(1.5).CopyTo(b, Pos(6) + 8)
        IO.File.WriteAllBytes(f, b)
        Job("traitement-multi", {"2", "c1-c2", "c1", "", "0", "annul"}, f, "no", "no", "5", "")
        Assert.Equal(-22.627, Math.Round(BitConverter.ToDouble(IO.File.ReadAllBytes(f), Pos(1) + 8), 3))
    End Sub

    <Fact>
    Public Sub MultiNamesCurvesOfTwoDigits()
        ' Ten passes add c1 + c2 as curves 3 to 12; the last one writes c11 + c12 over c12 and leaves c2 as it was.
        Dim f As String = Copie()
        Dim typed As New List(Of String) From {"1"}
        For k As Integer = 1 To 10 : typed.AddRange({"c1-c2", "", If(k < 10, "2", "1")}) : Next
        typed.AddRange({"c11-c12", "c12", "", "0", "annul"})
        Job("traitement-multi", typed.ToArray(), {f, "no", "no"}.Concat(Enumerable.Repeat({"1", ""}, 11).SelectMany(Function(r) r)).ToArray())
        Dim b() As Byte = IO.File.ReadAllBytes(f)
        Dim y = Function(k As Integer) BitConverter.ToDouble(b, 103 + 12 * 62 + 2 + (k - 1) * 30 + 8)
        Assert.Equal({1.0, 8.0}, {y(6), y(56)})
    End Sub

    <Fact>
    Public Sub FilterMarksThePointsNearTheMaximum()
        Dim f As String = Copie()
        Job("filter", {}, f, "y", "1", "2", "")
        Dim b() As Byte = IO.File.ReadAllBytes(f)
        Assert.Equal("0001100000", String.Concat(Enumerable.Range(1, 10).Select(Function(k) If(b(Pos(k) + 22) = AscW("1"), "1", "0"))))
    End Sub

    <Fact>
    Public Sub RegressionOfEachCurve()
        Dim seen As String = Job("regression", {}, "", Copie(), "20", "5", "no", "5", "no")
        Assert.Contains("covariance x,y= 3.9;", seen)
        Assert.Contains("Sum of residual squares= 0.475", seen)
    End Sub

    <Fact>
    Public Sub RegressionFitsTheCurveAfterOneWithAllXEqual()
        ' Curve 1 gets x = 1 at all its points, so it has no slope; curve 2 becomes y = 1, 2, 4, 4, 5 for x = 1..5.
        Dim f As String = Copie()
        Dim b() As Byte = IO.File.ReadAllBytes(f)
        For k As Integer = 1 To 5 : BitConverter.GetBytes(1.0).CopyTo(b, Pos(k)) : Next
        BitConverter.GetBytes(4.0).CopyTo(b, Pos(8) + 8) : IO.File.WriteAllBytes(f, b)
        Assert.Contains("Sum of residual squares= 0.8", Job("regression", {}, "", f, "20", "5", "no"))
        ' The intercept's standard error s * sqrt(1/n + mean x^2 / Sxx) = sqrt(0.8 / 3) * sqrt(1.1).
        Assert.Equal(0.5416, Math.Round(REGRESSI.eta, 4))
    End Sub

    <Fact>
    Public Sub RegclassOnTypedClasses()
        Dim seen As String = Job("regclass", {}, "no", "", "3", "2", "1", "2", "3", "2", "4", "6", "3", "7", "8", "20", "20", "5", "no")
        Assert.Contains("Variance x= 0.667; variance y= 4.167; covariance x,y= 1.667", seen)
    End Sub

    <Fact>
    Public Sub CritereCountsThePointsOfAllCurvesInOneTable()
        Start.Once()
        Dim report As String = Replace(PRINCIPZ.director & "\statistics.txt", "\", "/")
        Dim before As Long = If(IO.File.Exists(report), New IO.FileInfo(report).Length, 0)
        ' The result window's button ends its ShowDialog without asking to leave the program.
        Assert.DoesNotContain("leave the program", Job("critere", {"", "", "1", "1", "2", "5"}, "", Copie(), "", "no"))
        Dim added As String = IO.File.ReadAllText(report).Substring(CInt(before))
        Assert.Contains("curve:1clasx:1:1.0-3.0:--clasy:1:1.0-6.0 = 4", added)
        Assert.Contains("curve:1clasx:2:3.0-5.0:--clasy:2:6.0-11.0 = 3", added)
        Assert.DoesNotContain("curve:2", added)
    End Sub

    <Fact>
    Public Sub DeseasonWritesTheSeriesAndItsSeasonalComponents()
        Dim tms As String = IO.Path.Combine(IO.Path.GetDirectoryName(Copie()), "ventes.tms")
        Dim seen As String = Job("deseason", {}, "no", "", tms, "", "no", "t", "12", "",
                                 "10", "20", "30", "20", "12", "22", "32", "22", "14", "24", "34", "24", "+", "20", "5", "yes", "1", "1", "13")
        Dim b() As Byte = IO.File.ReadAllBytes(tms)
        Assert.Equal(13 + 12 * 8, b.Length)
        Assert.Equal("deas", Text.Encoding.ASCII.GetString(b, 8, 4))
        Assert.Equal(34.0F, BitConverter.ToSingle(b, 13 + 10 * 8))
        Assert.Contains("n° de term  1     seasonnal component   -9.250", seen)
        Assert.Contains("datum  12  périod  4    24.750", seen)
        ' The forecast for period 13: the trend 18.75 + 0.5 * 13 with the first term's -9.25; F(1, 10) read from the tables.
        Assert.Equal({16.0, 4.96}, {REGRESSI.v2(1), Math.Round(REGRESSI.fe, 2)})
    End Sub

    <Fact>
    Public Sub StatisticalTablesGiveTheValuesAsked()
        Menu()
        ' Sizes kept from an earlier statistics job are refused ("no"); with none kept, "no" is an invalid size, asked again.
        Using a As New Answers("S(10)", "1", "F(6,10)", "1", "K(5)", "n"), r As New Replies(a, "no", "30", "10", "20")
            Trace313.My.MyProject.Forms.Feuille2.tabbstat_Click(Nothing, Nothing)
            Dim seen As String = String.Join("|", a.Seen)
            Assert.Contains("S(10) :  2.228", seen)
            Assert.Contains("F(6,10) :  3.2", seen)
            Assert.Contains("K(5) : 0.8312116;12.8325", seen)
        End Using
    End Sub

    <Fact>
    Public Sub TestTurnsDatesIntoNumbersAndBack()
        Dim days As String = Job("test", {}, "1", "14", "7", "1789", "no", "653262", "no", "no")
        Assert.Contains("the result is :  653262", days)
        Assert.Contains("653262 :   14  7  1789", days)
        Dim secs As String = Job("test", {}, "3", "1", "1", "2000", "12:30:15", "no", "946729815", "no", "no")
        Assert.Contains("the result is :  946729815", secs)
        Assert.Contains("1  1  2000 at 12:30:15", secs)
    End Sub

    <Fact>
    Public Sub BasesConvertBothWays()
        Menu()
        ' In base 7, "2676" holds the digit 7 and is refused; the number is asked again.
        Using a As New Answers(), r As New Replies(a, "255", "16", "7", "2676", "", "2656")
            Trace313.My.MyProject.Forms.Feuille2.testbin_Click(Nothing, Nothing)
            Trace313.My.MyProject.Forms.Feuille2.testbin2_Click(Nothing, Nothing)
            Dim seen As String = String.Join("|", r.Seen)
            Assert.Contains("255 in base : 16 = " & vbCrLf & "0FF", seen)
            Assert.Contains("2656 in base : 7 to decimal = " & vbCrLf & "1021", seen)
        End Using
    End Sub

    <Fact>
    Public Sub MultipleConversionsShowEveryBase()
        Menu()
        Dim shown As String = ""
        Using a As New Answers(), clock As New Timer With {.Interval = 50}
            a.keep.Add(GetType(Form))
            AddHandler clock.Tick, Sub()
                                       Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType() Is GetType(Form) AndAlso x.Visible)
                                       If f Is Nothing Then Exit Sub
                                       clock.Stop()
                                       f.Controls.OfType(Of TextBox)().First().Text = "FF"
                                       f.Controls.OfType(Of ComboBox)().First().SelectedIndex = 14
                                       f.Controls.OfType(Of Button)().First(Function(c) c.Text = "Convert").PerformClick()
                                       shown = f.Controls.OfType(Of TextBox)().Last().Text
                                       CType(f.AcceptButton, Button).PerformClick()
                                   End Sub
            clock.Start()
            Trace313.My.MyProject.Forms.Feuille2.testbin3_Click(Nothing, Nothing)
        End Using
        Assert.Contains("base 02 : 11111111", shown)
        Assert.Contains("base 10 : 255", shown)
        Assert.Contains("base 16 : FF", shown)
    End Sub

    ' Replies in turn to the windows that Answers only confirms: a dinputbox (feuille13), an InputBox or a file
    ' dialog gets the next reply typed ("annul" cancels it); a message box with two or more buttons takes "no"
    ' as its second button (No, Cancel) and any other reply as its first; one with a single button is confirmed.
    ' The results window (Feuille5) is closed; the drawing window (Feuille1), when it waits for its button, gets
    ' it pressed. Once the replies run out, every window is cancelled.
    ' Seen keeps the prompts and the messages' texts.
    Private Class Replies
        Implements IDisposable
        Private ReadOnly typed As New Queue(Of String)
        Private WithEvents clock As New Timer With {.Interval = 20}
        Private ReadOnly done As New HashSet(Of Form)
        Public ReadOnly Seen As New List(Of String)

        Sub New(a As Answers, ParamArray replies() As String)
            For Each r As String In replies : typed.Enqueue(r) : Next
            a.keep.AddRange({GetType(feuille13), GetType(Feuille5), MessageBoxes, Dialog, GetType(Form)})
            clock.Start()
        End Sub

        Private Function Reply() As String
            Return If(typed.Count > 0, typed.Dequeue(), "annul")
        End Function

        Private Sub clock_Tick(sender As Object, e As EventArgs) Handles clock.Tick
            done.RemoveWhere(Function(f) Not f.Visible)
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If Not f.Visible OrElse done.Contains(f) Then Continue For
                Dim b As IButtonControl, r As String
                Dim buttons As List(Of Button) = f.Controls.OfType(Of Button)().ToList()
                Dim boxes As List(Of TextBox) = f.Controls.OfType(Of TextBox)().ToList()
                If TypeOf f Is feuille13 Then
                    Dim d As feuille13 = f
                    r = Reply() : Seen.Add(d.Text1.Text) : d.Text2.Text = r
                    b = If(r = "annul", d.commande2, d.commande1)
                ElseIf f.GetType() Is MessageBoxes Then
                    Seen.Add(BoxText(f))
                    r = If(buttons.Count > 1, Reply(), "")
                    b = If(r = "no" Or r = "annul", buttons(1), buttons(0))
                ElseIf f.GetType() Is Dialog AndAlso f.Controls.OfType(Of Label)().Any(Function(l) l.Text = "File name:") Then
                    r = Reply() : Seen.Add(f.Text & ": " & r)
                    f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = r
                    b = If(r = "annul", f.CancelButton, f.AcceptButton)
                ElseIf f.GetType() Is Dialog Then
                    b = f.AcceptButton
                ElseIf f.GetType() Is GetType(Form) AndAlso boxes.Count = 1 AndAlso f.CancelButton IsNot Nothing Then
                    r = Reply() : Seen.Add(String.Join(" ", f.Controls.OfType(Of Label)().Select(Function(l) l.Text))) : boxes(0).Text = r
                    b = If(r = "annul", f.CancelButton, f.AcceptButton)
                ElseIf TypeOf f Is Feuille5 Then
                    Seen.Add(CType(f, Feuille5).Texte1.Text) : b = CType(f, Feuille5).Commande1
                ElseIf TypeOf f Is Feuille1 AndAlso PRINCIPZ.keyp = "ena" AndAlso CType(f, Feuille1).Commande1.Visible Then
                    b = CType(f, Feuille1).Commande1
                ElseIf f.GetType() Is GetType(Form) AndAlso f.AcceptButton IsNot Nothing Then
                    b = f.AcceptButton
                Else
                    Continue For
                End If
                If Not TypeOf f Is Feuille1 Then done.Add(f)
                f.BeginInvoke(New Action(Sub() b.PerformClick()))
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            clock.Stop()
        End Sub
    End Class
End Class
