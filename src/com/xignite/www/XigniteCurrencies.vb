' Wraps a remote currency web service as a SOAP-over-HTTP client, inheriting from
' SoapHttpClientProtocol so the base class does the message serialization and transport. The
' constructor takes the endpoint from application settings. The shadowed Url and
' UseDefaultCredentials properties then share one flag that decides whether the credentials choice
' may still change automatically. Default credentials are switched on only for a local file-system
' endpoint, and they are switched off again if the address later moves to a non-local one, unless
' a caller set them directly. The SendOrPostCallback fields and the Completed events are the
' plumbing for asynchronous operations, and HeaderValue stores a Header object for callers.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.xignite.www
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="XigniteCurrenciesSoap", [Namespace]:="http://www.xignite.com/services/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Common))>  _
    Partial Public Class XigniteCurrencies
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backing store for HeaderValue; it stays Nothing until a caller assigns a Header.
        ''' </summary>
        Private headerValueField As Header
        
        ''' <summary>
        ''' These fields hold SendOrPostCallback delegates, the type used to post work through a
        ''' SynchronizationContext, and each name matches one service operation; nothing in this
        ''' class assigns them, so they start as Nothing.
        ''' </summary>
        Private GetHistoricalCrossRateTablesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ListCurrenciesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetUnitOfAccountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConvertRealTimeValueOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConvertHistoricalValueOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetRealTimeForwardRateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetRealTimeCrossRateAsStringOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetLatestCrossRateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetLatestCrossRatesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetRealTimeCrossRateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetRealTimeCrossRateGMTOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetRawCrossRateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetRawCrossRatesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetRealTimeCrossRatesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHistoricalCrossRateTablesBidAskOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCurrencyReportOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHistoricalCrossRateTableOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHistoricalCrossRateTableBidAskOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetRealTimeCrossRateTableOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetRealTimeCrossRateTableWithBidAskOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAllCrossRatesForACurrencyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetRealTimeCrossRateTableAsHTMLOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSimpleRealTimeCrossRateTableAsHTMLOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHistoricalCrossRateTableAsHTMLOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHistoricalCrossRateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHistoricalCrossRatesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHistoricalCrossRateBidAskOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHistoricalCrossRatesBidAskOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHistoricalCrossRatesRangeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHistoricalCrossRatesBidAskRangeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHistoricalCrossRatesAsOfOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHistoricalCrossRatesBidAskAsOfOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetOfficialCrossRateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetOfficialCrossRatesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetOfficialCrossRateBidAskOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetOfficialCrossRatesBidAskOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMutipleHistoricalCrossRatesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAverageHistoricalCrossRatesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAverageHistoricalCrossRateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHistoricalMonthlyCrossRatesRangeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCrossRateChangeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCurrencyChartCustomOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCurrencyChartCustomBinaryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCurrencyChartOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCurrencyChartBinaryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCurrencyIntradayChartOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCurrencyIntradayChartCustomBinaryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCurrencyIntradayChartCustomOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetChartDesignOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTickOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTicksOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHistoricalTicksOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHistoricalHighLowOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetIntradayHighLowOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True means the credentials setting is fixed, so the Url setter leaves it alone. It is
        ''' False only after the constructor has enabled default credentials automatically for a
        ''' local endpoint.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The endpoint comes from the settings (by default http://www.xignite.com/xcurrencies.asmx),
            ' a remote HTTP address, so the local-file test below is false.
            Me.Url = Global.Trace313.My.MySettings.Default.Trace313_com_xignite_www_XigniteCurrencies
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed UseDefaultCredentials setter, which sets the flag
                ' to True. The next line must therefore come after it, resetting the flag to False
                ' so this choice counts as automatic.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the flag is set to True at once, so later Url changes
                ' never alter the credentials setting.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Plain get/set over headerValueField, with no validation or copying.
        ''' </summary>
        Public Property HeaderValue() As Header
            Get
                Return Me.headerValueField
            End Get
            Set
                Me.headerValueField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows hides the base property rather than overriding it, so code holding this object
        ''' through a SoapHttpClientProtocol reference sets the base Url directly and skips the
        ''' credential check below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three tests must hold: the current address is local, the credentials were
                ' set automatically, and the new address is not local. For example, moving from a
                ' file path to an http address clears default credentials, while moving between
                ' two local paths keeps them. The check reads MyBase.Url before the assignment
                ' below, so it compares the old address with the new one.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writing MyBase directly instead of Me.UseDefaultCredentials keeps the flag
                    ' False, so the setting remains automatic after the switch.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The address is stored last, after the credential decision, which needed the
                ' previous value.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that any caller assignment can be recorded as explicit.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once a caller sets this, even to the value it already had, the Url setter no
                ' longer changes credentials for the life of this object.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Callers subscribe to these events to receive the result of the matching asynchronous
        ''' operation, and the handler signature is set by each event's delegate type.
        ''' </summary>
        Public Event GetHistoricalCrossRateTablesCompleted As GetHistoricalCrossRateTablesCompletedEventHandler
        
        Public Event ListCurrenciesCompleted As ListCurrenciesCompletedEventHandler
        
        Public Event GetUnitOfAccountCompleted As GetUnitOfAccountCompletedEventHandler
        
        Public Event ConvertRealTimeValueCompleted As ConvertRealTimeValueCompletedEventHandler
        
        Public Event ConvertHistoricalValueCompleted As ConvertHistoricalValueCompletedEventHandler
        
        Public Event GetRealTimeForwardRateCompleted As GetRealTimeForwardRateCompletedEventHandler
        
    End Class
    
End Namespace
