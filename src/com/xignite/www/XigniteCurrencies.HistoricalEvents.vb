' Declares events on the currency service's SOAP client, one per operation: historical, official
' and averaged cross rates, rate changes and charts. Each event has its own handler delegate type,
' so a subscriber's method must match that delegate. Because the class is partial, any other part
' of it can raise these events. Code outside the class can only attach or detach handlers. Option
' Strict Off allows implicit narrowing conversions and late binding in this file.
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.xignite.www
    
    Partial Public Class XigniteCurrencies
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Raising an event with no handler attached does nothing, so a caller that never
        ''' subscribes receives no notification.
        ''' </summary>
        Public Event GetHistoricalCrossRatesCompleted As GetHistoricalCrossRatesCompletedEventHandler
        
        Public Event GetHistoricalCrossRateBidAskCompleted As GetHistoricalCrossRateBidAskCompletedEventHandler
        
        Public Event GetHistoricalCrossRatesBidAskCompleted As GetHistoricalCrossRatesBidAskCompletedEventHandler
        
        Public Event GetHistoricalCrossRatesRangeCompleted As GetHistoricalCrossRatesRangeCompletedEventHandler
        
        Public Event GetHistoricalCrossRatesBidAskRangeCompleted As GetHistoricalCrossRatesBidAskRangeCompletedEventHandler
        
        Public Event GetHistoricalCrossRatesAsOfCompleted As GetHistoricalCrossRatesAsOfCompletedEventHandler
        
        Public Event GetHistoricalCrossRatesBidAskAsOfCompleted As GetHistoricalCrossRatesBidAskAsOfCompletedEventHandler
        
        ''' <summary>
        ''' The singular and plural official-rate events are separate members, so a handler attached
        ''' to one is not called when the other is raised.
        ''' </summary>
        Public Event GetOfficialCrossRateCompleted As GetOfficialCrossRateCompletedEventHandler
        
        Public Event GetOfficialCrossRatesCompleted As GetOfficialCrossRatesCompletedEventHandler
        
        Public Event GetOfficialCrossRateBidAskCompleted As GetOfficialCrossRateBidAskCompletedEventHandler
        
        Public Event GetOfficialCrossRatesBidAskCompleted As GetOfficialCrossRatesBidAskCompletedEventHandler
        
        Public Event GetMutipleHistoricalCrossRatesCompleted As GetMutipleHistoricalCrossRatesCompletedEventHandler
        
        Public Event GetAverageHistoricalCrossRatesCompleted As GetAverageHistoricalCrossRatesCompletedEventHandler
        
        Public Event GetAverageHistoricalCrossRateCompleted As GetAverageHistoricalCrossRateCompletedEventHandler
        
        Public Event GetHistoricalMonthlyCrossRatesRangeCompleted As GetHistoricalMonthlyCrossRatesRangeCompletedEventHandler
        
        Public Event GetCrossRateChangeCompleted As GetCrossRateChangeCompletedEventHandler
        
        Public Event GetCurrencyChartCustomCompleted As GetCurrencyChartCustomCompletedEventHandler
        
        ''' <summary>
        ''' The binary and non-binary custom chart events are likewise independent, so a handler
        ''' must be attached to each event it should hear.
        ''' </summary>
        Public Event GetCurrencyChartCustomBinaryCompleted As GetCurrencyChartCustomBinaryCompletedEventHandler
        
        Public Event GetCurrencyChartCompleted As GetCurrencyChartCompletedEventHandler
    End Class
    
End Namespace
