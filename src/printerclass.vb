' Not: Bu dosyadaki ad alanı, aşağıdaki VB' ti destekliyen özel bir yazıcı sınıfından oluşur.
Imports System.Drawing.Printing

''' <summary>
''' Drawing calls are recorded rather than drawn at once. Line, Circle, Polygon, vbprint, pset and
''' paintpicture each add an entry to the arrays of Pages(PageIndex). EndDoc then prints every page,
''' and its PrintPage handler converts each entry from the scale mode it was recorded in into points
''' and draws it.
''' </summary>
Public Class printerclass

    ''' <summary>
    ''' One recorded Line call. p1 and p2 are the start and end in the scale mode kept in
    ''' uscalemode, already multiplied by the factors when they are on. vblineinfo chooses a plain
    ''' line, a box, a filled box or an outline. comments is searched for axis markers when
    ''' printing.
    ''' </summary>
    Private Structure LineInfo
        Public uscalemode As Short
        Public p1 As PointF
        Public p2 As PointF
        Public vblineinfo As VBLineConstants
        Public drawcolor As Color
        Public fillcolor As Color
        Public fillstyle As VB6FillStyleConstants
        Public comments As String
    End Structure

    ''' <summary>
    ''' center and radius are in uscalemode. start is in degrees and sweep is a negative number of
    ''' degrees. FillColor and FillStyle are the current ones at the time of the call.
    ''' </summary>
    Private Structure CircleInfo
        Public uscalemode As Short
        Public center As PointF
        Public radius As Double
        Public drawColor As Color
        Public FillStyle As VB6FillStyleConstants
        Public FillColor As Color
        Public start As Single
        Public sweep As Single
        Public aspect As Single
    End Structure

    Private Structure RectangleInfo
        Public uscalemode As Short
        Public rec As Rectangle
        Public drawcolor As Color
        Public FillStyle As VB6FillStyleConstants
        Public FillColor As Color
    End Structure

    ''' <summary>
    ''' points is indexed (row, point). The printer reads rows 1 to nbc and, in each row, points 0
    ''' to npnt, so every row needs npnt + 1 points.
    ''' </summary>
    Private Structure PolygonInfo
        Dim uscalemode As Short
        Dim points As PointF(,)
        Dim nbc As Integer
        Dim npnt As Integer
        Dim drawcolor As Color
        Dim FillStyle As VB6FillStyleConstants
        Dim FillColor As Color
    End Structure

    ''' <summary>
    ''' upx and upy give where the text starts, in uscalemode. supvbinfo keeps the separator "", ";"
    ''' or "," chosen by the caller. afont is the Font object that was current at the call.
    ''' </summary>
    Private Structure TextInfo
        Public atext As String
        Public afont As Font
        Public acolor As Color
        Public uscalemode As Short
        Public upx As Double
        Public upy As Double
        Public supvbinfo As String

    End Structure

    ''' <summary>
    ''' recta is the small box around the point, rounded to whole units of uscalemode, and it is
    ''' what the printer outlines.
    ''' </summary>
    Private Structure PointInfo
        Public uscalemode As Short
        Public recta As Rectangle
        Public centre As PointF
        Public drawcolor As Color
        Public FillColor As Color
    End Structure


    ''' <summary>
    ''' Everything one printed page draws. The scale fields copy the printable area at construction,
    ''' and dimfigures holds the preallocation sizes read by the recording calls on page 0.
    ''' </summary>
    Private Structure PageInfo
        Public resolution As Integer
        Public scalewidth As Single
        Public scaleheight As Single
        Public scaleleft As Single
        Public scaletop As Single
        Public Lines As LineInfo()
        Public Circles As CircleInfo()
        Public Polygons As PolygonInfo()
        Public Texts As TextInfo()
        Public pictures As PictureInfo()
        Public points As PointInfo()
        Public dimfigures As diminfo
    End Structure

    Private Structure PictureInfo
        Public picname As String
        ''' <summary>
        ''' The destination's upper-left, upper-right and lower-left corners, used instead of
        ''' destrect when present.
        ''' </summary>
        Public triplet As PointF()
        Public destrect As Rectangle
        Public srcrect As Rectangle
        Public comments As String
    End Structure

    Public Enum axeconstants As Short
        x = 1
        Y = 2
    End Enum

    Public Enum pageorientation
        vbportrait = 1
        vblandscape = 2
    End Enum

    ''' <summary>
    ''' The nb* counts size page 0's point, circle, line and text arrays before the first call. The
    ''' *zer fields hold how many slots after the last written one are still empty, with -1 before
    ''' any entry; PrintPage stops its loops that many slots before the end.
    ''' </summary>
    Private Structure diminfo
        Public nbpoints As Integer
        Public nbcircles As Integer
        Public nblines As Integer
        Public nbtexts As Integer
        Public nbpntzer As Integer
        Public nbcirczer As Integer
        Public nblnzer As Integer
        Public nbtxtzer As Integer

    End Structure
    ''' <summary>
    ''' A current coordinate kept together with the scale mode it is expressed in, so it can be
    ''' converted when used in another mode.
    ''' </summary>
    Private Structure curxstruct
        Public absc As Double
        Public scm As Short
    End Structure
    Private Structure curystruct
        Public ordo As Double
        Public scm As Short
    End Structure
    Public Enum hatchstyle
        horizontal = 0
        vertical = 1
        forwarddiagonal = 2
        backwarddiagonal = 3
        cross = 4
        diagonalcross = 5
    End Enum

    ''' <summary>
    ''' Axis origin in points, found from lines whose comments mark them as axes; "backpic" pictures
    ''' are placed from it.
    ''' </summary>
    Private Structure axepositions
        Dim ox As Single
        Dim oy As Single
    End Structure
    ''' <summary>
    ''' Shared and read by the constructor, so it must be set before New to get a landscape page.
    ''' Its default value 0 is neither member and gives portrait.
    ''' </summary>
    Public Shared vborientation As pageorientation
    Private MyDoc As New System.Drawing.Printing.PrintDocument
    Public Shared PageSetup As Printing.PageSettings
    Public Shared PrinterSetup As Printing.PrinterSettings
    Dim Points() As PointF
    Dim initfactors As Boolean = False
    Dim pupoints() As PointF
    Dim tripnt() As PointF
    Dim myaxpositions As axepositions
    Dim prnwidth As Single
    Dim prnheight As Single
    Dim prnmawidth As Single
    Dim prnmaheight As Single
    Dim withlines As Short = 1
    Dim withpoints As Short = 1
    Dim withcircles As Short = 1
    Dim withpolygons = 1
    Dim withpictures = 1
    Dim withtexts = 1
    ''' <summary>
    ''' One PageInfo per printed page. PageIndex chooses the page that recording calls append to and
    ''' that PrintPage draws.
    ''' </summary>
    Dim Pages As PageInfo()
    Dim PageIndex As Integer = 0
    ''' <summary>
    ''' Set True at the end of the constructor and shared by every instance.
    ''' </summary>
    Public Shared created As Boolean = False
    Private InnerGraphics As Graphics
    Private InnerFont As Font
    Private InnerFontStyle As FontStyle
    Private InnerFontFace As String
    Private InnerFontSize As Single
    'end manual changes

    Private factorx As Single
    ''' <summary>
    ''' factorx and factory multiply recorded coordinates once factors has set initfactors.
    ''' </summary>
    Private factory As Single
    Private innermargins As Printing.Margins
    Private InnerBounds As Rectangle
    ''' <summary>
    ''' The Graphics page unit cast to PrinterUnit. It is 0 (Display) until a page prints, then 3,
    ''' the value of GraphicsUnit.Point, which the conversion functions handle under their
    ''' TenthsOfAMillimeter case.
    ''' </summary>
    Private innerpageunit As PrinterUnit
    Private Innerhdc As Integer
    ''' <summary>
    ''' Each Print call made by EndDoc raises PrintPage, which is handled by Printer_PrintPage.
    ''' </summary>
    Private WithEvents InnerPrinter As New System.Drawing.Printing.PrintDocument
    Private objPen As New Drawing.Pen(Brushes.Black)
    ''' <summary>
    ''' Position in page units of the last polygon point drawn, read through ICurrentX and
    ''' ICurrentY. It starts at 10 mm, converted while the print sizes are still zero, which mode 6
    ''' does not need.
    ''' </summary>
    Private intCurrentX As Double = converttoPU(6, 10, 1)
    Private intCurrentY As Double = converttoPU(6, 10, 2)
    ''' <summary>
    ''' The current position that relative drawing and vbprint start from, stored with its own scale
    ''' mode.
    ''' </summary>
    Private vbCurrentX As curxstruct
    Private vbCurrentY As curystruct
    Private currentPrinterUnit As PrinterUnit = PrinterUnit.HundredthsOfAMillimeter
    ''' <summary>
    ''' Has no initial value, so the class starts in mode 0, the user scale.
    ''' </summary>
    Private vbScaleMode As Short
    Private vbscaleheight As Single
    Private vbscalewidth As Single
    Private vbscaletop As Single
    Private vbscaleleft As Single
    Private prnscaleheight As Single
    Private prnscalewidth As Single
    Private prnscaletop As Single
    Private prnscaleleft As Single
    Private CurrentResolution As Short
    Private currentbrush As SolidBrush
    Private currentfillcolor As Color
    Private currentdrawcolor As Color
    Private currentdrawstyle As VBDrawStyleConstants = VBDrawStyleConstants.vbDSSolid
    Private currentdrawwidth As Short = 1
    'end manual changes
    Private currentFillStyle As VB6FillStyleConstants = VB6FillStyleConstants.vb6FSTransparent
    Private innerorientation As pageorientation
    Private dimfig As diminfo

    'Default Constructor 

    Public Sub New()
        ' Creates a single element, page 0.
        ReDim Pages(0)
        ' With On Error GoTo L0 and Resume Next at L0, a failing statement is skipped and
        ' execution continues with the next one; most members use the same pattern.
        On Error GoTo L0
        Pages(0) = New PageInfo()
        dimfig = New diminfo


        InnerFont = New Font("arial", 10, FontStyle.Regular)

        orientation = vborientation

        'default values returning back to 10 mm
        currentdrawcolor = Color.Black
        currentfillcolor = Color.Gray
        ' The current position starts 10 mm in on each axis and is tagged with mode 6, so it
        ' converts correctly whatever the scale mode becomes.
        vbCurrentX.absc = converttoPU(6, 10, 1)
        vbCurrentX.scm = 6
        vbCurrentY.ordo = converttoPU(6, 10, 2)
        vbCurrentY.scm = 6

        PageSetup = New System.Drawing.Printing.PageSettings()
        If orientation = pageorientation.vblandscape Then
            PageSetup.Landscape = True
        End If
        InnerFontSize = 8.0F
        InnerFontFace = "arial"

        innermargins = New Printing.Margins()

        ' Margins of 10 mm in display units: converttoPU(6, 10, 1) gives about 39.37 hundredths of
        ' an inch, since innerpageunit is still Display here. It is stored as 39 in the integer
        ' Margins fields.
        innermargins.Left = converttoPU(6, 10, 1)
        innermargins.Right = converttoPU(6, 10, 1)
        innermargins.Top = converttoPU(6, 10, 2)
        innermargins.Bottom = converttoPU(6, 10, 2)
        ' For landscape, the width and height of the printarea result are swapped so that prnwidth
        ' is the long side, and left and top swap with them.
        If orientation = pageorientation.vblandscape Then
            prnwidth = printarea(PageSetup).Height
            prnheight = printarea(PageSetup).Width
            prnscalewidth = printarea(PageSetup).Height
            prnscaleheight = printarea(PageSetup).Width
            prnscaletop = printarea(PageSetup).Left
            prnscaleleft = printarea(PageSetup).Top
        Else
            prnwidth = printarea(PageSetup).Width
            prnheight = printarea(PageSetup).Height
            prnscalewidth = printarea(PageSetup).Width
            prnscaleheight = printarea(PageSetup).Height
            prnscaletop = printarea(PageSetup).Top
            prnscaleleft = printarea(PageSetup).Left
        End If
        ' Page 0 keeps the printable-area scale it was created with.
        Pages(0).scaleheight = prnscaleheight
        Pages(0).scalewidth = prnscalewidth
        Pages(0).scaletop = prnscaletop
        Pages(0).scaleleft = prnscaleleft
        ' The user scale, the starting mode, covers the printable area in page units until scales
        ' or the scale properties change it.
        vbscaleheight = prnscaleheight
        vbscalewidth = prnscalewidth

        ' setfigures must run before dimfig is copied into page 0, because the preallocating calls
        ' read Pages(0).dimfigures, not dimfig.
        setfigures()
        Pages(0).dimfigures = dimfig
        created = True
        Exit Sub
L0:
        Resume Next
    End Sub

    ''' <summary>
    ''' Each pass selects a page through PageIndex before Print, because the PrintPage handler reads
    ''' Pages(PageIndex). PageIndex is left at the last page afterwards, so later recording goes to
    ''' that page.
    ''' </summary>
    Public Sub EndDoc()
        Dim myi As Integer
        For myi = 0 To Pages.Length - 1
            PageIndex = myi

            InnerPrinter.PrinterSettings = PrinterSetup
            InnerPrinter.DefaultPageSettings = PageSetup
            InnerPrinter.Print()
        Next
    End Sub
    ''' <summary>
    ''' Sizes the preallocation from nbc and nop. With nbc = 2, nop(1) = 5 and nop(2) = 7: nbpoints
    ''' = 12, nblines = 12 - 2 + 100 = 110, nbtexts = 62 and nbcircles = 12. ReDim then gives one
    ''' slot more than each count.
    ''' </summary>
    Public Sub setfigures()
        Dim dk, myp As Integer
        myp = 0

        For dk = 1 To nbc
            myp = myp + nop(dk)
        Next
        dimfig.nbpoints = myp
        dimfig.nblines = (myp - nbc) + 100 'additional lines for the bar plots
        dimfig.nbtexts = 60 + nbc 'additional texts for the last points
        dimfig.nbcircles = myp
        ' -1 marks that no entry of that kind has been written yet.
        dimfig.nbpntzer = -1
        dimfig.nbcirczer = -1
        dimfig.nblnzer = -1
        dimfig.nbtxtzer = -1
    End Sub

    Public Sub BeginDoc()
    End Sub


    ''' <summary>
    ''' Passes the two points' coordinates on to the Double overload.
    ''' </summary>
    Public Sub Line(ByVal point1 As PointF, ByVal point2 As PointF, _
    ByVal p1 As Short, ByVal p2 As Short, _
    ByVal drcolor As Color, ByVal p3 As Short, ByVal comment As String)
        Line(point1.X, point1.Y, point2.X, point2.Y, p1, p2, drcolor, p3, comment)
    End Sub
    Dim he As Integer
    ''' <summary>
    ''' p1 = 0 takes (x1, y1) as absolute, and p1 = 1 adds the current position converted into the
    ''' current mode. p2 = 0 takes (x2, y2) as absolute, and p2 = 1 makes it an offset from the
    ''' start. p3 is a VBLineConstants value. The end becomes the new current position.
    ''' </summary>
    Public Sub Line(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, _
        ByVal p1 As Short, ByVal p2 As Short, _
        ByVal drcolor As Color, ByVal p3 As Short, ByVal comment As String)
        On Error GoTo L2
        ' Counts Line calls over the object's life, so on page 0 the he-th call fills slot he - 1.
        he = he + 1
        Dim P11, p12 As PointF
        Dim ctr As Integer
        Dim zer As Integer
        ' Page 0 is preallocated, and zer is the number of slots after the one being written. For
        ' example, nblines = 110 gives 111 slots, and the first call has he = 1, zer = 110 and
        ' writes slot 0. The 112th call finds ctr = 111 <= 111, grows the array to 112 slots, gets
        ' zer = 0 and writes slot 111.
        If PageIndex = 0 Then
            If IsNothing(Pages(PageIndex).Lines) Then
                ReDim Pages(0).Lines(Pages(0).dimfigures.nblines)
                ctr = Pages(0).Lines.Length
            Else
                ctr = Pages(0).Lines.Length
                If ctr <= he - 1 Then
                    ReDim Preserve Pages(0).Lines(Pages(0).Lines.Length)
                    ctr = Pages(0).Lines.Length
                End If
            End If
            zer = ctr - he
            ' Saved so that PrintPage stops after the last written line instead of drawing the
            ' empty slots.
            dimfig.nblnzer = zer
        Else
            ' Other pages grow by one slot per call, and the new entry is the last one.
            zer = 0
            If IsNothing(Pages(PageIndex).Lines) Then
                ReDim Preserve Pages(PageIndex).Lines(0)
            Else
                ReDim Preserve Pages(PageIndex).Lines(Pages(PageIndex).Lines.Length)
            End If
        End If

        currentdrawcolor = drcolor
        P11 = New PointF()
        p12 = New PointF()

        If p1 = 0 Then
            P11.X = CSng(x1)
            P11.Y = CSng(y1)
        End If
        If p2 = 0 Then
            p12.X = CSng(x2)
            p12.Y = CSng(y2)
        End If
        If p1 = 1 Then
            ' The stored position is converted from the mode it was kept in into the current one.
            ' A CurrentX set while in mm therefore still lands in the right place after switching
            ' to inches.
            P11.X = CSng(x1 + convertto(vbCurrentX.scm, vbScaleMode, vbCurrentX.absc, 1))
            P11.Y = CSng(y1 + convertto(vbCurrentX.scm, vbScaleMode, vbCurrentY.ordo, 2))
        End If
        ' A relative end is taken from the start before the factors are applied: x2 = 5 with P11.X
        ' = 20 ends at 25.
        If p2 = 1 Then
            p12.X = CSng(P11.X + x2)
            p12.Y = CSng(P11.Y + y2)
        End If

        ' The factors are applied after relative positions are resolved, so the new current
        ' position is scaled too, and the next relative call starts from the scaled value.
        If initfactors = True Then
            P11.X = P11.X * factorx
            p12.X = p12.X * factorx

            P11.Y = P11.Y * factory
            p12.Y = p12.Y * factory
        End If
        'end manual
        vbCurrentX.absc = p12.X
        vbCurrentX.scm = vbScaleMode
        vbCurrentY.ordo = p12.Y
        vbCurrentY.scm = vbScaleMode
        ' Length - zer - 1 is slot he - 1 on page 0 and the last slot on other pages.
        Pages(PageIndex).Lines(Pages(PageIndex).Lines.Length - zer - 1).uscalemode = vbScaleMode
        Pages(PageIndex).Lines(Pages(PageIndex).Lines.Length - zer - 1).p1 = P11
        Pages(PageIndex).Lines(Pages(PageIndex).Lines.Length - zer - 1).p2 = p12
        Pages(PageIndex).Lines(Pages(PageIndex).Lines.Length - zer - 1).drawcolor = drcolor
        Pages(PageIndex).Lines(Pages(PageIndex).Lines.Length - zer - 1).vblineinfo = CType(p3, VBLineConstants)
        Pages(PageIndex).Lines(Pages(PageIndex).Lines.Length - zer - 1).comments = comment
        Exit Sub
L2:
        Resume Next
    End Sub

    ''' <summary>
    ''' Uses the current draw and fill colours.
    ''' </summary>
    Public Sub Polygon(ByVal nbc As Integer, ByVal npnts As Integer, ByVal mypoints(,) As PointF)
        Polygon(nbc, npnts, Me.currentdrawcolor, Me.currentfillcolor, mypoints)
    End Sub

    ''' <summary>
    ''' Polygons are never preallocated; each call adds one slot. The current fill style is
    ''' recorded, but the fill colour is kept only for solid fill. Other styles store White, which
    ''' the hatched fill in PrintPage uses as its background.
    ''' </summary>
    Public Sub Polygon(ByVal nbc As Integer, ByVal npnts As Integer, ByVal drColor As Color, ByVal flcolor As Color, ByVal myPoints(,) As PointF)
        On Error GoTo L0
        If IsNothing(Pages(PageIndex).Polygons) Then
            ReDim Preserve Pages(PageIndex).Polygons(0)
        Else
            ReDim Preserve Pages(PageIndex).Polygons(Pages(PageIndex).Polygons.Length)
        End If
        ' The colours passed here also become the current colours for later calls.
        currentdrawcolor = drColor
        currentfillcolor = flcolor
        Pages(PageIndex).Polygons(Pages(PageIndex).Polygons.Length - 1).uscalemode = vbScaleMode
        Pages(PageIndex).Polygons(Pages(PageIndex).Polygons.Length - 1).points = myPoints
        Pages(PageIndex).Polygons(Pages(PageIndex).Polygons.Length - 1).npnt = npnts
        Pages(PageIndex).Polygons(Pages(PageIndex).Polygons.Length - 1).nbc = nbc
        Pages(PageIndex).Polygons(Pages(PageIndex).Polygons.Length - 1).drawcolor = drColor
        Pages(PageIndex).Polygons(Pages(PageIndex).Polygons.Length - 1).FillStyle = currentFillStyle
        If currentFillStyle = VB6FillStyleConstants.vb6FSSolid Then
            Pages(PageIndex).Polygons(Pages(PageIndex).Polygons.Length - 1).FillColor = currentfillcolor
        Else
            Pages(PageIndex).Polygons(Pages(PageIndex).Polygons.Length - 1).FillColor = Color.White
        End If
        Exit Sub
L0:
        Resume Next
    End Sub
    Dim hf As Integer
    ''' <summary>
    ''' A full circle: st = 0, fn = 2π and aspect 1, in the current draw colour.
    ''' </summary>
    Public Sub Circle(ByVal P As PointF, ByVal radius As Double, ByVal opt As Short)
        Circle(P, radius, Me.currentdrawcolor, 0, 2 * Math.PI, 1, opt)
    End Sub

    ''' <summary>
    ''' Records a circle or arc. The sweep runs clockwise by |fn - st| from st, in degrees, and the
    ''' fill comes from the current style and colour.
    ''' </summary>
    Public Sub Circle(ByVal P As PointF, ByVal radius As Double, ByVal drColor As Color, ByVal st As Single, ByVal fn As Single, ByVal asp As Single, ByVal opt As Short)
        'List of parameters:
        'P = X and Y position of the center
        'st and fn = start and end positions of the arc
        On Error GoTo L2
        ' Counts circles in the same way he counts lines.
        hf = hf + 1
        ' With opt 1 or 3, P is relative: the stored current position values are added as they
        ' are, without any conversion between scale modes.
        If opt = 1 Or opt = 3 Then
            P.X = CSng(P.X + vbCurrentX.absc)
            P.Y = CSng(P.Y + vbCurrentY.ordo)

        End If
        If initfactors = True Then
            P.X = P.X * factorx
            P.Y = P.Y * factory


        End If
        'end manual changes

        Dim ctr As Integer
        Dim zer As Integer
        ' Negative angles count back from a full turn: -π/2 becomes 3π/2, which is 270 degrees
        ' below.
        If st < 0 Then st = 2 * Math.PI - Math.Abs(st)
        If fn < 0 Then fn = 2 * Math.PI - Math.Abs(fn)
        Dim ct, qt, dt As Single
        ct = CSng(st * 180 / Math.PI) '--> en degrees
        qt = CSng(fn * 180 / Math.PI) '--> en degrees
        ' For example, st = π/2 and fn = π give ct = 90, qt = 180 and dt = 90, so the stored sweep
        ' is -90. Swapping st and fn gives the same dt because of Abs.
        dt = Math.Abs(qt - ct)
        ' Uses the same slot scheme as Line, counted by hf.
        If PageIndex = 0 Then
            If IsNothing(Pages(PageIndex).Circles) Then
                ReDim Pages(0).Circles(Pages(0).dimfigures.nbcircles)
                ctr = Pages(0).Circles.Length
            Else
                ctr = Pages(0).Circles.Length
                If ctr <= hf - 1 Then
                    ReDim Preserve Pages(0).Circles(Pages(0).Circles.Length)
                    ctr = Pages(0).Circles.Length
                End If
            End If
            zer = ctr - hf
            dimfig.nbcirczer = zer
        Else
            zer = 0
            If IsNothing(Pages(PageIndex).Circles) Then
                ReDim Preserve Pages(PageIndex).Circles(0)
            Else
                ReDim Preserve Pages(PageIndex).Circles(Pages(PageIndex).Circles.Length)
            End If
        End If
        objPen = createpen(currentdrawcolor)
        Pages(PageIndex).Circles(Pages(PageIndex).Circles.Length - zer - 1).center = P
        Pages(PageIndex).Circles(Pages(PageIndex).Circles.Length - zer - 1).radius = radius
        Pages(PageIndex).Circles(Pages(PageIndex).Circles.Length - zer - 1).uscalemode = vbScaleMode
        Pages(PageIndex).Circles(Pages(PageIndex).Circles.Length - zer - 1).drawColor = drColor
        ' The fill colour and style are those current at the time of the call.
        Pages(PageIndex).Circles(Pages(PageIndex).Circles.Length - zer - 1).FillColor = currentfillcolor
        Pages(PageIndex).Circles(Pages(PageIndex).Circles.Length - zer - 1).FillStyle = currentFillStyle
        Pages(PageIndex).Circles(Pages(PageIndex).Circles.Length - zer - 1).start = ct
        Pages(PageIndex).Circles(Pages(PageIndex).Circles.Length - zer - 1).sweep = -dt
        Pages(PageIndex).Circles(Pages(PageIndex).Circles.Length - zer - 1).aspect = asp
        Exit Sub
