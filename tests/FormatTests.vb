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
End Class
