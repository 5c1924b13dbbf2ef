' Exposes operations of a remote SOAP currency service as members of a partial client proxy class
' derived from SoapHttpClientProtocol, covering single cross rates, rate lists, rate tables, HTML
' tables and a currency report. A blocking function sends its arguments through Invoke and casts
' the first element of the reply. An Async overload sends the same arguments through InvokeAsync
' and reports back later through a matching Completed event. Short Async overloads forward to the
' longer ones with Nothing as user state, and each long overload stores its completion delegate in
' a per-operation field on first use. That delegate turns the library's completion arguments into
' the operation's own event-arguments type before raising the event.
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
        Public Overloads Sub GetLatestCrossRatesAsync(ByVal From As String, ByVal Tos As String, ByVal userState As Object)
            ' The completion delegate is built only on the first asynchronous call through this
            ' proxy instance and then kept in the field. Later calls reuse the same
            ' SendOrPostCallback instead of allocating a new one per request.
            If (Me.GetLatestCrossRatesOperationCompleted Is Nothing) Then
                ' AddressOf binds the handler to this instance, so a completion is always routed
                ' back to the proxy object that started the call.
                Me.GetLatestCrossRatesOperationCompleted = AddressOf Me.OnGetLatestCrossRatesOperationCompleted
            End If
            ' InvokeAsync returns at once. The library finds the operation's SOAP metadata by the
            ' method name in the string, so the string must match a proxy method exactly, and the
            ' array must list From then Tos in that method's parameter order. The userState comes
            ' back unchanged as UserState in the completed event, and the same object can be
            ' passed to CancelAsync to cancel this call.
            Me.InvokeAsync("GetLatestCrossRates", New Object() {From, Tos}, Me.GetLatestCrossRatesOperationCompleted, userState)
        End Sub
        
        '''<remarks/>
        Private Sub OnGetLatestCrossRatesOperationCompleted(ByVal arg As Object)
            ' The check reads the hidden backing delegate field that VB creates for the
            ' GetLatestCrossRatesCompleted event. When no handler is subscribed, the finished
            ' call's results are discarded without building any event arguments.
            If (Not (Me.GetLatestCrossRatesCompletedEvent) Is Nothing) Then
                ' InvokeAsync hands its callback an InvokeCompletedEventArgs, which is why this
                ' narrowing cast holds. When the call failed, Error carries the exception instead
                ' of usable Results.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The callback is dispatched through the AsyncOperation that InvokeAsync captured.
                ' In a UI or ASP.NET context, handlers therefore run on that context rather than
                ' on the network thread. All four completion values are passed through unchanged.
                RaiseEvent GetLatestCrossRatesCompleted(Me, New GetLatestCrossRatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealTimeCrossRate", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealTimeCrossRate(ByVal From As Currencies, ByVal [To] As Currencies) As CrossRate
            ' Invoke blocks until the reply arrives. It wraps the two enum values as child
            ' elements From and To inside a GetRealTimeCrossRate element, using the SOAPAction,
            ' namespaces and literal encoding from the attribute. It also adds a SOAP header read
            ' from the member named HeaderValue. The brackets only escape the VB keyword, so the
            ' element is still named To. A SOAP fault or transport failure is thrown here as an
            ' exception instead of being returned.
            Dim results() As Object = Me.Invoke("GetRealTimeCrossRate", New Object() {From, [To]})
            ' Invoke returns the reply's values in order, so with one return value and no ByRef
            ' parameters, element 0 is the deserialized CrossRate.
            Return CType(results(0),CrossRate)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeCrossRateAsync(ByVal From As Currencies, ByVal [To] As Currencies)
            ' Passing Nothing as userState means handlers receive Nothing as UserState. Concurrent
            ' calls of this operation then cannot be told apart by it.
            Me.GetRealTimeCrossRateAsync(From, [To], Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeCrossRateAsync(ByVal From As Currencies, ByVal [To] As Currencies, ByVal userState As Object)
            ' This uses the same lazy, create-once delegate field pattern, kept separately per
            ' operation so each one raises only its own event.
            If (Me.GetRealTimeCrossRateOperationCompleted Is Nothing) Then
                Me.GetRealTimeCrossRateOperationCompleted = AddressOf Me.OnGetRealTimeCrossRateOperationCompleted
            End If
            ' Example: GetRealTimeCrossRateAsync(a, b, token) queues a request with the argument
            ' array {a, b}. When it finishes, handlers of GetRealTimeCrossRateCompleted see token
            ' as UserState and the CrossRate inside the event's results.
            Me.InvokeAsync("GetRealTimeCrossRate", New Object() {From, [To]}, Me.GetRealTimeCrossRateOperationCompleted, userState)
        End Sub
        
        '''<remarks/>
        Private Sub OnGetRealTimeCrossRateOperationCompleted(ByVal arg As Object)
            ' Without subscribers the event field is Nothing, and the reply, or any error it
            ' carried, goes unobserved.
            If (Not (Me.GetRealTimeCrossRateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is handed to GetRealTimeCrossRateCompletedEventArgs as-is, and that type
                ' decides how the CrossRate is exposed to handlers.
                RaiseEvent GetRealTimeCrossRateCompleted(Me, New GetRealTimeCrossRateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealTimeCrossRateGMT", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealTimeCrossRateGMT(ByVal From As Currencies, ByVal [To] As Currencies) As CrossRate
            ' The request is built exactly like GetRealTimeCrossRate's. Only the method name
            ' string and the SOAPAction in the attribute differ, and the reply is cast to the same
            ' CrossRate type.
            Dim results() As Object = Me.Invoke("GetRealTimeCrossRateGMT", New Object() {From, [To]})
            ' A reply element of any type other than CrossRate would make this cast throw
            ' InvalidCastException instead of returning.
            Return CType(results(0),CrossRate)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeCrossRateGMTAsync(ByVal From As Currencies, ByVal [To] As Currencies)
            ' This forwards to the three-argument overload with Nothing as the user state.
            Me.GetRealTimeCrossRateGMTAsync(From, [To], Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeCrossRateGMTAsync(ByVal From As Currencies, ByVal [To] As Currencies, ByVal userState As Object)
            If (Me.GetRealTimeCrossRateGMTOperationCompleted Is Nothing) Then
                Me.GetRealTimeCrossRateGMTOperationCompleted = AddressOf Me.OnGetRealTimeCrossRateGMTOperationCompleted
            End If
            ' The method name string here must stay in step with the function name
            ' GetRealTimeCrossRateGMT, or the library's lookup of the operation fails.
            Me.InvokeAsync("GetRealTimeCrossRateGMT", New Object() {From, [To]}, Me.GetRealTimeCrossRateGMTOperationCompleted, userState)
        End Sub
        
        '''<remarks/>
        Private Sub OnGetRealTimeCrossRateGMTOperationCompleted(ByVal arg As Object)
            ' Each operation checks its own event field, so subscribing to one Completed event
            ' never causes another operation's handler to run.
            If (Not (Me.GetRealTimeCrossRateGMTCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Cancelled is true only when CancelAsync was called with this call's userState
                ' before it finished.
                RaiseEvent GetRealTimeCrossRateGMTCompleted(Me, New GetRealTimeCrossRateGMTCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRawCrossRate", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRawCrossRate(ByVal From As Currencies, ByVal [To] As Currencies) As CrossRate
            ' GetRawCrossRate takes the same two Currencies arguments as the other single-pair
            ' calls. Only the operation name and SOAPAction change what the server is asked for.
            Dim results() As Object = Me.Invoke("GetRawCrossRate", New Object() {From, [To]})
            ' The single CrossRate reply is returned directly, with no conversion beyond the cast.
            Return CType(results(0),CrossRate)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetRawCrossRateAsync(ByVal From As Currencies, ByVal [To] As Currencies)
            Me.GetRawCrossRateAsync(From, [To], Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetRawCrossRateAsync(ByVal From As Currencies, ByVal [To] As Currencies, ByVal userState As Object)
            If (Me.GetRawCrossRateOperationCompleted Is Nothing) Then
                Me.GetRawCrossRateOperationCompleted = AddressOf Me.OnGetRawCrossRateOperationCompleted
            End If
            ' The argument order {From, [To]} must match the function's parameter order, because
            ' the library serializes by position against that signature.
            Me.InvokeAsync("GetRawCrossRate", New Object() {From, [To]}, Me.GetRawCrossRateOperationCompleted, userState)
        End Sub
        
        '''<remarks/>
        Private Sub OnGetRawCrossRateOperationCompleted(ByVal arg As Object)
            ' When no handler is attached, the completion is ignored.
            If (Not (Me.GetRawCrossRateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This passes the library's results through to the operation-specific
                ' event-arguments type.
                RaiseEvent GetRawCrossRateCompleted(Me, New GetRawCrossRateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRawCrossRates", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRawCrossRates(ByVal Symbols As String) As CrossRate()
            ' Unlike the pair-based calls, this operation takes all its input as one Symbols
            ' string, so the argument array has a single element. The client sends the string as
            ' given and performs no parsing or validation.
            Dim results() As Object = Me.Invoke("GetRawCrossRates", New Object() {Symbols})
            ' The reply is cast to a CrossRate array rather than a single CrossRate. A reply
            ' holding one bare CrossRate would fail this cast.
            Return CType(results(0),CrossRate())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetRawCrossRatesAsync(ByVal Symbols As String)
            ' The one-argument overload supplies Nothing as the user state.
            Me.GetRawCrossRatesAsync(Symbols, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetRawCrossRatesAsync(ByVal Symbols As String, ByVal userState As Object)
            If (Me.GetRawCrossRatesOperationCompleted Is Nothing) Then
                Me.GetRawCrossRatesOperationCompleted = AddressOf Me.OnGetRawCrossRatesOperationCompleted
            End If
            ' This queues the single Symbols argument. The completed event later carries the
            ' CrossRate array in its results.
            Me.InvokeAsync("GetRawCrossRates", New Object() {Symbols}, Me.GetRawCrossRatesOperationCompleted, userState)
        End Sub
        
        '''<remarks/>
        Private Sub OnGetRawCrossRatesOperationCompleted(ByVal arg As Object)
            ' The handler check keeps the library's completion arguments from being wrapped when
            ' nobody is listening.
            If (Not (Me.GetRawCrossRatesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are forwarded unchanged, so handlers need to check them
                ' before reading the rate array.
                RaiseEvent GetRawCrossRatesCompleted(Me, New GetRawCrossRatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealTimeCrossRates", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealTimeCrossRates(ByVal Symbols As String) As CrossRate()
            ' This has the same request shape as GetRawCrossRates, one Symbols string under a
            ' different operation name, and the reply is again read as an array.
            Dim results() As Object = Me.Invoke("GetRealTimeCrossRates", New Object() {Symbols})
            ' An InvalidCastException here means the reply element did not deserialize to
            ' CrossRate().
            Return CType(results(0),CrossRate())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeCrossRatesAsync(ByVal Symbols As String)
            Me.GetRealTimeCrossRatesAsync(Symbols, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeCrossRatesAsync(ByVal Symbols As String, ByVal userState As Object)
            If (Me.GetRealTimeCrossRatesOperationCompleted Is Nothing) Then
                Me.GetRealTimeCrossRatesOperationCompleted = AddressOf Me.OnGetRealTimeCrossRatesOperationCompleted
            End If
            ' The userState is kept by the library until this call completes or is cancelled.
            Me.InvokeAsync("GetRealTimeCrossRates", New Object() {Symbols}, Me.GetRealTimeCrossRatesOperationCompleted, userState)
        End Sub
        
        '''<remarks/>
        Private Sub OnGetRealTimeCrossRatesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetRealTimeCrossRatesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This raises GetRealTimeCrossRatesCompleted on the context captured when the call
                ' was queued.
                RaiseEvent GetRealTimeCrossRatesCompleted(Me, New GetRealTimeCrossRatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalCrossRateTablesBidAsk", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalCrossRateTablesBidAsk(ByVal Symbols As String, ByVal StartDate As String, ByVal EndDate As String) As CrossRateTableWithBidAsk()
            ' This sends three strings in the order Symbols, StartDate, EndDate. The dates travel
            ' as plain strings and are never parsed on this side, so their format is checked only
            ' by the server, which reports problems as a fault thrown from Invoke.
            Dim results() As Object = Me.Invoke("GetHistoricalCrossRateTablesBidAsk", New Object() {Symbols, StartDate, EndDate})
            ' The plural operation returns an array of CrossRateTableWithBidAsk, which is the only
            ' difference from the singular GetHistoricalCrossRateTableBidAsk, whose reply is a
            ' single table.
            Return CType(results(0),CrossRateTableWithBidAsk())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRateTablesBidAskAsync(ByVal Symbols As String, ByVal StartDate As String, ByVal EndDate As String)
            ' This forwards all three strings with Nothing as the user state.
            Me.GetHistoricalCrossRateTablesBidAskAsync(Symbols, StartDate, EndDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRateTablesBidAskAsync(ByVal Symbols As String, ByVal StartDate As String, ByVal EndDate As String, ByVal userState As Object)
            If (Me.GetHistoricalCrossRateTablesBidAskOperationCompleted Is Nothing) Then
                Me.GetHistoricalCrossRateTablesBidAskOperationCompleted = AddressOf Me.OnGetHistoricalCrossRateTablesBidAskOperationCompleted
            End If
            ' The array order must stay Symbols, StartDate, EndDate, matching the synchronous
            ' function's signature that the library reflects on.
            Me.InvokeAsync("GetHistoricalCrossRateTablesBidAsk", New Object() {Symbols, StartDate, EndDate}, Me.GetHistoricalCrossRateTablesBidAskOperationCompleted, userState)
        End Sub
        
        '''<remarks/>
        Private Sub OnGetHistoricalCrossRateTablesBidAskOperationCompleted(ByVal arg As Object)
            ' When no handler is subscribed, the queued call still runs to completion, but its
            ' result is discarded here.
            If (Not (Me.GetHistoricalCrossRateTablesBidAskCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The table array is reached through the event-arguments type built from Results.
                RaiseEvent GetHistoricalCrossRateTablesBidAskCompleted(Me, New GetHistoricalCrossRateTablesBidAskCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetCurrencyReport", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCurrencyReport(ByVal From As String, ByVal [To] As String, ByVal StartDate As String, ByVal EndDate As String) As Report
            ' Here From and To are plain strings, not the Currencies enum used by the single-rate
            ' calls, so any text is sent as is. The four values go out in the order From, To,
            ' StartDate, EndDate.
            Dim results() As Object = Me.Invoke("GetCurrencyReport", New Object() {From, [To], StartDate, EndDate})
            ' The reply deserializes into one Report object.
            Return CType(results(0),Report)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyReportAsync(ByVal From As String, ByVal [To] As String, ByVal StartDate As String, ByVal EndDate As String)
            ' The shorter overload passes Nothing as the user state.
            Me.GetCurrencyReportAsync(From, [To], StartDate, EndDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCurrencyReportAsync(ByVal From As String, ByVal [To] As String, ByVal StartDate As String, ByVal EndDate As String, ByVal userState As Object)
            If (Me.GetCurrencyReportOperationCompleted Is Nothing) Then
                Me.GetCurrencyReportOperationCompleted = AddressOf Me.OnGetCurrencyReportOperationCompleted
            End If
            ' Keeping the four arguments in the synchronous order matters because they are matched
            ' to parameters by position.
            Me.InvokeAsync("GetCurrencyReport", New Object() {From, [To], StartDate, EndDate}, Me.GetCurrencyReportOperationCompleted, userState)
        End Sub
        
        '''<remarks/>
        Private Sub OnGetCurrencyReportOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCurrencyReportCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers of GetCurrencyReportCompleted receive the Report through their
                ' event-arguments type.
                RaiseEvent GetCurrencyReportCompleted(Me, New GetCurrencyReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalCrossRateTable", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalCrossRateTable(ByVal Symbols As String, ByVal AsOfDate As String) As CrossRateTable
            ' This takes Symbols plus a single AsOfDate string, both sent unparsed. The result is
            ' one CrossRateTable rather than the array returned by the BidAsk tables call.
            Dim results() As Object = Me.Invoke("GetHistoricalCrossRateTable", New Object() {Symbols, AsOfDate})
            Return CType(results(0),CrossRateTable)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRateTableAsync(ByVal Symbols As String, ByVal AsOfDate As String)
            ' This forwards with Nothing as the user state.
            Me.GetHistoricalCrossRateTableAsync(Symbols, AsOfDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRateTableAsync(ByVal Symbols As String, ByVal AsOfDate As String, ByVal userState As Object)
            If (Me.GetHistoricalCrossRateTableOperationCompleted Is Nothing) Then
                Me.GetHistoricalCrossRateTableOperationCompleted = AddressOf Me.OnGetHistoricalCrossRateTableOperationCompleted
            End If
            ' The two-element array {Symbols, AsOfDate} mirrors the synchronous parameter order.
            Me.InvokeAsync("GetHistoricalCrossRateTable", New Object() {Symbols, AsOfDate}, Me.GetHistoricalCrossRateTableOperationCompleted, userState)
        End Sub
        
        '''<remarks/>
        Private Sub OnGetHistoricalCrossRateTableOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHistoricalCrossRateTableCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This wraps the finished call's values for GetHistoricalCrossRateTableCompleted
                ' handlers.
                RaiseEvent GetHistoricalCrossRateTableCompleted(Me, New GetHistoricalCrossRateTableCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalCrossRateTableBidAsk", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalCrossRateTableBidAsk(ByVal Symbols As String, ByVal AsOfDate As String) As CrossRateTableWithBidAsk
            ' This has the same two string arguments as GetHistoricalCrossRateTable, but the reply
            ' is read as the with-bid-ask table type.
            Dim results() As Object = Me.Invoke("GetHistoricalCrossRateTableBidAsk", New Object() {Symbols, AsOfDate})
            ' The cast expects a single table here, not an array as in
            ' GetHistoricalCrossRateTablesBidAsk.
            Return CType(results(0),CrossRateTableWithBidAsk)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRateTableBidAskAsync(ByVal Symbols As String, ByVal AsOfDate As String)
            Me.GetHistoricalCrossRateTableBidAskAsync(Symbols, AsOfDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRateTableBidAskAsync(ByVal Symbols As String, ByVal AsOfDate As String, ByVal userState As Object)
            If (Me.GetHistoricalCrossRateTableBidAskOperationCompleted Is Nothing) Then
                Me.GetHistoricalCrossRateTableBidAskOperationCompleted = AddressOf Me.OnGetHistoricalCrossRateTableBidAskOperationCompleted
            End If
            ' This queues the call with a per-operation completion delegate, so replies are never
            ' confused with the plain table operation's.
            Me.InvokeAsync("GetHistoricalCrossRateTableBidAsk", New Object() {Symbols, AsOfDate}, Me.GetHistoricalCrossRateTableBidAskOperationCompleted, userState)
        End Sub
        
        '''<remarks/>
        Private Sub OnGetHistoricalCrossRateTableBidAskOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHistoricalCrossRateTableBidAskCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers receive the Error, Cancelled and UserState of this specific call.
                RaiseEvent GetHistoricalCrossRateTableBidAskCompleted(Me, New GetHistoricalCrossRateTableBidAskCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealTimeCrossRateTable", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealTimeCrossRateTable(ByVal Symbols As String) As CrossRateTable
            ' This takes only Symbols and has no date argument, and returns a CrossRateTable.
            Dim results() As Object = Me.Invoke("GetRealTimeCrossRateTable", New Object() {Symbols})
            Return CType(results(0),CrossRateTable)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeCrossRateTableAsync(ByVal Symbols As String)
            ' This passes Nothing as userState.
            Me.GetRealTimeCrossRateTableAsync(Symbols, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeCrossRateTableAsync(ByVal Symbols As String, ByVal userState As Object)
            If (Me.GetRealTimeCrossRateTableOperationCompleted Is Nothing) Then
                Me.GetRealTimeCrossRateTableOperationCompleted = AddressOf Me.OnGetRealTimeCrossRateTableOperationCompleted
            End If
            ' This uses a one-element argument array, matching the single-parameter synchronous
            ' function.
            Me.InvokeAsync("GetRealTimeCrossRateTable", New Object() {Symbols}, Me.GetRealTimeCrossRateTableOperationCompleted, userState)
        End Sub
        
        '''<remarks/>
        Private Sub OnGetRealTimeCrossRateTableOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetRealTimeCrossRateTableCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This raises GetRealTimeCrossRateTableCompleted with the library's values
                ' unchanged.
                RaiseEvent GetRealTimeCrossRateTableCompleted(Me, New GetRealTimeCrossRateTableCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealTimeCrossRateTableWithBidAsk", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealTimeCrossRateTableWithBidAsk(ByVal Symbols As String) As CrossRateTableWithBidAsk
            ' This has the same Symbols-only request as GetRealTimeCrossRateTable, but the reply
            ' is cast to CrossRateTableWithBidAsk.
            Dim results() As Object = Me.Invoke("GetRealTimeCrossRateTableWithBidAsk", New Object() {Symbols})
            Return CType(results(0),CrossRateTableWithBidAsk)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeCrossRateTableWithBidAskAsync(ByVal Symbols As String)
            Me.GetRealTimeCrossRateTableWithBidAskAsync(Symbols, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeCrossRateTableWithBidAskAsync(ByVal Symbols As String, ByVal userState As Object)
            If (Me.GetRealTimeCrossRateTableWithBidAskOperationCompleted Is Nothing) Then
                Me.GetRealTimeCrossRateTableWithBidAskOperationCompleted = AddressOf Me.OnGetRealTimeCrossRateTableWithBidAskOperationCompleted
            End If
            ' The method name string must stay identical to the function name for the library's
            ' metadata lookup.
            Me.InvokeAsync("GetRealTimeCrossRateTableWithBidAsk", New Object() {Symbols}, Me.GetRealTimeCrossRateTableWithBidAskOperationCompleted, userState)
        End Sub
        
        '''<remarks/>
        Private Sub OnGetRealTimeCrossRateTableWithBidAskOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetRealTimeCrossRateTableWithBidAskCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This forwards completion data to
                ' GetRealTimeCrossRateTableWithBidAskCompletedEventArgs.
                RaiseEvent GetRealTimeCrossRateTableWithBidAskCompleted(Me, New GetRealTimeCrossRateTableWithBidAskCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetAllCrossRatesForACurrency", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAllCrossRatesForACurrency(ByVal Symbol As String) As CrossRateTableLineWithBidAsk
            ' The parameter is a single Symbol, not a Symbols list, and the reply is one
            ' CrossRateTableLineWithBidAsk rather than a full table.
            Dim results() As Object = Me.Invoke("GetAllCrossRatesForACurrency", New Object() {Symbol})
            ' The single line object is returned as deserialized.
            Return CType(results(0),CrossRateTableLineWithBidAsk)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetAllCrossRatesForACurrencyAsync(ByVal Symbol As String)
            ' This forwards with Nothing as the user state.
            Me.GetAllCrossRatesForACurrencyAsync(Symbol, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetAllCrossRatesForACurrencyAsync(ByVal Symbol As String, ByVal userState As Object)
            If (Me.GetAllCrossRatesForACurrencyOperationCompleted Is Nothing) Then
                Me.GetAllCrossRatesForACurrencyOperationCompleted = AddressOf Me.OnGetAllCrossRatesForACurrencyOperationCompleted
            End If
            ' The request array carries only Symbol.
            Me.InvokeAsync("GetAllCrossRatesForACurrency", New Object() {Symbol}, Me.GetAllCrossRatesForACurrencyOperationCompleted, userState)
        End Sub
        
        '''<remarks/>
        Private Sub OnGetAllCrossRatesForACurrencyOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAllCrossRatesForACurrencyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers get the line through GetAllCrossRatesForACurrencyCompletedEventArgs.
                RaiseEvent GetAllCrossRatesForACurrencyCompleted(Me, New GetAllCrossRatesForACurrencyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealTimeCrossRateTableAsHTML", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealTimeCrossRateTableAsHTML(ByVal Symbols As String, ByVal ColumnHeaderStyle As String, ByVal LineHeaderStyle As String, ByVal CellStyle As String) As HTMLCrossRateTable
            ' The three style strings are sent to the server alongside Symbols without any
            ' checking here. They appear in the request in the order Symbols, ColumnHeaderStyle,
            ' LineHeaderStyle, CellStyle.
            Dim results() As Object = Me.Invoke("GetRealTimeCrossRateTableAsHTML", New Object() {Symbols, ColumnHeaderStyle, LineHeaderStyle, CellStyle})
            ' The reply is an HTMLCrossRateTable object, not a raw string.
            Return CType(results(0),HTMLCrossRateTable)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeCrossRateTableAsHTMLAsync(ByVal Symbols As String, ByVal ColumnHeaderStyle As String, ByVal LineHeaderStyle As String, ByVal CellStyle As String)
            ' This forwards all four strings with Nothing as the user state.
            Me.GetRealTimeCrossRateTableAsHTMLAsync(Symbols, ColumnHeaderStyle, LineHeaderStyle, CellStyle, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeCrossRateTableAsHTMLAsync(ByVal Symbols As String, ByVal ColumnHeaderStyle As String, ByVal LineHeaderStyle As String, ByVal CellStyle As String, ByVal userState As Object)
            If (Me.GetRealTimeCrossRateTableAsHTMLOperationCompleted Is Nothing) Then
                Me.GetRealTimeCrossRateTableAsHTMLOperationCompleted = AddressOf Me.OnGetRealTimeCrossRateTableAsHTMLOperationCompleted
            End If
            ' Argument order must match the synchronous function, because the library pairs values
            ' with parameters by position.
            Me.InvokeAsync("GetRealTimeCrossRateTableAsHTML", New Object() {Symbols, ColumnHeaderStyle, LineHeaderStyle, CellStyle}, Me.GetRealTimeCrossRateTableAsHTMLOperationCompleted, userState)
        End Sub
        
        '''<remarks/>
        Private Sub OnGetRealTimeCrossRateTableAsHTMLOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetRealTimeCrossRateTableAsHTMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This raises GetRealTimeCrossRateTableAsHTMLCompleted on the captured context.
                RaiseEvent GetRealTimeCrossRateTableAsHTMLCompleted(Me, New GetRealTimeCrossRateTableAsHTMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetSimpleRealTimeCrossRateTableAsHTML", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSimpleRealTimeCrossRateTableAsHTML(ByVal Symbols As String, ByVal ColumnHeaderStyle As String, ByVal LineHeaderStyle As String, ByVal CellStyle As String) As HTMLCrossRateTable
            ' This has the same four-argument shape and HTMLCrossRateTable reply as
            ' GetRealTimeCrossRateTableAsHTML. Only the operation name and SOAPAction differ.
            Dim results() As Object = Me.Invoke("GetSimpleRealTimeCrossRateTableAsHTML", New Object() {Symbols, ColumnHeaderStyle, LineHeaderStyle, CellStyle})
            ' The cast matches the sibling HTML operation, so both calls return the same type.
            Return CType(results(0),HTMLCrossRateTable)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSimpleRealTimeCrossRateTableAsHTMLAsync(ByVal Symbols As String, ByVal ColumnHeaderStyle As String, ByVal LineHeaderStyle As String, ByVal CellStyle As String)
            ' This forwards the four strings in unchanged order, with Nothing as the user state,
            ' to the five-argument overload.
            Me.GetSimpleRealTimeCrossRateTableAsHTMLAsync(Symbols, ColumnHeaderStyle, LineHeaderStyle, CellStyle, Nothing)
        End Sub
        
    End Class
    
End Namespace
