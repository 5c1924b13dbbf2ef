Imports System.Windows.Forms
Imports Xunit
Imports Trace313

' The program's own dialogs (center6: sboxs, tboxt, pboxp, zboxz, fboxf), each through the job that opens it and
' answered as a user does, then the rules of center6's bitmap, date and number functions.
Public Class DialogTests
    ' While it runs, center6's dialog titled title (a plain form) is filled by fill and OK is clicked, as a user does;
    ' the other plain forms with an OK button get it clicked.
    Private Shared Function Box(a As Answers, title As String, fill As Action(Of Form)) As Timer
        Dim t As New Timer With {.Interval = 50}, done As New HashSet(Of Form)
        a.keep.Add(GetType(Form))
        AddHandler t.Tick, Sub()
                               done.RemoveWhere(Function(x) Not x.Visible)
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType() Is GetType(Form) AndAlso x.Visible AndAlso x.AcceptButton IsNot Nothing AndAlso done.Add(x)).ToList()
                                   f.BeginInvoke(New Action(Sub()
                                                                If f.Text = title Then fill(f)
                                                                f.AcceptButton.PerformClick()
                                                            End Sub))
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ' The box of a dialog whose label is etiq; the option captioned text.
    Private Shared Function Field(f As Form, etiq As String) As TextBox
        Return f.Controls.OfType(Of TextBox)().First(Function(t) CStr(t.Tag) = etiq)
    End Function

    Private Shared Sub Pick(f As Form, text As String)
        CType(f.Controls.Cast(Of Control)().First(Function(c) c.Text = text), RadioButton).Checked = True
    End Sub

    Private Shared Function Folder() As String
        Dim d As String = IO.Path.Combine(IO.Path.GetTempPath(), "dialogs" & Guid.NewGuid().ToString("N").Substring(0, 8)) & "/"
        IO.Directory.CreateDirectory(d)
        Return d
    End Function

    ' The fractal jobs write their models in a new working folder (director), then the program's one is back.
    Private Shared Sub InNewDirector(body As Action)
        Start.Once()
        Dim dir As String = PRINCIPZ.director
        PRINCIPZ.director = Folder()
        body()
        PRINCIPZ.director = dir
    End Sub

    ' Job 14: the Julia set of the point typed, on the window typed, goes into the model files.
    <Fact>
    Public Sub JuliaSetOfTheTypedPointIsStored()
        InNewDirector(Sub()
                          Dim passes As Short = PRINCIPZ.pran
                          PRINCIPZ.way = "delfi"
                          Using a As New Answers(), b As Timer = Box(a, "Julia and Mandelbrot sets", Sub(f)
                                                                                                 Pick(f, "Julia")
                                                                                                 Field(f, "x min").Text = "-1.5" : Field(f, "x max").Text = "1.5"
                                                                                                 Field(f, "y min").Text = "-1" : Field(f, "y max").Text = "1"
                                                                                                 Field(f, "Julia: real part of c").Text = "-0.8"
                                                                                                 Field(f, "Julia: imaginary part of c").Text = "0,156"
                                                                                                 Field(f, "Iterations").Text = "40"
                                                                                             End Sub)
                              DataTests.Menu()
                              PRINCIPZ.launchmod("suites complex ju")
                          End Using
                          PRINCIPZ.pran = passes
                          Dim mdl As String = Replace(PRINCIPZ.mdlfile1(PRINCIPZ.inst), "\", "/")
                          Assert.True(IO.File.Exists(mdl))
                          Dim t() As String = IO.File.ReadAllLines(Left(mdl, Len(mdl) - 4) & ".txt")
                          Assert.Equal({"mandelx1=-1.5", "mandelx2=1.5", "mandely1=-1", "mandely2=1", "refix=-0.8", "refiy=0.156", "pran=40"}, t.Take(7))
                      End Sub)
    End Sub

    ' Job 1 on the stored Mandelbrot set: a right click on the drawing opens the option box, whose last choice keeps
    ' the set's parameters under the name typed in the model database; a left click then ends the drawing.
    <Fact>
    Public Sub OptionBoxOnTheDrawingStoresTheParameters()
        InNewDirector(Sub()
                          PRINCIPZ.way = "delfi" : PRINCIPZ.introduc = "OOO"
                          Dim ticks As Integer, clock As New Timer With {.Interval = 60}
                          AddHandler clock.Tick, Sub()
                                                     Dim d As Feuille1 = PRINCIPZ.doc(PRINCIPZ.inst)
                                                     ticks = If(d Is Nothing OrElse Not d.Visible, 0, ticks + 1)
                                                     If ticks <> 10 Then Exit Sub
                                                     clock.Stop()
                                                     d.BeginInvoke(New Action(Sub()
                                                                                  Raise(d.Image1, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 100, 100, 0))
                                                                                  Raise(d.Image1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                                                                                  Raise(d.Image1, "OnClick", EventArgs.Empty)
                                                                              End Sub))
                                                 End Sub
                          Using a As New Answers(), b As Timer = Box(a, "Options", Sub(f) Pick(f, "Save the parameters (bmc database)")), i As New Typist(a, GetType(feuille13), "spirale")
                              DataTests.Menu()
                              PRINCIPZ.launchmod("suites complex ju")
                              clock.Start()
                              PRINCIPZ.launchmod("progentry")
                          End Using
                          Assert.Contains("spirale", IO.File.ReadAllText(PRINCIPZ.director & "dbmdl.bin"))
                      End Sub)
    End Sub

    ' Job 1 on a weighted file: once drawn, the weighted values are offered; in the evaluation edition the file has no
    ' weights per point, so the histogram of weights can't be chosen. The final weighted values are drawn next, in a new instance.
    <Fact>
    Public Sub WeightedPlotOffersTheWeightedValues()
        Dim f As String = DataTests.Copie("curves/trois.xy"), b() As Byte = IO.File.ReadAllBytes(f), histo As Boolean = True
        b(9) = AscW("O")
        IO.File.WriteAllBytes(f, b)
        DataTests.Menu()
        PRINCIPZ.introduc = "OOO"
        Using a As New Answers(), u As New CurvesTests.User(a, {}), x As Timer = Box(a, "Weighted values", Sub(w)
                                                                                                                   histo = w.Controls.Cast(Of Control)().First(Function(c) c.Text = "Display the histogram of weights").Enabled
                                                                                                                   Pick(w, "Display the final weighted values")
                                                                                                               End Sub)
            ENTRYZ.progentry(f)
            Assert.False(histo)
            Assert.Equal({"final", "2"}, {PRINCIPZ.vupond, CStr(PRINCIPZ.inst)})
        End Using
    End Sub

    ' Job 17: the grid's search button counts the points within the criteria typed (x > 1.5, 3 <= y <= 5).
    <Fact>
    Public Sub GridSearchCountsThePointsWithinTheCriteria()
        Dim f As String = DataTests.Copie("data/mesures.xy"), found As String = ""
        Dim work As Action(Of Form) = Sub(w)
                                          Dim f8 As Feuille8 = w
                                          f8.Commande15.PerformClick()
                                          found = f8.Text4.Text
                                          f8.Commande3.PerformClick()
                                      End Sub
        DataTests.Menu()
        Using a As New Answers(), d As New Typist(a, Dialog, f), g As New Typist(a, GetType(Feuille8), work),
              b As Timer = Box(a, "Search criteria", Sub(s)
                                                           Dim op() As ComboBox = s.Controls.OfType(Of ComboBox)().ToArray()
                                                           op(0).SelectedItem = ">" : op(1).SelectedItem = "between"
                                                           Field(s, "x1").Text = "1.5" : Field(s, "y1").Text = "3" : Field(s, "y2").Text = "5"
                                                       End Sub)
            PRINCIPZ.launchmod("proggrille")
        End Using
        Assert.Matches("^1.5 - 0 : 3 - 5\s+\D+=2\s+\D+=2$", found)
    End Sub

    ' Job 32 on a file already filtered, whose point 4 holds a filter out of 0-3: the notice of the anomaly shows
    ' without a button, at the bottom right, and stays while the filter goes on to tag point 5.
    <Fact>
    Public Sub FilterAnomalyIsNoticedWithoutAButton()
        Dim f As String = DataTests.Copie("stats/deux.xy"), b() As Byte = IO.File.ReadAllBytes(f)
        b(77) = AscW("1") : b(103 + 2 * 62 + 2 + 3 * 30 + 22) = AscW("7")
        IO.File.WriteAllBytes(f, b)
        DataTests.Menu()
        Using a As New Answers(), d As New Typist(a, Dialog, f), i As New Typist(a, GetType(feuille13), "y", "1", "2")
            a.keep.Add(GetType(Form))
            PRINCIPZ.launchmod("filter")
            Assert.Equal("Tracer : anomaly of the filter program", center6.zboxfen.Controls(0).Text)
            Assert.True(center6.zboxfen.Visible And center6.zboxfen.TopMost)
            Assert.Equal(Screen.PrimaryScreen.WorkingArea.Right, center6.zboxfen.Right)
            LISTZ.nomormsg()
        End Using
        b = IO.File.ReadAllBytes(f)
        Assert.Equal({0, AscW("2")}, {CInt(b(103 + 2 * 62 + 2 + 3 * 30 + 22)), CInt(b(103 + 2 * 62 + 2 + 4 * 30 + 22))})
    End Sub

    ' infobmp gives width, height, depth and palette size of a bmp or bmc, wpalcol its palette; a true-colour image
    ' has no palette, a missing file is no image.
    <Fact>
    Public Sub ImageSizeAndPalette()
        Dim d As String = Folder(), tab(255), r(255), g(255), b(255), last As Short, size(3) As Integer
        center6.bmcwrite(d & "p.bmc", center6.bmpbytes(New Integer(4, 2) {}, {&HFF, &HFF00, &H123456, 0}))
        IO.File.WriteAllBytes(d & "v.bmp", center6.bmpbytes(New Integer(2, 1) {}, Nothing))
        center6.str2tab(d & "p.bmc", tab)
        Assert.Equal(1S, center6.infobmp(tab, size))
        Assert.Equal({5, 3, 8, 4}, size)
        Assert.Equal(0S, center6.wpalcol(tab, r, g, b, last, 0))
        Assert.Equal({3S, &H56S, &H34S, &H12S, 0S, &HFFS}, {last, r(2), g(2), b(2), r(1), g(1)})
        center6.str2tab(d & "v.bmp", tab)
        Assert.Equal(1S, center6.infobmp(tab, size))
        Assert.Equal({3, 2, 24, 0}, size)
        Assert.Equal(2S, center6.wpalcol(tab, r, g, b, last, 0))
        center6.str2tab(d & "none.bmp", tab)
        Assert.Equal({0S, 1S}, {center6.infobmp(tab, size), center6.wpalcol(tab, r, g, b, last, 0)})
    End Sub

    ' Seconds typed as terms added and taken off become days (unit 86400) with 5 decimals; anything else is refused.
    <Fact>
    Public Sub SecondsTypedAsTermsBecomeDays()
        Start.Once()
        Dim tab(255) As Short
        center6.str2tab("86400 + 3600-1800", tab)
        Assert.Equal(1S, center6.calforgiga(10, 86400, 0, 5, 0, tab, 0, 1))
        Assert.Equal("11.02083", center6.tab2str(tab))
        center6.calforgiga(2, 100, 7, 0, 1, tab, 0, 0)
        Assert.Equal("207", center6.tab2str(tab))
        For Each bad As String In {"12a", "12+-3", "", "1.5"}
            center6.str2tab(bad, tab)
            Assert.Equal(0S, center6.calforgiga(0, 86400, 0, 5, 0, tab, 1, 1))
        Next
    End Sub

    ' A grid search bound is kept in three Shorts that Val reads back as whole, decimals and exponent.
    <Fact>
    Public Sub SearchBoundsAreReadBack()
        Dim t(14) As Short
        For Each v As Double In {0.5, -3.25, 0.001, 40000, 0, 1.5}
            center6.crit3(v, t, 4)
            Assert.Equal(v, Val(t(4) & "." & t(5) & "e" & t(6)), 12)
        Next
        center6.crit3(123456789, t, 1)
        Assert.Equal(123460000.0, Val(t(1) & "." & t(2) & "e" & t(3)))
    End Sub

    ' A number in base 2 to 16: empty or a foreign character -1, a digit over the base -2, beyond 2^31 - 1 -3.
    <Fact>
    Public Sub BaseDigitsAndRange()
        Assert.Equal({-1L, -1L, -2L, -3L, 2147483647L}, {center6.basein("", 10), center6.basein("1G", 16), center6.basein("12", 2), center6.basein("80000000", 16), center6.basein("7FFFFFFF", 16)})
        Assert.Equal({"0", "1010", "7FFFFFFF"}, {center6.basecvt(0, 2), center6.basecvt(10, 2), center6.basecvt(2147483647, 16)})
    End Sub
End Class