L2:
        Resume Next
    End Sub

    ''' <summary>
    ''' Prints at the current position with the current font, using the fill colour as the text
    ''' colour. supinfo 0 moves to the start of the next line, 1 continues after the text, and 2
    ''' leaves the position where it is.
    ''' </summary>
    Public Sub vbprint(ByVal mystring As String, ByVal supinfo As Short)
        ' The Font object itself is stored. Changing a font property later builds a new Font, so
        ' text already recorded is left as it is.
        Dim afont As Font = Me.InnerFont
        Dim acolor As Color = Me.currentfillcolor
        Dim px, py As Double
        px = vbCurrentX.absc
        py = vbCurrentY.ordo
        Dim myscalemode As Short = vbScaleMode

        Text(mystring, afont, acolor, myscalemode, px, py, supinfo)
    End Sub
    Dim hg As Integer

    ''' <summary>
    ''' Records one text entry and then moves the current position as the separator asks.
    ''' </summary>
    Private Sub Text(ByVal mystring As String, ByVal myfont As Font, ByVal mycolor As Color, ByVal myscalemode As Short, ByVal px As Double, ByVal py As Double, ByVal infosup As Short)
        On Error GoTo L2
        ' Counts texts so that the same slot scheme as Line applies on page 0.
        hg = hg + 1
        Dim ctr As Integer
        Dim zer As Integer
        Dim ge As Graphics

        If PageIndex = 0 Then
            If IsNothing(Pages(PageIndex).Texts) Then
                ReDim Pages(0).Texts(Pages(0).dimfigures.nbtexts)
                ctr = Pages(0).Texts.Length
            Else
                ctr = Pages(0).Texts.Length
                If ctr <= hg - 1 Then
                    ReDim Preserve Pages(0).Texts(Pages(0).Texts.Length)
                    ctr = Pages(0).Texts.Length
                End If
            End If
            zer = ctr - hg
            dimfig.nbtxtzer = zer
        Else
            zer = 0
            If IsNothing(Pages(PageIndex).Texts) Then
                ReDim Preserve Pages(PageIndex).Texts(0)
            Else
                ReDim Preserve Pages(PageIndex).Texts(Pages(PageIndex).Texts.Length)
            End If
        End If
        Pages(PageIndex).Texts(Pages(PageIndex).Texts.Length - zer - 1).atext = mystring
        Pages(PageIndex).Texts(Pages(PageIndex).Texts.Length - zer - 1).afont = myfont
        Pages(PageIndex).Texts(Pages(PageIndex).Texts.Length - zer - 1).acolor = mycolor
        Pages(PageIndex).Texts(Pages(PageIndex).Texts.Length - zer - 1).uscalemode = myscalemode

        Pages(PageIndex).Texts(Pages(PageIndex).Texts.Length - zer - 1).upx = px
        Pages(PageIndex).Texts(Pages(PageIndex).Texts.Length - zer - 1).upy = py

        ' Any other value leaves supvbinfo as Nothing.
        Select Case infosup
            Case 0
                Pages(PageIndex).Texts(Pages(PageIndex).Texts.Length - zer - 1).supvbinfo = ""
            Case 1
                Pages(PageIndex).Texts(Pages(PageIndex).Texts.Length - zer - 1).supvbinfo = ";"
            Case 2
                Pages(PageIndex).Texts(Pages(PageIndex).Texts.Length - zer - 1).supvbinfo = ","
            Case Else
        End Select

        ' Measuring the text needs a Graphics object, which is taken from printergraphics for the
        ' document's printer settings.
        ge = printergraphics(MyDoc.PrinterSettings)

        ' The margin and measured sizes, in hundredths of an inch, are divided by 100 and taken as
        ' inches (mode 5) before conversion into the text's scale mode.
        Select Case infosup
            Case 0
                ' Case 0 acts like a new line: X goes back to the left margin and Y moves down by
                ' the text height. For example, a margin of 100 becomes 1 inch, which mode 6 turns
                ' into 25.4.
                vbCurrentX.absc = convertto(5, myscalemode, PageSetup.Margins.Left / 100, 1)

                vbCurrentX.scm = myscalemode

                vbCurrentY.ordo = vbCurrentY.ordo + convertto(5, myscalemode, ge.MeasureString(mystring, myfont).Height / 100, 2)
                vbCurrentY.scm = myscalemode
            Case 1
                ' Case 1 moves X right by the measured width and leaves Y, so the next vbprint
                ' continues on the same line.
                vbCurrentX.absc = vbCurrentX.absc + convertto(5, myscalemode, ge.MeasureString(mystring, myfont).Width / 100, 1)
                vbCurrentX.scm = myscalemode
                vbCurrentY.ordo = vbCurrentY.ordo
                vbCurrentY.scm = myscalemode
            ' Case 2 leaves the current position unchanged.
            Case 2

            Case Else

        End Select
        Exit Sub
