Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.xignite.www
    
    ''' <summary>
    ''' The XmlType namespace on this class and every class below must equal the namespace the
    ''' service uses in its messages. If they differ, incoming child elements do not bind and every
    ''' property silently keeps its default. Option Strict Off covers the whole file, so implicit
    ''' narrowing conversions, such as Double to Integer, compile here without a cast.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class ChartBinary
        Inherits Common
        
        ''' <summary>
        ''' The bytes travel inside one element as base64 text, so every 3 bytes become 4
        ''' characters; for example, 300 bytes become 400 characters. A Nothing array leaves the
        ''' element out, and a response without it leaves Nothing here, so test before reading
        ''' Length.
        ''' </summary>
        Private byteArrayField() As Byte
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Property ByteArray() As Byte()
            Get
                ' The stored array itself is returned, not a copy. Writing to it through the
                ' returned reference changes this object.
                Return Me.byteArrayField
            End Get
            Set
                ' The caller's array is kept by reference. Later writes to that array show up here
                ' and in the next serialization.
                Me.byteArrayField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CurrencyChartIntraday)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(HistoricalChart)),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class StockChart
        Inherits Common
        
        ''' <summary>
        ''' StockChart is the base of CurrencyChartIntraday and HistoricalChart. The two XmlInclude
        ''' attributes let the serializer write and read those subclasses, tagged with xsi:type,
        ''' where a StockChart is declared. Removing one makes serializing that subclass through a
        ''' StockChart reference throw InvalidOperationException. Design is written after Common's
        ''' members and before any subclass member.
        ''' </summary>
        Private designField As ChartDesign
        
        '''<remarks/>
        Public Property Design() As ChartDesign
            Get
                ' The getter returns the ChartDesign instance stored on this chart, not a copy.
                ' Setting a property such as ColorGrid on the returned object therefore changes
                ' what this chart sends next, without calling the setter again. When a response
                ' has no Design element, this returns Nothing, so test it before reading any
                ' design value through it.
                Return Me.designField
            End Get
            Set
                ' Assigning Nothing drops the Design element from the output, because a Nothing
                ' reference member is left out rather than written as an empty element. If one
                ' ChartDesign is given to two charts, both share it, and a later change to it
                ' reaches both messages.
                Me.designField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class ChartDesign
        Inherits Common
        
        ''' <summary>
        ''' ChartDesign has no constructor. Until a property is set, every Boolean is False, every
        ''' number is 0 and every String is Nothing. Numeric and Boolean members have no Specified
        ''' companion, so they are always written, and 0 and False reach the service as real values
        ''' rather than "unset". Only Nothing strings are left out.
        ''' </summary>
        Private secureField As Boolean
        
        ''' <summary>
        ''' TextTitle, TextHeader, TextFooter and the other Text members are captions passed through
        ''' unchanged. Characters such as &lt; and &amp; can be set as plain text, because the XML
        ''' writer escapes them on output and the reader restores them on input. No length limit or
        ''' trimming is applied here, so leading and trailing spaces are kept.
        ''' </summary>
        Private textTitleField As String
        
        ''' <summary>
        ''' TextHeader is stored apart from TextTitle and from the Title property on the chart
        ''' subclasses. Setting one never sets another, and each one that is not Nothing is written
        ''' under its own element.
        ''' </summary>
        Private textHeaderField As String
        
        Private textFooterField As String
        
        Private textPriceLineField As String
        
        Private textVolumeBarField As String
        
        Private textHighestField As String
        
        Private textLowestField As String
        
        Private textOpenField As String
        
        Private textCloseField As String
        
        ''' <summary>
        ''' TextUp and TextDown are captions kept apart from the ShowUpVariation and
        ''' ShowDownVariation switches. A caption that is not Nothing is still written when its
        ''' switch is False, because no member here reads another.
        ''' </summary>
        Private textUpField As String
        
        Private textDownField As String
        
        ''' <summary>
        ''' The Color members are ordinary strings. Nothing in this class parses them or checks
        ''' their format, so whatever text is set is exactly what ColorBackground and its sibling
        ''' elements carry. Two members that look related, such as ColorGrid and
        ''' ColorHorizontalGrid, are separate fields, and setting one leaves the other Nothing.
        ''' </summary>
        Private colorBackgroundField As String
        
        Private colorBackWallField As String
        
        Private colorVolumeBackWallField As String
        
        ''' <summary>
        ''' On reading, the Boolean text "true", "false", "1" or "0" is accepted. Any other text,
        ''' such as "yes", makes the whole Deserialize call throw InvalidOperationException instead
        ''' of leaving this member False. On writing, the value is produced as "true" or "false".
        ''' </summary>
        Private showVolumeBackWallField As Boolean
        
        Private colorHighlightField As String
        
        Private colorPriceLineField As String
        
        Private colorVolumeBarField As String
        
        Private colorVolumeBarFillField As String
        
        Private colorHighField As String
        
        Private colorStickUpField As String
        
        Private colorStickLowField As String
        
        Private colorConstantField As String
        
        Private colorLowField As String
        
        Private colorPointField As String
        
        Private colorTitleField As String
        
        Private colorFooterField As String
        
        Private colorHeaderField As String
        
        Private colorAxisField As String
        
        Private colorGridField As String
        
        Private colorFontsField As String
        
        Private colorStripeField As String
        
        Private colorOpenField As String
        
        Private colorCloseField As String
        
        Private colorVerticalGridField As String
        
        Private colorHorizontalGridField As String
        
        ''' <summary>
        ''' ColorUp and ColorDown are separate from ColorStickUp and ColorStickLow and from
        ''' ColorHigh and ColorLow. Each is its own string with no fallback between them, so setting
        ''' ColorUp does not give ColorStickUp a value.
        ''' </summary>
        Private colorUpField As String
        
        Private colorDownField As String
        
        Private colorHighLowLineField As String
        
        ''' <summary>
        ''' ColorCollection is a single String, not an array. Several colors have to be packed into
        ''' one text in a form the receiving side understands, and this class neither splits nor
        ''' checks that text.
        ''' </summary>
        Private colorCollectionField As String
        
        ''' <summary>
        ''' This member has the type LinePattern rather than String, so how the value is written and
        ''' which incoming text is accepted depend on that type, not on this class.
        ''' GridVerticalStyle uses the same type but is stored separately, so the two grid
        ''' directions can differ.
        ''' </summary>
        Private gridHorizontalStyleField As LinePattern
        
        Private gridVerticalStyleField As LinePattern
        
        ''' <summary>
        ''' Integer values are written and read as invariant-culture digits, so 2 becomes "2"
        ''' whatever the thread culture is. Incoming text beyond the Integer range, such as
        ''' 3000000000, makes deserialization throw rather than wrap to a negative number. The
        ''' horizontal and vertical widths are independent, so both must be set for a uniform grid.
        ''' </summary>
        Private gridHorizontalWidthField As Integer
        
        Private gridVerticalWidthField As Integer
        
        ''' <summary>
        ''' ColorFrame, FrameBorder and FrameType describe the image frame, but they are three
        ''' unrelated storage slots. Setting FrameType does not fill in a color or border, and a
        ''' border string is sent whether or not a frame type is chosen.
        ''' </summary>
        Private colorFrameField As String
        
        ''' <summary>
        ''' FrameBorder is a String even though it sits among numeric settings. Under Option Strict
        ''' Off, assigning the number 2 converts it to the text "2", which is then sent as text with
        ''' no numeric check.
        ''' </summary>
        Private frameBorderField As String
        
        ''' <summary>
        ''' FormatPriceLine, FormatVolume and FormatDate are carried as text only. Nothing in this
        ''' file applies them, so they do not change how any Double or date string here is read,
        ''' stored or compared.
        ''' </summary>
        Private formatPriceLineField As String
        
        Private formatVolumeField As String
        
        Private formatDateField As String
        
        ''' <summary>
        ''' GradeBackwall spells "wall" in lower case, while ColorBackWall uses a capital W. Element
        ''' names match case-sensitively, so a rename that changes either spelling stops that value
        ''' binding, and it silently reads back as False or Nothing.
        ''' </summary>
        Private gradeBackgroundField As Boolean
        
        Private gradeBackwallField As Boolean
        
        ''' <summary>
        ''' WaterMark is text, and the three WaterMark Integers after it are stored on their own.
        ''' They start at 0 and are sent even when WaterMark is Nothing, and nothing here links the
        ''' margins or the transparency to whether a watermark is set.
        ''' </summary>
        Private waterMarkField As String
        
        Private waterMarkTopMarginField As Integer
        
        Private waterMarkLeftMarginField As Integer
        
        ''' <summary>
        ''' No range is enforced. A value such as -10 or 500 is stored and sent exactly as given,
        ''' and any limit is left to whatever reads the message.
        ''' </summary>
        Private waterMarkTransparencyField As Integer
        
        ''' <summary>
        ''' PointSize is the only Single in this class, so it keeps about 7 significant digits;
        ''' 1.23456789 comes back as 1.234568.
        ''' </summary>
        Private pointSizeField As Single
        
        Private stackVariationLabelsField As Boolean
        
        Private showAxisLabelInLegendField As Boolean
        
        ''' <summary>
        ''' Under Option Strict Off, a string assigned here is converted at run time, so "3" becomes
        ''' 3. A string such as "thick" throws InvalidCastException at the assignment itself, not
        ''' later during serialization.
        ''' </summary>
        Private lineWidthField As Integer
        
        ''' <summary>
        ''' SplitPercent and ZoomPercent are Integer. Under Option Strict Off a Double assigned here
        ''' is rounded to even, so 12.5 becomes 12 and 13.5 becomes 14.
        ''' </summary>
        Private splitPercentField As Integer
        
        ''' <summary>
        ''' ShowHigh through ShowLegend are eight separate Boolean switches stored with no
        ''' dependency between them. Turning ShowVolume off does not clear ColorVolumeBar or
        ''' FormatVolume, which are still sent whenever they are not Nothing.
        ''' </summary>
        Private showHighField As Boolean
        
        Private showLowField As Boolean
        
        Private showOpenField As Boolean
        
        Private showCloseField As Boolean
        
        Private showVolumeField As Boolean
        
        Private showUpVariationField As Boolean
        
        Private showDownVariationField As Boolean
        
        Private showLegendField As Boolean
        
        ''' <summary>
        ''' VariationYear is an Integer, not a date type, and it starts at 0. That 0 is sent like
        ''' any other value, and no range of years is checked.
        ''' </summary>
        Private variationYearField As Integer
        
        ''' <summary>
        ''' VolumeDivider is only stored. No arithmetic in this class uses it, so a value of 0
        ''' raises no division error here, and negatives are kept as given.
        ''' </summary>
        Private volumeDividerField As Integer
        
        ''' <summary>
        ''' The two text offsets are plain Integers with no bounds. A negative offset is stored and
        ''' sent unchanged, and the volume offset does not affect the price offset or the reverse.
        ''' </summary>
        Private volumeTextOffsetField As Integer
        
        Private priceTextOffsetField As Integer
        
        ''' <summary>
        ''' FrameType, Projection and LightScheme get their types from ImageFrameType,
        ''' PredefinedProjection and PredefinedLightModel. Their defaults and accepted text come
        ''' from those types, and this class only stores and returns what is assigned.
        ''' </summary>
        Private frameTypeField As ImageFrameType
        
        Private projectionField As PredefinedProjection
        
        ''' <summary>
        ''' The four margins are independent Integers with no range check, so negatives are stored
        ''' as given. Unlike Height and Width, they are whole numbers: 7.5 assigned from a Double
        ''' without a cast becomes 8, because halves round to the even neighbour.
        ''' </summary>
        Private marginTopField As Integer
        
        Private marginBottomField As Integer
        
        Private marginLeftField As Integer
        
        Private marginRightField As Integer
        
        ''' <summary>
        ''' FontFamily is a name string, while each FontSize member is an Integer. A size of 10.5
        ''' assigned without a cast becomes 10, and 11.5 becomes 12, because both round to the even
        ''' neighbour. FontFamily is not checked against any installed font here.
        ''' </summary>
        Private fontFamilyField As String
        
        Private fontSizeHeaderField As Integer
        
        Private fontSizeFooterField As Integer
        
        ''' <summary>
        ''' These are Double, while CurrencyChartIntraday and HistoricalChart carry their own
        ''' Integer Width and Height. The two pairs are separate values.
        ''' </summary>
        Private heightField As Double
        
        Private widthField As Double
        
        Private zoomPercentField As Integer
        
        Private legendBoxField As Boolean
        
        ''' <summary>
        ''' ColorLegendBackground and ColorLegendBorder relate to LegendBox and ShowLegend by name
        ''' only. Each is sent whenever it is not Nothing, even when LegendBox and ShowLegend are
        ''' both False.
        ''' </summary>
        Private colorLegendBackgroundField As String
        
        Private colorLegendBorderField As String
        
        ''' <summary>
        ''' The legend positions are Integer, so a position computed as 12.7 is stored as 13, and
        ''' 12.3 as 12, when it is assigned from a Double.
        ''' </summary>
        Private legendVerticalPositionField As Integer
        
        Private legendHorizontalPositionField As Integer
        
        ''' <summary>
        ''' The setter only records the flag. Assigning True starts nothing in this class; the value
        ''' matters only once the object is serialized and sent.
        ''' </summary>
        Private reloadField As Boolean
        
        Private showPriceChartLabelsField As Boolean
        
        ''' <summary>
        ''' TickPrecision has the type TickPeriod, while the next member, TickPeriods, is a plain
        ''' Integer count. The names differ by one letter, so check which one a change is meant for.
        ''' </summary>
        Private tickPrecisionField As TickPeriod
        
        ''' <summary>
        ''' TickPeriods starts at 0, and that 0 is sent as a real count. No minimum or maximum is
        ''' applied.
        ''' </summary>
        Private tickPeriodsField As Integer
        
        ''' <summary>
        ''' WaterMarkHorizontalAlign uses HorzAlign. No member in this class aligns the watermark
        ''' vertically; the only vertical setting for it is the WaterMarkTopMargin Integer.
        ''' </summary>
        Private waterMarkHorizontalAlignField As HorzAlign
        
        Private lightSchemeField As PredefinedLightModel
        
        Private fontSizeLegendField As Integer
        
        Private fontSizeAxesField As Integer
        
        Private fontSizeTitleField As Integer
        
        ''' <summary>
        ''' The ten DaysFor values are 0 until set and are sent even when 0. Each is stored on its
        ''' own, and any ordering between them is left to the caller.
        ''' </summary>
        Private daysForHourDisplayField As Integer
        
        Private daysForDayDisplayField As Integer
        
        Private daysForWeekDisplayField As Integer
        
        Private daysForBiWeeklyDisplayField As Integer
        
        Private daysForMonthDisplayField As Integer
        
        Private daysForQuarterDisplayField As Integer
        
        Private daysForSemiAnnualDisplayField As Integer
        
        Private daysForAnnualDisplayField As Integer
        
        Private daysForBiAnnualDisplayField As Integer
        
        Private daysForPentaAnnualDisplayField As Integer
        
        '''<remarks/>
        Public Property Secure() As Boolean
            Get
                ' Every accessor in ChartDesign is a bare read or write of its own field, with no
                ' validation, event or side effect. A value read back is therefore exactly the
                ' last value stored or deserialized.
                Return Me.secureField
            End Get
            Set
                ' The setters notify nothing, so code that copies a ChartDesign's values elsewhere
                ' must read them again after a change. No change event exists to subscribe to.
                Me.secureField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TextTitle() As String
            Get
                Return Me.textTitleField
            End Get
            Set
                Me.textTitleField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TextHeader() As String
            Get
                Return Me.textHeaderField
            End Get
            Set
                Me.textHeaderField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TextFooter() As String
            Get
                Return Me.textFooterField
            End Get
            Set
                Me.textFooterField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TextPriceLine() As String
            Get
                Return Me.textPriceLineField
            End Get
            Set
                Me.textPriceLineField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TextVolumeBar() As String
            Get
                Return Me.textVolumeBarField
            End Get
            Set
                Me.textVolumeBarField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TextHighest() As String
            Get
                Return Me.textHighestField
            End Get
            Set
                Me.textHighestField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TextLowest() As String
            Get
                Return Me.textLowestField
            End Get
            Set
                Me.textLowestField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TextOpen() As String
            Get
                Return Me.textOpenField
            End Get
            Set
                Me.textOpenField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TextClose() As String
            Get
                Return Me.textCloseField
            End Get
            Set
                Me.textCloseField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TextUp() As String
            Get
                Return Me.textUpField
            End Get
            Set
                Me.textUpField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TextDown() As String
            Get
                Return Me.textDownField
            End Get
            Set
                Me.textDownField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorBackground() As String
            Get
                ' The getter returns the string reference held in the field. Strings are
                ' immutable, so a caller cannot change this design through the returned value and
                ' must use the setter instead.
                Return Me.colorBackgroundField
            End Get
            Set
                Me.colorBackgroundField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorBackWall() As String
            Get
                Return Me.colorBackWallField
            End Get
            Set
                Me.colorBackWallField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorVolumeBackWall() As String
            Get
                Return Me.colorVolumeBackWallField
            End Get
            Set
                Me.colorVolumeBackWallField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ShowVolumeBackWall() As Boolean
            Get
                Return Me.showVolumeBackWallField
            End Get
            Set
                Me.showVolumeBackWallField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorHighlight() As String
            Get
                Return Me.colorHighlightField
            End Get
            Set
                Me.colorHighlightField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorPriceLine() As String
            Get
                Return Me.colorPriceLineField
            End Get
            Set
                Me.colorPriceLineField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorVolumeBar() As String
            Get
                Return Me.colorVolumeBarField
            End Get
            Set
                Me.colorVolumeBarField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorVolumeBarFill() As String
            Get
                Return Me.colorVolumeBarFillField
            End Get
            Set
                Me.colorVolumeBarFillField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorHigh() As String
            Get
                Return Me.colorHighField
            End Get
            Set
                Me.colorHighField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorStickUp() As String
            Get
                Return Me.colorStickUpField
            End Get
            Set
                Me.colorStickUpField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorStickLow() As String
            Get
                Return Me.colorStickLowField
            End Get
            Set
                Me.colorStickLowField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorConstant() As String
            Get
                Return Me.colorConstantField
            End Get
            Set
                Me.colorConstantField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorLow() As String
            Get
                Return Me.colorLowField
            End Get
            Set
                Me.colorLowField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorPoint() As String
            Get
                Return Me.colorPointField
            End Get
            Set
                Me.colorPointField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorTitle() As String
            Get
                Return Me.colorTitleField
            End Get
            Set
                Me.colorTitleField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorFooter() As String
            Get
                Return Me.colorFooterField
            End Get
            Set
                Me.colorFooterField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorHeader() As String
            Get
                Return Me.colorHeaderField
            End Get
            Set
                Me.colorHeaderField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorAxis() As String
            Get
                Return Me.colorAxisField
            End Get
            Set
                Me.colorAxisField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorGrid() As String
            Get
                Return Me.colorGridField
            End Get
            Set
                Me.colorGridField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorFonts() As String
            Get
                Return Me.colorFontsField
            End Get
            Set
                Me.colorFontsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorStripe() As String
            Get
                Return Me.colorStripeField
            End Get
            Set
                Me.colorStripeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorOpen() As String
            Get
                Return Me.colorOpenField
            End Get
            Set
                Me.colorOpenField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorClose() As String
            Get
                Return Me.colorCloseField
            End Get
            Set
                Me.colorCloseField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorVerticalGrid() As String
            Get
                Return Me.colorVerticalGridField
            End Get
            Set
                Me.colorVerticalGridField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorHorizontalGrid() As String
            Get
                Return Me.colorHorizontalGridField
            End Get
            Set
                Me.colorHorizontalGridField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorUp() As String
            Get
                Return Me.colorUpField
            End Get
            Set
                Me.colorUpField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorDown() As String
            Get
                Return Me.colorDownField
            End Get
            Set
                Me.colorDownField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorHighLowLine() As String
            Get
                Return Me.colorHighLowLineField
            End Get
            Set
                Me.colorHighLowLineField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorCollection() As String
            Get
                Return Me.colorCollectionField
            End Get
            Set
                Me.colorCollectionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GridHorizontalStyle() As LinePattern
            Get
                ' The getter returns whatever LinePattern value was last stored, or that type's
                ' default if nothing was ever assigned or received.
                Return Me.gridHorizontalStyleField
            End Get
            Set
                Me.gridHorizontalStyleField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GridVerticalStyle() As LinePattern
            Get
                Return Me.gridVerticalStyleField
            End Get
            Set
                Me.gridVerticalStyleField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GridHorizontalWidth() As Integer
            Get
                ' Returns the stored Integer, which is 0 on a new ChartDesign. A caller cannot
                ' tell an unset width from an explicit 0, because both look identical here and in
                ' the message.
                Return Me.gridHorizontalWidthField
            End Get
            Set
                Me.gridHorizontalWidthField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GridVerticalWidth() As Integer
            Get
                Return Me.gridVerticalWidthField
            End Get
            Set
                Me.gridVerticalWidthField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorFrame() As String
            Get
                Return Me.colorFrameField
            End Get
            Set
                Me.colorFrameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FrameBorder() As String
            Get
                Return Me.frameBorderField
            End Get
            Set
                Me.frameBorderField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FormatPriceLine() As String
            Get
                Return Me.formatPriceLineField
            End Get
            Set
                Me.formatPriceLineField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FormatVolume() As String
            Get
                Return Me.formatVolumeField
            End Get
            Set
                Me.formatVolumeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FormatDate() As String
            Get
                Return Me.formatDateField
            End Get
            Set
                Me.formatDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GradeBackground() As Boolean
            Get
                Return Me.gradeBackgroundField
            End Get
            Set
                Me.gradeBackgroundField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GradeBackwall() As Boolean
            Get
                Return Me.gradeBackwallField
            End Get
            Set
                Me.gradeBackwallField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WaterMark() As String
            Get
                Return Me.waterMarkField
            End Get
            Set
                Me.waterMarkField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WaterMarkTopMargin() As Integer
            Get
                Return Me.waterMarkTopMarginField
            End Get
            Set
                Me.waterMarkTopMarginField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WaterMarkLeftMargin() As Integer
            Get
                Return Me.waterMarkLeftMarginField
            End Get
            Set
                Me.waterMarkLeftMarginField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WaterMarkTransparency() As Integer
            Get
                Return Me.waterMarkTransparencyField
            End Get
            Set
                Me.waterMarkTransparencyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PointSize() As Single
            Get
                Return Me.pointSizeField
            End Get
            Set
                ' Under Option Strict Off, assigning a Double here narrows it to Single without a
                ' cast. The narrowed value, not the original Double, is what this getter returns
                ' and what gets sent.
                Me.pointSizeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StackVariationLabels() As Boolean
            Get
                Return Me.stackVariationLabelsField
            End Get
            Set
                Me.stackVariationLabelsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ShowAxisLabelInLegend() As Boolean
            Get
                Return Me.showAxisLabelInLegendField
            End Get
            Set
                Me.showAxisLabelInLegendField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LineWidth() As Integer
            Get
                Return Me.lineWidthField
            End Get
            Set
                Me.lineWidthField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SplitPercent() As Integer
            Get
                Return Me.splitPercentField
            End Get
            Set
                ' No bound is applied, so 150 or -5 is stored as given. The name suggests a
                ' percentage, but nothing here limits it to 0 through 100.
                Me.splitPercentField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ShowHigh() As Boolean
            Get
                Return Me.showHighField
            End Get
            Set
                Me.showHighField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ShowLow() As Boolean
            Get
                Return Me.showLowField
            End Get
            Set
                Me.showLowField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ShowOpen() As Boolean
            Get
                Return Me.showOpenField
            End Get
            Set
                Me.showOpenField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ShowClose() As Boolean
            Get
                Return Me.showCloseField
            End Get
            Set
                Me.showCloseField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ShowVolume() As Boolean
            Get
                Return Me.showVolumeField
            End Get
            Set
                Me.showVolumeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ShowUpVariation() As Boolean
            Get
                Return Me.showUpVariationField
            End Get
            Set
                Me.showUpVariationField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ShowDownVariation() As Boolean
            Get
                Return Me.showDownVariationField
            End Get
            Set
                Me.showDownVariationField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ShowLegend() As Boolean
            Get
                Return Me.showLegendField
            End Get
            Set
                Me.showLegendField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VariationYear() As Integer
            Get
                ' Returns the Integer as stored. Because it is not a date, arithmetic such as
                ' adding years needs no conversion, but nothing checks that the result is a
                ' sensible year.
                Return Me.variationYearField
            End Get
            Set
                Me.variationYearField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VolumeDivider() As Integer
            Get
                Return Me.volumeDividerField
            End Get
            Set
                Me.volumeDividerField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VolumeTextOffset() As Integer
            Get
                Return Me.volumeTextOffsetField
            End Get
            Set
                Me.volumeTextOffsetField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PriceTextOffset() As Integer
            Get
                Return Me.priceTextOffsetField
            End Get
            Set
                Me.priceTextOffsetField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FrameType() As ImageFrameType
            Get
                Return Me.frameTypeField
            End Get
            Set
                Me.frameTypeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Projection() As PredefinedProjection
            Get
                Return Me.projectionField
            End Get
            Set
                Me.projectionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MarginTop() As Integer
            Get
                Return Me.marginTopField
            End Get
            Set
                Me.marginTopField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MarginBottom() As Integer
            Get
                Return Me.marginBottomField
            End Get
            Set
                Me.marginBottomField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MarginLeft() As Integer
            Get
                Return Me.marginLeftField
            End Get
            Set
                Me.marginLeftField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MarginRight() As Integer
            Get
                Return Me.marginRightField
            End Get
            Set
                Me.marginRightField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FontFamily() As String
            Get
                Return Me.fontFamilyField
            End Get
            Set
                Me.fontFamilyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FontSizeHeader() As Integer
            Get
                Return Me.fontSizeHeaderField
            End Get
            Set
                Me.fontSizeHeaderField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FontSizeFooter() As Integer
            Get
                Return Me.fontSizeFooterField
            End Get
            Set
                Me.fontSizeFooterField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Height() As Double
            Get
                ' Returns the Double unchanged, so fractions survive: 300.5 stays 300.5 here,
                ' while the same value put into CurrencyChartIntraday.Height would be stored as
                ' 300.
                Return Me.heightField
            End Get
            Set
                Me.heightField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Width() As Double
            Get
                ' The value is a Double. Converting it with CInt for a pixel count rounds halves
                ' to even, so 640.5 becomes 640 and 641.5 becomes 642, while Math.Floor gives 640
                ' and 641. Pick the conversion deliberately.
                Return Me.widthField
            End Get
            Set
                Me.widthField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ZoomPercent() As Integer
            Get
                Return Me.zoomPercentField
            End Get
            Set
                Me.zoomPercentField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LegendBox() As Boolean
            Get
                Return Me.legendBoxField
            End Get
            Set
                Me.legendBoxField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorLegendBackground() As String
            Get
                Return Me.colorLegendBackgroundField
            End Get
            Set
                Me.colorLegendBackgroundField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ColorLegendBorder() As String
            Get
                Return Me.colorLegendBorderField
            End Get
            Set
                Me.colorLegendBorderField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LegendVerticalPosition() As Integer
            Get
                Return Me.legendVerticalPositionField
            End Get
            Set
                Me.legendVerticalPositionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LegendHorizontalPosition() As Integer
            Get
                Return Me.legendHorizontalPositionField
            End Get
            Set
                Me.legendHorizontalPositionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Reload() As Boolean
            Get
                Return Me.reloadField
            End Get
            Set
                Me.reloadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ShowPriceChartLabels() As Boolean
            Get
                Return Me.showPriceChartLabelsField
            End Get
            Set
                Me.showPriceChartLabelsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TickPrecision() As TickPeriod
            Get
                ' Returns the stored TickPeriod value. It is read and written independently of
                ' TickPeriods, so changing the precision does not rescale the count.
                Return Me.tickPrecisionField
            End Get
            Set
                Me.tickPrecisionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TickPeriods() As Integer
            Get
                Return Me.tickPeriodsField
            End Get
            Set
                Me.tickPeriodsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WaterMarkHorizontalAlign() As HorzAlign
            Get
                Return Me.waterMarkHorizontalAlignField
            End Get
            Set
                Me.waterMarkHorizontalAlignField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LightScheme() As PredefinedLightModel
            Get
                Return Me.lightSchemeField
            End Get
            Set
                Me.lightSchemeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FontSizeLegend() As Integer
            Get
                Return Me.fontSizeLegendField
            End Get
            Set
                Me.fontSizeLegendField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FontSizeAxes() As Integer
            Get
                Return Me.fontSizeAxesField
            End Get
            Set
                Me.fontSizeAxesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FontSizeTitle() As Integer
            Get
                Return Me.fontSizeTitleField
            End Get
            Set
                Me.fontSizeTitleField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DaysForHourDisplay() As Integer
            Get
                ' Each DaysFor getter returns its own Integer, starting at 0. A value read here
                ' never comes from any other DaysFor member.
                Return Me.daysForHourDisplayField
            End Get
            Set
                Me.daysForHourDisplayField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DaysForDayDisplay() As Integer
            Get
                Return Me.daysForDayDisplayField
            End Get
            Set
                Me.daysForDayDisplayField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DaysForWeekDisplay() As Integer
            Get
                Return Me.daysForWeekDisplayField
            End Get
            Set
                Me.daysForWeekDisplayField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DaysForBiWeeklyDisplay() As Integer
            Get
                Return Me.daysForBiWeeklyDisplayField
            End Get
            Set
                Me.daysForBiWeeklyDisplayField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DaysForMonthDisplay() As Integer
            Get
                Return Me.daysForMonthDisplayField
            End Get
            Set
                Me.daysForMonthDisplayField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DaysForQuarterDisplay() As Integer
            Get
                Return Me.daysForQuarterDisplayField
            End Get
            Set
                Me.daysForQuarterDisplayField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DaysForSemiAnnualDisplay() As Integer
            Get
                Return Me.daysForSemiAnnualDisplayField
            End Get
            Set
                Me.daysForSemiAnnualDisplayField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DaysForAnnualDisplay() As Integer
            Get
                Return Me.daysForAnnualDisplayField
            End Get
            Set
                Me.daysForAnnualDisplayField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DaysForBiAnnualDisplay() As Integer
            Get
                Return Me.daysForBiAnnualDisplayField
            End Get
            Set
                Me.daysForBiAnnualDisplayField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DaysForPentaAnnualDisplay() As Integer
            Get
                Return Me.daysForPentaAnnualDisplayField
            End Get
            Set
                Me.daysForPentaAnnualDisplayField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class CurrencyChartIntraday
        Inherits StockChart
        
        ''' <summary>
        ''' PeriodType, StartTime and EndTime are plain strings copied verbatim, so their format is
        ''' whatever caller and service agree on. HistoricalChart uses a typed PeriodType and dates
        ''' instead of times.
        ''' </summary>
        Private periodTypeField As String
        
        ''' <summary>
        ''' Nothing compares StartTime with EndTime. An end earlier than the start is stored and
        ''' sent, so any such check has to be made by the caller after parsing both strings.
        ''' </summary>
        Private startTimeField As String
        
        Private endTimeField As String
        
        ''' <summary>
        ''' This Width and Height are Integer and belong to the chart object itself. They are
        ''' separate from Design.Width and Design.Height, which are Double, and setting one pair
        ''' never changes the other.
        ''' </summary>
        Private widthField As Integer
        
        ''' <summary>
        ''' A Double above 2147483647 assigned here throws OverflowException at the assignment. When
        ''' nothing is set, the default 0 is sent as the height.
        ''' </summary>
        Private heightField As Integer
        
        ''' <summary>
        ''' Title here is separate from Design.TextTitle. Setting one does not fill the other, and
        ''' when both are set, both are sent, each under its own element.
        ''' </summary>
        Private titleField As String
        
        ''' <summary>
        ''' Style uses StockChartStyles and is stored apart from Design, so the chart's own Style
        ''' and the Design settings are two separate inputs in the same message.
        ''' </summary>
        Private styleField As StockChartStyles
        
        ''' <summary>
        ''' Url is a plain String, not a Uri, so it is neither parsed nor checked, and relative or
        ''' malformed text is stored as given. When a response leaves it out, it reads as Nothing.
        ''' </summary>
        Private urlField As String
        
        '''<remarks/>
        Public Property PeriodType() As String
            Get
                ' Any text is accepted because the type is String. "hour", "Hour" and " Hour" with
                ' a leading space are stored as three different values, with no case or space
                ' normalizing.
                Return Me.periodTypeField
            End Get
            Set
                Me.periodTypeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StartTime() As String
            Get
                Return Me.startTimeField
            End Get
            Set
                Me.startTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EndTime() As String
            Get
                Return Me.endTimeField
            End Get
            Set
                Me.endTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Width() As Integer
            Get
                ' Returns an Integer. Comparing it with Design.Width, a Double, widens it first,
                ' so 640 equals 640.0 but not 640.4.
                Return Me.widthField
            End Get
            Set
                ' The value is stored with no lower or upper bound, so 0 or -1 reaches the message
                ' unchanged. This setter does not update Design.Width on the chart's ChartDesign.
                Me.widthField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Height() As Integer
            Get
                Return Me.heightField
            End Get
            Set
                Me.heightField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Title() As String
            Get
                Return Me.titleField
            End Get
            Set
                Me.titleField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Style() As StockChartStyles
            Get
                Return Me.styleField
            End Get
            Set
                Me.styleField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Url() As String
            Get
                Return Me.urlField
            End Get
            Set
                ' Assigning Nothing removes the Url element from the next message instead of
                ' sending an empty one.
                Me.urlField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class HistoricalChart
        Inherits StockChart
        
        ''' <summary>
        ''' Same shape as CurrencyChartIntraday, except that PeriodType is HistoricalPeriodTypes
        ''' rather than a String and the range is StartDate and EndDate.
        ''' </summary>
        Private periodTypeField As HistoricalPeriodTypes
        
        ''' <summary>
        ''' StartDate and EndDate are unparsed strings. A range whose end comes before its start, or
        ''' text that is not a date at all, is stored and sent without complaint.
        ''' </summary>
        Private startDateField As String
        
        Private endDateField As String
        
        ''' <summary>
        ''' This Width and Height are Integer and independent of Design.Width and Design.Height,
        ''' which are Double.
        ''' </summary>
        Private widthField As Integer
        
        ''' <summary>
        ''' StockChart itself declares only Design, so code holding a StockChart reference must cast
        ''' it to HistoricalChart or CurrencyChartIntraday before reading Width or Height. The two
        ''' subclasses' members are unrelated even though they share names.
        ''' </summary>
        Private heightField As Integer
        
        Private titleField As String
        
        Private styleField As StockChartStyles
        
        Private urlField As String
        
        '''<remarks/>
        Public Property PeriodType() As HistoricalPeriodTypes
            Get
                ' Unlike CurrencyChartIntraday, this value has the type HistoricalPeriodTypes.
                ' Incoming text is read through that type's rules, and code branching on the
                ' period needs no string comparison.
                Return Me.periodTypeField
            End Get
            Set
                Me.periodTypeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StartDate() As String
            Get
                Return Me.startDateField
            End Get
            Set
                Me.startDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EndDate() As String
            Get
                Return Me.endDateField
            End Get
            Set
                Me.endDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Width() As Integer
            Get
                Return Me.widthField
            End Get
            Set
                Me.widthField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Height() As Integer
            Get
                Return Me.heightField
            End Get
            Set
                Me.heightField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Title() As String
            Get
                Return Me.titleField
            End Get
            Set
                Me.titleField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Style() As StockChartStyles
            Get
                Return Me.styleField
            End Get
            Set
                Me.styleField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Url() As String
            Get
                Return Me.urlField
            End Get
            Set
                Me.urlField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class Change
        Inherits Common
        
        ''' <summary>
        ''' Type is stored as received next to the three numbers, and nothing here checks that they
        ''' agree with it. The class has only its implicit parameterless constructor, which the XML
        ''' serializer needs to create instances. Adding a constructor that takes parameters without
        ''' also declaring a parameterless one makes building the serializer fail.
        ''' </summary>
        Private typeField As ChangeTypes
        
        ''' <summary>
        ''' Rate in a Change is its own value. It is not linked to CrossRateChange.Rate on the
        ''' parent quote, so the two may differ, and neither is updated from the other.
        ''' </summary>
        Private rateField As Double
        
        ''' <summary>
        ''' The member is called Change1, but the XmlElement attribute makes it travel as element
        ''' "Change". The property can be renamed freely. Changing the attribute's name stops the
        ''' value binding, and it then reads back as 0. Rate, Change1 and PercentChange are stored
        ''' as received, and none is computed from the others.
        ''' </summary>
        Private change1Field As Double
        
        ''' <summary>
        ''' PercentChange is a Double taken as received. Whether one and a half percent arrives as
        ''' 1.5 or as 0.015 is not fixed by this class, so confirm the scale from a real response
        ''' before multiplying it.
        ''' </summary>
        Private percentChangeField As Double
        
        '''<remarks/>
        Public Property Type() As ChangeTypes
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Rate() As Double
            Get
                Return Me.rateField
            End Get
            Set
                Me.rateField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Change")>  _
        Public Property Change1() As Double
            Get
                Return Me.change1Field
            End Get
            Set
                Me.change1Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PercentChange() As Double
            Get
                Return Me.percentChangeField
            End Get
            Set
                Me.percentChangeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class CrossRateChange
        Inherits Common
        
        ''' <summary>
        ''' CrossRateChange is a quote for one currency pair. To and Date are Visual Basic keywords,
        ''' so the properties are bracketed. The brackets are not part of the element names, which
        ''' stay To and Date.
        ''' </summary>
        Private symbolField As String
        
        ''' <summary>
        ''' Type here has the type QuoteTypes, not the ChangeTypes used by Change, so a quote and
        ''' each of its Change items carry different kinds of Type value.
        ''' </summary>
        Private typeField As QuoteTypes
        
        ''' <summary>
        ''' From and To are Currency values, and Symbol is a separate string. Nothing ties them
        ''' together, so a Symbol that does not match From and To is stored as received.
        ''' </summary>
        Private fromField As Currency
        
        Private toField As Currency
        
        ''' <summary>
        ''' Date and Time are kept as plain strings and copied verbatim. Parse them before comparing
        ''' or sorting, because string order is not time order.
        ''' </summary>
        Private dateField As String
        
        Private timeField As String
        
        ''' <summary>
        ''' Rate, Bid and Ask are Double with no Specified companion. A missing element leaves 0,
        ''' and that cannot be told apart from a value the service actually sent as 0.
        ''' </summary>
        Private rateField As Double
        
        ''' <summary>
        ''' Bid and Ask are independent, and no check keeps Bid at or below Ask. A spread is the
        ''' caller's own Ask minus Bid: 1.2534 minus 1.2530 gives only about 0.0004 in Double
        ''' arithmetic, so round before comparing it with a fixed value.
        ''' </summary>
        Private bidField As Double
        
        Private askField As Double
        
        ''' <summary>
        ''' Serialized as a Changes wrapper with one Change child per item, and each item holds its
        ''' own Change amount element, giving Changes/Change/Change. An absent wrapper leaves
        ''' Nothing and an empty wrapper gives a zero-length array, so test for Nothing before
        ''' looping.
        ''' </summary>
        Private changesField() As Change
        
        '''<remarks/>
        Public Property Symbol() As String
            Get
                ' Returns Nothing when the response left Symbol out, so calls such as
                ' Symbol.Length or Symbol.ToUpper need a Nothing test first.
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Type() As QuoteTypes
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property From() As Currency
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property [To]() As Currency
            Get
                Return Me.toField
            End Get
            Set
                Me.toField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property [Date]() As String
            Get
                Return Me.dateField
            End Get
            Set
                Me.dateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Time() As String
            Get
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Rate() As Double
            Get
                Return Me.rateField
            End Get
            Set
                Me.rateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Bid() As Double
            Get
                Return Me.bidField
            End Get
            Set
                Me.bidField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Ask() As Double
            Get
                Return Me.askField
            End Get
            Set
                Me.askField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Changes() As Change()
            Get
                ' The array itself is returned, so replacing Changes(0) through it changes this
                ' quote. An item inside the array is Nothing when the message marks it nil, so
                ' test each item as well as the array.
                Return Me.changesField
            End Get
            Set
                ' A zero-length array writes an empty Changes wrapper, while Nothing leaves the
                ' wrapper out, so the two produce different messages even though neither holds any
                ' Change.
                Me.changesField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class AverageHistoricalCrossRate
        Inherits Common
        
        ''' <summary>
        ''' This has the same members as FullHistoricalCrossRate plus Average. It is a separate
        ''' class, not a subclass, so an instance of one cannot stand in for the other.
        ''' </summary>
        Private symbolField As String
        
        Private typeField As QuoteTypes
        
        Private fromField As Currency
        
        Private toField As Currency
        
        Private dateField As String
        
        ''' <summary>
        ''' First, Last, High and Low are four independent Doubles. Nothing keeps Low at or below
        ''' First and Last, or those at or below High, and an absent element reads as 0, which would
        ''' look like a low of zero.
        ''' </summary>
        Private firstField As Double
        
        Private lastField As Double
        
        Private highField As Double
        
        Private lowField As Double
        
        ''' <summary>
        ''' Text is the only string here besides Symbol and Date. An absent element leaves it
        ''' Nothing, so test for Nothing before using string methods on it.
        ''' </summary>
        Private textField As String
        
        ''' <summary>
        ''' Bid and Ask come after Text here and in FullHistoricalCrossRate. They are stored apart
        ''' from First through Low and are not derived from them.
        ''' </summary>
        Private bidField As Double
        
        Private askField As Double
        
        ''' <summary>
        ''' Average is stored as received and is not computed from First, Last, High or Low.
        ''' </summary>
        Private averageField As Double
        
        '''<remarks/>
        Public Property Symbol() As String
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Type() As QuoteTypes
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property From() As Currency
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property [To]() As Currency
            Get
                Return Me.toField
            End Get
            Set
                Me.toField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property [Date]() As String
            Get
                Return Me.dateField
            End Get
            Set
                Me.dateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property First() As Double
            Get
                Return Me.firstField
            End Get
            Set
                Me.firstField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Last() As Double
            Get
                Return Me.lastField
            End Get
            Set
                Me.lastField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property High() As Double
            Get
                Return Me.highField
            End Get
            Set
                Me.highField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Low() As Double
            Get
                Return Me.lowField
            End Get
            Set
                Me.lowField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Bid() As Double
            Get
                Return Me.bidField
            End Get
            Set
                Me.bidField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Ask() As Double
            Get
                Return Me.askField
            End Get
            Set
                Me.askField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Average() As Double
            Get
                ' The getter returns exactly what was received, or 0 if the element was absent. If
                ' First is 1.10 and Last is 1.20, Average still holds only the received value, not
                ' 1.15.
                Return Me.averageField
            End Get
            Set
                Me.averageField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class MultipleHistoricalCrossRates
        Inherits Common
        
        ''' <summary>
        ''' Serialized as a HistoricalCrossRates wrapper with one FullHistoricalCrossRate child per
        ''' item. An absent wrapper leaves Nothing and an empty one gives a zero-length array.
        ''' </summary>
        Private historicalCrossRatesField() As FullHistoricalCrossRate
        
        '''<remarks/>
        Public Property HistoricalCrossRates() As FullHistoricalCrossRate()
            Get
                ' Each item is a separate FullHistoricalCrossRate with its own Symbol, so items
                ' may cover different pairs. Nothing here groups or sorts them, and they keep the
                ' order in which they appeared in the message.
                Return Me.historicalCrossRatesField
            End Get
            Set
                ' Arrays have a fixed length, so adding an item means building a longer array and
                ' assigning it through this setter. Resizing a local copy with ReDim Preserve
                ' creates a new array and leaves the one stored here unchanged.
                Me.historicalCrossRatesField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class FullHistoricalCrossRate
        Inherits Common
        
        ''' <summary>
        ''' One currency pair on one date. Its Double members read as 0 when the element is missing,
        ''' and Text is Nothing when absent.
        ''' </summary>
        Private symbolField As String
        
        ''' <summary>
        ''' Besides XML, SerializableAttribute lets binary formatters copy this object. They record
        ''' private field names such as typeField, so renaming a field breaks reading data saved
        ''' before the rename, even though the XML output goes by property names.
        ''' </summary>
        Private typeField As QuoteTypes
        
        Private fromField As Currency
        
        Private toField As Currency
        
        Private dateField As String
        
        ''' <summary>
        ''' Double text such as "1.2534" is read with invariant-culture rules, so a comma decimal
        ''' such as "1,2534" makes deserialization throw. On output, each Double is written as text
        ''' that reads back to the same value.
        ''' </summary>
        Private firstField As Double
        
        Private lastField As Double
        
        Private highField As Double
        
        Private lowField As Double
        
        Private textField As String
        
        Private bidField As Double
        
        Private askField As Double
        
        '''<remarks/>
        Public Property Symbol() As String
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Type() As QuoteTypes
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property From() As Currency
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property [To]() As Currency
            Get
                Return Me.toField
            End Get
            Set
                Me.toField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property [Date]() As String
            Get
                Return Me.dateField
            End Get
            Set
                Me.dateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property First() As Double
            Get
                Return Me.firstField
            End Get
            Set
                Me.firstField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Last() As Double
            Get
                Return Me.lastField
            End Get
            Set
                Me.lastField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property High() As Double
            Get
                Return Me.highField
            End Get
            Set
                Me.highField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Low() As Double
            Get
                Return Me.lowField
            End Get
            Set
                Me.lowField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Bid() As Double
            Get
                Return Me.bidField
            End Get
            Set
                Me.bidField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Ask() As Double
            Get
                Return Me.askField
            End Get
            Set
                Me.askField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class FullHistoricalCrossRates
        Inherits Common
        
        ''' <summary>
        ''' A series for one pair between StartDate and EndDate, both kept as unparsed strings.
        ''' Items are FullCrossRateItem, so this type and HistoricalCrossRates cannot be swapped.
        ''' </summary>
        Private symbolField As String
        
        ''' <summary>
        ''' From and To here describe the whole series. Each FullCrossRateItem in CrossRates is
        ''' stored separately, and nothing here checks the items against Symbol, From or To.
        ''' </summary>
        Private fromField As Currency
        
        Private toField As Currency
        
        ''' <summary>
        ''' StartDate and EndDate are independent strings. Nothing checks that the items in
        ''' CrossRates fall between them, or that each day has exactly one item.
        ''' </summary>
        Private startDateField As String
        
        Private endDateField As String
        
        ''' <summary>
        ''' Items are written as FullCrossRateItem children of a CrossRates wrapper. The getter
        ''' returns the stored array, not a copy.
        ''' </summary>
        Private crossRatesField() As FullCrossRateItem
        
        '''<remarks/>
        Public Property Symbol() As String
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property From() As Currency
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property [To]() As Currency
            Get
                Return Me.toField
            End Get
            Set
                Me.toField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StartDate() As String
            Get
                Return Me.startDateField
            End Get
            Set
                Me.startDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EndDate() As String
            Get
                Return Me.endDateField
            End Get
            Set
                Me.endDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CrossRates() As FullCrossRateItem()
            Get
                ' Items keep the order they had in the message. Nothing sorts them by date, so
                ' code that needs time order must parse the dates and sort afterwards.
                Return Me.crossRatesField
            End Get
            Set
                ' Items are written under the element name FullCrossRateItem, taken from the item
                ' type. Renaming that class changes the element names, and messages that use the
                ' old names then no longer fill this array.
                Me.crossRatesField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class HistoricalCrossRates
        Inherits Common
        
        ''' <summary>
        ''' Same shape as FullHistoricalCrossRates, but its items are CrossRateItem. The child
        ''' element names therefore differ, and a message built for one type does not fill the
        ''' other's array.
        ''' </summary>
        Private symbolField As String
        
        ''' <summary>
        ''' Symbol, From and To mean what they mean on FullHistoricalCrossRates, but the two classes
        ''' share no base except Common. Code written against one cannot take an instance of the
        ''' other.
        ''' </summary>
        Private fromField As Currency
        
        Private toField As Currency
        
        ''' <summary>
        ''' Both strings are sent exactly as set. An EndDate of Nothing drops that element rather
        ''' than sending any value for it.
        ''' </summary>
        Private startDateField As String
        
        Private endDateField As String
        
        ''' <summary>
        ''' An absent CrossRates wrapper leaves Nothing and an empty one gives a zero-length array.
        ''' Check before looping.
        ''' </summary>
        Private crossRatesField() As CrossRateItem
        
        '''<remarks/>
        Public Property Symbol() As String
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property From() As Currency
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property [To]() As Currency
            Get
                Return Me.toField
            End Get
            Set
                Me.toField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StartDate() As String
            Get
                Return Me.startDateField
            End Get
            Set
                Me.startDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EndDate() As String
            Get
                Return Me.endDateField
            End Get
            Set
                Me.endDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CrossRates() As CrossRateItem()
            Get
                ' Items are named CrossRateItem in the message, after their type. As with
                ' FullHistoricalCrossRates, nothing sorts or filters them.
                Return Me.crossRatesField
            End Get
            Set
                ' The caller's array is stored, not copied, so filling or changing it after
                ' assignment still changes what this object sends.
                Me.crossRatesField = value
            End Set
        End Property
    End Class
    
End Namespace
