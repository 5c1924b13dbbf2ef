Imports Xunit
Imports Trace313

' The VB6 formats and twips that the drawing window's labels rest on (VB6 compatibility stand-in).
Public Class FormatTests
    <Fact>
    Public Sub AxisLabelsKeepTheVb6Formats()
        Assert.Equal("1.20", CENTERZ.formax(3, "x", 1.2))
        Assert.Equal("12.3", CENTERZ.formax(3, "x", 12.345))
        Assert.Equal("5.", MESSAGIZ.Formatmor(5.0, "", "0.####"))
        Assert.Equal("1.23e+003", MESSAGIZ.Formatmor(1234.5678, "", "0.00e+000"))
    End Sub

    <Fact>
    Public Sub TwipsFollowTheScreenResolution()
        Dim tpp As Single = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsPerPixelX()
        Assert.Equal(CSng(1440 / (New System.Windows.Forms.Form).CreateGraphics().DpiX), tpp, 3)
        Assert.Equal(9600 / tpp, vbcompat.wxi(1, 9600, 0, "x"), 0)
    End Sub

    <Fact>
    Public Sub AZeroMaximumOfTheXAxisTakesTheFactorOfOne()
        PRINCIPZ.sigx = 5 : PRINCIPZ.x1 = 0
        CENTERZ.factorfax(1)
        Dim ofone As Short = PRINCIPZ.fax
        CENTERZ.factorfax(0)
        Assert.Equal(ofone, PRINCIPZ.fax)
    End Sub

    <Fact>
    Public Sub APrintedLineOnThePrinterClassGoesDownAndBackToTheMargin()
        PRINCIPZ.tpfm = 3 : printz.pzcase = 1
        printz.setprinter("") 'a new printerclass, its scale not yet set
        Dim y As Single = printz.prs_currenty(1)
        printz.prz_print("ligne", 0)
        Assert.True(printz.prs_currenty(1) > y)
        printz.prz_scalewidth(0, 2000)
        printz.prz_print("ligne", 0) 'the margin, in hundredths of an inch, in the user scale
        Assert.Equal(PRINCIPZ.vbprinter.convertfromPU(0, printerclass.PageSetup.Margins.Left, 1), printz.prs_currentx(1), 1)
    End Sub
End Class