L2:
        Resume Next
    End Sub

    ''' <summary>
    ''' The destination is in the Graphics page unit, which is points when printing, and is not
    ''' converted from the scale mode. The factors scale position and size, and Rectangle rounds
    ''' them to whole numbers.
    ''' </summary>
    Public Sub paintpicture(ByVal picname As String, ByVal dx1 As Single, ByVal dy1 As Single, ByVal dw2 As Single, ByVal dh2 As Single, ByVal comment As String)
        Dim destrect As Rectangle
        If IsNothing(Pages(PageIndex).pictures) Then
            ReDim Preserve Pages(PageIndex).pictures(0)
        Else
            ReDim Preserve Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length)
        End If

        If initfactors = True Then
            dx1 = dx1 * factorx
            dy1 = dy1 * factory
            dw2 = dw2 * factorx
            dh2 = dh2 * factory
        End If
        Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length - 1).picname = picname
        destrect = New Rectangle(dx1, dy1, dw2, dh2)
        Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length - 1).destrect = destrect
        Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length - 1).comments = comment

    End Sub

    ''' <summary>
    ''' The destination is given by two corners. When a corner does not increase, the extent becomes
    ''' negative, and the "backpic" drawing reads that sign as extending toward the left or top
    ''' edge.
    ''' </summary>
    Public Sub paintpicture(ByVal picname As String, ByVal dx1 As Single, ByVal dy1 As Single, ByVal dx2 As Single, ByVal dy2 As Single, ByVal sx1 As Single, ByVal sy1 As Single, ByVal sx2 As Single, ByVal sy2 As Single, ByVal comment As String)
        Dim destrect, srcrect As Rectangle
        If IsNothing(Pages(PageIndex).pictures) Then
            ReDim Preserve Pages(PageIndex).pictures(0)
        Else
            ReDim Preserve Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length)
        End If
        If initfactors = True Then
            dx1 = dx1 * factorx
            dy1 = dy1 * factory
            dx2 = dx2 * factorx
            dy2 = dy2 * factory

        End If
        'end manual changes
        Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length - 1).picname = picname
        destrect = New Rectangle()
        srcrect = New Rectangle()
        destrect.X = dx1
        destrect.Y = dy1
        ' For example, dx1 = 10 and dx2 = 50 give width 40, while dx1 = 50 and dx2 = 10 give -10.
        If dx2 > dx1 Then
            destrect.Width = dx2 - dx1
        Else
            destrect.Width = -Math.Abs(dx2)
        End If
        If dy2 > dy1 Then
            destrect.Height = dy2 - dy1
        Else
            destrect.Height = -Math.Abs(dy2)
        End If
        ' Source extents are the differences between the source corners, in image pixels.
        srcrect.X = sx1
        srcrect.Y = sy1
        srcrect.Width = sx2 - sx1
        srcrect.Height = sy2 - sy1
        Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length - 1).destrect = destrect
        Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length - 1).srcrect = srcrect
        Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length - 1).comments = comment
    End Sub

    ''' <summary>
    ''' The rectangle is used as the destination, scaled by the factors when they are on.
    ''' </summary>
    Public Sub paintpicture(ByVal picname As String, ByVal rect As Rectangle, ByVal comment As String)
        If IsNothing(Pages(PageIndex).pictures) Then
            ReDim Preserve Pages(PageIndex).pictures(0)
        Else
            ReDim Preserve Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length)
        End If
        Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length - 1).picname = picname
        If initfactors = True Then
            rect.X = rect.X * factorx
            rect.Y = rect.Y * factory
            rect.Width = rect.Width * factorx
            rect.Height = rect.Height * factory
        End If
        'end manual changes
        Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length - 1).destrect = rect
        Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length - 1).comments = comment
    End Sub

    ''' <summary>
    ''' No factors are applied here. rect is the part of the image, in pixels, that is mapped onto
    ''' the three points.
    ''' </summary>
    Public Sub paintpicture(ByVal picname As String, ByVal triplet As PointF(), ByVal rect As Rectangle, ByVal comment As String)
        If IsNothing(Pages(PageIndex).pictures) Then
            ReDim Preserve Pages(PageIndex).pictures(0)
        Else
            ReDim Preserve Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length)
        End If
        Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length - 1).picname = picname
        Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length - 1).triplet = triplet
        Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length - 1).srcrect = rect
        Pages(PageIndex).pictures(Pages(PageIndex).pictures.Length - 1).comments = comment
    End Sub

    Dim ht As Integer
    ''' <summary>
    ''' Records a dot as a box of drawwidth by drawwidth around (x, y) in the current scale mode.
    ''' With drawwidth 3, x = 10 and y = 20, the left and top are 8.5 and 18.5, which Rectangle
    ''' rounds to even, giving (8, 18, 3, 3).
    ''' </summary>
    Public Sub pset(ByVal x As Single, ByVal y As Single)
        Dim p1, p2, rleft, rtop, rwidth, rheight, drawextent As Single
        Dim rect As Rectangle
        Dim cent As PointF
        On Error GoTo L5
        ' Counts points for the same slot scheme as Line.
        ht = ht + 1
        Dim ctr As Integer
        Dim zer As Integer
        If PageIndex = 0 Then
            If IsNothing(Pages(PageIndex).points) Then
                ReDim Pages(0).points(Pages(0).dimfigures.nbpoints)
                ctr = Pages(0).points.Length
            Else
                ctr = Pages(0).points.Length
                If ctr <= ht - 1 Then
                    ReDim Preserve Pages(0).points(Pages(0).points.Length)
                    ctr = Pages(0).points.Length
                End If
            End If
            zer = ctr - ht
            dimfig.nbpntzer = zer
        Else
            zer = 0
            If IsNothing(Pages(PageIndex).points) Then
                ReDim Preserve Pages(PageIndex).points(0)
            Else
                ReDim Preserve Pages(PageIndex).points(Pages(PageIndex).points.Length)
            End If
        End If

        ' The box side is drawwidth units of the current scale mode, so its printed size depends
        ' on the mode.
        drawextent = currentdrawwidth
        Select Case drawextent
            Case 1
                p1 = CType(x, Single)
                p2 = CType(y, Single)
                rwidth = 1
                rheight = 1
            Case Else
                p1 = CType(x, Single)
                p2 = CType(y, Single)
                rwidth = drawextent
                rheight = drawextent
        End Select
        rleft = x - rwidth / 2
        rtop = y - rheight / 2

        ' The factors scale the centre, the size and the corner alike.
        If initfactors = True Then
            p1 = p1 * factorx
            rwidth = rwidth * factorx
            rleft = rleft * factorx

            p2 = p2 * factory
            rheight = rheight * factory
            rtop = rtop * factory

        End If
        'end manual changes
        rect = New Rectangle(rleft, rtop, rwidth, rheight)
        cent = New PointF(p1, p2)
        Pages(PageIndex).points(Pages(PageIndex).points.Length - zer - 1).centre = cent
        Pages(PageIndex).points(Pages(PageIndex).points.Length - zer - 1).recta = rect
        Pages(PageIndex).points(Pages(PageIndex).points.Length - zer - 1).drawcolor = currentdrawcolor

        Pages(PageIndex).points(Pages(PageIndex).points.Length - zer - 1).uscalemode = vbScaleMode
        Pages(PageIndex).points(Pages(PageIndex).points.Length - zer - 1).FillColor = currentfillcolor
        Exit Sub
