' Wraps a group of the service's cross-rate and chart operations as methods on the SOAP client
' proxy, and each call goes out over HTTP through the base class. Synchronous functions hand their
' arguments to Invoke and cast the first returned object to the operation's result type. Short
' async overloads forward Nothing as the state object to the full overload. The full overload
' caches a completion callback in a per-operation field on first use and starts InvokeAsync with
' it. When the call ends, a private handler turns InvokeCompletedEventArgs into a typed Completed
' event, so callers must attach a handler to that event before starting a call or the reply is
' dropped.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.xignite.www
    
    Partial Public Class XigniteCurrencies
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Overloads Sub GetOfficialCrossRatesBidAskAsync(ByVal CountryType As CountryTypes, ByVal Symbols As String, ByVal AsOfDate As String, ByVal userState As Object)
            ' The callback is built once per proxy instance and kept in this field, so later async
            ' calls reuse one delegate instead of allocating a new one each time; the Nothing test
            ' limits the assignment to the first call.
            If (Me.GetOfficialCrossRatesBidAskOperationCompleted Is Nothing) Then
                ' The delegate is bound to this instance's handler, so the completion event is
                ' raised on the same proxy that started the request.
                Me.GetOfficialCrossRatesBidAskOperationCompleted = AddressOf Me.OnGetOfficialCrossRatesBidAskOperationCompleted
            End If
            ' The operation name must match a method that carries the SOAP attributes, because the
            ' base class finds the message layout by that name. The array must follow that
            ' method's parameter order: CountryType, then Symbols, then AsOfDate. userState comes
            ' back unchanged in the event arguments and is the key that CancelAsync accepts.
            Me.InvokeAsync("GetOfficialCrossRatesBidAsk", New Object() {CountryType, Symbols, AsOfDate}, Me.GetOfficialCrossRatesBidAskOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the base class finishes the asynchronous request; arg is the completion object
        ''' that InvokeAsync passes to the callback it was given.
        ''' </summary>
        Private Sub OnGetOfficialCrossRatesBidAskOperationCompleted(ByVal arg As Object)
            ' GetOfficialCrossRatesBidAskCompletedEvent is the delegate field Visual Basic creates
            ' behind the event. It is Nothing while no handler is attached, and then the cast and
            ' the event-argument allocation are skipped, so the reply is discarded.
            If (Not (Me.GetOfficialCrossRatesBidAskCompletedEvent) Is Nothing) Then
                ' The cast relies on InvokeAsync handing its callback an InvokeCompletedEventArgs;
                ' calling this handler with any other object would throw InvalidCastException.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied across as they are. A failed
                ' or cancelled call shows up through Error or Cancelled, so handlers should test
                ' those before reading the result.
                RaiseEvent GetOfficialCrossRatesBidAskCompleted(Me, New GetOfficialCrossRatesBidAskCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetMutipleHistoricalCrossRates", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMutipleHistoricalCrossRates(ByVal Symbols As String, ByVal AsOfDate As String) As MultipleHistoricalCrossRates
            ' Invoke blocks the calling thread until the reply arrives and serializes Symbols and
            ' AsOfDate as children of the wrapped request element. A SOAP fault surfaces as an
            ' exception thrown from here. Both inputs are strings, so no date parsing or checking
            ' happens on the client, and the text reaches the service as given.
            Dim results() As Object = Me.Invoke("GetMutipleHistoricalCrossRates", New Object() {Symbols, AsOfDate})
            ' Invoke puts the return value at index 0, followed by any out parameters; this
            ' operation has none, so index 0 is the only slot read. An empty result element
            ' deserializes to Nothing, and the cast then returns Nothing instead of throwing.
            Return CType(results(0),MultipleHistoricalCrossRates)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMutipleHistoricalCrossRatesAsync(ByVal Symbols As String, ByVal AsOfDate As String)
            ' With Nothing as userState the completion event cannot tell this call apart from
            ' other pending calls, and CancelAsync cannot target it with a specific state.
            Me.GetMutipleHistoricalCrossRatesAsync(Symbols, AsOfDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMutipleHistoricalCrossRatesAsync(ByVal Symbols As String, ByVal AsOfDate As String, ByVal userState As Object)
            ' Same lazy caching as the other operations; one field serves every async call of this
            ' operation on the instance.
            If (Me.GetMutipleHistoricalCrossRatesOperationCompleted Is Nothing) Then
                Me.GetMutipleHistoricalCrossRatesOperationCompleted = AddressOf Me.OnGetMutipleHistoricalCrossRatesOperationCompleted
            End If
            ' Two values in the order Symbols, AsOfDate; swapping them would send each value under
            ' the other parameter's element name.
            Me.InvokeAsync("GetMutipleHistoricalCrossRates", New Object() {Symbols, AsOfDate}, Me.GetMutipleHistoricalCrossRatesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the generic completion into GetMutipleHistoricalCrossRatesCompleted and passes the
        ''' untyped Results array on for the event-argument class to expose.
        ''' </summary>
        Private Sub OnGetMutipleHistoricalCrossRatesOperationCompleted(ByVal arg As Object)
            ' When nobody has subscribed, nothing is raised; the request has still been sent and
            ' answered by then, so its reply is lost.
            If (Not (Me.GetMutipleHistoricalCrossRatesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' UserState is the object passed to the three-argument overload, or Nothing when
                ' the two-argument form was used.
                RaiseEvent GetMutipleHistoricalCrossRatesCompleted(Me, New GetMutipleHistoricalCrossRatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetAverageHistoricalCrossRates", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAverageHistoricalCrossRates(ByVal Symbols As String, ByVal StartDate As String, ByVal EndDate As String) As AverageHistoricalCrossRate()
            ' Symbols, StartDate and EndDate go out as three strings in this order. The reply is
            ' read as an array, so a single call can return several averaged rates.
            Dim results() As Object = Me.Invoke("GetAverageHistoricalCrossRates", New Object() {Symbols, StartDate, EndDate})
            ' The cast targets the array type AverageHistoricalCrossRate(), matching the declared
            ' return type; element order is whatever the service sent.
            Return CType(results(0),AverageHistoricalCrossRate())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetAverageHistoricalCrossRatesAsync(ByVal Symbols As String, ByVal StartDate As String, ByVal EndDate As String)
            ' Forwarding with Nothing has the same effect as calling the four-argument overload
            ' with Nothing as the last argument.
            Me.GetAverageHistoricalCrossRatesAsync(Symbols, StartDate, EndDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetAverageHistoricalCrossRatesAsync(ByVal Symbols As String, ByVal StartDate As String, ByVal EndDate As String, ByVal userState As Object)
            ' The field is filled only when it is still Nothing, so an existing callback is never
            ' replaced.
            If (Me.GetAverageHistoricalCrossRatesOperationCompleted Is Nothing) Then
                Me.GetAverageHistoricalCrossRatesOperationCompleted = AddressOf Me.OnGetAverageHistoricalCrossRatesOperationCompleted
            End If
            ' StartDate precedes EndDate in the array, just as in the synchronous signature;
            ' reversing them would send the range backwards to the service.
            Me.InvokeAsync("GetAverageHistoricalCrossRates", New Object() {Symbols, StartDate, EndDate}, Me.GetAverageHistoricalCrossRatesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raised from the base class's completion path with the same InvokeCompletedEventArgs
        ''' shape as every other handler here.
        ''' </summary>
        Private Sub OnGetAverageHistoricalCrossRatesOperationCompleted(ByVal arg As Object)
            ' Skips event-argument construction when no handler is attached to
            ' GetAverageHistoricalCrossRatesCompleted.
            If (Not (Me.GetAverageHistoricalCrossRatesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The untyped Results array is handed on unchanged; its first element is the
                ' AverageHistoricalCrossRate array when the call succeeded.
                RaiseEvent GetAverageHistoricalCrossRatesCompleted(Me, New GetAverageHistoricalCrossRatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetAverageHistoricalCrossRate", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAverageHistoricalCrossRate(ByVal Symbol As String, ByVal StartDate As String, ByVal EndDate As String) As AverageHistoricalCrossRate
            ' Single-symbol form of the previous operation: it sends one Symbol with the same two
            ' range strings and gets back one AverageHistoricalCrossRate instead of an array.
            Dim results() As Object = Me.Invoke("GetAverageHistoricalCrossRate", New Object() {Symbol, StartDate, EndDate})
            ' Index 0 holds the single deserialized object; a missing element yields Nothing.
            Return CType(results(0),AverageHistoricalCrossRate)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetAverageHistoricalCrossRateAsync(ByVal Symbol As String, ByVal StartDate As String, ByVal EndDate As String)
            ' Nothing as userState; the completion event then carries no state for telling
            ' concurrent calls apart.
            Me.GetAverageHistoricalCrossRateAsync(Symbol, StartDate, EndDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetAverageHistoricalCrossRateAsync(ByVal Symbol As String, ByVal StartDate As String, ByVal EndDate As String, ByVal userState As Object)
            ' Lazily creates and stores the callback for this operation on first use.
            If (Me.GetAverageHistoricalCrossRateOperationCompleted Is Nothing) Then
                Me.GetAverageHistoricalCrossRateOperationCompleted = AddressOf Me.OnGetAverageHistoricalCrossRateOperationCompleted
            End If
            ' Three values in signature order: Symbol, StartDate, EndDate.
            Me.InvokeAsync("GetAverageHistoricalCrossRate", New Object() {Symbol, StartDate, EndDate}, Me.GetAverageHistoricalCrossRateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the base class's completion object into the typed
        ''' GetAverageHistoricalCrossRateCompleted event.
        ''' </summary>
        Private Sub OnGetAverageHistoricalCrossRateOperationCompleted(ByVal arg As Object)
            ' No subscriber means no event and no allocation.
            If (Not (Me.GetAverageHistoricalCrossRateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled pass through so handlers can detect a failed or cancelled
                ' request.
                RaiseEvent GetAverageHistoricalCrossRateCompleted(Me, New GetAverageHistoricalCrossRateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalMonthlyCrossRatesRange", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalMonthlyCrossRatesRange(ByVal Symbol As String, ByVal StartDate As String, ByVal EndDate As String) As FullHistoricalCrossRates
            ' Takes the same three strings as the averaging calls, but the reply is one
            ' FullHistoricalCrossRates object rather than an array.
            Dim results() As Object = Me.Invoke("GetHistoricalMonthlyCrossRatesRange", New Object() {Symbol, StartDate, EndDate})
            ' Casts index 0, the only slot, since the operation has no out parameters.
            Return CType(results(0),FullHistoricalCrossRates)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalMonthlyCrossRatesRangeAsync(ByVal Symbol As String, ByVal StartDate As String, ByVal EndDate As String)
            ' Two-argument-shorter overload that supplies Nothing for userState.
            Me.GetHistoricalMonthlyCrossRatesRangeAsync(Symbol, StartDate, EndDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalMonthlyCrossRatesRangeAsync(ByVal Symbol As String, ByVal StartDate As String, ByVal EndDate As String, ByVal userState As Object)
            ' Caches the callback once per instance, as in the other operations.
            If (Me.GetHistoricalMonthlyCrossRatesRangeOperationCompleted Is Nothing) Then
                Me.GetHistoricalMonthlyCrossRatesRangeOperationCompleted = AddressOf Me.OnGetHistoricalMonthlyCrossRatesRangeOperationCompleted
            End If
            ' Symbol, StartDate, EndDate in that order, matching the synchronous method's
            ' parameters.
            Me.InvokeAsync("GetHistoricalMonthlyCrossRatesRange", New Object() {Symbol, StartDate, EndDate}, Me.GetHistoricalMonthlyCrossRatesRangeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs on completion and forwards the outcome to
        ''' GetHistoricalMonthlyCrossRatesRangeCompleted subscribers.
        ''' </summary>
        Private Sub OnGetHistoricalMonthlyCrossRatesRangeOperationCompleted(ByVal arg As Object)
            ' Skipped entirely when no handler is attached.
            If (Not (Me.GetHistoricalMonthlyCrossRatesRangeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps Results, Error, Cancelled and UserState in the typed event arguments.
                RaiseEvent GetHistoricalMonthlyCrossRatesRangeCompleted(Me, New GetHistoricalMonthlyCrossRatesRangeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetCrossRateChange", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCrossRateChange(ByVal Symbol As String) As CrossRateChange
            ' Only one argument, so the request array has a single element.
            Dim results() As Object = Me.Invoke("GetCrossRateChange", New Object() {Symbol})
            ' The CrossRateChange object is read from index 0 of the reply array.
            Return CType(results(0),CrossRateChange)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCrossRateChangeAsync(ByVal Symbol As String)
            ' Supplies Nothing as userState and reuses the full overload.
            Me.GetCrossRateChangeAsync(Symbol, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCrossRateChangeAsync(ByVal Symbol As String, ByVal userState As Object)
            ' The callback field is created on the first async call and kept for later ones.
            If (Me.GetCrossRateChangeOperationCompleted Is Nothing) Then
                Me.GetCrossRateChangeOperationCompleted = AddressOf Me.OnGetCrossRateChangeOperationCompleted
            End If
            ' The one-element array mirrors the single Symbol parameter of the synchronous method.
            Me.InvokeAsync("GetCrossRateChange", New Object() {Symbol}, Me.GetCrossRateChangeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for GetCrossRateChange calls started asynchronously on this instance.
        ''' </summary>
        Private Sub OnGetCrossRateChangeOperationCompleted(ByVal arg As Object)
            ' Avoids building event arguments when nobody listens.
            If (Not (Me.GetCrossRateChangeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A cancelled call arrives with Cancelled set, and handlers must check it before
                ' reading the result.
                RaiseEvent GetCrossRateChangeCompleted(Me, New GetCrossRateChangeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetCurrencyChartCustom", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCurrencyChartCustom(ByVal Symbol As String, ByVal PeriodType As HistoricalPeriodTypes, ByVal StartDate As String, ByVal EndDate As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Design As ChartDesign) As HistoricalChart
            ' Eight values go out in signature order: Symbol at 0, PeriodType 1, StartDate 2,
            ' EndDate 3, Style 4, Width 5, Height 6, Design 7. A 400 by 300 chart puts 400 at
            ' index 5 and 300 at index 6; swapping them would ask for a chart 300 wide. The enum
            ' values are serialized by name and Design as a nested element.
            Dim results() As Object = Me.Invoke("GetCurrencyChartCustom", New Object() {Symbol, PeriodType, StartDate, EndDate, Style, Width, Height, Design})
            ' The reply is cast to HistoricalChart, the type this operation declares.
            Return CType(results(0),HistoricalChart)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyChartCustomAsync(ByVal Symbol As String, ByVal PeriodType As HistoricalPeriodTypes, ByVal StartDate As String, ByVal EndDate As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Design As ChartDesign)
            ' Forwards all eight chart inputs unchanged plus Nothing as userState.
            Me.GetCurrencyChartCustomAsync(Symbol, PeriodType, StartDate, EndDate, Style, Width, Height, Design, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyChartCustomAsync(ByVal Symbol As String, ByVal PeriodType As HistoricalPeriodTypes, ByVal StartDate As String, ByVal EndDate As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Design As ChartDesign, ByVal userState As Object)
            ' Lazily caches the completion callback for custom chart requests.
            If (Me.GetCurrencyChartCustomOperationCompleted Is Nothing) Then
                Me.GetCurrencyChartCustomOperationCompleted = AddressOf Me.OnGetCurrencyChartCustomOperationCompleted
            End If
            ' The array must list the same eight values in the same order as the synchronous call,
            ' because the base class matches them to parameters by position.
            Me.InvokeAsync("GetCurrencyChartCustom", New Object() {Symbol, PeriodType, StartDate, EndDate, Style, Width, Height, Design}, Me.GetCurrencyChartCustomOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Hands the finished custom chart request to GetCurrencyChartCustomCompleted subscribers.
        ''' </summary>
        Private Sub OnGetCurrencyChartCustomOperationCompleted(ByVal arg As Object)
            ' Skips the cast and event construction when no handler is attached.
            If (Not (Me.GetCurrencyChartCustomCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results holds the HistoricalChart at index 0 when the call succeeded.
                RaiseEvent GetCurrencyChartCustomCompleted(Me, New GetCurrencyChartCustomCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetCurrencyChartCustomBinary", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCurrencyChartCustomBinary(ByVal Symbol As String, ByVal PeriodType As HistoricalPeriodTypes, ByVal StartDate As String, ByVal EndDate As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Design As ChartDesign) As ChartBinary
            ' Takes the same eight inputs as GetCurrencyChartCustom and differs only in operation
            ' name and in returning a ChartBinary.
            Dim results() As Object = Me.Invoke("GetCurrencyChartCustomBinary", New Object() {Symbol, PeriodType, StartDate, EndDate, Style, Width, Height, Design})
            ' The ChartBinary result is taken from index 0.
            Return CType(results(0),ChartBinary)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyChartCustomBinaryAsync(ByVal Symbol As String, ByVal PeriodType As HistoricalPeriodTypes, ByVal StartDate As String, ByVal EndDate As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Design As ChartDesign)
            ' Nothing is passed as userState to the full overload.
            Me.GetCurrencyChartCustomBinaryAsync(Symbol, PeriodType, StartDate, EndDate, Style, Width, Height, Design, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyChartCustomBinaryAsync(ByVal Symbol As String, ByVal PeriodType As HistoricalPeriodTypes, ByVal StartDate As String, ByVal EndDate As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Design As ChartDesign, ByVal userState As Object)
            ' Creates the callback only once for this operation on each proxy instance.
            If (Me.GetCurrencyChartCustomBinaryOperationCompleted Is Nothing) Then
                Me.GetCurrencyChartCustomBinaryOperationCompleted = AddressOf Me.OnGetCurrencyChartCustomBinaryOperationCompleted
            End If
            ' Same eight-value layout as the custom chart call, with Design at index 7.
            Me.InvokeAsync("GetCurrencyChartCustomBinary", New Object() {Symbol, PeriodType, StartDate, EndDate, Style, Width, Height, Design}, Me.GetCurrencyChartCustomBinaryOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler that feeds GetCurrencyChartCustomBinaryCompleted.
        ''' </summary>
        Private Sub OnGetCurrencyChartCustomBinaryOperationCompleted(ByVal arg As Object)
            ' Does nothing unless a handler is subscribed.
            If (Not (Me.GetCurrencyChartCustomBinaryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are passed through together with Results.
                RaiseEvent GetCurrencyChartCustomBinaryCompleted(Me, New GetCurrencyChartCustomBinaryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetCurrencyChart", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCurrencyChart(ByVal Symbol As String, ByVal PeriodType As HistoricalPeriodTypes, ByVal StartDate As String, ByVal EndDate As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Preset As String) As HistoricalChart
            ' Index 7 carries a Preset string where the custom variants send a ChartDesign object.
            ' The string is passed through unchanged, so the service decides which values it
            ' accepts.
            Dim results() As Object = Me.Invoke("GetCurrencyChart", New Object() {Symbol, PeriodType, StartDate, EndDate, Style, Width, Height, Preset})
            ' The result type is HistoricalChart, the same as for the custom variant.
            Return CType(results(0),HistoricalChart)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyChartAsync(ByVal Symbol As String, ByVal PeriodType As HistoricalPeriodTypes, ByVal StartDate As String, ByVal EndDate As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Preset As String)
            ' Forwards the preset-based inputs with Nothing as userState.
            Me.GetCurrencyChartAsync(Symbol, PeriodType, StartDate, EndDate, Style, Width, Height, Preset, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyChartAsync(ByVal Symbol As String, ByVal PeriodType As HistoricalPeriodTypes, ByVal StartDate As String, ByVal EndDate As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Preset As String, ByVal userState As Object)
            ' Per-operation callback cached on first use.
            If (Me.GetCurrencyChartOperationCompleted Is Nothing) Then
                Me.GetCurrencyChartOperationCompleted = AddressOf Me.OnGetCurrencyChartOperationCompleted
            End If
            ' Symbol, PeriodType, StartDate, EndDate, Style, Width, Height, Preset, in the same
            ' order as the synchronous method.
            Me.InvokeAsync("GetCurrencyChart", New Object() {Symbol, PeriodType, StartDate, EndDate, Style, Width, Height, Preset}, Me.GetCurrencyChartOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetCurrencyChartCompleted from the base class's completion callback.
        ''' </summary>
        Private Sub OnGetCurrencyChartOperationCompleted(ByVal arg As Object)
            ' Skipped when no subscriber exists.
            If (Not (Me.GetCurrencyChartCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results carries the HistoricalChart at index 0 on success.
                RaiseEvent GetCurrencyChartCompleted(Me, New GetCurrencyChartCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetCurrencyChartBinary", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCurrencyChartBinary(ByVal Symbol As String, ByVal PeriodType As HistoricalPeriodTypes, ByVal StartDate As String, ByVal EndDate As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Preset As String) As ChartBinary
            ' Preset-based counterpart of GetCurrencyChartCustomBinary; the reply is a
            ' ChartBinary.
            Dim results() As Object = Me.Invoke("GetCurrencyChartBinary", New Object() {Symbol, PeriodType, StartDate, EndDate, Style, Width, Height, Preset})
            ' The ChartBinary is read from index 0.
            Return CType(results(0),ChartBinary)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyChartBinaryAsync(ByVal Symbol As String, ByVal PeriodType As HistoricalPeriodTypes, ByVal StartDate As String, ByVal EndDate As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Preset As String)
            ' Nothing is passed as userState.
            Me.GetCurrencyChartBinaryAsync(Symbol, PeriodType, StartDate, EndDate, Style, Width, Height, Preset, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyChartBinaryAsync(ByVal Symbol As String, ByVal PeriodType As HistoricalPeriodTypes, ByVal StartDate As String, ByVal EndDate As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal Preset As String, ByVal userState As Object)
            ' Caches the callback the first time this async operation is used.
            If (Me.GetCurrencyChartBinaryOperationCompleted Is Nothing) Then
                Me.GetCurrencyChartBinaryOperationCompleted = AddressOf Me.OnGetCurrencyChartBinaryOperationCompleted
            End If
            ' Eight values in signature order, with Preset last.
            Me.InvokeAsync("GetCurrencyChartBinary", New Object() {Symbol, PeriodType, StartDate, EndDate, Style, Width, Height, Preset}, Me.GetCurrencyChartBinaryOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler that feeds GetCurrencyChartBinaryCompleted.
        ''' </summary>
        Private Sub OnGetCurrencyChartBinaryOperationCompleted(ByVal arg As Object)
            ' Avoids work when nothing listens.
            If (Not (Me.GetCurrencyChartBinaryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The four completion values are copied into the typed arguments.
                RaiseEvent GetCurrencyChartBinaryCompleted(Me, New GetCurrencyChartBinaryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetCurrencyIntradayChart", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCurrencyIntradayChart(ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TimeZone As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal PeriodType As String, ByVal TickPeriods As Integer, ByVal Preset As String) As CurrencyChartIntraday
            ' Ten values go out. PeriodType at index 7 is a plain String here, not the
            ' HistoricalPeriodTypes enum the daily charts use, and TickPeriods at index 8 is an
            ' Integer. StartTime, EndTime and TimeZone are strings passed through without
            ' client-side parsing.
            Dim results() As Object = Me.Invoke("GetCurrencyIntradayChart", New Object() {Symbol, StartTime, EndTime, TimeZone, Style, Width, Height, PeriodType, TickPeriods, Preset})
            ' The intraday reply is cast to CurrencyChartIntraday.
            Return CType(results(0),CurrencyChartIntraday)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyIntradayChartAsync(ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TimeZone As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal PeriodType As String, ByVal TickPeriods As Integer, ByVal Preset As String)
            ' Forwards all ten intraday inputs plus Nothing as userState.
            Me.GetCurrencyIntradayChartAsync(Symbol, StartTime, EndTime, TimeZone, Style, Width, Height, PeriodType, TickPeriods, Preset, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyIntradayChartAsync(ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TimeZone As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal PeriodType As String, ByVal TickPeriods As Integer, ByVal Preset As String, ByVal userState As Object)
            ' Lazily caches the completion callback for intraday chart requests.
            If (Me.GetCurrencyIntradayChartOperationCompleted Is Nothing) Then
                Me.GetCurrencyIntradayChartOperationCompleted = AddressOf Me.OnGetCurrencyIntradayChartOperationCompleted
            End If
            ' Same ten-value order as the synchronous method, with Preset at index 9.
            Me.InvokeAsync("GetCurrencyIntradayChart", New Object() {Symbol, StartTime, EndTime, TimeZone, Style, Width, Height, PeriodType, TickPeriods, Preset}, Me.GetCurrencyIntradayChartOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetCurrencyIntradayChartCompleted when the async intraday request ends.
        ''' </summary>
        Private Sub OnGetCurrencyIntradayChartOperationCompleted(ByVal arg As Object)
            ' Skips event construction when no handler is attached.
            If (Not (Me.GetCurrencyIntradayChartCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results holds the CurrencyChartIntraday at index 0 on success.
                RaiseEvent GetCurrencyIntradayChartCompleted(Me, New GetCurrencyIntradayChartCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetCurrencyIntradayChartCustomBinary", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCurrencyIntradayChartCustomBinary(ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TimeZone As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal PeriodType As String, ByVal TickPeriods As Integer, ByVal Design As ChartDesign) As ChartBinary
            ' Same ten inputs as the intraday preset call except that index 9 is a ChartDesign
            ' object; the reply is a ChartBinary.
            Dim results() As Object = Me.Invoke("GetCurrencyIntradayChartCustomBinary", New Object() {Symbol, StartTime, EndTime, TimeZone, Style, Width, Height, PeriodType, TickPeriods, Design})
            ' The ChartBinary is read from index 0.
            Return CType(results(0),ChartBinary)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyIntradayChartCustomBinaryAsync(ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TimeZone As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal PeriodType As String, ByVal TickPeriods As Integer, ByVal Design As ChartDesign)
            ' Nothing is passed as userState to the full overload.
            Me.GetCurrencyIntradayChartCustomBinaryAsync(Symbol, StartTime, EndTime, TimeZone, Style, Width, Height, PeriodType, TickPeriods, Design, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyIntradayChartCustomBinaryAsync(ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TimeZone As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal PeriodType As String, ByVal TickPeriods As Integer, ByVal Design As ChartDesign, ByVal userState As Object)
            ' The callback is built once and reused for later calls.
            If (Me.GetCurrencyIntradayChartCustomBinaryOperationCompleted Is Nothing) Then
                Me.GetCurrencyIntradayChartCustomBinaryOperationCompleted = AddressOf Me.OnGetCurrencyIntradayChartCustomBinaryOperationCompleted
            End If
            ' Ten values in signature order, with Design last.
            Me.InvokeAsync("GetCurrencyIntradayChartCustomBinary", New Object() {Symbol, StartTime, EndTime, TimeZone, Style, Width, Height, PeriodType, TickPeriods, Design}, Me.GetCurrencyIntradayChartCustomBinaryOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for GetCurrencyIntradayChartCustomBinaryCompleted.
        ''' </summary>
        Private Sub OnGetCurrencyIntradayChartCustomBinaryOperationCompleted(ByVal arg As Object)
            ' Does nothing unless a handler is attached.
            If (Not (Me.GetCurrencyIntradayChartCustomBinaryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled pass through so that failures reach the handler.
                RaiseEvent GetCurrencyIntradayChartCustomBinaryCompleted(Me, New GetCurrencyIntradayChartCustomBinaryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetCurrencyIntradayChartCustom", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCurrencyIntradayChartCustom(ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TimeZone As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal PeriodType As String, ByVal TickPeriods As Integer, ByVal Design As ChartDesign) As CurrencyChartIntraday
            ' Uses the same ten inputs as the custom binary intraday call but returns a
            ' CurrencyChartIntraday.
            Dim results() As Object = Me.Invoke("GetCurrencyIntradayChartCustom", New Object() {Symbol, StartTime, EndTime, TimeZone, Style, Width, Height, PeriodType, TickPeriods, Design})
            ' The reply is taken from index 0 and cast to CurrencyChartIntraday.
            Return CType(results(0),CurrencyChartIntraday)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyIntradayChartCustomAsync(ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TimeZone As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal PeriodType As String, ByVal TickPeriods As Integer, ByVal Design As ChartDesign)
            ' Supplies Nothing for userState.
            Me.GetCurrencyIntradayChartCustomAsync(Symbol, StartTime, EndTime, TimeZone, Style, Width, Height, PeriodType, TickPeriods, Design, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyIntradayChartCustomAsync(ByVal Symbol As String, ByVal StartTime As String, ByVal EndTime As String, ByVal TimeZone As String, ByVal Style As StockChartStyles, ByVal Width As Integer, ByVal Height As Integer, ByVal PeriodType As String, ByVal TickPeriods As Integer, ByVal Design As ChartDesign, ByVal userState As Object)
            ' Creates the callback on the first async call for this operation on the instance.
            If (Me.GetCurrencyIntradayChartCustomOperationCompleted Is Nothing) Then
                Me.GetCurrencyIntradayChartCustomOperationCompleted = AddressOf Me.OnGetCurrencyIntradayChartCustomOperationCompleted
            End If
            ' Ten values in the synchronous method's order; the cached callback receives the
            ' completion and userState returns in its arguments.
            Me.InvokeAsync("GetCurrencyIntradayChartCustom", New Object() {Symbol, StartTime, EndTime, TimeZone, Style, Width, Height, PeriodType, TickPeriods, Design}, Me.GetCurrencyIntradayChartCustomOperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
