' Client-side SOAP proxy calls for historical, official and date-range currency cross rates, plus
' the asynchronous path of a real-time HTML rate table. Each remote operation has a blocking
' function that calls Invoke and casts the one returned element. It also has an Async pair whose
' short overload passes Nothing as userState to the long one. The long overload builds and caches
' a SendOrPostCallback on first use, then starts InvokeAsync; on completion the matching private
' On...Completed method turns the base class's InvokeCompletedEventArgs into typed event args and
' raises the event if a handler is attached. Each blocking function carries a SoapHeader attribute
' naming HeaderValue, so that member's value travels as a header with every request.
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
        Public Overloads Sub GetSimpleRealTimeCrossRateTableAsHTMLAsync(ByVal Symbols As String, ByVal ColumnHeaderStyle As String, ByVal LineHeaderStyle As String, ByVal CellStyle As String, ByVal userState As Object)
            ' The callback delegate is created once, on first use, and kept in this field so later
            ' calls reuse the same SendOrPostCallback instead of allocating one per request. If
            ' the field were set back to Nothing, the next call would simply rebuild it.
            If (Me.GetSimpleRealTimeCrossRateTableAsHTMLOperationCompleted Is Nothing) Then
                Me.GetSimpleRealTimeCrossRateTableAsHTMLOperationCompleted = AddressOf Me.OnGetSimpleRealTimeCrossRateTableAsHTMLOperationCompleted
            End If
            ' The four arguments must stay in the order the service expects for its wrapped
            ' request elements. Swapping two of the style strings would still compile and send,
            ' but the server would read them in the wrong slots. InvokeAsync returns at once; the
            ' cached callback runs when a response, fault or cancellation arrives, and userState
            ' comes back with it so the caller can tell overlapping requests apart.
            Me.InvokeAsync("GetSimpleRealTimeCrossRateTableAsHTML", New Object() {Symbols, ColumnHeaderStyle, LineHeaderStyle, CellStyle}, Me.GetSimpleRealTimeCrossRateTableAsHTMLOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge with the same shape as every other On...Completed method in this
        ''' class: it takes the untyped argument from the base class, returns nothing and stores
        ''' nothing, and its only output is the typed event.
        ''' </summary>
        Private Sub OnGetSimpleRealTimeCrossRateTableAsHTMLOperationCompleted(ByVal arg As Object)
            ' Checks the event's backing field so that, when nobody has subscribed, no event args
            ' are built and the response is dropped. A call started with no handler attached
            ' therefore ends silently, even if it carried an error.
            If (Not (Me.GetSimpleRealTimeCrossRateTableAsHTMLCompletedEvent) Is Nothing) Then
                ' InvokeAsync hands its completion callback an InvokeCompletedEventArgs, so this
                ' cast matches what the base class supplies; any other type would make it throw.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is the raw object array from the response, with the return value at
                ' index 0. Error holds a fault or transport exception instead of throwing it.
                ' Cancelled is set when the call was stopped through CancelAsync with the same
                ' userState.
                RaiseEvent GetSimpleRealTimeCrossRateTableAsHTMLCompleted(Me, New GetSimpleRealTimeCrossRateTableAsHTMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalCrossRateTableAsHTML", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalCrossRateTableAsHTML(ByVal Symbols As String, ByVal AsOfDate As String, ByVal ColumnHeaderStyle As String, ByVal LineHeaderStyle As String, ByVal CellStyle As String) As HTMLCrossRateTable
            ' Blocking call. Invoke uses the method name given here to find this function's
            ' SoapDocumentMethod settings, writes the five arguments as children of one wrapper
            ' element in the service namespace, adds the HeaderValue header, and waits for the
            ' reply. A SOAP fault comes back as a thrown SoapException, not as a return value.
            Dim results() As Object = Me.Invoke("GetHistoricalCrossRateTableAsHTML", New Object() {Symbols, AsOfDate, ColumnHeaderStyle, LineHeaderStyle, CellStyle})
            ' In a wrapped literal response the return value is the only element of results, so
            ' index 0 holds the whole answer. If the response has no result element, the cast
            ' yields Nothing rather than throwing.
            Return CType(results(0),HTMLCrossRateTable)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRateTableAsHTMLAsync(ByVal Symbols As String, ByVal AsOfDate As String, ByVal ColumnHeaderStyle As String, ByVal LineHeaderStyle As String, ByVal CellStyle As String)
            ' Short overload: with Nothing as userState, the completed event gets no token to tell
            ' this request from other requests that are in flight at the same time. Use the longer
            ' overload when calls may overlap.
            Me.GetHistoricalCrossRateTableAsHTMLAsync(Symbols, AsOfDate, ColumnHeaderStyle, LineHeaderStyle, CellStyle, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRateTableAsHTMLAsync(ByVal Symbols As String, ByVal AsOfDate As String, ByVal ColumnHeaderStyle As String, ByVal LineHeaderStyle As String, ByVal CellStyle As String, ByVal userState As Object)
            ' Same lazy caching as the real-time table call. The delegate points at this
            ' operation's own completion method, so each operation's results reach only its own
            ' event.
            If (Me.GetHistoricalCrossRateTableAsHTMLOperationCompleted Is Nothing) Then
                Me.GetHistoricalCrossRateTableAsHTMLOperationCompleted = AddressOf Me.OnGetHistoricalCrossRateTableAsHTMLOperationCompleted
            End If
            ' The argument order must match the blocking call above and the service's wrapped
            ' request: Symbols, AsOfDate, then the three style strings. AsOfDate is sent as text,
            ' so the client neither parses nor checks the date.
            Me.InvokeAsync("GetHistoricalCrossRateTableAsHTML", New Object() {Symbols, AsOfDate, ColumnHeaderStyle, LineHeaderStyle, CellStyle}, Me.GetHistoricalCrossRateTableAsHTMLOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetHistoricalCrossRateTableAsHTMLOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHistoricalCrossRateTableAsHTMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The HTMLCrossRateTable stays boxed inside Results at index 0 until the handler
                ' reads it, whereas the blocking version casts it straight away.
                RaiseEvent GetHistoricalCrossRateTableAsHTMLCompleted(Me, New GetHistoricalCrossRateTableAsHTMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalCrossRate", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalCrossRate(ByVal Symbol As String, ByVal AsOfDate As String) As HistoricalCrossRate
            ' Two-element argument array, a symbol and an as-of date, both strings sent exactly as
            ' given.
            Dim results() As Object = Me.Invoke("GetHistoricalCrossRate", New Object() {Symbol, AsOfDate})
            ' Casts to a single object; GetHistoricalCrossRates further down casts the same
            ' element type as an array instead.
            Return CType(results(0),HistoricalCrossRate)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRateAsync(ByVal Symbol As String, ByVal AsOfDate As String)
            ' Forwards to the three-argument overload with no state token.
            Me.GetHistoricalCrossRateAsync(Symbol, AsOfDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRateAsync(ByVal Symbol As String, ByVal AsOfDate As String, ByVal userState As Object)
            ' The delegate is cached per operation, not shared with the table calls, because each
            ' one must route to a different completion method.
            If (Me.GetHistoricalCrossRateOperationCompleted Is Nothing) Then
                Me.GetHistoricalCrossRateOperationCompleted = AddressOf Me.OnGetHistoricalCrossRateOperationCompleted
            End If
            ' Uses the same two-argument array as the blocking GetHistoricalCrossRate, so a
            ' parameter change in one must be repeated here and in the synchronous function.
            Me.InvokeAsync("GetHistoricalCrossRate", New Object() {Symbol, AsOfDate}, Me.GetHistoricalCrossRateOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetHistoricalCrossRateOperationCompleted(ByVal arg As Object)
            ' Without a subscriber the HistoricalCrossRate result is discarded here.
            If (Not (Me.GetHistoricalCrossRateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Copies the four completion values unchanged into the operation-specific args
                ' type; no result is cast at this point.
                RaiseEvent GetHistoricalCrossRateCompleted(Me, New GetHistoricalCrossRateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalCrossRates", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalCrossRates(ByVal Symbols As String, ByVal AsOfDate As String) As HistoricalCrossRate()
            ' Plural form: Symbols is one string that may name several symbols, sent without
            ' splitting, so the service does the splitting. The answer comes back as an array.
            Dim results() As Object = Me.Invoke("GetHistoricalCrossRates", New Object() {Symbols, AsOfDate})
            ' The whole array arrives as results(0). The XmlSerializer gives an empty array for an
            ' empty element and Nothing when the element is absent, so check for Nothing before
            ' looping.
            Return CType(results(0),HistoricalCrossRate())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRatesAsync(ByVal Symbols As String, ByVal AsOfDate As String)
            ' Passes Nothing as state to the full overload.
            Me.GetHistoricalCrossRatesAsync(Symbols, AsOfDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRatesAsync(ByVal Symbols As String, ByVal AsOfDate As String, ByVal userState As Object)
            ' Lazily binds the completion method for the multi-symbol historical call.
            If (Me.GetHistoricalCrossRatesOperationCompleted Is Nothing) Then
                Me.GetHistoricalCrossRatesOperationCompleted = AddressOf Me.OnGetHistoricalCrossRatesOperationCompleted
            End If
            ' Same argument layout as GetHistoricalCrossRates, with userState added as the last
            ' InvokeAsync parameter rather than inside the request array, so it never reaches the
            ' server.
            Me.InvokeAsync("GetHistoricalCrossRates", New Object() {Symbols, AsOfDate}, Me.GetHistoricalCrossRatesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetHistoricalCrossRatesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHistoricalCrossRatesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The HistoricalCrossRate array is still inside Results here; the handler gets it
                ' through the typed args.
                RaiseEvent GetHistoricalCrossRatesCompleted(Me, New GetHistoricalCrossRatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalCrossRateBidAsk", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalCrossRateBidAsk(ByVal Symbol As String, ByVal AsOfDate As String) As FullHistoricalCrossRate
            ' Bid/ask variant: the request is the same as GetHistoricalCrossRate, and only the
            ' operation name and the result type FullHistoricalCrossRate differ.
            Dim results() As Object = Me.Invoke("GetHistoricalCrossRateBidAsk", New Object() {Symbol, AsOfDate})
            ' A mismatch between the server's element type and FullHistoricalCrossRate would
            ' surface here as a cast error after a successful network call.
            Return CType(results(0),FullHistoricalCrossRate)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRateBidAskAsync(ByVal Symbol As String, ByVal AsOfDate As String)
            ' Short overload with Nothing as the state token.
            Me.GetHistoricalCrossRateBidAskAsync(Symbol, AsOfDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRateBidAskAsync(ByVal Symbol As String, ByVal AsOfDate As String, ByVal userState As Object)
            If (Me.GetHistoricalCrossRateBidAskOperationCompleted Is Nothing) Then
                Me.GetHistoricalCrossRateBidAskOperationCompleted = AddressOf Me.OnGetHistoricalCrossRateBidAskOperationCompleted
            End If
            ' The operation name string must match the one in the blocking function; it selects
            ' both the SOAP action and the serializer settings taken from that function's
            ' attributes.
            Me.InvokeAsync("GetHistoricalCrossRateBidAsk", New Object() {Symbol, AsOfDate}, Me.GetHistoricalCrossRateBidAskOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetHistoricalCrossRateBidAskOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHistoricalCrossRateBidAskCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the bid/ask completion event with the untouched response array.
                RaiseEvent GetHistoricalCrossRateBidAskCompleted(Me, New GetHistoricalCrossRateBidAskCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalCrossRatesBidAsk", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalCrossRatesBidAsk(ByVal Symbols As String, ByVal AsOfDate As String) As FullHistoricalCrossRate()
            ' Several symbols in one string plus one as-of date; one round trip returns bid/ask
            ' rows for all of them.
            Dim results() As Object = Me.Invoke("GetHistoricalCrossRatesBidAsk", New Object() {Symbols, AsOfDate})
            ' Array cast as in GetHistoricalCrossRates, but with the fuller element type.
            Return CType(results(0),FullHistoricalCrossRate())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRatesBidAskAsync(ByVal Symbols As String, ByVal AsOfDate As String)
            ' Passes Nothing as state.
            Me.GetHistoricalCrossRatesBidAskAsync(Symbols, AsOfDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRatesBidAskAsync(ByVal Symbols As String, ByVal AsOfDate As String, ByVal userState As Object)
            If (Me.GetHistoricalCrossRatesBidAskOperationCompleted Is Nothing) Then
                Me.GetHistoricalCrossRatesBidAskOperationCompleted = AddressOf Me.OnGetHistoricalCrossRatesBidAskOperationCompleted
            End If
            ' Asynchronous twin of GetHistoricalCrossRatesBidAsk, with an identical two-element
            ' request.
            Me.InvokeAsync("GetHistoricalCrossRatesBidAsk", New Object() {Symbols, AsOfDate}, Me.GetHistoricalCrossRatesBidAskOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetHistoricalCrossRatesBidAskOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHistoricalCrossRatesBidAskCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' An unsubscribed event means this multi-symbol result is dropped, because of the
                ' check just above.
                RaiseEvent GetHistoricalCrossRatesBidAskCompleted(Me, New GetHistoricalCrossRatesBidAskCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalCrossRatesRange", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalCrossRatesRange(ByVal Symbol As String, ByVal StartDate As String, ByVal EndDate As String) As HistoricalCrossRates
            ' Range call with three strings, Symbol, StartDate and EndDate, at indexes 0, 1 and 2;
            ' each maps to the wrapped request element in the same position. The client does not
            ' compare the dates, so an end before the start is sent unchanged.
            Dim results() As Object = Me.Invoke("GetHistoricalCrossRatesRange", New Object() {Symbol, StartDate, EndDate})
            ' HistoricalCrossRates is a single container object, not an array, unlike the
            ' HistoricalCrossRate() results of the multi-symbol calls.
            Return CType(results(0),HistoricalCrossRates)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRatesRangeAsync(ByVal Symbol As String, ByVal StartDate As String, ByVal EndDate As String)
            ' Forwards with Nothing so the four-argument overload holds the only copy of the
            ' dispatch logic.
            Me.GetHistoricalCrossRatesRangeAsync(Symbol, StartDate, EndDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRatesRangeAsync(ByVal Symbol As String, ByVal StartDate As String, ByVal EndDate As String, ByVal userState As Object)
            If (Me.GetHistoricalCrossRatesRangeOperationCompleted Is Nothing) Then
                Me.GetHistoricalCrossRatesRangeOperationCompleted = AddressOf Me.OnGetHistoricalCrossRatesRangeOperationCompleted
            End If
            ' Same three-string order as the blocking range call; the date strings are passed
            ' through without validation.
            Me.InvokeAsync("GetHistoricalCrossRatesRange", New Object() {Symbol, StartDate, EndDate}, Me.GetHistoricalCrossRatesRangeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetHistoricalCrossRatesRangeOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHistoricalCrossRatesRangeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the range response for the handler; the HistoricalCrossRates object stays
                ' in Results.
                RaiseEvent GetHistoricalCrossRatesRangeCompleted(Me, New GetHistoricalCrossRatesRangeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalCrossRatesBidAskRange", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalCrossRatesBidAskRange(ByVal Symbol As String, ByVal StartDate As String, ByVal EndDate As String) As FullHistoricalCrossRates
            ' Bid/ask range request, built exactly like GetHistoricalCrossRatesRange.
            Dim results() As Object = Me.Invoke("GetHistoricalCrossRatesBidAskRange", New Object() {Symbol, StartDate, EndDate})
            ' Returns the single FullHistoricalCrossRates container.
            Return CType(results(0),FullHistoricalCrossRates)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRatesBidAskRangeAsync(ByVal Symbol As String, ByVal StartDate As String, ByVal EndDate As String)
            ' Passes Nothing as state.
            Me.GetHistoricalCrossRatesBidAskRangeAsync(Symbol, StartDate, EndDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRatesBidAskRangeAsync(ByVal Symbol As String, ByVal StartDate As String, ByVal EndDate As String, ByVal userState As Object)
            If (Me.GetHistoricalCrossRatesBidAskRangeOperationCompleted Is Nothing) Then
                Me.GetHistoricalCrossRatesBidAskRangeOperationCompleted = AddressOf Me.OnGetHistoricalCrossRatesBidAskRangeOperationCompleted
            End If
            ' Starts the bid/ask range call; the completion method cached just above turns the
            ' outcome into GetHistoricalCrossRatesBidAskRangeCompleted.
            Me.InvokeAsync("GetHistoricalCrossRatesBidAskRange", New Object() {Symbol, StartDate, EndDate}, Me.GetHistoricalCrossRatesBidAskRangeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetHistoricalCrossRatesBidAskRangeOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHistoricalCrossRatesBidAskRangeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the bid/ask range event with the response, error and cancel flag passed
                ' through as received.
                RaiseEvent GetHistoricalCrossRatesBidAskRangeCompleted(Me, New GetHistoricalCrossRatesBidAskRangeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalCrossRatesAsOf", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalCrossRatesAsOf(ByVal Symbol As String, ByVal EndDate As Date, ByVal PeriodType As PeriodTypes, ByVal Periods As Integer) As HistoricalCrossRates
            ' Unlike the calls with string dates, EndDate is a Date and PeriodType an enum, so the
            ' XmlSerializer formats them: the date as XML dateTime text and the enum as its member
            ' name. Periods is an Integer count sent unchanged.
            Dim results() As Object = Me.Invoke("GetHistoricalCrossRatesAsOf", New Object() {Symbol, EndDate, PeriodType, Periods})
            ' Returns a HistoricalCrossRates container, the same type as the start-and-end range
            ' call.
            Return CType(results(0),HistoricalCrossRates)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRatesAsOfAsync(ByVal Symbol As String, ByVal EndDate As Date, ByVal PeriodType As PeriodTypes, ByVal Periods As Integer)
            ' Short overload passing Nothing as state.
            Me.GetHistoricalCrossRatesAsOfAsync(Symbol, EndDate, PeriodType, Periods, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRatesAsOfAsync(ByVal Symbol As String, ByVal EndDate As Date, ByVal PeriodType As PeriodTypes, ByVal Periods As Integer, ByVal userState As Object)
            If (Me.GetHistoricalCrossRatesAsOfOperationCompleted Is Nothing) Then
                Me.GetHistoricalCrossRatesAsOfOperationCompleted = AddressOf Me.OnGetHistoricalCrossRatesAsOfOperationCompleted
            End If
            ' The Date, enum and Integer are boxed into the Object array, which copies their
            ' values. What is sent is what was passed here, even if the caller changes its
            ' variables before the request is written.
            Me.InvokeAsync("GetHistoricalCrossRatesAsOf", New Object() {Symbol, EndDate, PeriodType, Periods}, Me.GetHistoricalCrossRatesAsOfOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetHistoricalCrossRatesAsOfOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHistoricalCrossRatesAsOfCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the as-of completion event with the period-based result still boxed in
                ' Results.
                RaiseEvent GetHistoricalCrossRatesAsOfCompleted(Me, New GetHistoricalCrossRatesAsOfCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalCrossRatesBidAskAsOf", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalCrossRatesBidAskAsOf(ByVal Symbol As String, ByVal EndDate As Date, ByVal PeriodType As PeriodTypes, ByVal Periods As Integer) As FullHistoricalCrossRates
            ' Same typed Date, PeriodType and Periods arguments as GetHistoricalCrossRatesAsOf,
            ' under the bid/ask operation name.
            Dim results() As Object = Me.Invoke("GetHistoricalCrossRatesBidAskAsOf", New Object() {Symbol, EndDate, PeriodType, Periods})
            ' Cast to the bid/ask container type.
            Return CType(results(0),FullHistoricalCrossRates)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRatesBidAskAsOfAsync(ByVal Symbol As String, ByVal EndDate As Date, ByVal PeriodType As PeriodTypes, ByVal Periods As Integer)
            ' Passes Nothing as state.
            Me.GetHistoricalCrossRatesBidAskAsOfAsync(Symbol, EndDate, PeriodType, Periods, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRatesBidAskAsOfAsync(ByVal Symbol As String, ByVal EndDate As Date, ByVal PeriodType As PeriodTypes, ByVal Periods As Integer, ByVal userState As Object)
            If (Me.GetHistoricalCrossRatesBidAskAsOfOperationCompleted Is Nothing) Then
                Me.GetHistoricalCrossRatesBidAskAsOfOperationCompleted = AddressOf Me.OnGetHistoricalCrossRatesBidAskAsOfOperationCompleted
            End If
            ' Asynchronous bid/ask as-of request; the boxed value types are copied when the array
            ' is created, as in the non-bid/ask version.
            Me.InvokeAsync("GetHistoricalCrossRatesBidAskAsOf", New Object() {Symbol, EndDate, PeriodType, Periods}, Me.GetHistoricalCrossRatesBidAskAsOfOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetHistoricalCrossRatesBidAskAsOfOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHistoricalCrossRatesBidAskAsOfCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the bid/ask as-of event.
                RaiseEvent GetHistoricalCrossRatesBidAskAsOfCompleted(Me, New GetHistoricalCrossRatesBidAskAsOfCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetOfficialCrossRate", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetOfficialCrossRate(ByVal CountryType As CountryTypes, ByVal Symbol As Currencies, ByVal AsOfDate As String) As HistoricalCrossRate
            ' The official-rate call takes CountryType and Symbol as enums rather than strings, so
            ' the countries and currencies this client can send are fixed by those enum types.
            ' AsOfDate is still free text.
            Dim results() As Object = Me.Invoke("GetOfficialCrossRate", New Object() {CountryType, Symbol, AsOfDate})
            ' Returns one HistoricalCrossRate, the same type as the market historical
            ' single-symbol call.
            Return CType(results(0),HistoricalCrossRate)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetOfficialCrossRateAsync(ByVal CountryType As CountryTypes, ByVal Symbol As Currencies, ByVal AsOfDate As String)
            ' Passes Nothing as the state token.
            Me.GetOfficialCrossRateAsync(CountryType, Symbol, AsOfDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetOfficialCrossRateAsync(ByVal CountryType As CountryTypes, ByVal Symbol As Currencies, ByVal AsOfDate As String, ByVal userState As Object)
            If (Me.GetOfficialCrossRateOperationCompleted Is Nothing) Then
                Me.GetOfficialCrossRateOperationCompleted = AddressOf Me.OnGetOfficialCrossRateOperationCompleted
            End If
            ' Same enum, enum, string order as the blocking official call; both enums are
            ' serialized by member name.
            Me.InvokeAsync("GetOfficialCrossRate", New Object() {CountryType, Symbol, AsOfDate}, Me.GetOfficialCrossRateOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetOfficialCrossRateOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetOfficialCrossRateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the official-rate completion event.
                RaiseEvent GetOfficialCrossRateCompleted(Me, New GetOfficialCrossRateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetOfficialCrossRates", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetOfficialCrossRates(ByVal CountryType As CountryTypes, ByVal Symbols As String, ByVal AsOfDate As String) As HistoricalCrossRate()
            ' The plural official call mixes types: CountryType stays an enum, but Symbols is a
            ' plain string because several currencies travel in one value.
            Dim results() As Object = Me.Invoke("GetOfficialCrossRates", New Object() {CountryType, Symbols, AsOfDate})
            ' Returns an array of HistoricalCrossRate, one call for many currencies.
            Return CType(results(0),HistoricalCrossRate())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetOfficialCrossRatesAsync(ByVal CountryType As CountryTypes, ByVal Symbols As String, ByVal AsOfDate As String)
            ' Passes Nothing as state.
            Me.GetOfficialCrossRatesAsync(CountryType, Symbols, AsOfDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetOfficialCrossRatesAsync(ByVal CountryType As CountryTypes, ByVal Symbols As String, ByVal AsOfDate As String, ByVal userState As Object)
            If (Me.GetOfficialCrossRatesOperationCompleted Is Nothing) Then
                Me.GetOfficialCrossRatesOperationCompleted = AddressOf Me.OnGetOfficialCrossRatesOperationCompleted
            End If
            ' Asynchronous form of GetOfficialCrossRates with the same three-element request.
            Me.InvokeAsync("GetOfficialCrossRates", New Object() {CountryType, Symbols, AsOfDate}, Me.GetOfficialCrossRatesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetOfficialCrossRatesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetOfficialCrossRatesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the plural official-rate completion event.
                RaiseEvent GetOfficialCrossRatesCompleted(Me, New GetOfficialCrossRatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetOfficialCrossRateBidAsk", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetOfficialCrossRateBidAsk(ByVal CountryType As CountryTypes, ByVal Symbol As Currencies, ByVal AsOfDate As String) As FullHistoricalCrossRate
            ' Official bid/ask for one currency: enums for country and currency, string date.
            Dim results() As Object = Me.Invoke("GetOfficialCrossRateBidAsk", New Object() {CountryType, Symbol, AsOfDate})
            ' Cast to the single bid/ask result type.
            Return CType(results(0),FullHistoricalCrossRate)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetOfficialCrossRateBidAskAsync(ByVal CountryType As CountryTypes, ByVal Symbol As Currencies, ByVal AsOfDate As String)
            ' Passes Nothing as the state token.
            Me.GetOfficialCrossRateBidAskAsync(CountryType, Symbol, AsOfDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetOfficialCrossRateBidAskAsync(ByVal CountryType As CountryTypes, ByVal Symbol As Currencies, ByVal AsOfDate As String, ByVal userState As Object)
            If (Me.GetOfficialCrossRateBidAskOperationCompleted Is Nothing) Then
                Me.GetOfficialCrossRateBidAskOperationCompleted = AddressOf Me.OnGetOfficialCrossRateBidAskOperationCompleted
            End If
            ' Starts the official bid/ask call with the same three-argument request as the
            ' blocking version.
            Me.InvokeAsync("GetOfficialCrossRateBidAsk", New Object() {CountryType, Symbol, AsOfDate}, Me.GetOfficialCrossRateBidAskOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetOfficialCrossRateBidAskOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetOfficialCrossRateBidAskCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the official bid/ask completion event with the values unchanged.
                RaiseEvent GetOfficialCrossRateBidAskCompleted(Me, New GetOfficialCrossRateBidAskCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetOfficialCrossRatesBidAsk", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetOfficialCrossRatesBidAsk(ByVal CountryType As CountryTypes, ByVal Symbols As String, ByVal AsOfDate As String) As FullHistoricalCrossRate()
            ' Official bid/ask for several currencies: CountryType as an enum, Symbols as one
            ' string, AsOfDate as text.
            Dim results() As Object = Me.Invoke("GetOfficialCrossRatesBidAsk", New Object() {CountryType, Symbols, AsOfDate})
            ' The bid/ask array arrives as results(0), with the same Nothing-versus-empty
            ' behaviour as the other array results.
            Return CType(results(0),FullHistoricalCrossRate())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetOfficialCrossRatesBidAskAsync(ByVal CountryType As CountryTypes, ByVal Symbols As String, ByVal AsOfDate As String)
            ' Passes Nothing as the state token to the five-argument overload, so the completed
            ' event reports UserState as Nothing for this request.
            Me.GetOfficialCrossRatesBidAskAsync(CountryType, Symbols, AsOfDate, Nothing)
        End Sub
        
    End Class
    
End Namespace