L5:
        Resume Next
    End Sub

    ''' <summary>
    ''' Draws Pages(PageIndex) in the order pictures, lines, circles, polygons, texts, points, so
    ''' each later kind is drawn over the earlier ones.
    ''' </summary>
    Private Sub Printer_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles InnerPrinter.PrintPage
        Dim myPoint As PointF
        Dim mylc, myjc, myjcd, mynbc As Integer
        Dim hs As Short
        Dim x, myy As Double
        Dim polypoints() As PointF
        Dim pen As Pen
        Dim brush As Brush
        Dim solidbrush As SolidBrush
        Dim hatchbrush As System.Drawing.Drawing2D.HatchBrush
        Dim myFF As FillStyleConstants
        Dim pagerect As Rectangle
        Dim radiusx, radiusy, diameter As Double
        Dim TString As String
        Dim printersettings As New System.Drawing.Printing.PageSettings
        Dim scmod As Short
        Dim pagerect2, rectbounds2 As Rectangle
        Dim Lpoints(4), zpoints(4) As PointF
        Dim lx1, ly1, lx2, ly2, ldy, ldx As Single
        Dim mywidth, myheight, ptwidth, ptheight, ptx, pty As Single
        On Error GoTo L11
        ' PageBounds is in hundredths of an inch. Its size becomes prnmawidth and prnmaheight,
        ' which converttoPU then uses for user-scale positions instead of the area found at
        ' construction.
        InnerBounds = e.PageBounds
        ' Mono gives the sheet upright in landscape too, and places text in points whatever the
        ' page unit: the page is turned, and drawn in points (page unit 3, converted below).
        If e.PageSettings.Landscape And InnerBounds.Width < InnerBounds.Height Then InnerBounds = New Rectangle(0, 0, InnerBounds.Height, InnerBounds.Width)
        e.Graphics.PageUnit = GraphicsUnit.Point
        InnerGraphics = e.Graphics
        ' GraphicsUnit.Point casts to 3, so the conversions multiply display units by 0.72: 100
        ' hundredths of an inch become 72 points.
        innerpageunit = CType(e.Graphics.PageUnit, PrinterUnit)
        prnmawidth = InnerBounds.Width
        prnmaheight = InnerBounds.Height
        pen = New Pen(Color.Black)
        solidbrush = New SolidBrush(Color.Black)
        myFF = converttoHS(currentFillStyle)
        Select Case myFF
            Case FillStyleConstants.vbFSHollow
                brush = Nothing
            Case FillStyleConstants.vbFSSolid
                brush = New SolidBrush(currentfillcolor)
            Case Else
                brush = updatehatchbrush(myFF, currentfillcolor, Color.White)
        End Select

        ' This first pass over the lines finds the axis origin before any picture is drawn,
        ' because "backpic" pictures are placed from it. A horizontal line whose comments contain
        ' "-axe Ox" gives oy, and a vertical line with "-axe Oy" gives ox. A marked line that is
        ' not straight gives 0.
        For mylc = 0 To Pages(PageIndex).Lines.Length - 1
            lx1 = converttoPU(Pages(PageIndex).Lines(mylc).uscalemode, _
                Pages(PageIndex).Lines(mylc).p1.X, 1)
            ly1 = converttoPU(Pages(PageIndex).Lines(mylc).uscalemode, _
                Pages(PageIndex).Lines(mylc).p1.Y, 2)
            lx2 = converttoPU(Pages(PageIndex).Lines(mylc).uscalemode, _
                Pages(PageIndex).Lines(mylc).p2.X, 1)
            ly2 = converttoPU(Pages(PageIndex).Lines(mylc).uscalemode, _
                Pages(PageIndex).Lines(mylc).p2.Y, 2)
            ldy = ly2 - ly1
            ldx = lx2 - lx1
            If InStr(Pages(PageIndex).Lines(mylc).comments, "-axe Ox") > 0 Then
                If ly1 = ly2 Then
                    myaxpositions.oy = ly1
                Else
                    myaxpositions.oy = 0
                End If
            End If
            If InStr(Pages(PageIndex).Lines(mylc).comments, "-axe Oy") > 0 Then
                If lx1 = lx2 Then
                    myaxpositions.ox = lx1
                Else
                    myaxpositions.ox = 0
                End If

            End If

        Next
        If False And withpictures = 1 Or True Then
            If Not IsNothing(Pages(PageIndex).pictures) Then
                For mylc = 0 To Pages(PageIndex).pictures.Length - 1
                    ' Each picture is loaded from the file named in picname when the page prints.
                    Dim im As Image = Image.FromFile(Pages(PageIndex).pictures(mylc).picname)
                    Dim filepix = im.PixelFormat
                    ' The rectangle DrawImage calls take the whole image, in pixels, as the source.
                    Dim myrect As New Rectangle(0, 0, im.Width, im.Height)
                    Dim myrect1 As Rectangle
                    ' A "backpic" covers the page from the axis origin in the direction of its
                    ' recorded extent's sign. With ox = 200 and a width of 800, a positive width
                    ' gives X 200 and W 600, while a negative one gives W -200 and so X 0 and W
                    ' 200. The same applies vertically.
                    If Pages(PageIndex).pictures(mylc).comments = "backpic" Then
                        myrect1 = New Rectangle()
                        myrect1.X = Me.myaxpositions.ox
                        myrect1.Y = Me.myaxpositions.oy
                        If Pages(PageIndex).pictures(mylc).destrect.Width > 0 Then
                            myrect1.Width = prnmawidth - Me.myaxpositions.ox
                        Else
                            myrect1.Width = -Me.myaxpositions.ox
                        End If
                        If Pages(PageIndex).pictures(mylc).destrect.Height > 0 Then
                            myrect1.Height = prnmaheight - Me.myaxpositions.oy
                        Else
                            myrect1.Height = -Me.myaxpositions.oy
                        End If
                        If myrect1.Width < 0 Then
                            myrect1.X = 0
                            myrect1.Width = Math.Abs(myrect1.Width)
                        End If
                        If myrect1.Height < 0 Then
                            myrect1.Y = 0
                            myrect1.Height = Math.Abs(myrect1.Height)
                        End If

                        e.Graphics.DrawImage(im, myrect1, myrect, GraphicsUnit.Pixel)
                    ElseIf Not IsNothing(Pages(PageIndex).pictures(mylc).triplet) Then
                        ' A triplet gives the destination's upper-left, upper-right and lower-left
                        ' corners, for the source rectangle recorded with it.
                        e.Graphics.DrawImage(im, Pages(PageIndex).pictures(mylc).triplet, Pages(PageIndex).pictures(mylc).srcrect, GraphicsUnit.Pixel)
                    Else
                        e.Graphics.DrawImage(im, Pages(PageIndex).pictures(mylc).destrect, myrect, GraphicsUnit.Pixel)
                    End If
                Next
            End If
        End If
        If "N" = "O" And withlines = 1 Or 1 Then
            If Not IsNothing(Pages(PageIndex).Lines) Then
                ' Stops at the last written slot, using the count of empty slots that Line saved.
                For mylc = 0 To Pages(PageIndex).Lines.Length - 1 - dimfig.nblnzer
                    lx1 = converttoPU(Pages(PageIndex).Lines(mylc).uscalemode, _
                        Pages(PageIndex).Lines(mylc).p1.X, 1)
                    ly1 = converttoPU(Pages(PageIndex).Lines(mylc).uscalemode, _
                        Pages(PageIndex).Lines(mylc).p1.Y, 2)
                    lx2 = converttoPU(Pages(PageIndex).Lines(mylc).uscalemode, _
                        Pages(PageIndex).Lines(mylc).p2.X, 1)
                    ly2 = converttoPU(Pages(PageIndex).Lines(mylc).uscalemode, _
                        Pages(PageIndex).Lines(mylc).p2.Y, 2)
                    ldy = ly2 - ly1
                    ldx = lx2 - lx1
                    ' Lines of zero length after conversion, such as a Line to the current point,
                    ' are skipped.
                    If ldy = 0 And ldx = 0 Then
                        Continue For
                    End If
                    If InStr(Pages(PageIndex).Lines(mylc).comments, "-axe Ox") > 0 Then
                        If ly1 = ly2 Then
                            myaxpositions.ox = ly1
                        Else
                            myaxpositions.ox = 0
                        End If
                    End If
                    If InStr(Pages(PageIndex).Lines(mylc).comments, "-axe Oy") > 0 Then
                        If lx1 = lx2 Then
                            myaxpositions.oy = lx1
                        Else
                            myaxpositions.oy = 0
                        End If

                    End If

                    pen.Color = Pages(PageIndex).Lines(mylc).drawcolor
                    solidbrush.Color = Pages(PageIndex).Lines(mylc).fillcolor
                    Select Case Pages(PageIndex).Lines(mylc).vblineinfo
                        Case VBLineConstants.vbLCnull
                            e.Graphics.DrawLine(pen, _
                                lx1, ly1, _
                                lx2, ly2)
                        Case VBLineConstants.vbLCB
                            ' The box runs from the first corner with signed extents, rounded to
                            ' whole points by Rectangle.
                            pagerect2 = _
                                New Rectangle(lx1, ly1, _
                                            ldx, ldy)
                            e.Graphics.DrawRectangle(pen, pagerect2)
                        Case VBLineConstants.vbLCBF
                            pagerect2 = _
                                New Rectangle(lx1, ly1, _
                                            ldx, ldy)
                            e.Graphics.DrawRectangle(pen, pagerect2)
                            ' A filled box uses the fill style and colour current when printing,
                            ' not those current when Line was called.
                            If currentFillStyle = VB6FillStyleConstants.vb6FSSolid Then
                                solidbrush.Color = Pages(PageIndex).Lines(mylc).drawcolor
                                e.Graphics.FillRectangle(New SolidBrush(Me.currentfillcolor), pagerect2)
                            Else
                                ' converttoHS maps the VB6 style to values 0 to 5, which match
                                ' HatchStyle Horizontal through DiagonalCross. For example, style
                                ' 6 gives vbFSCross 4, which is HatchStyle.Cross, drawn in the
                                ' fill colour on white.
                                hs = CShort(currentFillStyle)
                                hatchbrush = updatehatchbrush(hs, _
                                    Me.currentfillcolor, Color.White)

                                e.Graphics.FillRectangle(New System.Drawing.Drawing2D.HatchBrush(converttoHS(hs), Me.currentfillcolor, Color.White), pagerect2)

                            End If
                        Case VBLineConstants.vbLCX
                            ' Lpoints 1 to 4 are the four corners. zpoints walks round them and
                            ' back to the first, so DrawLines draws the rectangle's outline.
                            Lpoints(1).X = lx1
                            Lpoints(2).X = lx2
                            Lpoints(3).X = lx1
                            Lpoints(4).X = lx2
                            Lpoints(1).Y = ly1
                            Lpoints(2).Y = ly1
                            Lpoints(3).Y = ly2
                            Lpoints(4).Y = ly2
                            zpoints(0) = Lpoints(1)
                            zpoints(1) = Lpoints(2)
                            zpoints(2) = Lpoints(4)
                            zpoints(3) = Lpoints(3)
                            zpoints(4) = Lpoints(1)
                            e.Graphics.DrawLines(pen, zpoints)
                    End Select
                Next
            End If
        End If
        If "N" = "O" And withcircles = 1 Or 1 Then
            If Not IsNothing(Pages(PageIndex).Circles) Then
                ' Stops at the last written circle, like the line loop.
                For mylc = 0 To Pages(PageIndex).Circles.Length - 1 - dimfig.nbcirczer
                    ' The radius is a length: the converted origin is taken off, so a user scale's
                    ' left and top do not change it.
                    radiusx = converttoPU(Pages(PageIndex).Circles(mylc).uscalemode, _
                        Pages(PageIndex).Circles(mylc).radius, 1) - converttoPU(Pages(PageIndex).Circles(mylc).uscalemode, 0, 1)
                    radiusy = converttoPU(Pages(PageIndex).Circles(mylc).uscalemode, _
                        Pages(PageIndex).Circles(mylc).radius, 2) - converttoPU(Pages(PageIndex).Circles(mylc).uscalemode, 0, 2)
                    ' The circle's own recorded mode, taken as is: printing leaves the current
                    ' position and scale fields as they are.
                    scmod = Pages(PageIndex).Circles(mylc).uscalemode
                    myPoint.X = CSng(converttoPU(scmod, _
                        Pages(PageIndex).Circles(mylc).center.X, 1))
                    myPoint.Y = CSng(converttoPU(scmod, _
                        Pages(PageIndex).Circles(mylc).center.Y, 2))
                    ' The diameter is the sum of the two converted radii and is used as both width
                    ' and height. A 10 mm radius gives about 28.35 points on each axis and a
                    ' square of 56.7 points.
                    diameter = radiusx + radiusy

                    If diameter = 0 Then
                        Continue For
                    End If
                    pagerect = New Rectangle(myPoint.X - radiusx, _
                                            myPoint.Y - radiusy, _
                                            diameter, diameter)
                    pen.Color = Pages(PageIndex).Circles(mylc).drawColor
                    ' Only a start of 0 with a sweep of exactly -360 after rounding takes the
                    ' ellipse path. Anything else is drawn as a pie.
                    If CInt(Pages(PageIndex).Circles(mylc).start) <> 0 Or _
                        Not (CInt(Pages(PageIndex).Circles(mylc).sweep) = -360) Then
                        e.Graphics.DrawPie(pen, pagerect, Pages(PageIndex).Circles(mylc).start, Pages(PageIndex).Circles(mylc).sweep)
                    Else
                        e.Graphics.DrawEllipse(pen, pagerect)
                    End If

                    ' Transparent circles keep only the outline.
                    If Pages(PageIndex).Circles(mylc).FillStyle = VB6FillStyleConstants.vb6FSTransparent Then
                        Continue For
                    End If
                    ' Solid fill uses the colour recorded with the circle. The hatched branch
                    ' below uses the fillcolor property, which is the colour current at print
                    ' time, on white.
                    If Pages(PageIndex).Circles(mylc).FillStyle = VB6FillStyleConstants.vb6FSSolid Then
                        If CInt(Pages(PageIndex).Circles(mylc).start) <> 0 Or _
                        Not (CInt(Pages(PageIndex).Circles(mylc).sweep) = -360) Then

                            e.Graphics.FillPie(New SolidBrush(Pages(PageIndex).Circles(mylc).FillColor), _
                            pagerect, Pages(PageIndex).Circles(mylc).start, Pages(PageIndex).Circles(mylc).sweep)
                        Else
                            e.Graphics.FillEllipse(New SolidBrush(Pages(PageIndex).Circles(mylc).FillColor), pagerect)
                        End If



                    Else
                        hs = CShort(Pages(PageIndex).Circles(mylc).FillStyle)
                        If CInt(Pages(PageIndex).Circles(mylc).start) <> 0 Or _
                            Not (CInt(Pages(PageIndex).Circles(mylc).sweep) = -360) Then
                            e.Graphics.FillPie(New System.Drawing.Drawing2D.HatchBrush(converttoHS(hs),
                            fillcolor, Color.White), pagerect, Pages(PageIndex).Circles(mylc).start, Pages(PageIndex).Circles(mylc).sweep)
                        Else
                            e.Graphics.FillEllipse(New System.Drawing.Drawing2D.HatchBrush(converttoHS(hs),
                           fillcolor, Color.White), pagerect)
                        End If

                    End If
                Next
            End If
        End If
        If False And withpolygons = 1 Or True Then
            If Not IsNothing(Pages(PageIndex).Polygons) Then
                For mylc = 0 To Pages(PageIndex).Polygons.Length - 1
                    myjcd = Pages(PageIndex).Polygons(mylc).npnt
                    mynbc = Pages(PageIndex).Polygons(mylc).nbc
                    scmod = Pages(PageIndex).Polygons(mylc).uscalemode
                    ' Each row is converted into npnt + 1 points, indices 0 to npnt.
                    ReDim polypoints(myjcd)
                    For f = 1 To mynbc
                        For myjc = 0 To myjcd
                            polypoints(myjc).X = converttoPU(scmod, _
                                Pages(PageIndex).Polygons(mylc).points(f, myjc).X, 1)
                            polypoints(myjc).Y = converttoPU(scmod, _
                                Pages(PageIndex).Polygons(mylc).points(f, myjc).Y, 2)
                            ' The last converted point is kept here, which is what ICurrentX and
                            ' ICurrentY report.
                            intCurrentX = polypoints(myjc).X
                            intCurrentY = polypoints(myjc).Y
                        Next
                    ' Each row is a polygon of its own, drawn and filled before the next.
                    pen.Color = Pages(PageIndex).Polygons(mylc).drawcolor
                    e.Graphics.DrawPolygon(pen, polypoints)
                    If Pages(PageIndex).Polygons(mylc).FillStyle = VB6FillStyleConstants.vb6FSTransparent Then
                        Continue For
                    End If
                    If Pages(PageIndex).Polygons(mylc).FillStyle = VB6FillStyleConstants.vb6FSSolid Then

                        e.Graphics.FillPolygon(New SolidBrush(Pages(PageIndex).Polygons(mylc).FillColor), polypoints)
                    Else
                        ' Hatched polygons draw the hatch lines in the draw colour over the
                        ' recorded fill colour, which is White unless the fill was solid.
                        hs = CShort(Pages(PageIndex).Polygons(mylc).FillStyle)
                        e.Graphics.FillPolygon(New System.Drawing.Drawing2D.HatchBrush( _
                            converttoHS(hs), Pages(PageIndex).Polygons(mylc).drawcolor, _
                            Pages(PageIndex).Polygons(mylc).FillColor), polypoints)
                    End If
                    Next
                Next
            End If
        End If
        If False And withtexts = 1 Or True Then
            If Not IsNothing(Pages(PageIndex).Texts) Then
                ' Stops at the last written text slot.
                For mylc = 0 To Pages(PageIndex).Texts.Length - 1 - dimfig.nbtxtzer
                    ' Slots never written hold Nothing. In VB a string compared with = Nothing is
                    ' also true for "", so empty strings are skipped too.
                    If Pages(PageIndex).Texts(mylc).atext = Nothing Then
                        Continue For
                    End If
                    TString = Pages(PageIndex).Texts(mylc).supvbinfo
                    solidbrush.Color = Pages(PageIndex).Texts(mylc).acolor
                    ' Both branches convert with the text's own recorded mode.
                    If Not (Pages(PageIndex).Texts(mylc).uscalemode = vbScaleMode) Then
                        scmod = Pages(PageIndex).Texts(mylc).uscalemode
                        x = converttoPU(scmod, Pages(PageIndex).Texts(mylc).upx, 1)
                        myy = converttoPU(scmod, Pages(PageIndex).Texts(mylc).upy, 2)
                    Else
                        x = converttoPU(Pages(PageIndex).Texts(mylc).uscalemode, Pages(PageIndex).Texts(mylc).upx, 1)
                        myy = converttoPU(Pages(PageIndex).Texts(mylc).uscalemode, Pages(PageIndex).Texts(mylc).upy, 2)

                    End If
                    e.Graphics.DrawString(Pages(PageIndex).Texts(mylc).atext, Pages(PageIndex).Texts(mylc).afont, solidbrush, CSng(x), CSng(myy))
                Next
            End If
        End If
        If "N" = "O" And withpoints = 1 Or 1 Then
            If Not IsNothing(Pages(PageIndex).points) Then
                For mylc = 0 To Pages(PageIndex).points.Length - 1 - dimfig.nbpntzer
                    ' Left and top are converted as positions. Width and height are converted as
                    ' lengths by subtracting the converted 0, so a user scale's origin is not
                    ' counted into the size.
                    mywidth = converttoPU(Pages(PageIndex).points(mylc).uscalemode, Pages(PageIndex).points(mylc).recta.Left, 1)
                    myheight = converttoPU(Pages(PageIndex).points(mylc).uscalemode, Pages(PageIndex).points(mylc).recta.Top, 2)
                    ptwidth = converttoPU(Pages(PageIndex).points(mylc).uscalemode, Pages(PageIndex).points(mylc).recta.Width, 1) - converttoPU(Pages(PageIndex).points(mylc).uscalemode, 0, 1)
                    ptheight = converttoPU(Pages(PageIndex).points(mylc).uscalemode, Pages(PageIndex).points(mylc).recta.Height, 2) - converttoPU(Pages(PageIndex).points(mylc).uscalemode, 0, 2)
                    ptx = converttoPU(Pages(PageIndex).points(mylc).uscalemode, Pages(PageIndex).points(mylc).centre.X, 1)
                    pty = converttoPU(Pages(PageIndex).points(mylc).uscalemode, Pages(PageIndex).points(mylc).centre.Y, 2)
                    'end manual changes
                    If ptwidth = 0 And ptheight = 0 Then
                        ' Skipped only when both sizes convert to zero.
                        Continue For
                    End If
                    rectbounds2 = New Rectangle(mywidth, myheight, ptwidth, ptheight)
                    ' A new pen is made for each point in its recorded draw colour. Points are
                    ' outlined, not filled.
                    pen = New Pen(Pages(PageIndex).points(mylc).drawcolor)
                    e.Graphics.DrawEllipse(pen, rectbounds2)
                Next
            End If
        End If
        Exit Sub
