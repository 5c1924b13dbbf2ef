' Client-side SOAP proxy operations for a currency web service, built on SoapHttpClientProtocol so
' that each call is sent as a document/literal wrapped request carrying the HeaderValue SOAP
' header. Every operation follows one path in up to three forms. A blocking function hands the
' operation name and an ordered argument array to Invoke and casts the first result. A short Async
' overload forwards a Nothing user state. The full Async overload lazily stores a completion
' delegate in a field, then calls InvokeAsync. When the call finishes, a private callback unwraps
' the InvokeCompletedEventArgs and raises the operation's typed Completed event, but only when a
' handler is attached.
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
        Public Event GetCurrencyChartBinaryCompleted As GetCurrencyChartBinaryCompletedEventHandler
        
        '''<remarks/>
        Public Event GetCurrencyIntradayChartCompleted As GetCurrencyIntradayChartCompletedEventHandler
        
        '''<remarks/>
        Public Event GetCurrencyIntradayChartCustomBinaryCompleted As GetCurrencyIntradayChartCustomBinaryCompletedEventHandler
        
        '''<remarks/>
        Public Event GetCurrencyIntradayChartCustomCompleted As GetCurrencyIntradayChartCustomCompletedEventHandler
        
        '''<remarks/>
        Public Event GetChartDesignCompleted As GetChartDesignCompletedEventHandler
        
        '''<remarks/>
        Public Event GetTickCompleted As GetTickCompletedEventHandler
        
        '''<remarks/>
        Public Event GetTicksCompleted As GetTicksCompletedEventHandler
        
        '''<remarks/>
        Public Event GetHistoricalTicksCompleted As GetHistoricalTicksCompletedEventHandler
        
        '''<remarks/>
        Public Event GetHistoricalHighLowCompleted As GetHistoricalHighLowCompletedEventHandler
        
        '''<remarks/>
        Public Event GetIntradayHighLowCompleted As GetIntradayHighLowCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetHistoricalCrossRateTables", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHistoricalCrossRateTables(ByVal Symbols As String, ByVal StartDate As String, ByVal EndDate As String) As CrossRateTable()
            ' Invoke finds this method by name to read its SOAP attributes, so the string must
            ' match the function name. The array order Symbols, StartDate, EndDate must match the
            ' parameter order, because values are serialized by position. The date strings are
            ' sent exactly as given, so the caller owns their format, and a SOAP fault surfaces
            ' here as a thrown exception.
            Dim results() As Object = Me.Invoke("GetHistoricalCrossRateTables", New Object() {Symbols, StartDate, EndDate})
            ' results(0) holds the return value. When the response carries no array, CType yields
            ' Nothing rather than an empty array, so callers should check for Nothing before
            ' iterating.
            Return CType(results(0),CrossRateTable())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRateTablesAsync(ByVal Symbols As String, ByVal StartDate As String, ByVal EndDate As String)
            ' Forwards with Nothing as the user state, so the completion event reports UserState
            ' as Nothing.
            Me.GetHistoricalCrossRateTablesAsync(Symbols, StartDate, EndDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetHistoricalCrossRateTablesAsync(ByVal Symbols As String, ByVal StartDate As String, ByVal EndDate As String, ByVal userState As Object)
            ' The callback delegate is built on the first async call of this operation and then
            ' reused by every later call on the same proxy instance, which avoids a new delegate
            ' per call.
            If (Me.GetHistoricalCrossRateTablesOperationCompleted Is Nothing) Then
                Me.GetHistoricalCrossRateTablesOperationCompleted = AddressOf Me.OnGetHistoricalCrossRateTablesOperationCompleted
            End If
            ' InvokeAsync returns immediately and uses the same argument order as the blocking
            ' call. userState comes back unchanged in the event args, which lets a caller tell
            ' overlapping calls apart or pass it to CancelAsync.
            Me.InvokeAsync("GetHistoricalCrossRateTables", New Object() {Symbols, StartDate, EndDate}, Me.GetHistoricalCrossRateTablesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the asynchronous call completes, on the context captured when InvokeAsync
        ''' started (for example the UI thread of a forms app), as the event-based async pattern of
        ''' the base class arranges.
        ''' </summary>
        Private Sub OnGetHistoricalCrossRateTablesOperationCompleted(ByVal arg As Object)
            ' GetHistoricalCrossRateTablesCompletedEvent is the backing delegate field that VB
            ' creates for the event. When it is Nothing, no event args are built and the result is
            ' simply dropped.
            If (Not (Me.GetHistoricalCrossRateTablesCompletedEvent) Is Nothing) Then
                ' The base class passes its InvokeCompletedEventArgs through the Object parameter,
                ' so the cast recovers the results, error, cancel flag and user state.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' All four values pass through unchanged. When Error is set or Cancelled is True,
                ' handlers should not rely on the results array.
                RaiseEvent GetHistoricalCrossRateTablesCompleted(Me, New GetHistoricalCrossRateTablesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/ListCurrencies", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListCurrencies() As CurrencyList
            ' New Object(-1) {} is a zero-length array because ListCurrencies takes no parameters,
            ' so the wrapped request element is empty.
            Dim results() As Object = Me.Invoke("ListCurrencies", New Object(-1) {})
            ' Assumes the single return value was deserialized as CurrencyList; a response without
            ' a value gives Nothing.
            Return CType(results(0),CurrencyList)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ListCurrenciesAsync()
            ' Same forwarding as the other short overloads: the user state is Nothing.
            Me.ListCurrenciesAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ListCurrenciesAsync(ByVal userState As Object)
            ' The callback delegate is created lazily, once per proxy instance.
            If (Me.ListCurrenciesOperationCompleted Is Nothing) Then
                Me.ListCurrenciesOperationCompleted = AddressOf Me.OnListCurrenciesOperationCompleted
            End If
            ' Sends the same empty argument array as the blocking ListCurrencies call.
            Me.InvokeAsync("ListCurrencies", New Object(-1) {}, Me.ListCurrenciesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for ListCurrencies; it does nothing when no handler is attached.
        ''' </summary>
        Private Sub OnListCurrenciesOperationCompleted(ByVal arg As Object)
            If (Not (Me.ListCurrenciesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the raw results in the typed args class, so handlers read a CurrencyList
                ' instead of an object array.
                RaiseEvent ListCurrenciesCompleted(Me, New ListCurrenciesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetUnitOfAccount", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUnitOfAccount(ByVal Currency As String, ByVal AsOfDate As String) As UnitOfAccount
            ' Arguments go in signature order, Currency then AsOfDate. AsOfDate is a string and is
            ' neither parsed nor checked before sending.
            Dim results() As Object = Me.Invoke("GetUnitOfAccount", New Object() {Currency, AsOfDate})
            ' Returns Nothing when the service sends no UnitOfAccount element.
            Return CType(results(0),UnitOfAccount)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetUnitOfAccountAsync(ByVal Currency As String, ByVal AsOfDate As String)
            Me.GetUnitOfAccountAsync(Currency, AsOfDate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetUnitOfAccountAsync(ByVal Currency As String, ByVal AsOfDate As String, ByVal userState As Object)
            ' Lazily creates the callback delegate, as the other operations do.
            If (Me.GetUnitOfAccountOperationCompleted Is Nothing) Then
                Me.GetUnitOfAccountOperationCompleted = AddressOf Me.OnGetUnitOfAccountOperationCompleted
            End If
            ' Carries Currency and AsOfDate in the same order as the blocking call, so the two
            ' paths send identical requests.
            Me.InvokeAsync("GetUnitOfAccount", New Object() {Currency, AsOfDate}, Me.GetUnitOfAccountOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetUnitOfAccountOperationCompleted(ByVal arg As Object)
            ' Skips building event args when GetUnitOfAccountCompleted has no subscribers.
            If (Not (Me.GetUnitOfAccountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUnitOfAccountCompleted(Me, New GetUnitOfAccountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/ConvertRealTimeValue", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConvertRealTimeValue(ByVal From As String, ByVal [To] As String, ByVal Amount As Double) As ExchangeConversion
            ' [To] is bracketed only because To is a VB keyword. Amount is boxed as a Double
            ' inside the object array and serialized as an XML number.
            Dim results() As Object = Me.Invoke("ConvertRealTimeValue", New Object() {From, [To], Amount})
            ' The result is cast to ExchangeConversion, the same type that ConvertHistoricalValue
            ' returns.
            Return CType(results(0),ExchangeConversion)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConvertRealTimeValueAsync(ByVal From As String, ByVal [To] As String, ByVal Amount As Double)
            ' Forwards From, [To] and Amount unchanged, with a Nothing user state.
            Me.ConvertRealTimeValueAsync(From, [To], Amount, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConvertRealTimeValueAsync(ByVal From As String, ByVal [To] As String, ByVal Amount As Double, ByVal userState As Object)
            ' The callback delegate is created once and then reused for every ConvertRealTimeValue
            ' async call.
            If (Me.ConvertRealTimeValueOperationCompleted Is Nothing) Then
                Me.ConvertRealTimeValueOperationCompleted = AddressOf Me.OnConvertRealTimeValueOperationCompleted
            End If
            ' The argument array must keep From, [To], Amount in this order to match the blocking
            ' call.
            Me.InvokeAsync("ConvertRealTimeValue", New Object() {From, [To], Amount}, Me.ConvertRealTimeValueOperationCompleted, userState)
        End Sub
        
        Private Sub OnConvertRealTimeValueOperationCompleted(ByVal arg As Object)
            ' Raises ConvertRealTimeValueCompleted only when it has at least one handler.
            If (Not (Me.ConvertRealTimeValueCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ConvertRealTimeValueCompleted(Me, New ConvertRealTimeValueCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/ConvertHistoricalValue", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConvertHistoricalValue(ByVal From As String, ByVal [To] As String, ByVal AsOfDate As String, ByVal Amount As Double) As ExchangeConversion
            ' Four arguments are sent in order: From, [To], AsOfDate, Amount. The compiler would
            ' not catch a swap of From and To, since both are String.
            Dim results() As Object = Me.Invoke("ConvertHistoricalValue", New Object() {From, [To], AsOfDate, Amount})
            ' Returns the deserialized ExchangeConversion, or Nothing if the response holds no
            ' value.
            Return CType(results(0),ExchangeConversion)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConvertHistoricalValueAsync(ByVal From As String, ByVal [To] As String, ByVal AsOfDate As String, ByVal Amount As Double)
            ' Adds a Nothing user state and delegates to the full overload.
            Me.ConvertHistoricalValueAsync(From, [To], AsOfDate, Amount, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConvertHistoricalValueAsync(ByVal From As String, ByVal [To] As String, ByVal AsOfDate As String, ByVal Amount As Double, ByVal userState As Object)
            ' Lazy creation of the completion delegate, shared by later calls on this instance.
            If (Me.ConvertHistoricalValueOperationCompleted Is Nothing) Then
                Me.ConvertHistoricalValueOperationCompleted = AddressOf Me.OnConvertHistoricalValueOperationCompleted
            End If
            ' The argument order must stay identical to the blocking ConvertHistoricalValue call.
            Me.InvokeAsync("ConvertHistoricalValue", New Object() {From, [To], AsOfDate, Amount}, Me.ConvertHistoricalValueOperationCompleted, userState)
        End Sub
        
        Private Sub OnConvertHistoricalValueOperationCompleted(ByVal arg As Object)
            ' Testing the event backing field avoids work when nobody listens.
            If (Not (Me.ConvertHistoricalValueCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ConvertHistoricalValueCompleted(Me, New ConvertHistoricalValueCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealTimeForwardRate", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealTimeForwardRate(ByVal From As String, ByVal [To] As String) As ForwardRate
            ' Two string arguments, From and [To], with no validation before the request is sent.
            Dim results() As Object = Me.Invoke("GetRealTimeForwardRate", New Object() {From, [To]})
            ' Assumes the return value deserializes as ForwardRate.
            Return CType(results(0),ForwardRate)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeForwardRateAsync(ByVal From As String, ByVal [To] As String)
            Me.GetRealTimeForwardRateAsync(From, [To], Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeForwardRateAsync(ByVal From As String, ByVal [To] As String, ByVal userState As Object)
            ' Creates the callback delegate once per proxy.
            If (Me.GetRealTimeForwardRateOperationCompleted Is Nothing) Then
                Me.GetRealTimeForwardRateOperationCompleted = AddressOf Me.OnGetRealTimeForwardRateOperationCompleted
            End If
            ' userState is returned unchanged in GetRealTimeForwardRateCompletedEventArgs.
            Me.InvokeAsync("GetRealTimeForwardRate", New Object() {From, [To]}, Me.GetRealTimeForwardRateOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetRealTimeForwardRateOperationCompleted(ByVal arg As Object)
            ' No subscribers means the completed result is discarded.
            If (Not (Me.GetRealTimeForwardRateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetRealTimeForwardRateCompleted(Me, New GetRealTimeForwardRateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetRealTimeCrossRateAsString", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRealTimeCrossRateAsString(ByVal From As String, ByVal [To] As String) As CrossRate
            ' Despite the AsString in its name, this operation's result is cast to the CrossRate
            ' type, the same type GetLatestCrossRate returns, not to a String.
            Dim results() As Object = Me.Invoke("GetRealTimeCrossRateAsString", New Object() {From, [To]})
            ' A response without a value yields Nothing from the cast.
            Return CType(results(0),CrossRate)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeCrossRateAsStringAsync(ByVal From As String, ByVal [To] As String)
            ' Forwards with Nothing as the user state.
            Me.GetRealTimeCrossRateAsStringAsync(From, [To], Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetRealTimeCrossRateAsStringAsync(ByVal From As String, ByVal [To] As String, ByVal userState As Object)
            ' The completion delegate is built lazily and then reused.
            If (Me.GetRealTimeCrossRateAsStringOperationCompleted Is Nothing) Then
                Me.GetRealTimeCrossRateAsStringOperationCompleted = AddressOf Me.OnGetRealTimeCrossRateAsStringOperationCompleted
            End If
            ' Sends From and [To] in the same order as the blocking call.
            Me.InvokeAsync("GetRealTimeCrossRateAsString", New Object() {From, [To]}, Me.GetRealTimeCrossRateAsStringOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetRealTimeCrossRateAsStringOperationCompleted(ByVal arg As Object)
            ' Raises GetRealTimeCrossRateAsStringCompleted only when a handler exists.
            If (Not (Me.GetRealTimeCrossRateAsStringCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetRealTimeCrossRateAsStringCompleted(Me, New GetRealTimeCrossRateAsStringCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetLatestCrossRate", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLatestCrossRate(ByVal From As String, ByVal [To] As String) As CrossRate
            ' This request has the same shape as GetRealTimeCrossRateAsString; only the operation
            ' name passed to Invoke differs.
            Dim results() As Object = Me.Invoke("GetLatestCrossRate", New Object() {From, [To]})
            ' Casts the first result to a single CrossRate.
            Return CType(results(0),CrossRate)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetLatestCrossRateAsync(ByVal From As String, ByVal [To] As String)
            ' Forwards with a Nothing user state.
            Me.GetLatestCrossRateAsync(From, [To], Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetLatestCrossRateAsync(ByVal From As String, ByVal [To] As String, ByVal userState As Object)
            ' Lazy, one-time creation of the completion delegate for this operation.
            If (Me.GetLatestCrossRateOperationCompleted Is Nothing) Then
                Me.GetLatestCrossRateOperationCompleted = AddressOf Me.OnGetLatestCrossRateOperationCompleted
            End If
            ' The two currency strings are passed in the same order as in the blocking call.
            Me.InvokeAsync("GetLatestCrossRate", New Object() {From, [To]}, Me.GetLatestCrossRateOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetLatestCrossRateOperationCompleted(ByVal arg As Object)
            ' Skips raising the event when GetLatestCrossRateCompleted has no handlers.
            If (Not (Me.GetLatestCrossRateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetLatestCrossRateCompleted(Me, New GetLatestCrossRateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("HeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.xignite.com/services/GetLatestCrossRates", RequestNamespace:="http://www.xignite.com/services/", ResponseNamespace:="http://www.xignite.com/services/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLatestCrossRates(ByVal From As String, ByVal Tos As String) As CrossRate()
            ' Tos is a single string that holds the target currencies. The proxy passes it through
            ' without splitting, so any separator format is left to the service.
            Dim results() As Object = Me.Invoke("GetLatestCrossRates", New Object() {From, Tos})
            ' Returns an array of CrossRate, or Nothing when the response carries none, rather
            ' than an empty array.
            Return CType(results(0),CrossRate())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetLatestCrossRatesAsync(ByVal From As String, ByVal Tos As String)
            ' Passes Nothing as the user state, so handlers of the completion event see UserState
            ' as Nothing.
            Me.GetLatestCrossRatesAsync(From, Tos, Nothing)
        End Sub
        
    End Class
    
End Namespace
