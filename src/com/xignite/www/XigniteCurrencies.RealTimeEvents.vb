' Declares, on a partial SOAP-over-HTTP client class, one public completion event per service
' operation, each typed by its own handler delegate so subscribers get a signature fixed by that
' delegate. With Option Strict Off, code in this file may use late binding and implicit narrowing
' conversions.
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.xignite.www
    
    Partial Public Class XigniteCurrencies
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' In Visual Basic, raising an event that has no subscribers does nothing, so a caller that
        ''' never attaches a handler to this or any sibling event simply gets no notification.
        ''' </summary>
        Public Event GetRealTimeCrossRateAsStringCompleted As GetRealTimeCrossRateAsStringCompletedEventHandler
        
        ''' <summary>
        ''' Singular and plural pairs such as this event and the next are separate events, so a
        ''' handler attached to one is not called for the other.
        ''' </summary>
        Public Event GetLatestCrossRateCompleted As GetLatestCrossRateCompletedEventHandler
        
        Public Event GetLatestCrossRatesCompleted As GetLatestCrossRatesCompletedEventHandler
        
        Public Event GetRealTimeCrossRateCompleted As GetRealTimeCrossRateCompletedEventHandler
        
        Public Event GetRealTimeCrossRateGMTCompleted As GetRealTimeCrossRateGMTCompletedEventHandler
        
        Public Event GetRawCrossRateCompleted As GetRawCrossRateCompletedEventHandler
        
        Public Event GetRawCrossRatesCompleted As GetRawCrossRatesCompletedEventHandler
        
        Public Event GetRealTimeCrossRatesCompleted As GetRealTimeCrossRatesCompletedEventHandler
        
        Public Event GetHistoricalCrossRateTablesBidAskCompleted As GetHistoricalCrossRateTablesBidAskCompletedEventHandler
        
        Public Event GetCurrencyReportCompleted As GetCurrencyReportCompletedEventHandler
        
        Public Event GetHistoricalCrossRateTableCompleted As GetHistoricalCrossRateTableCompletedEventHandler
        
        Public Event GetHistoricalCrossRateTableBidAskCompleted As GetHistoricalCrossRateTableBidAskCompletedEventHandler
        
        Public Event GetRealTimeCrossRateTableCompleted As GetRealTimeCrossRateTableCompletedEventHandler
        
        Public Event GetRealTimeCrossRateTableWithBidAskCompleted As GetRealTimeCrossRateTableWithBidAskCompletedEventHandler
        
        Public Event GetAllCrossRatesForACurrencyCompleted As GetAllCrossRatesForACurrencyCompletedEventHandler
        
        Public Event GetRealTimeCrossRateTableAsHTMLCompleted As GetRealTimeCrossRateTableAsHTMLCompletedEventHandler
        
        Public Event GetSimpleRealTimeCrossRateTableAsHTMLCompleted As GetSimpleRealTimeCrossRateTableAsHTMLCompletedEventHandler
        
        Public Event GetHistoricalCrossRateTableAsHTMLCompleted As GetHistoricalCrossRateTableAsHTMLCompletedEventHandler
        
        ''' <summary>
        ''' Handlers are attached with AddHandler, or with a WithEvents field and a Handles clause,
        ''' and are detached with RemoveHandler.
        ''' </summary>
        Public Event GetHistoricalCrossRateCompleted As GetHistoricalCrossRateCompletedEventHandler
        
    End Class
    
End Namespace