L11:
        Resume Next

    End Sub

    ''' <summary>
    ''' The last polygon point printed, or 10 mm before any, converted into the current scale mode.
    ''' </summary>
    Public ReadOnly Property ICurrentX() As Double
        Get
            Return convertfromPU(Me.vbScaleMode, intCurrentX, 1)
        End Get
    End Property

    Public ReadOnly Property ICurrentY() As Double
        Get
            Return convertfromPU(Me.vbScaleMode, intCurrentY, 2)
        End Get
    End Property
    ''' <summary>
    ''' Get returns the stored value as it is. It is in the current mode unless scales has changed
    ''' the mode since, because scales does not convert the position. Set tags the value with the
    ''' current mode.
    ''' </summary>
    Public Property CurrentX() As Double
        Get
            Return Me.vbCurrentX.absc

            'end manual changes
        End Get
        Set(ByVal Value As Double)
            Me.vbCurrentX.absc = Value
            Me.vbCurrentX.scm = Me.vbScaleMode

            'end manual changes
        End Set
    End Property

    Public Property CurrentY() As Double
        Get
            Return Me.vbCurrentY.ordo

            'end manual changes
        End Get
        Set(ByVal Value As Double)
            Me.vbCurrentY.ordo = Value
            Me.vbCurrentY.scm = Me.vbScaleMode

            'end manual changes
        End Set
    End Property

    ''' <summary>
    ''' Setting the mode converts the current position from the old mode into the new one, then
    ''' retags it. For example, 25.4 in mm mode becomes 1 in inch mode. The scale width, height,
    ''' left and top are not converted here.
    ''' </summary>
    Public Property ScaleMode() As Short
        Get
            Return vbScaleMode
        End Get
        Set(ByVal Value As Short)
            vbCurrentX.absc = convertto(Me.vbScaleMode, Value, vbCurrentX.absc, 1)
            vbCurrentY.ordo = convertto(Me.vbScaleMode, Value, vbCurrentY.ordo, 2)
            vbCurrentX.scm = Value
            vbCurrentY.scm = Value
            vbScaleMode = Value

            'end manual changes
        End Set
    End Property

    ''' <summary>
    ''' Only stored and returned.
    ''' </summary>
    Public Property Resolution() As Short
        Get
            Return CurrentResolution
        End Get
        Set(ByVal Value As Short)
            CurrentResolution = Value
        End Set
    End Property

    Public Property fillcolor() As Color
        Get
            Return currentfillcolor
        End Get
        Set(ByVal Value As Color)
            currentfillcolor = Value
        End Set
    End Property

    Public Property color() As Color
        Get
            Return currentdrawcolor
        End Get
        Set(ByVal Value As Color)
            currentdrawcolor = Value
        End Set
    End Property
    Public Property vbfillstyle() As VB6FillStyleConstants
        Get
            Return currentFillStyle
        End Get
        Set(ByVal Value As VB6FillStyleConstants)
            currentFillStyle = Value

        End Set
    End Property

    Public Property vbdrawstyle() As VBDrawStyleConstants
        Get
            Return currentdrawstyle
        End Get
        Set(ByVal Value As VBDrawStyleConstants)
            currentdrawstyle = Value
        End Set
    End Property

    Public Property drawwidth() As Short
        Get
            Return currentdrawwidth
        End Get
        Set(ByVal Value As Short)
            currentdrawwidth = Value
        End Set
    End Property
    'end manual changes

    Public ReadOnly Property hdc() As Integer
        Get
            Return Innerhdc
        End Get
    End Property

    ''' <summary>
    ''' The last printed page bounds in hundredths of an inch. It is zero before any page has
    ''' printed.
    ''' </summary>
    Public ReadOnly Property height() As Single
        Get
            Return InnerBounds.Height
        End Get
    End Property

    Public ReadOnly Property width() As Single
        Get
            Return InnerBounds.Width
        End Get
    End Property


    Public Function ConvertToPixelsX(ByVal num As Double) As Double
        ' Only twips mode (1) is converted, and every other mode returns num unchanged.
        Return IIf(Me.ScaleMode = 1, Compatibility.VB6.Support.TwipsToPixelsX(num), num)
        'end manual changes
    End Function
    Public Function ConvertToPixelsY(ByVal num As Double) As Double
        Return IIf(Me.ScaleMode = 1, Compatibility.VB6.Support.TwipsToPixelsY(num), num)
        'end manual changes
    End Function

    ''' <summary>
    ''' Maps a VB6 fill style onto FillStyleConstants: VB6 4 gives the backward diagonal and 5 the
    ''' forward one. Any other value falls through and returns the default 0, vbFSHorizontal.
    ''' </summary>
    Public Function converttoHS(ByVal fillstyle As Short) As FillStyleConstants
        Select Case fillstyle
            Case 0
                Return FillStyleConstants.vbFSSolid
            Case 1
                Return FillStyleConstants.vbFSHollow
            Case 6
                Return FillStyleConstants.vbFSCross
            Case 7
                Return FillStyleConstants.vbFSDiagonalCross
            Case 4
                Return FillStyleConstants.vbFSBackwardDiagonal
            Case 5
                Return FillStyleConstants.vbFSForwardDiagonal
            Case 2
                Return FillStyleConstants.vbFSHorizontal
            Case 3
                Return FillStyleConstants.vbFSvertical
        End Select
    End Function
    'end manual changes

    Public Function converttoPU(ByVal curSM As Short, ByVal aposition As Double, ByVal axis As Short) As Double
        ' First turns a value in mode curSM into display units (hundredths of an inch), then into
        ' the Graphics page unit. For example, 1440 twips, 72 points and 1 inch each become 100,
        ' and 10 mm becomes 39.37, which in points becomes 28.35.
        Dim asposition As Single = 0
        Dim mywidth, myheight As Single
        On Error GoTo L0
        'Conversion to "PageUnit"
        'if the comming points are in the system of the user
        If prnmawidth = 0 Then
            mywidth = prnwidth
        Else
            mywidth = prnmawidth
        End If
        If prnmaheight = 0 Then
            myheight = prnheight
        Else
            myheight = prnmaheight
        End If
        Select Case curSM
            Case 0 'user scale
                ' With scaleleft 0, scalewidth 100 and a width of 800, position 25 gives 200. With
                ' scaleleft 50, position 75 gives the same 200.
                If axis = 1 Then asposition = CSng(((aposition - vbscaleleft) / vbscalewidth) * CDbl(mywidth))
                If axis = 2 Then asposition = CSng(((aposition - vbscaletop) / vbscaleheight) * CDbl(myheight))
            Case 1 'twips scale
                asposition = CSng(aposition / 14.4)
            Case 2 'points scale
                asposition = CSng(aposition / 0.72)
            Case 3 'pixels scale
                ' Pixels go through the screen's twips per pixel from the compatibility library.
                If axis = 1 Then asposition = CSng(aposition * Compatibility.VB6.Support.TwipsPerPixelX / 14.4)
                If axis = 2 Then asposition = CSng(aposition * Compatibility.VB6.Support.TwipsPerPixelY / 14.4)
            Case 4 'char scale
                'depends on font info - if bold or italic affects the whole length
                If axis = 1 Then asposition = CSng(aposition * 120 / 14.4)
                If axis = 2 Then asposition = CSng(aposition * 240 / 14.4)
            Case 5 'inches scale
                asposition = CSng(PrinterUnitConvert.Convert(aposition * 254, PrinterUnit.TenthsOfAMillimeter, PrinterUnit.Display))
            Case 6 'milimeters
                asposition = CSng(PrinterUnitConvert.Convert(aposition * 10, PrinterUnit.TenthsOfAMillimeter, PrinterUnit.Display))
            Case 7 'centimeters
                asposition = CSng(PrinterUnitConvert.Convert(aposition * 100, PrinterUnit.TenthsOfAMillimeter, PrinterUnit.Display))
        End Select
        'The above conversion is in display unit
        Select Case innerpageunit
            Case PrinterUnit.Display
            Case PrinterUnit.ThousandthsOfAnInch
                asposition = asposition
            Case PrinterUnit.HundredthsOfAMillimeter
            Case PrinterUnit.TenthsOfAMillimeter
                asposition = asposition / 100 * 72
            Case GraphicsUnit.Inch
                asposition = asposition / 100
            Case GraphicsUnit.Document
            Case GraphicsUnit.Millimeter
                asposition = asposition * 25.4 / 100
        End Select
        Return CType(asposition, Double)
