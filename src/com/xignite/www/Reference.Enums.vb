' Defines the named value sets that the web service client passes to and reads back from the
' service as XML text, covering chart layout, quote timing, request outcome, currencies, forward
' tenors, order sides and security identifiers. Each enum is tagged with the service's XML
' namespace, so XmlSerializer writes a value as its member name and reads it back by exact name
' match. The enums hold no state and need no call order. Their names are the wire format, while
' their declaration order fixes only the numeric values used inside the program.
Option Strict On
Option Explicit On


Namespace com.xignite.www

    ''' <summary>
    ''' Like every enum here, members take implicit values from 0 in declaration order, so a new or
    ''' zero-initialized HorzAlign field holds Center before anything is assigned. Renaming a member
    ''' changes the XML text it maps to, and a reply carrying an unknown name makes XmlSerializer
    ''' throw during deserialization instead of yielding a default.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum HorzAlign

        Center

        Left

        Right
    End Enum

    ''' <summary>
    ''' None is declared first, so it has value 0 and is what an unassigned ImageFrameType field
    ''' reads as. Inserting a member ahead of it would change that default.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum ImageFrameType

        None

        Colonial

        Common

        Embed

        Emboss

        FrameOpenRight

        FrameOpenRL

        OneBarGradient

        RoundedUp

        SlimRoundedShadowed
    End Enum

    ''' <summary>
    ''' Members run from the shortest to the longest span, Day = 0 up to Year = 4. A comparison by
    ''' numeric value therefore follows period length only while new members are inserted in that
    ''' order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum PeriodTypes

        Day

        Week

        Month

        Quarter

        Year
    End Enum

    ''' <summary>
    ''' Declared by increasing duration, from Tick = 0 and Second = 2 to Month = 7. Day and Week
    ''' repeat names from PeriodTypes, but each enum scopes its own members, so the values never
    ''' clash in code or in XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum TickPeriod

        Tick

        Millisecond

        Second

        Minute

        Hour

        Day

        Week

        Month
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum QuoteTypes

        RealTime

        Delayed15Minutes

        Delayed20Minutes

        NotAvailable
    End Enum

    ''' <summary>
    ''' Success has value 0, so an OutcomeTypes field that deserialization never sets still reads as
    ''' Success. A reply with no outcome element cannot be told apart from a successful one by this
    ''' value alone.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum OutcomeTypes

        Success

        SystemError

        RequestError

        RegistrationError
    End Enum

    ''' <summary>
    ''' USD is declared first and is therefore value 0 and the default, not NOCURRENCY. Entries are
    ''' matched by name in XML, so the mostly alphabetical order matters only for the numeric values
    ''' and for any code that casts them to or from integers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum Currencies

        USD

        AED

        AFA

        AFN

        ALL

        AMD

        ANG

        AOA

        ARA

        ARE

        ARS

        ATS

        AUD

        AUN

        AWG

        AZM

        AZN

        BAM

        BBD

        BDT

        BEF

        BEL

        BGL

        BGN

        BHD

        BIF

        BMD

        BND

        BOB

        BOV

        BRC

        BRE

        BRI

        BRL

        BRR

        BSD

        BTN

        BWP

        BYR

        BZD

        CAD

        CDF

        CHF

        CLF

        CHK

        CLP

        CNY

        COP

        CRC

        CSD

        CUP

        CVE

        CYP

        CZK

        DEM

        DJF

        DKK

        DOP

        DOE

        DOW

        DZD

        ECS

        EEK

        EGP

        ERN

        ESP

        ETB

        EUR

        FIM

        FJD

        FKP

        FRF

        FRN

        GBP

        GEL

        GGP

        GHC

        GHS

        GIP

        GMD

        GNF

        GRD

        GTQ

        GYD

        HKD

        HNL

        HRD

        HRK

        HTG

        HUF

        IDR

        IEP

        ILS

        IMP

        INR

        IQD

        IRR

        ISK

        ITL

        JEP

        JMD

        JOD

        JPY

        KES

        KGS

        KHR

        KMF

        KPW

        KRU

        KRW

        KWD

        KYD

        KZT

        LAK

        LBP

        LKR

        LRD

        LSL

        LTL

        LUF

        LVL

        LYD

        M5P

        MAD

        MAL

        MDL

        MFG

        MGA

        MKD

        MMK

        MNT

        MOP

        MRO

        MTL

        MTP

        MUR

        MVR

        MWK

        MXN

        MXP

        MXV

        MYR

        MZM

        MZN

        NAD

        NBL

        NGN

        NIC

        NIO

        NLG

        NOK

        NPR

        NSO

        NZD

        OMR

        OSO

        PAB

        PEI

        PEN

        PES

        PGK

        PHP

        PKR

        PLN

        PLZ

        PTE

        PYG

        QAR

        ROL

        RON

        RSD

        RUB

        RUR

        RWF

        SAR

        SBD

        SCR

        SDD

        SDG

        SDP

        SDR

        SEK

        SGD

        SHP

        SIT

        SKK

        SLL

        SOS

        SPL

        SRD

        SRG

        STD

        SUR

        SVC

        SYP

        SZL

        THB

        TJR

        TJS

        TMM

        TMT

        TND

        TOP

        TRL

        ''' <summary>
        ''' The brackets only escape the Visual Basic keyword Try; the member name, and so its XML
        ''' text, stays TRY.
        ''' </summary>
        [TRY]

        TTD

        TVD

        TWD

        TZS

        UAH

        UGX

        UNK

        UYP

        UYU

        UZS

        VEB

        VEF

        VND

        VRL

        VRN

        VUV

        WST

        XAF

        XAG

        XAU

        XCD

        XDR

        XEU

        XOF

        XPD

        XPF

        XPT

        YER

        YUD

        YUM

        ZAL

        ZAR

        ZMK

        ZMW

        ZRN

        ZRZ

        ZWD

        ZWL

        BAD

        NOCURRENCY
    End Enum

    ''' <summary>
    ''' Daily is the only member, so any other text in this field fails deserialization.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum HistoricalPeriodTypes

        Daily
    End Enum

    ''' <summary>
    ''' Tenors are listed from shortest to longest. Overnight = 0, TomorrowNext = 1, SpotNext = 2,
    ''' the three weekly tenors are 3 to 5, and OneMonth = 6. There are no eight- or nine-year
    ''' members, so TenYear directly follows SevenYear.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum ForwardTypes

        Overnight

        TomorrowNext

        SpotNext

        OneWeek

        TwoWeek

        ThreeWeek

        OneMonth

        TwoMonth

        ThreeMonth

        FourMonth

        FiveMonth

        SixMonth

        SevenMonth

        EightMonth

        NineMonth

        TenMonth

        ElevenMonth

        OneYear

        TwoYear

        ThreeYear

        FourYear

        FiveYear

        SixYear

        SevenYear

        TenYear
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum LineTypes

        Header

        Line
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum HighLowTickTypes

        High

        Low
    End Enum

    ''' <summary>
    ''' The Percentage variants repeat the four base styles, Line, Candle, Stick and Area, in the
    ''' same order, each four places further on. Stick = 2 pairs with StickPercentage = 7, but
    ''' nothing here enforces that offset.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum StockChartStyles

        Line

        Candle

        Stick

        Area

        Percentage

        LinePercentage

        CandlePercentage

        StickPercentage

        AreaPercentage
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum PredefinedProjection

        Orthogonal

        OrthogonalElevated

        OrthogonalHorizontalLeft

        OrthogonalHorizontalRight

        OrthogonalHalf

        OrthogonalHalfHorizontalLeft

        OrthogonalHalfHorizontalRight

        OrthogonalHalfRotated

        OrthogonalHalfElevated

        Perspective

        PerspectiveHorizontalLeft

        PerspectiveHorizontalRight

        PerspectiveRotated

        PerspectiveElevated

        PerspectiveTilted
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum LinePattern

        Solid

        Dot

        Dash

        DashDot

        DashDotDot
    End Enum

    ''' <summary>
    ''' None = 0 is the default, so a projection or chart request built without setting a light
    ''' model sends None.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum PredefinedLightModel

        None

        SoftTopLeft

        SoftFrontal

        SoftTopRight

        ShinyTopLeft

        ShinyFrontal

        ShinyTopRight

        MetallicLustre

        NorthernLights
    End Enum

    ''' <summary>
    ''' From here on the enums carry only the XML namespace attribute. The XML mapping by member
    ''' name is the same as for the enums above.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum TopTypes

        Movers

        Gainers

        Losers
    End Enum

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum HistoricalPeriods

        PreviousDay
    End Enum

    ''' <summary>
    ''' Buy is value 0, so an OrderTypes field never assigned reads as Buy rather than None. Code
    ''' that checks for a missing side has to compare against None explicitly and set it on purpose.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum OrderTypes

        Buy

        Sell

        None
    End Enum

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum ECNTypes

        Island

        INET
    End Enum

    ''' <summary>
    ''' Chooses which kind of code a request's identifier string holds. Symbol = 0 is the default
    ''' when none is set.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum IdentifierTypes

        Symbol

        CIK

        CUSIP

        ISIN

        Valoren

        SEDOL
    End Enum

    ''' <summary>
    ''' Same = 0 is the default, so an unset direction reads as unchanged rather than Up or Down.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum DirectionTypes

        Same

        Up

        Down
    End Enum
End Namespace
