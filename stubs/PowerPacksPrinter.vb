' Stand-in for Microsoft.VisualBasic.PowerPacks (not to be had here): the VB6 Printer of
' Printing.Compatibility.VB6, the Printers list and Printing.PrintForm, with the members the program
' calls. The Printer keeps what is drawn on each page (in twips) and prints the pages with
' System.Drawing through a PrintDocument at EndDoc. Written from its callers.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Namespace Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

    ''' <summary>The installed printers.</summary>
    Public Module PrinterGlobals
        Public ReadOnly Property Printers As List(Of Printer)
            Get
                Dim l As New List(Of Printer)
                For Each n As String In PrinterSettings.InstalledPrinters
                    l.Add(New Printer(n))
                Next
                Return l
            End Get
        End Property
    End Module

    ''' <summary>
    ''' The VB6 Printer object. Coordinates are in the scale set by ScaleMode (1 twips, 2 points,
    ''' 3 printer pixels, 4 characters, 5 inches, 6 mm, 7 cm) or by ScaleLeft/Top/Width/Height
    ''' (ScaleMode 0); 0,0 is the corner of the printable area. Colors are VB6 RGB values.
    ''' </summary>
    Public Class Printer
        Private ps As New PrinterSettings()
        Private m_Page As PageSettings
        Private pages As New List(Of List(Of Action(Of Graphics)))
        Private m_Mode As Short = 1
        Private sl, st, sw, sh As Single
        Private cx, cy As Single
        Private m_Font As Font = New Font("Arial", 10)

        Public Property ForeColor As Integer
        Public Property FillColor As Integer
        Public Property FillStyle As Short = 1
        Public Property DrawStyle As Short
        Public Property DrawWidth As Short = 1
        Public Property PrintAction As PrintAction = PrintAction.PrintToPrinter

        Public Sub New()
        End Sub

        Friend Sub New(ByVal name As String)
            ps.PrinterName = name
        End Sub

        ' The page settings, read from the printer when first needed (and so the printer's error
        ' when there is none), and the scale of ScaleMode on them.
        Private Sub Init()
            If m_Page IsNot Nothing Then Return
            m_Page = CType(ps.DefaultPageSettings.Clone(), PageSettings)
            ScaleMode = m_Mode
        End Sub

        Private ReadOnly Property Pg As PageSettings
            Get
                Init()
                Return m_Page
            End Get
        End Property

        Public ReadOnly Property DeviceName As String
            Get
                Return ps.PrinterName
            End Get
        End Property

        ''' <summary>.NET knows no printer port.</summary>
        Public ReadOnly Property Port As String
            Get
                Return ""
            End Get
        End Property

        ''' <summary>The page size in twips.</summary>
        Public ReadOnly Property Width As Integer
            Get
                Return CInt(Paper(Not Pg.Landscape))
            End Get
        End Property

        Public ReadOnly Property Height As Integer
            Get
                Return CInt(Paper(Pg.Landscape))
            End Get
        End Property

        ' The paper's width (or height) in twips.
        Private Function Paper(ByVal width As Boolean) As Single
            Return If(width, Pg.PaperSize.Width, Pg.PaperSize.Height) * 14.4!
        End Function

        ' The printable area in twips.
        Private ReadOnly Property AreaW As Single
            Get
                Return Width - 2 * Pg.HardMarginX * 14.4!
            End Get
        End Property

        Private ReadOnly Property AreaH As Single
            Get
                Return Height - 2 * Pg.HardMarginY * 14.4!
            End Get
        End Property

        Public ReadOnly Property TwipsPerPixelX As Single
            Get
                Return 1440.0! / Dpi(Pg.PrinterResolution.X)
            End Get
        End Property

        Public ReadOnly Property TwipsPerPixelY As Single
            Get
                Return 1440.0! / Dpi(Pg.PrinterResolution.Y)
            End Get
        End Property

        ' A resolution given by kind only (draft ... high) has no dots: that of a measure graphics.
        Private Function Dpi(ByVal d As Integer) As Single
            If d > 0 Then Return d
            Using g As Graphics = ps.CreateMeasurementGraphics()
                Return g.DpiX
            End Using
        End Function

        ''' <summary>1 portrait, 2 landscape.</summary>
        Public Property Orientation As Short
            Get
                Return If(Pg.Landscape, 2S, 1S)
            End Get
            Set(ByVal v As Short)
                Pg.Landscape = (v = 2)
                If m_Mode <> 0 Then ScaleMode = m_Mode
            End Set
        End Property

        ''' <summary>A paper size code (9 is A4).</summary>
        Public Property PaperSize As Short
            Get
                Return CShort(Pg.PaperSize.RawKind)
            End Get
            Set(ByVal v As Short)
                For Each p As PaperSize In ps.PaperSizes
                    If p.RawKind = v Then Pg.PaperSize = p : Exit For
                Next
                If m_Mode <> 0 Then ScaleMode = m_Mode
            End Set
        End Property

        Public Property PaperBin As Short
            Get
                Return CShort(Pg.PaperSource.RawKind)
            End Get
            Set(ByVal v As Short)
                For Each p As PaperSource In ps.PaperSources
                    If p.RawKind = v Then Pg.PaperSource = p : Exit For
                Next
            End Set
        End Property

        ''' <summary>-1 draft to -4 high, or dots per inch.</summary>
        Public Property PrintQuality As Short
            Get
                Dim r As PrinterResolution = Pg.PrinterResolution
                Return CShort(If(r.Kind = PrinterResolutionKind.Custom, r.X, r.Kind))
            End Get
            Set(ByVal v As Short)
                For Each r As PrinterResolution In ps.PrinterResolutions
                    If (v < 0 AndAlso r.Kind = v) OrElse (v > 0 AndAlso r.X = v) Then Pg.PrinterResolution = r : Exit For
                Next
            End Set
        End Property

        ''' <summary>1 monochrome, 2 color.</summary>
        Public Property ColorMode As Short
            Get
                Return If(Pg.Color, 2S, 1S)
            End Get
            Set(ByVal v As Short)
                Pg.Color = (v = 2)
            End Set
        End Property

        ' ---- scale ----

        Private Function Unit(ByVal m As Short, ByVal vertical As Boolean) As Single
            Select Case m
                Case 2 : Return 20
                Case 3 : Return If(vertical, TwipsPerPixelY, TwipsPerPixelX)
                Case 4 : Return If(vertical, 240, 120)
                Case 5 : Return 1440
                Case 6 : Return 1440 / 25.4!
                Case 7 : Return 1440 / 2.54!
                Case Else : Return 1
            End Select
        End Function

        Public Property ScaleMode As Short
            Get
                Return m_Mode
            End Get
            Set(ByVal v As Short)
                m_Mode = v
                If v = 0 Then Return
                sl = 0 : st = 0
                sw = AreaW / Unit(v, False)
                sh = AreaH / Unit(v, True)
            End Set
        End Property

        Public Property ScaleLeft As Single
            Get
                Init()
                Return sl
            End Get
            Set(ByVal v As Single)
                Init()
                sl = v : m_Mode = 0
            End Set
        End Property

        Public Property ScaleTop As Single
            Get
                Init()
                Return st
            End Get
            Set(ByVal v As Single)
                Init()
                st = v : m_Mode = 0
            End Set
        End Property

        Public Property ScaleWidth As Single
            Get
                Init()
                Return sw
            End Get
            Set(ByVal v As Single)
                Init()
                sw = v : m_Mode = 0
            End Set
        End Property

        Public Property ScaleHeight As Single
            Get
                Init()
                Return sh
            End Get
            Set(ByVal v As Single)
                Init()
                sh = v : m_Mode = 0
            End Set
        End Property

        Public Property CurrentX As Single
            Get
                Return cx
            End Get
            Set(ByVal v As Single)
                cx = v
            End Set
        End Property

        Public Property CurrentY As Single
            Get
                Return cy
            End Get
            Set(ByVal v As Single)
                cy = v
            End Set
        End Property

        ' Twips to a unit of the scale, and from the scale to twips.
        Private Function KX() As Single
            Init()
            Return AreaW / sw
        End Function

        Private Function KY() As Single
            Init()
            Return AreaH / sh
        End Function

        Private Function TX(ByVal x As Single) As Single
            Return (x - sl) * KX()
        End Function

        Private Function TY(ByVal y As Single) As Single
            Return (y - st) * KY()
        End Function

        ' ---- font ----

        Public Property FontName As String
            Get
                Return m_Font.Name
            End Get
            Set(ByVal v As String)
                m_Font = New Font(v, m_Font.Size, m_Font.Style)
            End Set
        End Property

        Public Property FontSize As Single
            Get
                Return m_Font.Size
            End Get
            Set(ByVal v As Single)
                m_Font = New Font(m_Font.FontFamily, v, m_Font.Style)
            End Set
        End Property

        Public Property FontBold As Boolean
            Get
                Return m_Font.Bold
            End Get
            Set(ByVal v As Boolean)
                SetStyle(FontStyle.Bold, v)
            End Set
        End Property

        Public Property FontItalic As Boolean
            Get
                Return m_Font.Italic
            End Get
            Set(ByVal v As Boolean)
                SetStyle(FontStyle.Italic, v)
            End Set
        End Property

        Public Property FontUnderline As Boolean
            Get
                Return m_Font.Underline
            End Get
            Set(ByVal v As Boolean)
                SetStyle(FontStyle.Underline, v)
            End Set
        End Property

        Private Sub SetStyle(ByVal bit As FontStyle, ByVal onoff As Boolean)
            m_Font = New Font(m_Font, If(onoff, m_Font.Style Or bit, m_Font.Style And Not bit))
        End Sub

        ' ---- drawing ----

        ' Adds a drawing to the current page.
        Private Sub Add(ByVal a As Action(Of Graphics))
            If pages.Count = 0 Then pages.Add(New List(Of Action(Of Graphics)))
            pages(pages.Count - 1).Add(a)
        End Sub

        Private Function Colour(ByVal c As Integer) As Color
            Return ColorTranslator.FromOle(c)
        End Function

        ' The pen of DrawWidth (printer pixels) and DrawStyle, or Nothing for DrawStyle 5 (none).
        Private Function NewPen(ByVal c As Integer) As Pen
            If DrawStyle = 5 Then Return Nothing
            Dim p As New Pen(Colour(c), Math.Max(1, DrawWidth) * TwipsPerPixelX)
            Select Case DrawStyle
                Case 1 : p.DashStyle = DashStyle.Dash
                Case 2 : p.DashStyle = DashStyle.Dot
                Case 3 : p.DashStyle = DashStyle.DashDot
                Case 4 : p.DashStyle = DashStyle.DashDotDot
                Case 6 : p.Alignment = PenAlignment.Inset
            End Select
            Return p
        End Function

        ' The brush of FillStyle (0 solid, 1 none, 2 to 7 hatches) and FillColor.
        Private Function NewBrush() As Brush
            Dim h() As HatchStyle = {HatchStyle.Horizontal, HatchStyle.Vertical, HatchStyle.BackwardDiagonal,
                                     HatchStyle.ForwardDiagonal, HatchStyle.Cross, HatchStyle.DiagonalCross}
            Select Case FillStyle
                Case 0 : Return New SolidBrush(Colour(FillColor))
                Case 2 To 7 : Return New HatchBrush(h(FillStyle - 2), Colour(FillColor), Color.Transparent)
                Case Else : Return Nothing
            End Select
        End Function

        ''' <summary>
        ''' A line from (x1, y1) to (x2, y2), or with Box a rectangle (filled with the line color
        ''' with Fill, else by FillStyle). A relative start counts from CurrentX/Y, a relative end
        ''' from the start. CurrentX/Y move to the end.
        ''' </summary>
        Public Sub Line(ByVal RelativeStart As Boolean, ByVal X1 As Single, ByVal Y1 As Single, ByVal RelativeEnd As Boolean,
                        ByVal X2 As Single, ByVal Y2 As Single, Optional ByVal Color As Integer = -1,
                        Optional ByVal Box As Boolean = False, Optional ByVal Fill As Boolean = False)
            If Color = -1 Then Color = ForeColor
            If RelativeStart Then X1 += cx : Y1 += cy
            If RelativeEnd Then X2 += X1 : Y2 += Y1
            cx = X2 : cy = Y2
            Dim a As New PointF(TX(X1), TY(Y1)), b As New PointF(TX(X2), TY(Y2))
            Dim pen As Pen = NewPen(Color)
            If Not Box Then
                If pen IsNot Nothing Then Add(Sub(g) g.DrawLine(pen, a, b))
                Return
            End If
            Dim r As New RectangleF(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Abs(b.X - a.X), Math.Abs(b.Y - a.Y))
            Dim br As Brush = If(Fill, New SolidBrush(Colour(Color)), NewBrush())
            If br IsNot Nothing Then Add(Sub(g) g.FillRectangle(br, r))
            If pen IsNot Nothing Then Add(Sub(g) g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height))
        End Sub

        ''' <summary>
        ''' A circle, ellipse (Aspect = height / width) or arc from StartAngle to EndAngle (radians,
        ''' counter-clockwise from 3 o'clock; NaN for the whole circle). The radius is in the x
        ''' scale. A relative centre counts from CurrentX/Y, which move to the centre.
        ''' </summary>
        Public Sub Circle(ByVal Relative As Boolean, ByVal X As Single, ByVal Y As Single, ByVal Radius As Single,
                          Optional ByVal Color As Integer = -1, Optional ByVal StartAngle As Single = Single.NaN,
                          Optional ByVal EndAngle As Single = Single.NaN, Optional ByVal Aspect As Single = 1)
            If Color = -1 Then Color = ForeColor
            If Relative Then X += cx : Y += cy
            cx = X : cy = Y
            Dim rx As Single = Math.Abs(Radius * KX()), ry As Single = rx
            If Aspect < 1 Then ry = rx * Aspect Else rx = rx / Aspect
            Dim r As New RectangleF(TX(X) - rx, TY(Y) - ry, 2 * rx, 2 * ry)
            Dim pen As Pen = NewPen(Color)
            If Single.IsNaN(StartAngle) AndAlso Single.IsNaN(EndAngle) Then
                Dim br As Brush = NewBrush()
                If br IsNot Nothing Then Add(Sub(g) g.FillEllipse(br, r))
                If pen IsNot Nothing Then Add(Sub(g) g.DrawEllipse(pen, r))
                Return
            End If
            If Single.IsNaN(StartAngle) Then StartAngle = 0
            If Single.IsNaN(EndAngle) Then EndAngle = CSng(2 * Math.PI)
            Dim a0 As Single = CSng(Math.Abs(StartAngle) * 180 / Math.PI), a1 As Single = CSng(Math.Abs(EndAngle) * 180 / Math.PI)
            Dim sweep As Single = a1 - a0
            If sweep <= 0 Then sweep += 360
            If pen IsNot Nothing Then Add(Sub(g) g.DrawArc(pen, r, -a0, -sweep))
        End Sub

        ''' <summary>A point of DrawWidth printer pixels.</summary>
        Public Sub PSet(ByVal X As Single, ByVal Y As Single, Optional ByVal Color As Integer = -1)
            If Color = -1 Then Color = ForeColor
            cx = X : cy = Y
            Dim d As Single = Math.Max(1, DrawWidth) * TwipsPerPixelX
            Dim r As New RectangleF(TX(X) - d / 2, TY(Y) - d / 2, d, d)
            Dim br As New SolidBrush(Colour(Color))
            Add(Sub(g) g.FillEllipse(br, r))
        End Sub

        ''' <summary>Prints the items one after the other (Spc and Tab as in VB6), then goes to the next line.</summary>
        Public Sub Print(ByVal ParamArray Args() As Object)
            Dim s As New System.Text.StringBuilder()
            For Each o As Object In Args
                If TypeOf o Is SpcInfo Then
                    s.Append(" "c, CType(o, SpcInfo).Count)
                ElseIf TypeOf o Is TabInfo Then
                    Dim col As Integer = CType(o, TabInfo).Column - 1
                    If col > s.Length Then s.Append(" "c, col - s.Length)
                Else
                    s.Append(CStr(o))
                End If
            Next
            Write(s.ToString())
            cx = sl
            cy += TextH()
        End Sub

        ''' <summary>Prints the text at CurrentX/Y and leaves CurrentX after it, on the same line.</summary>
        Public Sub Write(ByVal Text As String)
            ' the font in twips (20 to the point), drawn in the twips of the page
            Dim f As New Font(m_Font.FontFamily, m_Font.SizeInPoints * 20, m_Font.Style, GraphicsUnit.World)
            Dim br As New SolidBrush(Colour(ForeColor)), p As New PointF(TX(cx), TY(cy))
            Add(Sub(g) g.DrawString(Text, f, br, p, StringFormat.GenericTypographic))
            cx += meas.MeasureString(Text, m_Font, PointF.Empty, Typo()).Width * 1440 / meas.DpiX / KX()
        End Sub

        ' The height of a line of text, in the scale.
        Private Function TextH() As Single
            Return m_Font.GetHeight(meas) * 1440 / meas.DpiY / KY()
        End Function

        ' A graphics that measures text, in pixels.
        Private Shared meas As Graphics = Graphics.FromImage(New Bitmap(1, 1))

        Private Shared Function Typo() As StringFormat
            Dim f As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
            f.FormatFlags = f.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
            Return f
        End Function

        ''' <summary>The number of the page being drawn, from 1.</summary>
        Public ReadOnly Property Page As Short
            Get
                Return CShort(Math.Max(1, pages.Count))
            End Get
        End Property

        Public Sub NewPage()
            If pages.Count = 0 Then pages.Add(New List(Of Action(Of Graphics)))
            pages.Add(New List(Of Action(Of Graphics)))
            cx = sl : cy = st
        End Sub

        ''' <summary>Prints the pages drawn so far and starts again on a first page.</summary>
        Public Sub EndDoc()
            If pages.Count = 0 Then Return
            Dim i As Integer = 0
            Using doc As New PrintDocument()
                doc.PrinterSettings = ps
                doc.DefaultPageSettings = Pg
                doc.PrintController = New StandardPrintController()
                AddHandler doc.PrintPage,
                    Sub(s, e)
                        ' from twips to points (Mono places the text of a printer page in points
                        ' whatever the page unit)
                        e.Graphics.PageUnit = GraphicsUnit.Point
                        e.Graphics.ResetTransform()
                        e.Graphics.ScaleTransform(1 / 20.0!, 1 / 20.0!)
                        For Each a As Action(Of Graphics) In pages(i)
                            a(e.Graphics)
                        Next
                        i += 1
                        e.HasMorePages = i < pages.Count
                    End Sub
                doc.Print()
            End Using
            pages.Clear()
            cx = sl : cy = st
        End Sub
    End Class

End Namespace

Namespace Microsoft.VisualBasic.PowerPacks.Printing

    ''' <summary>PrintForm: the program only names the document, the print action and the file.</summary>
    Public Class PrintForm
        Public Property DocumentName As String
        Public Property PrintAction As System.Drawing.Printing.PrintAction
        Public Property PrintFileName As String
    End Class

End Namespace
