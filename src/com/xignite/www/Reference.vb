' Declares plain data classes that the .NET XmlSerializer maps to and from XML in one shared XML
' namespace, carrying order book entries, quotes, search results, security identifiers and chart
' settings. None has methods and every member is a public field, which XmlSerializer reads and
' writes by default, so the classes hold nothing beyond what a serialized message carries. Larger
' types nest smaller ones: books hold arrays of Order or OrderSummary, Top holds RealTimeQuote
' arrays, and SearchResult and IntradayChart embed Security. Most types derive from Common, and
' IntradayChart from StockChart, so any public members they inherit are serialized with their own.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.xignite.www
    
    ''' <summary>
    ''' The XmlType namespace sets the XML namespace XmlSerializer uses for this type, and each
    ''' class below repeats the same value so they serialize together.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xignite.com/services/")>  _
    Public Class Order
        
        ''' <summary>
        ''' Reference and Time are strings, so no parsing or format checking happens during
        ''' deserialization.
        ''' </summary>
        Public Reference As String
        
        Public Time As String
        
        Public Price As Double
        
        ''' <summary>
        ''' The four counts are independent Integer fields; nothing here ties Filled, Cancelled and
        ''' Unfilled to Ordered, so consumers must not assume they add up.
        ''' </summary>
        Public Ordered As Integer
        
        Public Filled As Integer
        
        Public Cancelled As Integer
        
        Public Unfilled As Integer
        
        Public Rank As Integer
    End Class
    
    ''' <summary>
    ''' OrderSummary has the price and quantity fields of Order without Reference and Time, and is
    ''' the element type of Book's arrays.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xignite.com/services/")>  _
    Public Class OrderSummary
        
        Public Price As Double
        
        Public Ordered As Integer
        
        Public Filled As Integer
        
        Public Cancelled As Integer
        
        Public Unfilled As Integer
        
        Public Rank As Integer
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xignite.com/services/")>  _
    Public Class ExchangeTime
        Inherits Common
        
        Public Time As String
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xignite.com/services/")>  _
    Public Class Top
        Inherits Common
        
        ''' <summary>
        ''' Brackets escape the Visual Basic keyword; the serialized element name is still Type, and
        ''' the TopTypes value is written as its member name.
        ''' </summary>
        Public [Type] As TopTypes
        
        ''' <summary>
        ''' A Nothing array is left out of the output; on input, each child element becomes one
        ''' RealTimeQuote in document order.
        ''' </summary>
        Public Quotes As RealTimeQuote()
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xignite.com/services/")>  _
    Public Class RealTimeQuote
        Inherits Common
        
        Public Symbol As String
        
        Public CUSIP As String
        
        Public CIK As String
        
        Public Name As String
        
        ''' <summary>
        ''' Date is bracketed because it is a keyword; like Time it is a plain string, so date and
        ''' time arrive unparsed.
        ''' </summary>
        Public [Date] As String
        
        Public Time As String
        
        Public Last As Double
        
        Public Quantity As Integer
        
        Public ChangeFromPrevious As Double
        
        Public PercentChangeFromPrevious As Double
        
        Public Open As Double
        
        Public ChangeFromOpen As Double
        
        Public PercentChangeFromOpen As Double
        
        Public Bid As Double
        
        Public Ask As Double
        
        Public Spread As Double
        
        Public BidQuantity As Integer
        
        Public AskQuantity As Integer
        
        Public Volume As Integer
        
        Public ECNVolume As Integer
        
        Public Highest As Double
        
        Public Lowest As Double
        
        ''' <summary>
        ''' Rank is a String here, while Order and OrderSummary declare Rank as Integer.
        ''' </summary>
        Public Rank As String
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xignite.com/services/")>  _
    Public Class SearchResult
        Inherits Common
        
        Public Change As Double
        
        ''' <summary>
        ''' Quote and Security are nested objects written as child elements; each stays Nothing when
        ''' its element is absent from the input.
        ''' </summary>
        Public Quote As RealTimeQuote
        
        Public Security As Security
        
        ''' <summary>
        ''' SharesOutstanding is Double here but Long in ExtendedRealTimeQuote, so copying this
        ''' value into that field needs an explicit conversion under Option Strict On.
        ''' </summary>
        Public SharesOutstanding As Double
        
        Public MarketCap As Double
        
        Public Last As Double
        
        Public LastClose As Double
        
        Public PercentChange As Double
        
        Public LastYearClose As Double
        
        Public YTDPercentChange As Double
        
        Public OneYearClose As Double
        
        Public OneYearPercentChange As Double
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xignite.com/services/")>  _
    Public Class Security
        Inherits Common
        
        ''' <summary>
        ''' The identifier fields are unvalidated strings, so any of them may be empty or Nothing.
        ''' </summary>
        Public CIK As String
        
        Public Cusip As String
        
        Public Symbol As String
        
        Public ISIN As String
        
        Public Valoren As String
        
        Public Name As String
        
        Public Market As String
        
        Public CategoryOrIndustry As String
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xignite.com/services/")>  _
    Public Class DetailedBook
        Inherits Common
        
        Public Symbol As String
        
        ''' <summary>
        ''' Bids and Asks hold full Order entries, while Book uses OrderSummary for the same two
        ''' sides.
        ''' </summary>
        Public Bids() As Order
        
        Public Asks() As Order
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xignite.com/services/")>  _
    Public Class Book
        Inherits Common
        
        Public Symbol As String
        
        Public Bids() As OrderSummary
        
        Public Asks() As OrderSummary
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xignite.com/services/")>  _
    Public Class BooleanResult
        Inherits Common
        
        Public Symbol As String
        
        ''' <summary>
        ''' Value is a non-nullable Boolean, so a missing element deserializes as False and cannot
        ''' be told apart from an explicit False.
        ''' </summary>
        Public Value As Boolean
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xignite.com/services/")>  _
    Public Class TickerTape
        Inherits Common
        
        Public Tape As String
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xignite.com/services/")>  _
    Public Class ExtendedRealTimeQuote
        Inherits Common
        
        Public Symbol As String
        
        Public CUSIP As String
        
        Public CIK As String
        
        Public Name As String
        
        Public LastPrice As Double
        
        ''' <summary>
        ''' LastQuantity and Volume are Double here, whereas RealTimeQuote declares Quantity and
        ''' Volume as Integer.
        ''' </summary>
        Public LastQuantity As Double
        
        ''' <summary>
        ''' XmlSerializer writes enum fields as member names and throws when reading a name the enum
        ''' does not define.
        ''' </summary>
        Public LastTradeType As OrderTypes
        
        Public LastTradeDirection As DirectionTypes
        
        Public [Date] As String
        
        Public Time As String
        
        Public Volume As Double
        
        Public ECNVolume As Integer
        
        Public LastMarketClosePrice As Double
        
        Public ChangeFromLastMarketClose As Double
        
        Public PercentChangeFromLastMarketClose As Double
        
        Public LastClosePrice As Double
        
        Public ChangeFromLastClose As Double
        
        Public PercentChangeFromLastClose As Double
        
        Public OpenPrice As Double
        
        Public ChangeFromOpen As Double
        
        Public PercentChangeFromOpen As Double
        
        Public MarketOpenPrice As Double
        
        Public ChangeFromMarketOpen As Double
        
        Public PercentChangeFromMarketOpen As Double
        
        Public MarketClosePrice As Double
        
        Public ChangeFromMarketClose As Double
        
        Public PercentChangeFromMarketClose As Double
        
        Public PreviousTradePrice As Double
        
        Public ChangeFromPreviousTrade As Double
        
        Public PercentChangeFromPreviousTrade As Double
        
        Public BidPrice As Double
        
        Public BidQuantity As Integer
        
        Public BidTime As String
        
        Public Bids As Integer
        
        Public BidVolume As Integer
        
        Public AverageBid As Double
        
        Public AskPrice As Double
        
        Public AskQuantity As Integer
        
        Public AskTime As String
        
        Public Asks As Integer
        
        Public AverageAsk As Double
        
        Public AskVolume As Integer
        
        Public Spread As Double
        
        Public Highest As Double
        
        Public HighestTime As String
        
        Public Lowest As Double
        
        Public LowestTime As String
        
        Public TotalOrders As Integer
        
        Public TotalCancellations As Integer
        
        Public TotalExecutions As Integer
        
        ''' <summary>
        ''' The cumulative quantity totals are Long, so they can exceed the Integer limit of
        ''' 2,147,483,647 that the count fields above cannot.
        ''' </summary>
        Public TotalQuantityOrdered As Long
        
        Public TotalQuantityExecuted As Long
        
        Public TotalQuantityCancelled As Long
        
        Public AverageOrderSize As Double
        
        Public AverageExecutionSize As Double
        
        Public SharesOutstanding As Long
        
        Public MarketCap As Double
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xignite.com/services/")>  _
    Public Class IntradayChart
        Inherits StockChart
        
        ''' <summary>
        ''' These fields extend whatever StockChart declares; elements for base fields and for these
        ''' fields are all read into this one object.
        ''' </summary>
        Public Security As Security
        
        Public StartTime As String
        
        Public EndTime As String
        
        ''' <summary>
        ''' Width and Height are plain integers; nothing here bounds them or rejects zero or
        ''' negative values.
        ''' </summary>
        Public Width As Integer
        
        Public Height As Integer
        
        Public Title As String
        
        Public Style As StockChartStyles
        
        Public Url As String
    End Class
    
End Namespace
