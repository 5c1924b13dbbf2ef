' Lets callers ask a remote SOAP currency service for chart designs, single ticks, tick series and
' high/low ticks, and defines the XML-mapped classes the replies are read into. Each operation on
' XigniteCurrencies comes in up to three parts: a blocking method that calls Invoke and casts the
' first result, a pair of Async overloads that queue InvokeAsync with a callback delegate created
' on first use, and a private completion handler that wraps the outcome in typed event args and
' raises the matching Completed event. Each Invoke-based method sends the member named HeaderValue
' as a SOAP header. The tick and high/low replies deserialize into subclasses of Common, so every
' such result carries an outcome, message, identity and delay next to its own fields.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.xignite.www
    
    Partial Public Class XigniteCurrencies
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for the custom intraday chart call. InvokeAsync hands it a plain
        ''' Object, which is really the base class's InvokeCompletedEventArgs. Its Results, Error,
        ''' Cancelled and UserState are passed into the typed event args, so subscribers receive the
        ''' reply, any fault and their own state object together.
        ''' </summary>
        Private Sub OnGetCurrencyIntradayChartCustomOperationCompleted(ByVal arg As Object)
            ' The implicit backing field of the event is Nothing while no handler is attached. In
            ' that case the cast and the event-args allocation are skipped and the finished reply
            ' is simply dropped.
            If (Not (Me.GetCurrencyIntradayChartCustomCompletedEvent) Is Nothing) Then
                ' The cast is needed because SendOrPostCallback delegates always receive their
                ' argument typed as Object.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCurrencyIntradayChartCustomCompleted(Me, New GetCurrencyIntradayChartCustomCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call with no parameters. SoapHeader sends the HeaderValue member as a SOAP
        ''' header. SoapDocumentMethod with Literal use and Wrapped style writes the body as one
        ''' element named after the operation, in the request namespace, with an empty content here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetChartDesign", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetChartDesign() As ChartDesign
            ' New Object(-1) {} builds a zero-length argument array to match the empty parameter
            ' list. Invoke throws on a SOAP fault or a transport error, so the return line below
            ' only runs after a successful reply.
            Dim results() As Object = Me.Invoke("GetChartDesign", New Object(-1) {})
            ' Invoke returns the deserialized return and out values in order, and element 0 is the
            ' return value. CType passes Nothing through unchanged but throws InvalidCastException
            ' for any object that is not a ChartDesign.
            Return CType(results(0),ChartDesign)
        End Function
        
        ''' <summary>
        ''' Starts the call with Nothing as the state object. Concurrent calls started this way
        ''' cannot be told apart in the Completed event.
        ''' </summary>
        Public Overloads Sub GetChartDesignAsync()
            Me.GetChartDesignAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Queues the request on the base class's asynchronous machinery and returns at once. The
        ''' result arrives later through GetChartDesignCompleted, after
        ''' OnGetChartDesignOperationCompleted has wrapped it.
        ''' </summary>
        Public Overloads Sub GetChartDesignAsync(ByVal userState As Object)
            ' The callback delegate is built only the first time and then stored, so every later
            ' call reuses the same instance instead of allocating a new one.
            If (Me.GetChartDesignOperationCompleted Is Nothing) Then
                Me.GetChartDesignOperationCompleted = AddressOf Me.OnGetChartDesignOperationCompleted
            End If
            ' userState travels with the request and comes back unchanged in the event args.
            ' CancelAsync also uses it to locate this pending call.
            Me.InvokeAsync("GetChartDesign", New Object(-1) {}, Me.GetChartDesignOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Same unwrapping as the other completion handlers. Results, Error, Cancelled and
        ''' UserState from the base event args feed the typed GetChartDesignCompletedEventArgs.
        ''' </summary>
        Private Sub OnGetChartDesignOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetChartDesignCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetChartDesignCompleted(Me, New GetChartDesignCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends Symbol and Time as two child elements of the wrapped request, in that order. Time
        ''' is passed as text with no local parsing or checking, so its accepted format is decided
        ''' by the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetTick", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTick(ByVal Symbol As String, ByVal Time As String) As SingleTick
            ' The array positions must match the parameter order in the signature, because the
            ' base class maps values to the method's parameters by index when it serializes the
            ' request.
            Dim results() As Object = Me.Invoke("GetTick", New Object() {Symbol, Time})
            ' A SingleTick carries bid, ask and mid for one symbol and time, plus the Common
            ' outcome fields. Nothing is returned as Nothing rather than raising an error.
            Return CType(results(0),SingleTick)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState to the full overload.
        ''' </summary>
        Public Overloads Sub GetTickAsync(ByVal Symbol As String, ByVal Time As String)
            Me.GetTickAsync(Symbol, Time, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy delegate setup as the other Async methods, applied to the GetTick callback
        ''' field.
        ''' </summary>
        Public Overloads Sub GetTickAsync(ByVal Symbol As String, ByVal Time As String, ByVal userState As Object)
            If (Me.GetTickOperationCompleted Is Nothing) Then
                Me.GetTickOperationCompleted = AddressOf Me.OnGetTickOperationCompleted
            End If
            ' The argument array must hold the same two values, in the same order, as the blocking
            ' GetTick.
            Me.InvokeAsync("GetTick", New Object() {Symbol, Time}, Me.GetTickOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetTickCompleted only when at least one handler is attached.
        ''' </summary>
        Private Sub OnGetTickOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTickCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTickCompleted(Me, New GetTickCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' TickPrecision is a TickPeriod enum value and is serialized by its XML enum name, while
        ''' TickPeriods goes out as a plain integer. For example, a symbol, two time strings, a
        ''' TickPeriod value and 5 become five child elements of the request, in parameter order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetTicks", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTicks(ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TickPrecision As TickPeriod, ByVal TickPeriods As Integer) As Ticks
            ' Five values, in the same positions as the parameters.
            Dim results() As Object = Me.Invoke("GetTicks", New Object() {Symbol, StartTime, EndTime, TickPrecision, TickPeriods})
            ' A Ticks reply holds the symbol and an array of Tick items, along with the Common
            ' outcome fields.
            Return CType(results(0),Ticks)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState to the six-argument overload.
        ''' </summary>
        Public Overloads Sub GetTicksAsync(ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TickPrecision As TickPeriod, ByVal TickPeriods As Integer)
            Me.GetTicksAsync(Symbol, StartTime, EndTime, TickPrecision, TickPeriods, Nothing)
        End Sub
        
        ''' <summary>
        ''' Queues the five-argument request and reports through GetTicksCompleted.
        ''' </summary>
        Public Overloads Sub GetTicksAsync(ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TickPrecision As TickPeriod, ByVal TickPeriods As Integer, ByVal userState As Object)
            ' Creates the GetTicks callback once and keeps it for later calls.
            If (Me.GetTicksOperationCompleted Is Nothing) Then
                Me.GetTicksOperationCompleted = AddressOf Me.OnGetTicksOperationCompleted
            End If
            ' The arguments mirror the blocking GetTicks array exactly, so both paths send
            ' identical request bodies.
            Me.InvokeAsync("GetTicks", New Object() {Symbol, StartTime, EndTime, TickPrecision, TickPeriods}, Me.GetTicksOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Unwraps the base completion args into GetTicksCompletedEventArgs.
        ''' </summary>
        Private Sub OnGetTicksOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTicksCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTicksCompleted(Me, New GetTicksCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as GetTicks, with an extra AsOfDate text argument placed after EndTime. That
        ''' position matters because the argument array below is matched to parameters by index.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalTicks", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalTicks(ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal AsOfDate As String, ByVal TickPrecision As TickPeriod, ByVal TickPeriods As Integer) As Ticks
            ' Six values: Symbol, StartTime, EndTime, AsOfDate, TickPrecision, TickPeriods.
            Dim results() As Object = Me.Invoke("GetHistoricalTicks", New Object() {Symbol, StartTime, EndTime, AsOfDate, TickPrecision, TickPeriods})
            ' The reply type is the same Ticks class as GetTicks, so callers can handle both
            ' results with one code path.
            Return CType(results(0),Ticks)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState to the seven-argument overload.
        ''' </summary>
        Public Overloads Sub GetHistoricalTicksAsync(ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal AsOfDate As String, ByVal TickPrecision As TickPeriod, ByVal TickPeriods As Integer)
            Me.GetHistoricalTicksAsync(Symbol, StartTime, EndTime, AsOfDate, TickPrecision, TickPeriods, Nothing)
        End Sub
        
        ''' <summary>
        ''' Queues the historical tick request and reports through GetHistoricalTicksCompleted.
        ''' </summary>
        Public Overloads Sub GetHistoricalTicksAsync(ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal AsOfDate As String, ByVal TickPrecision As TickPeriod, ByVal TickPeriods As Integer, ByVal userState As Object)
            ' Lazy one-time creation of the callback delegate.
            If (Me.GetHistoricalTicksOperationCompleted Is Nothing) Then
                Me.GetHistoricalTicksOperationCompleted = AddressOf Me.OnGetHistoricalTicksOperationCompleted
            End If
            ' Must keep the same six-value order as the blocking call.
            Me.InvokeAsync("GetHistoricalTicks", New Object() {Symbol, StartTime, EndTime, AsOfDate, TickPrecision, TickPeriods}, Me.GetHistoricalTicksOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Unwraps the base completion args into GetHistoricalTicksCompletedEventArgs.
        ''' </summary>
        Private Sub OnGetHistoricalTicksOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHistoricalTicksCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetHistoricalTicksCompleted(Me, New GetHistoricalTicksCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes a symbol and two date-time strings. It returns a HighLowTick whose High and Low
        ''' are each a complete SingleTick, so each extreme comes with its own time and bid/ask/mid.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalHighLow", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalHighLow(ByVal Symbol As String, ByVal StartDateTime As String, ByVal EndDateTime As String) As HighLowTick
            ' Three values in parameter order: Symbol, StartDateTime, EndDateTime.
            Dim results() As Object = Me.Invoke("GetHistoricalHighLow", New Object() {Symbol, StartDateTime, EndDateTime})
            ' Throws InvalidCastException if the first result is some other non-null type.
            Return CType(results(0),HighLowTick)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState to the four-argument overload.
        ''' </summary>
        Public Overloads Sub GetHistoricalHighLowAsync(ByVal Symbol As String, ByVal StartDateTime As String, ByVal EndDateTime As String)
            Me.GetHistoricalHighLowAsync(Symbol, StartDateTime, EndDateTime, Nothing)
        End Sub
        
        ''' <summary>
        ''' Queues the request and reports through GetHistoricalHighLowCompleted.
        ''' </summary>
        Public Overloads Sub GetHistoricalHighLowAsync(ByVal Symbol As String, ByVal StartDateTime As String, ByVal EndDateTime As String, ByVal userState As Object)
            ' Lazy one-time creation of the callback delegate.
            If (Me.GetHistoricalHighLowOperationCompleted Is Nothing) Then
                Me.GetHistoricalHighLowOperationCompleted = AddressOf Me.OnGetHistoricalHighLowOperationCompleted
            End If
            ' Same three arguments as the blocking method.
            Me.InvokeAsync("GetHistoricalHighLow", New Object() {Symbol, StartDateTime, EndDateTime}, Me.GetHistoricalHighLowOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Unwraps the base completion args into GetHistoricalHighLowCompletedEventArgs.
        ''' </summary>
        Private Sub OnGetHistoricalHighLowOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHistoricalHighLowCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetHistoricalHighLowCompleted(Me, New GetHistoricalHighLowCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Has the same parameters and return type as GetHistoricalHighLow. The two differ only in
        ''' the SOAP action and operation name, which decide which service routine runs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetIntradayHighLow", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetIntradayHighLow(ByVal Symbol As String, ByVal StartDateTime As String, ByVal EndDateTime As String) As HighLowTick
            ' Three values in parameter order: Symbol, StartDateTime, EndDateTime.
            Dim results() As Object = Me.Invoke("GetIntradayHighLow", New Object() {Symbol, StartDateTime, EndDateTime})
            ' Same cast rule as the other blocking methods: Nothing passes, a wrong type throws.
            Return CType(results(0),HighLowTick)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState to the four-argument overload.
        ''' </summary>
        Public Overloads Sub GetIntradayHighLowAsync(ByVal Symbol As String, ByVal StartDateTime As String, ByVal EndDateTime As String)
            Me.GetIntradayHighLowAsync(Symbol, StartDateTime, EndDateTime, Nothing)
        End Sub
        
        ''' <summary>
        ''' Queues the request and reports through GetIntradayHighLowCompleted.
        ''' </summary>
        Public Overloads Sub GetIntradayHighLowAsync(ByVal Symbol As String, ByVal StartDateTime As String, ByVal EndDateTime As String, ByVal userState As Object)
            ' Lazy one-time creation of the callback delegate.
            If (Me.GetIntradayHighLowOperationCompleted Is Nothing) Then
                Me.GetIntradayHighLowOperationCompleted = AddressOf Me.OnGetIntradayHighLowOperationCompleted
            End If
            ' Same three arguments as the blocking method.
            Me.InvokeAsync("GetIntradayHighLow", New Object() {Symbol, StartDateTime, EndDateTime}, Me.GetIntradayHighLowOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Unwraps the base completion args into GetIntradayHighLowCompletedEventArgs.
        ''' </summary>
        Private Sub OnGetIntradayHighLowOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetIntradayHighLowCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetIntradayHighLowCompleted(Me, New GetIntradayHighLowCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the inherited cancel routine, and Shadows hides that inherited member by
        ''' name. The base implementation cancels the pending asynchronous call registered under the
        ''' same userState object. That call's completion then reports Cancelled instead of a
        ''' result.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for an absolute URL whose host is localhost and whose port is 1024 or
        ''' higher. A Nothing URL returns False before any parsing happens.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws UriFormatException for a relative or malformed string.
            ' When no port is written, it fills in the scheme's default.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Worked cases: an http address on localhost with port 8080 passes both tests. The
            ' same address with no port reports the default 80 and fails. The host test ignores
            ' case, so LOCALHOST matches, but only the host text is compared, so a numeric
            ' loopback address does not.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' SOAP header carrying Username, Password and Tracer as child elements. XmlRoot with
    ''' IsNullable False means a Nothing header is omitted rather than written as an xsi:nil
    ''' element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.xignite.com/services/", IsNullable:=false)>  _
    Public Class Header
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' Held and serialized as plain text, like the other header strings.
        ''' </summary>
        Private usernameField As String
        
        ''' <summary>
        ''' Serialized as a plain text element with each request that carries this header.
        ''' </summary>
        Private passwordField As String
        
        ''' <summary>
        ''' Sent unchanged with the header. Nothing in this class reads or fills it.
        ''' </summary>
        Private tracerField As String
        
        ''' <summary>
        ''' Collects any attributes on the header element that have no matching property, so they
        ''' are kept instead of dropped when the header is read.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute
        
        Public Property Username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        Public Property Tracer() As String
            Get
                Return Me.tracerField
            End Get
            Set
                Me.tracerField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlAnyAttribute routes unmatched attributes into this array. Nothing here means no extra
        ''' attributes are written.
        ''' </summary>
        <System.Xml.Serialization.XmlAnyAttributeAttribute()>  _
        Public Property AnyAttr() As System.Xml.XmlAttribute()
            Get
                Return Me.anyAttrField
            End Get
            Set
                Me.anyAttrField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One point in a tick series. Time stays as text, and Mid, High and Low are Doubles that
    ''' remain 0 when their elements are missing from the reply, so a zero price looks the same as
    ''' an absent one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class Tick
        
        ''' <summary>
        ''' Kept as the raw string from the reply, so any date arithmetic needs parsing by the
        ''' caller.
        ''' </summary>
        Private timeField As String
        
        Private midField As Double
        
        Private highField As Double
        
        Private lowField As Double
        
        Public Property Time() As String
            Get
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
            End Set
        End Property
        
        Public Property Mid() As Double
            Get
                Return Me.midField
            End Get
            Set
                Me.midField = value
            End Set
        End Property
        
        Public Property High() As Double
            Get
                Return Me.highField
            End Get
            Set
                Me.highField = value
            End Set
        End Property
        
        Public Property Low() As Double
            Get
                Return Me.lowField
            End Get
            Set
                Me.lowField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A dated cross-rate row with first, last, high and low values plus bid and ask. It repeats
    ''' the CrossRateItem fields instead of inheriting them, so a change to one class does not carry
    ''' over to the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class FullCrossRateItem
        
        ''' <summary>
        ''' The date arrives as text and is not parsed here.
        ''' </summary>
        Private dateField As String
        
        Private firstField As Double
        
        Private lastField As Double
        
        Private highField As Double
        
        Private lowField As Double
        
        Private bidField As Double
        
        Private askField As Double
        
        ''' <summary>
        ''' The brackets are needed because Date is a Visual Basic keyword. The XML element name is
        ''' still Date.
        ''' </summary>
        Public Property [Date]() As String
            Get
                Return Me.dateField
            End Get
            Set
                Me.dateField = value
            End Set
        End Property
        
        Public Property First() As Double
            Get
                Return Me.firstField
            End Get
            Set
                Me.firstField = value
            End Set
        End Property
        
        Public Property Last() As Double
            Get
                Return Me.lastField
            End Get
            Set
                Me.lastField = value
            End Set
        End Property
        
        Public Property High() As Double
            Get
                Return Me.highField
            End Get
            Set
                Me.highField = value
            End Set
        End Property
        
        Public Property Low() As Double
            Get
                Return Me.lowField
            End Get
            Set
                Me.lowField = value
            End Set
        End Property
        
        Public Property Bid() As Double
            Get
                Return Me.bidField
            End Get
            Set
                Me.bidField = value
            End Set
        End Property
        
        Public Property Ask() As Double
            Get
                Return Me.askField
            End Get
            Set
                Me.askField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Dated cross-rate row with first, last, high and low values only. Each Double reads as 0 when
    ''' its element is absent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class CrossRateItem
        
        Private dateField As String
        
        Private firstField As Double
        
        Private lastField As Double
        
        Private highField As Double
        
        Private lowField As Double
        
        ''' <summary>
        ''' Bracketed for the same keyword reason as FullCrossRateItem.Date.
        ''' </summary>
        Public Property [Date]() As String
            Get
                Return Me.dateField
            End Get
            Set
                Me.dateField = value
            End Set
        End Property
        
        Public Property First() As Double
            Get
                Return Me.firstField
            End Get
            Set
                Me.firstField = value
            End Set
        End Property
        
        Public Property Last() As Double
            Get
                Return Me.lastField
            End Get
            Set
                Me.lastField = value
            End Set
        End Property
        
        Public Property High() As Double
            Get
                Return Me.highField
            End Get
            Set
                Me.highField = value
            End Set
        End Property
        
        Public Property Low() As Double
            Get
                Return Me.lowField
            End Get
            Set
                Me.lowField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A row of up to 31 text cells plus a LineType and a From value. The cells are separate
    ''' properties rather than an array, so each maps to its own element, Value1 through Value31,
    ''' and an unset cell is Nothing and is left out of the XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class Line
        
        ''' <summary>
        ''' An enum field starts at the enum's zero value, which is what it keeps when the LineType
        ''' element is missing.
        ''' </summary>
        Private lineTypeField As LineTypes
        
        ''' <summary>
        ''' Text value with no parsing here. Nothing when the element is absent.
        ''' </summary>
        Private fromField As String
        
        Private value1Field As String
        
        Private value2Field As String
        
        Private value3Field As String
        
        Private value4Field As String
        
        Private value5Field As String
        
        Private value6Field As String
        
        Private value7Field As String
        
        Private value8Field As String
        
        Private value9Field As String
        
        Private value10Field As String
        
        Private value11Field As String
        
        Private value12Field As String
        
        Private value13Field As String
        
        Private value14Field As String
        
        Private value15Field As String
        
        Private value16Field As String
        
        Private value17Field As String
        
        Private value18Field As String
        
        Private value19Field As String
        
        Private value20Field As String
        
        Private value21Field As String
        
        Private value22Field As String
        
        Private value23Field As String
        
        Private value24Field As String
        
        Private value25Field As String
        
        Private value26Field As String
        
        Private value27Field As String
        
        Private value28Field As String
        
        Private value29Field As String
        
        Private value30Field As String
        
        Private value31Field As String
        
        ''' <summary>
        ''' Serialized by the XML names of the LineTypes enum members. A name the enum lacks makes
        ''' deserialization fail.
        ''' </summary>
        Public Property LineType() As LineTypes
            Get
                Return Me.lineTypeField
            End Get
            Set
                Me.lineTypeField = value
            End Set
        End Property
        
        Public Property From() As String
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Value1 through Value31 all follow this same pattern: plain strings mapped one-to-one to
        ''' elements with the same names.
        ''' </summary>
        Public Property Value1() As String
            Get
                Return Me.value1Field
            End Get
            Set
                Me.value1Field = value
            End Set
        End Property
        
        Public Property Value2() As String
            Get
                Return Me.value2Field
            End Get
            Set
                Me.value2Field = value
            End Set
        End Property
        
        Public Property Value3() As String
            Get
                Return Me.value3Field
            End Get
            Set
                Me.value3Field = value
            End Set
        End Property
        
        Public Property Value4() As String
            Get
                Return Me.value4Field
            End Get
            Set
                Me.value4Field = value
            End Set
        End Property
        
        Public Property Value5() As String
            Get
                Return Me.value5Field
            End Get
            Set
                Me.value5Field = value
            End Set
        End Property
        
        Public Property Value6() As String
            Get
                Return Me.value6Field
            End Get
            Set
                Me.value6Field = value
            End Set
        End Property
        
        Public Property Value7() As String
            Get
                Return Me.value7Field
            End Get
            Set
                Me.value7Field = value
            End Set
        End Property
        
        Public Property Value8() As String
            Get
                Return Me.value8Field
            End Get
            Set
                Me.value8Field = value
            End Set
        End Property
        
        Public Property Value9() As String
            Get
                Return Me.value9Field
            End Get
            Set
                Me.value9Field = value
            End Set
        End Property
        
        Public Property Value10() As String
            Get
                Return Me.value10Field
            End Get
            Set
                Me.value10Field = value
            End Set
        End Property
        
        Public Property Value11() As String
            Get
                Return Me.value11Field
            End Get
            Set
                Me.value11Field = value
            End Set
        End Property
        
        Public Property Value12() As String
            Get
                Return Me.value12Field
            End Get
            Set
                Me.value12Field = value
            End Set
        End Property
        
        Public Property Value13() As String
            Get
                Return Me.value13Field
            End Get
            Set
                Me.value13Field = value
            End Set
        End Property
        
        Public Property Value14() As String
            Get
                Return Me.value14Field
            End Get
            Set
                Me.value14Field = value
            End Set
        End Property
        
        Public Property Value15() As String
            Get
                Return Me.value15Field
            End Get
            Set
                Me.value15Field = value
            End Set
        End Property
        
        Public Property Value16() As String
            Get
                Return Me.value16Field
            End Get
            Set
                Me.value16Field = value
            End Set
        End Property
        
        Public Property Value17() As String
            Get
                Return Me.value17Field
            End Get
            Set
                Me.value17Field = value
            End Set
        End Property
        
        Public Property Value18() As String
            Get
                Return Me.value18Field
            End Get
            Set
                Me.value18Field = value
            End Set
        End Property
        
        Public Property Value19() As String
            Get
                Return Me.value19Field
            End Get
            Set
                Me.value19Field = value
            End Set
        End Property
        
        Public Property Value20() As String
            Get
                Return Me.value20Field
            End Get
            Set
                Me.value20Field = value
            End Set
        End Property
        
        Public Property Value21() As String
            Get
                Return Me.value21Field
            End Get
            Set
                Me.value21Field = value
            End Set
        End Property
        
        Public Property Value22() As String
            Get
                Return Me.value22Field
            End Get
            Set
                Me.value22Field = value
            End Set
        End Property
        
        Public Property Value23() As String
            Get
                Return Me.value23Field
            End Get
            Set
                Me.value23Field = value
            End Set
        End Property
        
        Public Property Value24() As String
            Get
                Return Me.value24Field
            End Get
            Set
                Me.value24Field = value
            End Set
        End Property
        
        Public Property Value25() As String
            Get
                Return Me.value25Field
            End Get
            Set
                Me.value25Field = value
            End Set
        End Property
        
        Public Property Value26() As String
            Get
                Return Me.value26Field
            End Get
            Set
                Me.value26Field = value
            End Set
        End Property
        
        Public Property Value27() As String
            Get
                Return Me.value27Field
            End Get
            Set
                Me.value27Field = value
            End Set
        End Property
        
        Public Property Value28() As String
            Get
                Return Me.value28Field
            End Get
            Set
                Me.value28Field = value
            End Set
        End Property
        
        Public Property Value29() As String
            Get
                Return Me.value29Field
            End Get
            Set
                Me.value29Field = value
            End Set
        End Property
        
        Public Property Value30() As String
            Get
                Return Me.value30Field
            End Get
            Set
                Me.value30Field = value
            End Set
        End Property
        
        Public Property Value31() As String
            Get
                Return Me.value31Field
            End Get
            Set
                Me.value31Field = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One forward quote: a ForwardTypes value with bid and ask prices. The prices read as 0 when
    ''' absent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class Forward
        
        Private typeField As ForwardTypes
        
        Private bidField As Double
        
        Private askField As Double
        
        ''' <summary>
        ''' Brackets let the property be named Type despite the keyword. The element name stays
        ''' Type.
        ''' </summary>
        Public Property [Type]() As ForwardTypes
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        Public Property Bid() As Double
            Get
                Return Me.bidField
            End Get
            Set
                Me.bidField = value
            End Set
        End Property
        
        Public Property Ask() As Double
            Get
                Return Me.askField
            End Get
            Set
                Me.askField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Code and name pair used inside CurrencyItem.Countries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class Country
        
        Private codeField As String
        
        Private nameField As String
        
        Public Property Code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Describes a currency with text symbol, name and plural form, two flags, a status message and
    ''' the countries that use it. Supported and Active read as False when their elements are
    ''' missing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class CurrencyItem
        
        Private symbolField As String
        
        Private nameField As String
        
        Private pluralField As String
        
        Private supportedField As Boolean
        
        Private activeField As Boolean
        
        Private activeMessageField As String
        
        ''' <summary>
        ''' Nothing when the reply has no Countries element, so check it before iterating.
        ''' </summary>
        Private countriesField() As Country
        
        Public Property Symbol() As String
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property Plural() As String
            Get
                Return Me.pluralField
            End Get
            Set
                Me.pluralField = value
            End Set
        End Property
        
        Public Property Supported() As Boolean
            Get
                Return Me.supportedField
            End Get
            Set
                Me.supportedField = value
            End Set
        End Property
        
        Public Property Active() As Boolean
            Get
                Return Me.activeField
            End Get
            Set
                Me.activeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Text that goes with the Active flag and is not interpreted here.
        ''' </summary>
        Public Property ActiveMessage() As String
            Get
                Return Me.activeMessageField
            End Get
            Set
                Me.activeMessageField = value
            End Set
        End Property
        
        Public Property Countries() As Country()
            Get
                Return Me.countriesField
            End Get
            Set
                Me.countriesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Unlike CurrencyItem, Symbol here is the Currencies enum. A symbol text the enum does not
    ''' define makes deserialization throw instead of being kept as a string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class Currency
        
        Private symbolField As Currencies
        
        Private nameField As String
        
        Public Property Symbol() As Currencies
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Base for reply classes. Each XmlInclude lets XmlSerializer recognise that subclass when an
    ''' xsi:type names it where Common is expected. A subclass left off this list cannot be
    ''' serialized through a Common-typed reference.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(HighLowTick)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Ticks)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingleTick)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ChartBinary)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StockChart)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CurrencyChartIntraday)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(HistoricalChart)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ChartDesign)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Change)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CrossRateChange)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AverageHistoricalCrossRate)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MultipleHistoricalCrossRates)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FullHistoricalCrossRates)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(HistoricalCrossRates)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FullHistoricalCrossRate)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(HistoricalCrossRate)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(HTMLCrossRateTable)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Report)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CrossRateTableLineWithBidAsk)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CrossRateTableWithBidAsk)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CrossRate)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ForwardRate)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ExchangeConversion)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UnitOfAccount)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CurrencyList)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ExchangeRate)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CrossRateTableLine)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CrossRateTable)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class Common
        
        ''' <summary>
        ''' Outcome of the request as reported by the service, read from the OutcomeTypes enum by
        ''' its XML name.
        ''' </summary>
        Private outcomeField As OutcomeTypes
        
        ''' <summary>
        ''' Message text from the service, typically read together with Outcome.
        ''' </summary>
        Private messageField As String
        
        ''' <summary>
        ''' Text returned by the service and passed through without interpretation.
        ''' </summary>
        Private identityField As String
        
        ''' <summary>
        ''' A Double that reads as 0 when the element is absent.
        ''' </summary>
        Private delayField As Double
        
        Public Property Outcome() As OutcomeTypes
            Get
                Return Me.outcomeField
            End Get
            Set
                Me.outcomeField = value
            End Set
        End Property
        
        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property
        
        Public Property Identity() As String
            Get
                Return Me.identityField
            End Get
            Set
                Me.identityField = value
            End Set
        End Property
        
        Public Property Delay() As Double
            Get
                Return Me.delayField
            End Get
            Set
                Me.delayField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A public parameterless constructor is required for XmlSerializer to create instances
        ''' while reading replies.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply for the two high/low calls. High and Low are full SingleTick objects, so each carries
    ''' its own time, prices and Common fields in addition to this object's own Common fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class HighLowTick
        Inherits Common
        
        Private symbolField As String
        
        ''' <summary>
        ''' Enum value read by its XML name. It is the zero value when missing.
        ''' </summary>
        Private typeField As HighLowTickTypes
        
        ''' <summary>
        ''' Nothing when the reply omits the High element, so check it before reading its prices.
        ''' </summary>
        Private highField As SingleTick
        
        Private lowField As SingleTick
        
        Public Property Symbol() As String
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
        
        Public Property [Type]() As HighLowTickTypes
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        Public Property High() As SingleTick
            Get
                Return Me.highField
            End Get
            Set
                Me.highField = value
            End Set
        End Property
        
        Public Property Low() As SingleTick
            Get
                Return Me.lowField
            End Get
            Set
                Me.lowField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Parameterless constructor for XmlSerializer. It chains to the Common constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' One quote for one symbol at one time: bid, ask and mid as Doubles and Time as text. It is
    ''' used both as the GetTick reply and nested inside HighLowTick.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class SingleTick
        Inherits Common
        
        Private symbolField As String
        
        ''' <summary>
        ''' Raw time text from the reply, not parsed here.
        ''' </summary>
        Private timeField As String
        
        Private bidField As Double
        
        Private askField As Double
        
        Private midField As Double
        
        Public Property Symbol() As String
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
        
        Public Property Time() As String
            Get
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
            End Set
        End Property
        
        Public Property Bid() As Double
            Get
                Return Me.bidField
            End Get
            Set
                Me.bidField = value
            End Set
        End Property
        
        Public Property Ask() As Double
            Get
                Return Me.askField
            End Get
            Set
                Me.askField = value
            End Set
        End Property
        
        Public Property Mid() As Double
            Get
                Return Me.midField
            End Get
            Set
                Me.midField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Parameterless constructor for XmlSerializer.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply for GetTicks and GetHistoricalTicks: a symbol and an ordered array of Tick points,
    ''' plus the Common outcome fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Class Ticks
        Inherits Common
        
        Private symbolField As String
        
        ''' <summary>
        ''' Nothing when the Ticks element is absent. An empty array when the element is present
        ''' with no items.
        ''' </summary>
        Private ticks1Field() As Tick
        
        Public Property Symbol() As String
            Get
                Return Me.symbolField
            End Get
            Set
                Me.symbolField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The property cannot share the class name Ticks, so XmlArray maps it back to the Ticks
        ''' element. Each child element becomes one Tick in document order.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute("Ticks")>  _
        Public Property Ticks1() As Tick()
            Get
                Return Me.ticks1Field
            End Get
            Set
                Me.ticks1Field = value
            End Set
        End Property
        
        ''' <summary>
        ''' Parameterless constructor for XmlSerializer. It chains to Common.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
End Namespace
