' Wraps a remote SOAP market-data service as a typed client class: real-time and intraday charts,
' quotes, tick series, order books, market-cap searches, top movers and exchange time. Each
' operation comes as three members: a blocking method that goes through Invoke, and a Begin/End
' pair over BeginInvoke/EndInvoke, where End must be given the IAsyncResult that the matching
' Begin returned. Every operation sends the shared HeaderValue field as its SOAP header, so it has
' to be set before calls that need it. Arguments are packed into an object array in parameter
' order, and the first element of the reply array is cast to the declared return type.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.xignite.www
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members. The binding namespace given
    ''' here matches the request and response namespaces on every operation below. XmlInclude
    ''' registers Common with the XML serializer so that it can handle that type where it appears in
    ''' messages.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="XigniteRealTimeSoap", [Namespace]:="http://www.xignite.com/services/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Common))>  _
    Public Class XigniteRealTime
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each operation's SoapHeaderAttribute names this field by its exact text, so renaming it
        ''' breaks every operation at once. One value is shared by all calls on this instance,
        ''' including asynchronous ones still in flight, so changing it between calls changes the
        ''' header of every later request.
        ''' </summary>
        Public HeaderValue As Header
        
        Public Sub New()
            ' The base constructor runs first so that the protocol's state exists before Url is
            ' assigned on the next line.
            MyBase.New
            ' The endpoint comes from the settings (by default http://www.xignite.com/xRealTime.asmx).
            ' Each instance can set Url to another address before its first call, and later calls
            ' use the new value.
            Me.Url = Global.Trace313.My.MySettings.Default.Trace313_com_xignite_www_XigniteRealTime
        End Sub
        
        ''' <summary>
        ''' Literal use with the Wrapped parameter style wraps the arguments in an element named
        ''' after the operation, with one child element per parameter named exactly as the
        ''' parameter. Renaming a parameter therefore changes the request XML and not just the VB
        ''' signature, and the same holds for every operation in this class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealChartPreset", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealChartPreset(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal AdditionalSymbols As String, ByVal StartTime As String, ByVal EndTime As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Preset As String) As IntradayChart
            ' Invoke finds this method's SOAP metadata by the name string, so the string must
            ' equal the method's own name. The array must list the nine arguments in the same
            ' order as the parameters, because the serializer pairs them by position.
            Dim results() As Object = Me.Invoke("GetRealChartPreset", New Object() {Exchange, Symbol, AdditionalSymbols, StartTime, EndTime, Style, Width, Height, Preset})
            ' The return value sits at index 0 of the results array. If the response element is
            ' empty, CType of Nothing yields Nothing rather than throwing, so callers may receive
            ' a null chart.
            Return CType(results(0),IntradayChart)
        End Function
        
        ''' <summary>
        ''' Starts the same request as GetRealChartPreset without blocking. The callback runs when
        ''' the response arrives, and asyncState comes back through the IAsyncResult's AsyncState,
        ''' which lets a single callback tell several pending requests apart.
        ''' </summary>
        Public Function BeginGetRealChartPreset(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal AdditionalSymbols As String, ByVal StartTime As String, ByVal EndTime As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Preset As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetRealChartPreset", New Object() {Exchange, Symbol, AdditionalSymbols, StartTime, EndTime, Style, Width, Height, Preset}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pass only the IAsyncResult returned by BeginGetRealChartPreset. A result from a
        ''' different Begin method would be read with this operation's return type and fail the
        ''' cast.
        ''' </summary>
        Public Function EndGetRealChartPreset(ByVal asyncResult As System.IAsyncResult) As IntradayChart
            ' EndInvoke blocks until the request finishes if it has not yet done so, and raises
            ' here any SOAP fault or transport error the call met, so error handling for the
            ' asynchronous form belongs around this call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),IntradayChart)
        End Function
        
        ''' <summary>
        ''' Takes the same arguments as GetRealChartPreset minus Preset, so the request omits that
        ''' element entirely instead of sending an empty one.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealChart", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealChart(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal AdditionalSymbols As String, ByVal StartTime As String, ByVal EndTime As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer) As IntradayChart
            ' Eight arguments go out in parameter order. Putting Width and Height in swapped slots
            ' would still compile, because both are Integer, but the server would receive each
            ' value as the other.
            Dim results() As Object = Me.Invoke("GetRealChart", New Object() {Exchange, Symbol, AdditionalSymbols, StartTime, EndTime, Style, Width, Height})
            Return CType(results(0),IntradayChart)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetRealChart. The callback and state go last and are not sent to
        ''' the server.
        ''' </summary>
        Public Function BeginGetRealChart(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal AdditionalSymbols As String, ByVal StartTime As String, ByVal EndTime As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetRealChart", New Object() {Exchange, Symbol, AdditionalSymbols, StartTime, EndTime, Style, Width, Height}, callback, asyncState)
        End Function
        
        Public Function EndGetRealChart(ByVal asyncResult As System.IAsyncResult) As IntradayChart
            ' Waits for and unpacks the GetRealChart reply, raising any fault the call produced.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),IntradayChart)
        End Function
        
        ''' <summary>
        ''' Takes the same arguments as GetRealChart plus a ChartDesign object. That object is
        ''' serialized as nested XML under the Design element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealChartCustom", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealChartCustom(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal AdditionalSymbols As String, ByVal StartTime As String, ByVal EndTime As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Design As ChartDesign) As IntradayChart
            ' Design travels as the ninth element. If it is Nothing, the serializer writes no
            ' design content for it.
            Dim results() As Object = Me.Invoke("GetRealChartCustom", New Object() {Exchange, Symbol, AdditionalSymbols, StartTime, EndTime, Style, Width, Height, Design})
            Return CType(results(0),IntradayChart)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetRealChartCustom. The Design object is serialized when the
        ''' request is sent, so it should not be changed from another thread while this call is
        ''' pending.
        ''' </summary>
        Public Function BeginGetRealChartCustom(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal AdditionalSymbols As String, ByVal StartTime As String, ByVal EndTime As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Design As ChartDesign, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetRealChartCustom", New Object() {Exchange, Symbol, AdditionalSymbols, StartTime, EndTime, Style, Width, Height, Design}, callback, asyncState)
        End Function
        
        Public Function EndGetRealChartCustom(ByVal asyncResult As System.IAsyncResult) As IntradayChart
            ' Completes a GetRealChartCustom request and returns the chart from slot 0 of the
            ' reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),IntradayChart)
        End Function
        
        ''' <summary>
        ''' Returns the same ChartDesign type that GetRealChartCustom accepts, so a design obtained
        ''' here can be edited and passed back there.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetChartDesign", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetChartDesign() As ChartDesign
            ' New Object(-1) {} declares an array whose upper bound is -1, which in VB means zero
            ' elements. That matches an operation with no parameters, so the request body holds
            ' only the empty wrapper element.
            Dim results() As Object = Me.Invoke("GetChartDesign", New Object(-1) {})
            Return CType(results(0),ChartDesign)
        End Function
        
        ''' <summary>
        ''' The argument array is empty here too. Only callback and asyncState differ from the
        ''' synchronous call.
        ''' </summary>
        Public Function BeginGetChartDesign(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetChartDesign", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetChartDesign(ByVal asyncResult As System.IAsyncResult) As ChartDesign
            ' Completes a GetChartDesign request started by BeginGetChartDesign.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' A reply that is not a ChartDesign makes CType throw InvalidCastException here, not
            ' inside EndInvoke.
            Return CType(results(0),ChartDesign)
        End Function
        
        ''' <summary>
        ''' IncludeBidAsk is sent as a boolean element with the request. What the server does with
        ''' it is decided remotely; the client only forwards the flag.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealQuote", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealQuote(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal IncludeBidAsk As Boolean) As RealTimeQuote
            ' Three arguments in declaration order: exchange enum, symbol text, flag. The enum is
            ' written by its XML name, not its numeric value.
            Dim results() As Object = Me.Invoke("GetRealQuote", New Object() {Exchange, Symbol, IncludeBidAsk})
            Return CType(results(0),RealTimeQuote)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetRealQuote with the same three request arguments.
        ''' </summary>
        Public Function BeginGetRealQuote(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal IncludeBidAsk As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetRealQuote", New Object() {Exchange, Symbol, IncludeBidAsk}, callback, asyncState)
        End Function
        
        Public Function EndGetRealQuote(ByVal asyncResult As System.IAsyncResult) As RealTimeQuote
            ' Completes a quote request and returns a single RealTimeQuote.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),RealTimeQuote)
        End Function
        
        ''' <summary>
        ''' This is the only quote lookup here that takes no exchange. The instrument is chosen by
        ''' identifier text together with an IdentifierTypes value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealQuoteByIdentifier", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealQuoteByIdentifier(ByVal Identifier As String, ByVal IdentifierType As IdentifierTypes) As RealTimeQuote
            ' Identifier comes first and its type second. Swapping them would not compile, because
            ' the types differ.
            Dim results() As Object = Me.Invoke("GetRealQuoteByIdentifier", New Object() {Identifier, IdentifierType})
            Return CType(results(0),RealTimeQuote)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of the lookup by identifier.
        ''' </summary>
        Public Function BeginGetRealQuoteByIdentifier(ByVal Identifier As String, ByVal IdentifierType As IdentifierTypes, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetRealQuoteByIdentifier", New Object() {Identifier, IdentifierType}, callback, asyncState)
        End Function
        
        Public Function EndGetRealQuoteByIdentifier(ByVal asyncResult As System.IAsyncResult) As RealTimeQuote
            ' Completes the lookup by identifier and casts slot 0 to RealTimeQuote.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),RealTimeQuote)
        End Function
        
        ''' <summary>
        ''' Returns the ExtendedRealTimeQuote type instead of RealTimeQuote, and has no bid/ask
        ''' flag.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetExtendedRealQuote", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetExtendedRealQuote(ByVal Exchange As ECNTypes, ByVal Symbol As String) As ExtendedRealTimeQuote
            ' Sends only the exchange and the symbol.
            Dim results() As Object = Me.Invoke("GetExtendedRealQuote", New Object() {Exchange, Symbol})
            Return CType(results(0),ExtendedRealTimeQuote)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetExtendedRealQuote.
        ''' </summary>
        Public Function BeginGetExtendedRealQuote(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetExtendedRealQuote", New Object() {Exchange, Symbol}, callback, asyncState)
        End Function
        
        Public Function EndGetExtendedRealQuote(ByVal asyncResult As System.IAsyncResult) As ExtendedRealTimeQuote
            ' Completes an extended quote request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ExtendedRealTimeQuote)
        End Function
        
        ''' <summary>
        ''' Several symbols travel as one string argument rather than as an array. The reply is an
        ''' array of quotes, which the cast below unpacks.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealQuotes", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealQuotes(ByVal Exchange As ECNTypes, ByVal Symbols As String, ByVal IncludeBidAsk As Boolean) As RealTimeQuote()
            ' Symbols is serialized as a single text element, so it must be split apart on the
            ' server.
            Dim results() As Object = Me.Invoke("GetRealQuotes", New Object() {Exchange, Symbols, IncludeBidAsk})
            ' The cast targets the array type RealTimeQuote(). A Nothing reply passes through as a
            ' null array, so callers should check for it before reading Length.
            Return CType(results(0),RealTimeQuote())
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetRealQuotes. All symbols still go in one request.
        ''' </summary>
        Public Function BeginGetRealQuotes(ByVal Exchange As ECNTypes, ByVal Symbols As String, ByVal IncludeBidAsk As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetRealQuotes", New Object() {Exchange, Symbols, IncludeBidAsk}, callback, asyncState)
        End Function
        
        Public Function EndGetRealQuotes(ByVal asyncResult As System.IAsyncResult) As RealTimeQuote()
            ' Completes a multi-symbol quote request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Casts to the array type. An empty array and Nothing are different results that
            ' callers may both see.
            Return CType(results(0),RealTimeQuote())
        End Function
        
        ''' <summary>
        ''' The multi-symbol counterpart of GetExtendedRealQuote. Like GetRealQuotes, it takes one
        ''' Symbols string and no IncludeBidAsk flag.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetExtendedRealQuotes", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetExtendedRealQuotes(ByVal Exchange As ECNTypes, ByVal Symbols As String) As ExtendedRealTimeQuote()
            ' Exchange and the combined symbol string are the only arguments.
            Dim results() As Object = Me.Invoke("GetExtendedRealQuotes", New Object() {Exchange, Symbols})
            Return CType(results(0),ExtendedRealTimeQuote())
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetExtendedRealQuotes.
        ''' </summary>
        Public Function BeginGetExtendedRealQuotes(ByVal Exchange As ECNTypes, ByVal Symbols As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetExtendedRealQuotes", New Object() {Exchange, Symbols}, callback, asyncState)
        End Function
        
        Public Function EndGetExtendedRealQuotes(ByVal asyncResult As System.IAsyncResult) As ExtendedRealTimeQuote()
            ' Completes the request and returns the array of extended quotes.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ExtendedRealTimeQuote())
        End Function
        
        ''' <summary>
        ''' Unlike the other quote operations, this takes no exchange. The symbols string alone goes
        ''' out, and a single TickerTape object comes back rather than an array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealQuotesTicker", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealQuotesTicker(ByVal Symbols As String) As TickerTape
            ' The argument array holds exactly one element, the symbols text.
            Dim results() As Object = Me.Invoke("GetRealQuotesTicker", New Object() {Symbols})
            Return CType(results(0),TickerTape)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetRealQuotesTicker.
        ''' </summary>
        Public Function BeginGetRealQuotesTicker(ByVal Symbols As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetRealQuotesTicker", New Object() {Symbols}, callback, asyncState)
        End Function
        
        Public Function EndGetRealQuotesTicker(ByVal asyncResult As System.IAsyncResult) As TickerTape
            ' Completes the ticker request and casts slot 0 to TickerTape.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),TickerTape)
        End Function
        
        ''' <summary>
        ''' Time is passed as a String, not a DateTime, so its format is not checked on the client
        ''' and is interpreted by the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetTick", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTick(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal Time As String) As SingleTick
            ' Three arguments: exchange, symbol and time text, in that order.
            Dim results() As Object = Me.Invoke("GetTick", New Object() {Exchange, Symbol, Time})
            Return CType(results(0),SingleTick)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetTick.
        ''' </summary>
        Public Function BeginGetTick(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal Time As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetTick", New Object() {Exchange, Symbol, Time}, callback, asyncState)
        End Function
        
        Public Function EndGetTick(ByVal asyncResult As System.IAsyncResult) As SingleTick
            ' Completes GetTick and returns one SingleTick.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),SingleTick)
        End Function
        
        ''' <summary>
        ''' Bounds a range with two time strings and sets the tick granularity with a TickPeriod
        ''' value plus an Integer count of those periods. Both the enum and the integer are sent
        ''' unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetTicks", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTicks(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TickPrecision As TickPeriod, ByVal TickPeriods As Integer) As Ticks
            ' Six arguments. StartTime and EndTime are both String, so swapping them compiles but
            ' sends the range reversed.
            Dim results() As Object = Me.Invoke("GetTicks", New Object() {Exchange, Symbol, StartTime, EndTime, TickPrecision, TickPeriods})
            Return CType(results(0),Ticks)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetTicks with the same six request arguments.
        ''' </summary>
        Public Function BeginGetTicks(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TickPrecision As TickPeriod, ByVal TickPeriods As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetTicks", New Object() {Exchange, Symbol, StartTime, EndTime, TickPrecision, TickPeriods}, callback, asyncState)
        End Function
        
        Public Function EndGetTicks(ByVal asyncResult As System.IAsyncResult) As Ticks
            ' Completes GetTicks and returns one Ticks object.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Ticks)
        End Function
        
        ''' <summary>
        ''' Same shape as GetTicks, but takes a Symbols string and returns an array of Ticks instead
        ''' of one.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetTickCollections", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTickCollections(ByVal Exchange As ECNTypes, ByVal Symbols As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TickPrecision As TickPeriod, ByVal TickPeriods As Integer) As Ticks()
            ' The argument order matches GetTicks, with Symbols in the second slot.
            Dim results() As Object = Me.Invoke("GetTickCollections", New Object() {Exchange, Symbols, StartTime, EndTime, TickPrecision, TickPeriods})
            Return CType(results(0),Ticks())
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetTickCollections.
        ''' </summary>
        Public Function BeginGetTickCollections(ByVal Exchange As ECNTypes, ByVal Symbols As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TickPrecision As TickPeriod, ByVal TickPeriods As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetTickCollections", New Object() {Exchange, Symbols, StartTime, EndTime, TickPrecision, TickPeriods}, callback, asyncState)
        End Function
        
        Public Function EndGetTickCollections(ByVal asyncResult As System.IAsyncResult) As Ticks()
            ' Completes GetTickCollections; the result is cast to the array type Ticks().
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Ticks())
        End Function
        
        ''' <summary>
        ''' Adds an AsOfDate string between the symbol and the time range. The other arguments match
        ''' GetTicks.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalTicksAsOfDate", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalTicksAsOfDate(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal AsOfDate As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TickPrecision As TickPeriod, ByVal TickPeriods As Integer) As Ticks
            ' Seven arguments. AsOfDate sits third, ahead of the two time strings, and all three
            ' are String, so the order can only be checked by reading the code.
            Dim results() As Object = Me.Invoke("GetHistoricalTicksAsOfDate", New Object() {Exchange, Symbol, AsOfDate, StartTime, EndTime, TickPrecision, TickPeriods})
            Return CType(results(0),Ticks)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetHistoricalTicksAsOfDate.
        ''' </summary>
        Public Function BeginGetHistoricalTicksAsOfDate(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal AsOfDate As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TickPrecision As TickPeriod, ByVal TickPeriods As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetHistoricalTicksAsOfDate", New Object() {Exchange, Symbol, AsOfDate, StartTime, EndTime, TickPrecision, TickPeriods}, callback, asyncState)
        End Function
        
        Public Function EndGetHistoricalTicksAsOfDate(ByVal asyncResult As System.IAsyncResult) As Ticks
            ' Completes the request and returns one Ticks object.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Ticks)
        End Function
        
        ''' <summary>
        ''' Differs from GetHistoricalTicksAsOfDate only in the third argument, a HistoricalPeriods
        ''' enum instead of a date string. The operation name and SOAP action also differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalTicks", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalTicks(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal HistoricalPeriod As HistoricalPeriods, ByVal StartTime As String, ByVal EndTime As String, ByVal TickPrecision As TickPeriod, ByVal TickPeriods As Integer) As Ticks
            ' HistoricalPeriod takes the third slot, where the other historical call puts
            ' AsOfDate.
            Dim results() As Object = Me.Invoke("GetHistoricalTicks", New Object() {Exchange, Symbol, HistoricalPeriod, StartTime, EndTime, TickPrecision, TickPeriods})
            Return CType(results(0),Ticks)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetHistoricalTicks.
        ''' </summary>
        Public Function BeginGetHistoricalTicks(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal HistoricalPeriod As HistoricalPeriods, ByVal StartTime As String, ByVal EndTime As String, ByVal TickPrecision As TickPeriod, ByVal TickPeriods As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetHistoricalTicks", New Object() {Exchange, Symbol, HistoricalPeriod, StartTime, EndTime, TickPrecision, TickPeriods}, callback, asyncState)
        End Function
        
        Public Function EndGetHistoricalTicks(ByVal asyncResult As System.IAsyncResult) As Ticks
            ' Completes GetHistoricalTicks and casts slot 0 to Ticks.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Ticks)
        End Function
        
        ''' <summary>
        ''' Returns a BooleanResult object rather than a plain Boolean, so callers read the answer
        ''' from that object and must handle Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/IsTraded", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IsTraded(ByVal Exchange As ECNTypes, ByVal Symbol As String) As BooleanResult
            ' Only the exchange and the symbol are sent.
            Dim results() As Object = Me.Invoke("IsTraded", New Object() {Exchange, Symbol})
            Return CType(results(0),BooleanResult)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of IsTraded.
        ''' </summary>
        Public Function BeginIsTraded(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("IsTraded", New Object() {Exchange, Symbol}, callback, asyncState)
        End Function
        
        Public Function EndIsTraded(ByVal asyncResult As System.IAsyncResult) As BooleanResult
            ' Completes IsTraded and returns its BooleanResult.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),BooleanResult)
        End Function
        
        ''' <summary>
        ''' MaximumOrders is sent as an Integer with no client-side range check. Zero or negative
        ''' values go to the server unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetBook", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBook(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal MaximumOrders As Integer) As Book
            ' Three arguments in order: exchange, symbol, order limit.
            Dim results() As Object = Me.Invoke("GetBook", New Object() {Exchange, Symbol, MaximumOrders})
            Return CType(results(0),Book)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetBook.
        ''' </summary>
        Public Function BeginGetBook(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal MaximumOrders As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetBook", New Object() {Exchange, Symbol, MaximumOrders}, callback, asyncState)
        End Function
        
        Public Function EndGetBook(ByVal asyncResult As System.IAsyncResult) As Book
            ' Completes GetBook and casts slot 0 to Book.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Book)
        End Function
        
        ''' <summary>
        ''' Takes exactly the same arguments as GetBook and differs only in the operation name and
        ''' the DetailedBook return type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetBookDetails", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBookDetails(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal MaximumOrders As Integer) As DetailedBook
            ' The argument array is built exactly as in GetBook. Only the name string selects the
            ' other operation.
            Dim results() As Object = Me.Invoke("GetBookDetails", New Object() {Exchange, Symbol, MaximumOrders})
            Return CType(results(0),DetailedBook)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetBookDetails.
        ''' </summary>
        Public Function BeginGetBookDetails(ByVal Exchange As ECNTypes, ByVal Symbol As String, ByVal MaximumOrders As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetBookDetails", New Object() {Exchange, Symbol, MaximumOrders}, callback, asyncState)
        End Function
        
        Public Function EndGetBookDetails(ByVal asyncResult As System.IAsyncResult) As DetailedBook
            ' Completes GetBookDetails. Passing it a GetBook result would fail the cast to
            ' DetailedBook.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),DetailedBook)
        End Function
        
        ''' <summary>
        ''' Three Double values follow the exchange: a percent change and a minimum and maximum
        ''' market cap. They are sent as given; nothing here checks that the minimum is below the
        ''' maximum.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/SearchByMarketCap", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SearchByMarketCap(ByVal Exchange As ECNTypes, ByVal PercentChange As Double, ByVal MinimumMarketCap As Double, ByVal MaximumMarketCap As Double) As SearchResult()
            ' The Doubles are boxed into the object array in declaration order. All three share
            ' one type, so a slot mix-up would compile silently.
            Dim results() As Object = Me.Invoke("SearchByMarketCap", New Object() {Exchange, PercentChange, MinimumMarketCap, MaximumMarketCap})
            Return CType(results(0),SearchResult())
        End Function
        
        ''' <summary>
        ''' Asynchronous form of SearchByMarketCap.
        ''' </summary>
        Public Function BeginSearchByMarketCap(ByVal Exchange As ECNTypes, ByVal PercentChange As Double, ByVal MinimumMarketCap As Double, ByVal MaximumMarketCap As Double, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SearchByMarketCap", New Object() {Exchange, PercentChange, MinimumMarketCap, MaximumMarketCap}, callback, asyncState)
        End Function
        
        Public Function EndSearchByMarketCap(ByVal asyncResult As System.IAsyncResult) As SearchResult()
            ' Completes the search and returns an array of SearchResult.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),SearchResult())
        End Function
        
        ''' <summary>
        ''' The movers, gainers and losers operations share one signature and return type and differ
        ''' only in the operation name and SOAP action. A copied method must update both, or it will
        ''' call the wrong operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealTopMovers", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealTopMovers(ByVal Exchange As ECNTypes, ByVal Count As Integer) As Top
            ' Count goes out as an Integer with no client-side bounds.
            Dim results() As Object = Me.Invoke("GetRealTopMovers", New Object() {Exchange, Count})
            Return CType(results(0),Top)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetRealTopMovers.
        ''' </summary>
        Public Function BeginGetRealTopMovers(ByVal Exchange As ECNTypes, ByVal Count As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetRealTopMovers", New Object() {Exchange, Count}, callback, asyncState)
        End Function
        
        Public Function EndGetRealTopMovers(ByVal asyncResult As System.IAsyncResult) As Top
            ' Completes GetRealTopMovers and casts slot 0 to Top.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Top)
        End Function
        
        ''' <summary>
        ''' Same arguments as GetRealTopMovers. Only the operation differs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealTopGainers", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealTopGainers(ByVal Exchange As ECNTypes, ByVal Count As Integer) As Top
            ' The name string must read GetRealTopGainers to match both this method and its SOAP
            ' action.
            Dim results() As Object = Me.Invoke("GetRealTopGainers", New Object() {Exchange, Count})
            Return CType(results(0),Top)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetRealTopGainers.
        ''' </summary>
        Public Function BeginGetRealTopGainers(ByVal Exchange As ECNTypes, ByVal Count As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetRealTopGainers", New Object() {Exchange, Count}, callback, asyncState)
        End Function
        
        Public Function EndGetRealTopGainers(ByVal asyncResult As System.IAsyncResult) As Top
            ' Completes GetRealTopGainers.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Top)
        End Function
        
        ''' <summary>
        ''' Same arguments as the movers and gainers calls, bound to the losers operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealTopLosers", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealTopLosers(ByVal Exchange As ECNTypes, ByVal Count As Integer) As Top
            ' The argument array is identical to the other two; only the name string differs.
            Dim results() As Object = Me.Invoke("GetRealTopLosers", New Object() {Exchange, Count})
            Return CType(results(0),Top)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetRealTopLosers.
        ''' </summary>
        Public Function BeginGetRealTopLosers(ByVal Exchange As ECNTypes, ByVal Count As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetRealTopLosers", New Object() {Exchange, Count}, callback, asyncState)
        End Function
        
        Public Function EndGetRealTopLosers(ByVal asyncResult As System.IAsyncResult) As Top
            ' Completes GetRealTopLosers and returns one Top.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Top)
        End Function
        
        ''' <summary>
        ''' Takes the same inputs as the three single-list calls but returns an array of Top.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealTop", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealTop(ByVal Exchange As ECNTypes, ByVal Count As Integer) As Top()
            ' Sends the exchange and the count.
            Dim results() As Object = Me.Invoke("GetRealTop", New Object() {Exchange, Count})
            ' Casts to the array type Top(). Reading the reply as a single Top would fail here.
            Return CType(results(0),Top())
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetRealTop.
        ''' </summary>
        Public Function BeginGetRealTop(ByVal Exchange As ECNTypes, ByVal Count As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetRealTop", New Object() {Exchange, Count}, callback, asyncState)
        End Function
        
        Public Function EndGetRealTop(ByVal asyncResult As System.IAsyncResult) As Top()
            ' Completes GetRealTop and returns the array.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Top())
        End Function
        
        ''' <summary>
        ''' Exchange has no ByVal keyword here, but VB passes parameters by value by default, so it
        ''' behaves the same as the other methods.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetExchangeTime", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetExchangeTime(Exchange As ECNTypes) As ExchangeTime
            ' The exchange is the only argument.
            Dim results() As Object = Me.Invoke("GetExchangeTime", New Object() {Exchange})
            Return CType(results(0),ExchangeTime)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of GetExchangeTime. Exchange again omits ByVal and is still passed by
        ''' value.
        ''' </summary>
        Public Function BeginGetExchangeTime(Exchange As ECNTypes, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetExchangeTime", New Object() {Exchange}, callback, asyncState)
        End Function
        
        Public Function EndGetExchangeTime(ByVal asyncResult As System.IAsyncResult) As ExchangeTime
            ' Completes GetExchangeTime, raising any fault the request met.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Slot 0 is cast to ExchangeTime. A Nothing reply comes back as Nothing.
            Return CType(results(0),ExchangeTime)
        End Function
    End Class
    
End Namespace