L0:
        Resume Next
    End Function

    ''' <summary>
    ''' Does the inverse of each step of converttoPU: display units into mode curSM, then the
    ''' page-unit factor reversed. For example, 100 display units give 1440 in twips mode and 1 in
    ''' inch mode while the page unit is Display.
    ''' </summary>
    Public Function convertfromPU(ByVal curSM As Short, ByVal aposition As Double, ByVal axis As Short) As Double
        'converts PageUnit into ScaleMode

        Dim asposition As Single = 0
        Dim mywidth, myheight As Single
        On Error GoTo L0
        If prnmawidth = 0 Then
            mywidth = prnwidth
        Else
            mywidth = prnmawidth
        End If
        If prnmaheight = 0 Then
            myheight = prnheight
        Else
            myheight = prnmaheight
        End If
        Select Case curSM
            Case 0 'user scale
                If axis = 1 Then asposition = CSng((aposition / mywidth) * CDbl(vbscalewidth))
                If axis = 2 Then asposition = CSng((aposition / myheight) * CDbl(vbscaleheight))
            Case 1 'twips scale
                asposition = CSng(aposition * 14.4)
            Case 2 'points scale
                asposition = CSng(aposition * 0.72)
            Case 3 'pixels scale
                If axis = 1 Then asposition = CSng(aposition / Compatibility.VB6.Support.TwipsPerPixelX * 14.4)
                If axis = 2 Then asposition = CSng(aposition / Compatibility.VB6.Support.TwipsPerPixelY * 14.4)

            Case 4 'char scale
                If axis = 1 Then asposition = CSng(aposition / 120 * 14.4)
                If axis = 2 Then asposition = CSng(aposition / 240 * 14.4)
            Case 5 'inches scale
                asposition = CSng(PrinterUnitConvert.Convert(aposition, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter))
                asposition = asposition / 254
            Case 6 'milimeters
                asposition = CSng(PrinterUnitConvert.Convert(aposition, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter))
                asposition = asposition / 10
            Case 7 'centimeters
                asposition = CSng(PrinterUnitConvert.Convert(aposition, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter))
                asposition = asposition / 100
        End Select
        Select Case innerpageunit
            Case PrinterUnit.Display
            Case PrinterUnit.ThousandthsOfAnInch
                asposition = asposition
            Case PrinterUnit.HundredthsOfAMillimeter
            Case PrinterUnit.TenthsOfAMillimeter
                asposition = asposition * 100 / 72
            Case GraphicsUnit.Inch
                asposition = asposition * 100
            Case GraphicsUnit.Document
            Case GraphicsUnit.Millimeter
                asposition = asposition / 25.4 * 100
        End Select
        Return CType(asposition, Double)
L0:
        Resume Next
    End Function

    ''' <summary>
    ''' Goes through page units. Outside the user scale, the page-unit factors of the two halves
    ''' cancel, so 25.4 mm gives 1 inch whether or not a page is printing.
    ''' </summary>
    Public Function convertto(ByVal asmfrom As Short, ByVal asmto As Short, ByVal aposit As Double, ByVal aaxis As Short) As Double
        'Suppose the comming values from the more used scale mode, the user scale mode (initial value) (we consider the y Axis inverted !)
        On Error GoTo L0
        Dim posit, asposit As Double

        'We convert aposit into PageUnit
        posit = converttoPU(asmfrom, aposit, aaxis)

        'We make the iverse transformation (from PU to scale mode normal: y axis done)


        asposit = convertfromPU(asmto, posit, aaxis)
        'the returning valeu is in the scale mode chosen
        Return CType(asposit, Double)
L0:
        Resume Next
    End Function

    ''' <summary>
    ''' Converts the current position and the four scale values from the current mode into asm,
    ''' retags the position and returns asm. The mode field itself is set only by ScaleMode and
    ''' scales.
    ''' </summary>
    Public Function changesm(ByVal asm As Short) As Short
        On Error GoTo L0
        'The current coordinates and the scales are redifined

        vbCurrentX.absc = convertto(Me.vbScaleMode, asm, vbCurrentX.absc, 1)
        vbCurrentX.scm = asm
        vbCurrentY.ordo = convertto(Me.vbScaleMode, asm, vbCurrentY.ordo, 2)
        vbCurrentY.scm = asm
        'unscaling procedure*
        changescales(asm)

        Return asm
