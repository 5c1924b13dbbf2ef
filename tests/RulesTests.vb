Imports System.Windows.Forms
Imports Xunit
Imports Trace313

' The rules that the jobs rest on in the globals and procedures added to the main modules.
Public Class RulesTests
    ' Does act on the next plain window (the plot's selector, the legend) once it shows.
    Private Shared Sub OnShow(act As Action(Of Form))
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso x.GetType() Is GetType(Form))
                               If f Is Nothing Then Exit Sub
                               t.Dispose()
                               f.BeginInvoke(New Action(Sub() act(f)))
                           End Sub
        t.Start()
    End Sub

    ' What the printer gets at each drawing step (detcca, then imprimif) at the start's print mode: printing 1,
    ' preview 2, both 3 (the preview that prints), the first pass of a preview ("oo") 2; the screen pass of
    ' PrintDocument nothing.
    <Fact>
    Public Sub PrinterGetsThePrintingAndThePreview()
        Start.Once()
        Dim was() As String = {PRINCIPZ.imprim, PRINCIPZ.preview}
        Try
            For Each c As String() In {({"o", "", "1"}), ({"n", "o", "2"}), ({"oo", "o", "2"}), ({"O", "of", "3"}), ({"n", "", "0"})}
                PRINCIPZ.imprim = c(0) : PRINCIPZ.preview = c(1)
                Assert.Equal(CShort(c(2)), CENTERZ.imprimif(printz.detcca(1)))
            Next
            PRINCIPZ.imprim = "o"
            Assert.Equal(0S, CENTERZ.imprimif(printz.detcca(0)))
        Finally
            PRINCIPZ.imprim = was(0) : PRINCIPZ.preview = was(1)
        End Try
    End Sub

    ' Bernoulli series: each term doubles, rounded to the decimals of the first, so 0.1 + 0.2 gives 0.6, not
    ' 0.6000000000000001; a term outside [0, 1] ends the series.
    <Fact>
    Public Sub BernoulliTermDoublesAtTheFirstTermsPrecision()
        Dim e3 As Double
        Assert.Equal(1S, SUITSZ.yfunc5(0.1 + 0.2, 2, 0, e3, 1))
        Assert.Equal(0.6, e3)
        Assert.Equal(1S, SUITSZ.yfunc5(0.35, 2, 0, e3, 2))
        Assert.Equal(0.7, e3)
        Assert.Equal({0S, 0S}, {SUITSZ.yfunc5(1.5, 2, 0, e3, 1), SUITSZ.yfunc5(-0.1, 2, 0, e3, 1)})
    End Sub

    ' A point's filters (bits 1, 2, 4) against those selected: in union mode any one of them keeps the point,
    ' in intersection mode it needs them all.
    <Fact>
    Public Sub FiltersKeepAPointByUnionOrIntersection()
        Start.Once()
        Dim was As String = PRINCIPZ.usrfiltrmod
        Try
            PRINCIPZ.usrfiltrmod = "union"
            Assert.Equal({1S, 1S, 1S, 0S}, {ENTRYZ.filop(4S, 6S), ENTRYZ.filop(2S, 6S), ENTRYZ.filop(1S, 1S), ENTRYZ.filop(1S, 6S)})
            PRINCIPZ.usrfiltrmod = "intersec"
            Assert.Equal({0S, 1S}, {ENTRYZ.filop(4S, 6S), ENTRYZ.filop(7S, 6S)})
        Finally
            PRINCIPZ.usrfiltrmod = was
        End Try
    End Sub

    ' Dates of the plots: months of 31 days end at 31; a date field not yet set shows "???", then its year.
    <Fact>
    Public Sub MonthLengthsAndDateFields()
        Assert.Equal("101010110101", String.Concat(Enumerable.Range(1, 12).Select(Function(m) ENTRYZ.ismonth1(CShort(m)))))
        Dim d As vbcompat.cdat = CENTERZ.initcdat()
        Assert.Equal("???", CENTERZ.cformat(d, "0000"))
        CENTERZ.letcdat(1, 2024, Nothing, d)
        Assert.Equal("2024", CENTERZ.cformat(d, "0000"))
    End Sub

    ' A link condition's operator is read whole: "<= 3" is code 1 (not 7, "="); "> 1 and <= 3" gives 8 (and), each
    ' half with its own operator and number.
    <Fact>
    Public Sub ConditionsReadTheirWholeOperatorAndConnective()
        Dim n(2) As Single, o(2) As Short
        Assert.Equal(1S, EQUAZ.parsif("<= 3", n, o))
        Assert.Equal(3.0F, n(1))
        Assert.Equal(8S, EQUAZ.parsif("> 1 and <= 3", n, o))
        Assert.Equal({6S, 1S, 1.0F, 3.0F}, {o(1), o(2), n(1), n(2)})
    End Sub

    ' The printed lines' densities that the options window takes are kept between 1 and maxtun.
    <Fact>
    Public Sub PrintedLineDensitiesStayInBounds()
        Dim was() As Single = {PRINCIPZ.tuncur, PRINCIPZ.tunax}
        Try
            PRINCIPZ.tuncur = 0 : PRINCIPZ.tunax = 30 : PRINCIPZ.checktun()
            Assert.Equal({1.0F, CSng(PRINCIPZ.maxtun)}, {CSng(PRINCIPZ.tuncur), PRINCIPZ.tunax})
            PRINCIPZ.tuncur = 5 : PRINCIPZ.tunax = 2.5 : PRINCIPZ.checktun()
            Assert.Equal({5.0F, 2.5F}, {CSng(PRINCIPZ.tuncur), PRINCIPZ.tunax})
        Finally
            PRINCIPZ.tuncur = was(0) : PRINCIPZ.tunax = was(1)
        End Try
    End Sub

    ' The user's own folder (personal data, extenduser.doc) is made under the local application data and named back.
    <Fact>
    Public Sub UserFolderIsMadeAndNamedBack()
        Start.Once()
        Dim d As String = PRINCIPZ.detexwindir()
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "/IIax-Tracer_3.1.3", d)
        Assert.True(IO.Directory.Exists(d))
    End Sub

    ' The legend of many curves (Feuille1's Dessin1): names cut from one buffer by their lengths, each in its colour.
    <Fact>
    Public Sub LegendListsEachNameInItsColour()
        Start.Once()
        Dim lens(251), noms(2501) As Short, cols(251) As Integer, shown As String = ""
        For Each c As Char In "abcdefg" : noms(AscW(c) - 96) = AscW(c) : Next
        lens(1) = 3 : lens(2) = 4 : cols(1) = &HFF : cols(2) = &HFF0000
        Using a As New Answers()
            a.keep.Add(GetType(Form))
            OnShow(Sub(f)
                       shown = String.Join("|", f.Controls.OfType(Of ListView)().Single().Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & " " & i.ForeColor.Name))
                       f.Close()
                   End Sub)
            Assert.Equal(2, PRINCIPZ.spans(65, 0, 2, lens, noms, cols))
        End Using
        Assert.Equal("1 : abc Red|2 : defg Blue", shown)
    End Sub

    ' The plot's questions (filters kept, rates, x offset, semi-log): Yes and No give the codes the plot reads,
    ' the default button is the one asked, Quit or the window closed gives 9 (the plot stops).
    <Fact>
    Public Sub PlotQuestionsAnswerYesNoOrQuit()
        Start.Once()
        Dim click = Function(b As String, ask As Func(Of Short)) As Short
                        OnShow(Sub(f)
                                   If b = "" Then f.Close() Else If b = "default" Then CType(f.AcceptButton, Button).PerformClick() Else f.Controls.OfType(Of Button)().First(Function(x) x.Text = b).PerformClick()
                               End Sub)
                        Return ask()
                    End Function
        Using a As New Answers()
            a.keep.Add(GetType(Form))
            PRINCIPZ.showsel(0, 65, PRINCIPZ.resoh, 1, 0)
            Try
                Assert.Equal(1S, click("Yes", Function() PRINCIPZ.showsel4(0, 0)))
                Assert.Equal(0S, click("No", Function() PRINCIPZ.showsel1(0, 0)))
                Assert.Equal(1S, click("No", Function() PRINCIPZ.showsel3(0, 2.5, 0)))
                Assert.Equal(0S, click("default", Function() PRINCIPZ.showsel2(0, 0)))
                Assert.Equal(9S, click("Quit", Function() PRINCIPZ.showsel4(0, 0)))
                Assert.Equal(9S, click("", Function() PRINCIPZ.showsel1(0, 0)))
            Finally
                PRINCIPZ.showsel(0, 65, PRINCIPZ.resoh, 0, 0)
            End Try
        End Using
    End Sub

    ' A file choice cancelled ends the job that asked for it (bmc to bmp; files' parameters, after its notice) without
    ' an error message.
    <Fact>
    Public Sub CancelledFileChoiceEndsTheJob()
        For Each job As String In {"bmc", "paramfile"}
            DataTests.Menu()
            Using a As New Answers(), d As New Typist(a, Dialog, "!Cancel"), m As New Typist(a, MessageBoxes)
                If job = "bmc" Then Trace313.My.MyProject.Forms.Feuille2.bmcbmp_Click(Nothing, Nothing) Else PRINCIPZ.launchmod(job)
                Assert.Equal("", String.Join("|", m.Seen.Skip(If(job = "bmc", 0, 1))))
            End Using
        Next
    End Sub
End Class
