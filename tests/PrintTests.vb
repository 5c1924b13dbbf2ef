Imports Xunit
Imports System.Drawing
Imports System.Windows.Forms
Imports Trace313

' Printing, the print preview and the device questions (jobs A.4, H.57, G.46). The printer is the CUPS queue
' PDF of cups-pdf, which keeps each job as a PDF in ~/PDF.
Public Class PrintTests
    Private Shared ReadOnly pdfdir As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
    ' A series typed at the prompts of job A.1: 4 points of y = x^2 (x from 2, so no polar graph is offered).
    Private Shared ReadOnly series() As String = {"S", "1", "80", "25", "Courbe test", "4", "N", "N", "Carres", "0", "N",
        "2", "4", "3", "9", "4", "16", "5", "25", "N", "N", "3", "3"}

    ' What the user does around the prompts: names the data file in the save dialog, ticks printing in the
    ' options window if asked, clicks the drawing once shown and leaves the printing window be. Message boxes
    ' (whose text Mono draws) are read into Boxes and answered with their default button.
    Private Class User
        Implements IDisposable
        Public ReadOnly Boxes As New List(Of String)
        Public Preview As Action(Of PrintPreviewDialog)
        Private ReadOnly clock As New Timer With {.Interval = 50}, done As New HashSet(Of Form)
        Private ReadOnly file As String = IO.Path.Combine(IO.Path.GetTempPath(), "t313print" & Environment.TickCount & "s") 'a name may not end in 2 to 5

        Sub New(a As Answers, print As Boolean)
            a.keep.AddRange({MessageBoxes, Dialog, GetType(Feuille7), GetType(PrintPreviewDialog), GetType(Form).Assembly.GetType("System.Windows.Forms.PrintControllerWithStatusDialog+PrintingDialog")})
            AddHandler clock.Tick,
                Sub()
                    done.RemoveWhere(Function(f) Not f.Visible)
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible And Not done.Contains(x)).ToList()
                        done.Add(f)
                        If f.GetType() Is MessageBoxes Then
                            Boxes.Add(BoxText(f))
                            Dim ok As IButtonControl = If(f.AcceptButton, Flat(f).OfType(Of Button)().First())
                            f.BeginInvoke(New Action(Sub() ok.PerformClick()))
                        ElseIf f.GetType() Is Dialog Then
                            Dim c As List(Of Control) = Flat(f).ToList()
                            If f.Text.Contains("Save") Then c.OfType(Of ComboBox)().First(Function(x) x.GetType() Is GetType(ComboBox) And x.DropDownStyle = ComboBoxStyle.DropDown).Text = file & ".xy"
                            f.BeginInvoke(New Action(Sub() c.OfType(Of Button)().First(Function(b) b.Text = "Save" Or b.Text = "OK").PerformClick()))
                        ElseIf TypeOf f Is Feuille7 Then
                            Dim o As Feuille7 = f 'printing ticked as a click does (Checked raises no CheckStateChanged in Mono)
                            f.BeginInvoke(New Action(Sub()
                                                         If print Then o.check5.CheckState = CheckState.Checked
                                                         o.Commande1.PerformClick()
                                                     End Sub))
                        ElseIf TypeOf f Is Feuille1 Then 'the notice shown first, then the drawing
                            Dim img As Control = CType(f, Feuille1).Image1, m As New MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0)
                            For Each ev As String In {"OnMouseDown", "OnMouseUp", "OnClick"}
                                Dim arg As EventArgs = If(ev = "OnClick", EventArgs.Empty, m), name As String = ev
                                f.BeginInvoke(New Action(Sub() Raise(img, name, arg)))
                            Next
                        ElseIf TypeOf f Is PrintPreviewDialog Then
                            f.BeginInvoke(New Action(Sub() Preview(f)))
                        End If
                    Next
                End Sub
            clock.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            clock.Stop()
            For Each f As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(file), IO.Path.GetFileName(file) & "*") 'the data file and its working files
                IO.File.Delete(f)
            Next
        End Sub
    End Class

    ' Types and plots the series (job A.1), printing it if asked, and returns to the main window's state.
    Private Shared Sub Plot()
        PRINCIPZ.launchmod("progentry")
        PRINCIPZ.razvq() 'what Feuille2 does when it shows again
    End Sub

    ' The PDF that the queue writes for the job just sent, once complete.
    Private Shared Function Printed(before As String()) As String
        For i As Integer = 1 To 120
            Dim f As String = IO.Directory.GetFiles(pdfdir, "*.pdf").Except(before).FirstOrDefault()
            If f IsNot Nothing AndAlso Run("pdfinfo", f).Contains("Pages:") Then Return f
            Threading.Thread.Sleep(500)
        Next
        Throw New TimeoutException("no PDF in " & pdfdir)
    End Function

    Private Shared Function Run(cmd As String, args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo(cmd, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Run = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
        p.WaitForExit()
    End Function

    ' A drawn graph: a horizontal and a vertical dark line across half the page (the axes), and ink in the
    ' upper right quarter (the curve rising to its last point).
    Private Shared Sub AssertGraph(page As Bitmap)
        Dim ink = Function(x As Integer, y As Integer) page.GetPixel(x, y).GetBrightness() < 0.6
        Dim w As Integer = page.Width, h As Integer = page.Height
        Assert.True(Enumerable.Range(0, h).Any(Function(y) Enumerable.Range(0, w).Count(Function(x) ink(x, y)) > w / 2), "no x axis")
        Assert.True(Enumerable.Range(0, w).Any(Function(x) Enumerable.Range(0, h).Count(Function(y) ink(x, y)) > h / 2), "no y axis")
        Assert.True(Enumerable.Range(w \ 2, w \ 2 - 5).Sum(Function(x) Enumerable.Range(5, h \ 3).Count(Function(y) ink(x, y))) > 10, "no curve")
    End Sub

    ' The PDF printed since before: one page that shows the curve, its axes and, as words, its title, the origin
    ' of the axes, the name of the curve and the evaluation and date line.
    Private Shared Sub AssertPrinted(before As String())
        Dim pdf As String = Printed(before), png As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetFileName(pdf))
        Assert.Contains("Pages:           1", Run("pdfinfo", pdf))
        Dim text As String = Run("pdftotext", pdf & " -")
        For Each s In {"Courbe test", "0.00", "Carres", PRINCIPZ.application1, CStr(Today)}
            Assert.Contains(s, text)
        Next
        Run("pdftoppm", "-r 40 -png -singlefile " & pdf & " " & png)
        Using page As New Bitmap(png & ".png")
            AssertGraph(page)
        End Using
        IO.File.Delete(png & ".png")
    End Sub

    Private Shared Function Pdfs() As String()
        Return IO.Directory.CreateDirectory(pdfdir).GetFiles("*.pdf").Select(Function(f) f.FullName).ToArray()
    End Function

    ' Prints the plotted series at the start's print mode.
    <Fact>
    Public Sub PrintsThroughPrintDocument()
        Start.Once()
        Dim before As String() = Pdfs()
        Try
            Using a As New Answers(series), u As New User(a, True)
                Plot()
            End Using
        Finally
            PRINCIPZ.imprim = "n" 'as the next plot has it
        End Try
        AssertPrinted(before)
    End Sub

    <Fact>
    Public Sub PreviewShowsThePlottedSeries()
        Start.Once()
        Dim before As String() = Pdfs()
        Using a As New Answers(series), u As New User(a, False)
            Plot()
            Dim page As Bitmap = Nothing, name As String = ""
            ' The window's document drawn again for a look at its page, as the window draws it, then printed
            ' as its print button does.
            u.Preview = Sub(d)
                            Dim c As New Drawing.Printing.PreviewPrintController
                            name = d.Document.DocumentName
                            d.Document.PrintController = c
                            d.Document.Print()
                            page = c.GetPreviewPageInfo()(0).Image
                            d.Document.PrintController = New Drawing.Printing.StandardPrintController
                            d.Document.Print()
                            d.Close()
                        End Sub
            PRINCIPZ.launchmod("monaperçu")
            Assert.Equal("IIax-Tracer preview", name)
            AssertGraph(page)
        End Using
        AssertPrinted(before)
    End Sub

    <Fact>
    Public Sub NoPrinterGivesTheProgramsMessage()
        Start.Once()
        Run("lpadmin", "-x PDF")
        Try
            Using a As New Answers(series), u As New User(a, True)
                Plot()
                Assert.Contains(MESSAGIZ.mess(956, 0), u.Boxes)
                Assert.NotEqual("o", PRINCIPZ.imprim)
            End Using
        Finally
            Run("lpadmin", "-p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd -o PageSize=A4")
            Run("lpadmin", "-d PDF")
        End Try
    End Sub

    <Fact>
    Public Sub PrinterTestTellsThePrintersMode()
        Start.Once()
        Dim land As Boolean = New Drawing.Printing.PrinterSettings().DefaultPageSettings.Landscape 'the queue's own
        Using a As New Answers(), u As New User(a, False)
            Trace313.My.MyProject.Forms.Feuille2.test_printer.PerformClick()
            Assert.True(u.Boxes.Any(Function(s) s.Contains(" : " & If(land, If(PRINCIPZ.langue = "F", "paysage", "landscape"), "portrait"))), String.Join("|", u.Boxes))
        End Using
    End Sub

    <Fact>
    Public Sub DisplayModesAnswerForScreenAndPrinter()
        Start.Once()
        Using a As New Answers(), u As New User(a, False)
            For Each c As String In {"dispmod_screen", "dispmod_printer", "dispscr_other", "dispptr_other"}
                PRINCIPZ.launchmod(c)
            Next
            Dim b As List(Of String) = u.Boxes
            Assert.Equal(4, b.Count)
            Assert.Contains("(HORZRES)  Width in Pixels:" & Screen.PrimaryScreen.Bounds.Width, b(0))
            Assert.Contains("Printer = PDF", b(1))
            Assert.Contains("(HORZSIZE)  Width in millimeters:210", b(1)) 'A4
            Assert.Contains("(COLORRES)  Actual color resolution:24", b(1))
            Assert.Contains("RC_STRETCHBLTSupports StretchBlt:Yes", b(2))
            Assert.Contains("Printer = PDF", b(3))
            Assert.DoesNotContain("not available", b(3))
        End Using
    End Sub

    ' The series with a last point of 25000 and its y shifted by its least value is offered the semilog scale,
    ' which the user takes, and printed on its 80 columns: the caption gives the lower y bound and eps as the
    ' screen does, Exp(y1) less Exp(|eps|) (0 here) and Exp(|eps|), the 4 of the shift.
    <Fact>
    Public Sub SemilogPrintGivesTheLowerBoundAndEps()
        Start.Once()
        Dim before As String() = Pdfs(), wide As String() = series.Clone()
        wide(18) = "25000" : wide(20) = "O"
        ' The semilog question is a window of the program's own, answered Yes; any other such window takes its
        ' default.
        Using a As New Answers(wide), u As New User(a, True), q As New Typist(a, GetType(Form), "!Yes")
            Try
                Plot()
            Finally
                PRINCIPZ.imprim = "n"
            End Try
        End Using
        Assert.Contains("y1,2=0.00e+000,2.50e+004eps=4.00e+000", Run("pdftotext", "-raw " & Printed(before) & " -"))
    End Sub

    ' After a print the printer's x scale is brought back from the drawing's height to the nominal one, here the
    ' same, and so kept.
    <Fact>
    Public Sub PrintEndKeepsTheXScale()
        Start.Once()
        Dim was() As Double = {PRINCIPZ.ex2, PRINCIPZ.nhpt, PRINCIPZ.hpt}
        Try
            PRINCIPZ.ex2 = 2.5 : PRINCIPZ.hpt = PRINCIPZ.resov : PRINCIPZ.nhpt = PRINCIPZ.hpt
            CENTERZ.dnipolyp()
            Assert.Equal(2.5, PRINCIPZ.ex2)
        Finally
            PRINCIPZ.ex2 = was(0) : PRINCIPZ.nhpt = was(1) : PRINCIPZ.hpt = was(2)
        End Try
    End Sub

    ' A box (style B) drawn on the page is outlined in the line's color over its fill, as the square marks of the
    ' points are.
    <Fact>
    Public Sub BoxOnThePageHasItsOutline()
        Start.Once()
        Dim page As New Bitmap(40, 40)
        PRINCIPZ.gop = Graphics.FromImage(page)
        printz.prz_line(5, 5, 30, 20, 0, 0, QBColor(12), "B")
        For Each p As Point In {New Point(5, 12), New Point(30, 12), New Point(17, 5), New Point(17, 20)}
            Assert.Equal(Color.Red.ToArgb(), page.GetPixel(p.X, p.Y).ToArgb())
        Next
    End Sub

    ' A line written field by field to a file of the program's keeps its last field, with or without commas.
    <Fact>
    Public Sub LineWrittenByFieldsKeepsItsLastField()
        Start.Once()
        Dim f As String = IO.Path.GetTempFileName()
        Try
            PRINCIPZ.newfm(14) = f
            PRINCIPZ.opnfn(14, "")
            printz.newfprint1(14, "x=1,y")
            printz.newfprint1(14, "abc")
            PRINCIPZ.pclose(PRINCIPZ.newfn(14, 1))
            Assert.Equal({"x=1".PadRight(14) & "y", "abc"}, IO.File.ReadAllLines(f).Skip(1)) 'after the date line of the opening
        Finally
            PRINCIPZ.newfm(14) = ""
            IO.File.Delete(f)
        End Try
    End Sub

    ' The fill colors given for the page are kept for its fill style, and read back.
    <Fact>
    Public Sub FillColorsForThePageAreKept()
        Start.Once()
        Dim c As New gcolors With {.front = QBColor(12), .back = QBColor(9)}
        printz.prz_brushcolors(c, 0, 0)
        Dim r As gcolors = printz.prs_fillcolor(1)
        Assert.Equal({c.front, c.back}, {r.front, r.back})
    End Sub
End Class