L0:
        Resume Next
    End Function

    Public Property scaleheight() As Single
        Get
            Return vbscaleheight
        End Get
        Set(ByVal Value As Single)
            ' The new value is stored first, so changescales converts it too, reading it as a
            ' value in the current mode.
            vbscaleheight = Value
            If vbScaleMode <> 0 Then changesm(VBScaleModeConstants.vbuserdef)
        End Set
    End Property

    Public Property scalewidth() As Single
        Get
            Return vbscalewidth
        End Get
        Set(ByVal Value As Single)
            vbscalewidth = Value
            If vbScaleMode <> 0 Then changesm(VBScaleModeConstants.vbuserdef)
        End Set
    End Property

    Public Property scaletop() As Single
        Get
            Return vbscaletop
        End Get
        Set(ByVal Value As Single)
            vbscaletop = Value
            If vbScaleMode <> 0 Then changesm(VBScaleModeConstants.vbuserdef)
        End Set
    End Property
    Public Property scaleleft() As Single
        Get
            Return vbscaleleft
        End Get
        Set(ByVal Value As Single)
            vbscaleleft = Value
            If vbScaleMode <> 0 Then changesm(VBScaleModeConstants.vbuserdef)
        End Set
    End Property

    ''' <summary>
    ''' Sets the user scale directly, without converting the current position. After scales(100,
    ''' 100, 0, 0), a Line to (50, 50) ends in the middle of the page area used for the user scale.
    ''' </summary>
    Public Sub scales(ByVal w As Single, ByVal h As Single, ByVal l As Single, ByVal t As Single)
        vbscalewidth = w
        vbscaleheight = h
        vbscaletop = t
        vbscaleleft = l
        vbScaleMode = VBScaleModeConstants.vbuserdef
    End Sub

    Public Enum VBScaleModeConstants As Short
        vbuserdef = 0
        vbtwips = 1
        vbpoint = 2
        vbpixels = 3
        vbchar = 4
        vbinch = 5
        vbmillimeter = 6
        vbcentimeter = 7
    End Enum

    Public Enum VBDrawStyleConstants
        vbDSSolid = 1
        vbDSTransparent = 0
        vbDSDash = 2
        vbDSDot = 3
        vbDSDashDot = 4
        vbDSDashDotDot = 5
        vbDSinSolid = 6
    End Enum

    Public Enum VBLineConstants
        vbLCnull = 0
        vbLCB = 1
        vbLCBF = 2
        vbLCX = 3
    End Enum

    Public Enum VB6FillStyleConstants As Short
        vb6FSSolid = 0
        vb6FSTransparent = 1
        vb6HorizontalLine = 2
        vb6VerticalLine = 3
        vb6Diagonal = 4
        vb6InversDiagonal = 5
        vb6Cross = 6
        vb6DiagonalCross = 7
    End Enum

    Public Enum FillStyleConstants As Short
        vbFSHollow = -2
        vbFSSolid = -1
        vbFSHorizontal = 0
        vbFSvertical = 1
        vbFSForwardDiagonal = 2
        vbFSBackwardDiagonal = 3
        vbFSCross = 4
        vbFSDiagonalCross = 5
    End Enum

    ''' <summary>
    ''' Transparent and inside-solid both become solid lines.
    ''' </summary>
    Public Function translatedrawstyle(ByVal ds As VBDrawStyleConstants) As Dashstyle
        Select Case ds
            Case VBDrawStyleConstants.vbDSSolid
                translatedrawstyle = Dashstyle.solid
            Case VBDrawStyleConstants.vbDSTransparent
                translatedrawstyle = Dashstyle.solid
            Case VBDrawStyleConstants.vbDSDash
                translatedrawstyle = Dashstyle.dash
            Case VBDrawStyleConstants.vbDSDot
                translatedrawstyle = Dashstyle.dot
            Case VBDrawStyleConstants.vbDSDashDot
                translatedrawstyle = Dashstyle.dashdot
            Case VBDrawStyleConstants.vbDSDashDotDot
                translatedrawstyle = Dashstyle.dashdotdot
            Case VBDrawStyleConstants.vbDSinSolid
                translatedrawstyle = Dashstyle.solid
        End Select
    End Function
    Public Enum Dashstyle
        solid = System.Drawing.Drawing2D.DashStyle.Solid
        dash = System.Drawing.Drawing2D.DashStyle.Dash
        dot = System.Drawing.Drawing2D.DashStyle.Dot
        dashdot = System.Drawing.Drawing2D.DashStyle.DashDot
        dashdotdot = System.Drawing.Drawing2D.DashStyle.DashDotDot
        custom = System.Drawing.Drawing2D.DashStyle.Custom
    End Enum
    ''' <summary>
    ''' Creates a new Pen differentiated by color, width and dash style to be used at the drawing step.
    ''' </summary>
    ''' <param name="color">The pen color</param>    
    ''' <returns>The new edited pen.</returns>
    Public Function createpen(ByVal color As Color) As System.Drawing.Pen

        ' The width is in the Graphics page unit, which is points when printing.
        Dim mypen = New System.Drawing.Pen(color, currentdrawwidth)
        mypen.DashStyle = translatedrawstyle(Me.currentdrawstyle)
        createpen = mypen
    End Function
    'end manual changes


    'Font properties modified
    ''' <summary>
    ''' Returns or sets a value that indicates whether the font is bold or not.
    ''' </summary>
    ''' <value>A boolean value that turns the font into bold or not</value>    
    Public Property fontbold() As Boolean
        Get
            ' Each font setter rebuilds InnerFont from the face, size and style. InnerFont starts
            ' at size 10 while InnerFontSize starts at 8, so the first font change gives size 8.
            Return (InnerFontStyle And FontStyle.Bold) <> 0
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                InnerFontStyle = InnerFontStyle Or FontStyle.Bold
            Else
                InnerFontStyle = InnerFontStyle And (Not FontStyle.Bold)
            End If
            updatefont()
        End Set
    End Property
    ''' <summary>
    ''' Returns or sets a value that indicates whether the font is intalic or not.
    ''' </summary>
    ''' <value>A boolean value that turns the font into intalic or not</value>    
    Public Property fontitalic() As Boolean
        Get
            Return (InnerFontStyle And FontStyle.Italic) <> 0
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                InnerFontStyle = InnerFontStyle Or FontStyle.Italic
            Else
                InnerFontStyle = InnerFontStyle And (Not FontStyle.Italic)
            End If
            updatefont()
        End Set
    End Property
    ''' <summary>
    ''' Returns or sets a value that indicates whether the font is underlined.
    ''' </summary>
    ''' <value>A boolean value for underlining the font</value>    
    Public Property fontunderline() As Boolean
        Get
            Return (InnerFontStyle And FontStyle.Underline) <> 0
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                InnerFontStyle = InnerFontStyle Or FontStyle.Underline
            Else
                InnerFontStyle = InnerFontStyle And (Not FontStyle.Underline)
            End If
            updatefont()
        End Set
    End Property
    ''' <summary>
    ''' Returns or sets the size of the font in points.
    ''' </summary>
    ''' <value>The font size to be changed in points</value>    
    Public Property fontsize() As Single
        Get
            Return InnerFontSize
        End Get
        Set(ByVal Value As Single)
            InnerFontSize = Value
            updatefont()
        End Set
    End Property
    ''' <summary>
    ''' Sets or returns the layout to be used for the page: portrait or landscape
    ''' </summary>
    ''' <value>An emun value of values: vbportrait or vblandscape</value>
    Public Property orientation() As pageorientation
        Get
            Return innerorientation
        End Get
        Set(ByVal Value As pageorientation)
            ' Only stored. The constructor fixed PageSetup and the print sizes from it, so setting
            ' it later changes neither.
            innerorientation = Value
        End Set
    End Property
    ''' <summary>
    '''  Sets or returns the name of the font
    ''' </summary>
    ''' <value>A standard font name to be set: arial, courier, etc.</value>    
    Public Property vbfontname() As String
        Get
            Return InnerFontFace
        End Get
        Set(ByVal Value As String)
            InnerFontFace = Value
            updatefont()
        End Set
    End Property
    'end manual changes
    Private Sub updatefont()
        Dim myfont As Font
        ' A new Font each time, so texts recorded earlier keep their own Font.
        myfont = New Font(InnerFontFace, InnerFontSize, InnerFontStyle)
        InnerFont = myfont
        'end manual changes
    End Sub
    Private Function updatehatchbrush(ByVal afillstyle As VBDrawStyleConstants, ByVal afillcolor As Color, ByVal acolor As Color) As Drawing2D.HatchBrush
        Dim hathbrush As System.Drawing.Drawing2D.HatchBrush
        ' The style number is cast straight to HatchStyle, so callers must pass a HatchStyle value
        ' such as converttoHS returns.
        hathbrush = New System.Drawing.Drawing2D.HatchBrush(CType(afillstyle, System.Drawing.Drawing2D.HatchStyle), afillcolor, acolor)
        Return hathbrush
    End Function
    'end manual changes
    Private Function ispaar(ByRef v As Short) As Short

        ' Even values return True as Short, which is -1, and odd values return 0: 4 gives -1 and 5
        ' gives 0.
        If v / 2 = v \ 2 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub changescales(ByVal mysm As VBScaleModeConstants)
        ' Heights and top convert on the Y axis, and width and left on the X axis, from the
        ' current mode into mysm.
        vbscaleheight = CSng(convertto(Me.vbScaleMode, mysm, vbscaleheight, 2))
        vbscalewidth = CSng(convertto(Me.vbScaleMode, mysm, vbscalewidth, 1))
        vbscaletop = CSng(convertto(Me.vbScaleMode, mysm, vbscaletop, 2))
        vbscaleleft = CSng(convertto(Me.vbScaleMode, mysm, vbscaleleft, 1))
    End Sub
    ''' <summary>
    ''' Names for the scale modes. Values outside 0 to 7 return Nothing, as in the three name
    ''' functions below.
    ''' </summary>
    Private Function smtostr(ByVal vbscalemode As Short) As String
        Select Case vbscalemode
            Case 0
                Return "userdef"
            Case 1
                Return "twips"
            Case 2
                Return "points"
            Case 3
                Return "pixel"
            Case 4
                Return "char"
            Case 5
                Return "inch"
            Case 6
                Return "mm"
            Case 7
                Return "cm"
        End Select
    End Function
    Private Function putostr(ByVal pageunit As Short) As String
        Select Case pageunit
            Case 0
                Return "display"
            Case 1
                Return "thousandsofinch"
            Case 2
                Return "hundredsofmm"
            Case 3
                Return "tenthofmm"
            Case 4, 5, 6, 7, 8, 9
                Return "undef"
        End Select
    End Function
    Private Function gutostr(ByVal pageunit As Short) As String
        Select Case pageunit
            Case 0
                Return "world"
            Case 1
                Return "display"
            Case 2
                Return "pixel"
            Case 3
                Return "point"
            Case 4
                Return "inch"
            Case 5
                Return "document"
            Case 6
                Return "millimeter"
            Case 7, 8, 9
                Return "undef"
        End Select
    End Function
    Private Function litostr(ByVal lineinf As Short) As String
        Select Case lineinf
            Case 0
                Return "vbLCnull"
            Case 1
                Return "vbLCB"
            Case 2
                Return "vbLCBF"
            Case 3
                Return "vbLCX"
        End Select
    End Function
    ''' <summary>
    ''' From this call on, Line, Circle, pset and the first three paintpicture overloads multiply X
    ''' by factrx and Y by factry when recording. For example, factors(2, 0.5) turns (10, 10) into
    ''' (20, 5). Polygons, texts and triplet pictures are not scaled.
    ''' </summary>
    Public Sub factors(ByVal factrx As Single, ByVal factry As Single)
        factorx = factrx
        factory = factry
        Me.initfactors = True
    End Sub
    'end manual changes
End Class
