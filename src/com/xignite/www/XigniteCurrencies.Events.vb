Option Strict Off
Option Explicit On

Namespace com.xignite.www

    ''' <summary>
    ''' The delegates and event arguments of the ...Completed events of XigniteCurrencies: each
    ''' event passes the results of its call (Result, of the type the operation returns), its error,
    ''' whether it was cancelled and the userState given to the ...Async call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CompletedEventArgs(Of T)
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the call's return values as one object array. This class reads only element 0, so
        ''' any further elements travel with the arguments but are never exposed.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly builds these arguments. The exception, cancelled
        ''' and userState values go to AsyncCompletedEventArgs, which exposes them as Error,
        ''' Cancelled and UserState, while results stays private here.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' A VB constructor must call MyBase.New first. The base keeps the error, the cancelled
            ' flag and the state, and RaiseExceptionIfNecessary reads them later.
            MyBase.New(exception, cancelled, userState)
            ' Only the array reference is stored, so a later change to that array's elements also
            ' changes what Result returns.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As T
            Get
                ' Throws before results is touched: a TargetInvocationException with Error as its
                ' inner exception when Error is set, else an InvalidOperationException when
                ' Cancelled is true. A failed or cancelled call therefore never yields a value,
                ' and a handler that reads Result without first checking Error and Cancelled gets
                ' an exception instead.
                Me.RaiseExceptionIfNecessary
                ' Converts element 0 to T on every read, with no caching. A Nothing element comes
                ' back as Nothing, an element of another type throws InvalidCastException, and an
                ' empty results array throws IndexOutOfRangeException. For
                ' GetLatestCrossRatesCompletedEventArgs, T is CrossRate(), so element 0 must
                ' itself be a CrossRate array for the cast to succeed.
                Return CType(Me.results(0),T)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Each delegate pairs with the arguments class below it, and a handler must take that class,
    ''' or a base of it, as e. Despite the AsString in the name, Result here is a CrossRate, not a
    ''' String.
    ''' </summary>
    Public Delegate Sub GetRealTimeCrossRateAsStringCompletedEventHandler(ByVal sender As Object, ByVal e As GetRealTimeCrossRateAsStringCompletedEventArgs)
    ''' <summary>
    ''' Adds no members: its only job is to fix T at CrossRate, so the handler needs no cast to read
    ''' Result.
    ''' </summary>
    Public Class GetRealTimeCrossRateAsStringCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRate)
        ''' <summary>
        ''' As in every class below, the four values go to the base unchanged, so each event differs
        ''' only in T and in its delegate type.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Nothing here checks that element 0 matches CrossRate, so a mismatch shows up only
            ' when Result is read.
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is one CrossRate, the same type GetRealTimeCrossRate and GetRawCrossRate give, so
    ''' code that reads it can be shared between those events.
    ''' </summary>
    Public Delegate Sub GetLatestCrossRateCompletedEventHandler(ByVal sender As Object, ByVal e As GetLatestCrossRateCompletedEventArgs)
    Public Class GetLatestCrossRateCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRate)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a CrossRate array rather than one rate. It is Nothing if the returned element was
    ''' Nothing, so check it before looping over it.
    ''' </summary>
    Public Delegate Sub GetLatestCrossRatesCompletedEventHandler(ByVal sender As Object, ByVal e As GetLatestCrossRatesCompletedEventArgs)
    Public Class GetLatestCrossRatesCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRate())
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a single CrossRate. Compare the plural GetRealTimeCrossRates below, whose Result
    ''' is an array.
    ''' </summary>
    Public Delegate Sub GetRealTimeCrossRateCompletedEventHandler(ByVal sender As Object, ByVal e As GetRealTimeCrossRateCompletedEventArgs)
    Public Class GetRealTimeCrossRateCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRate)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a CrossRate, just as for GetRealTimeCrossRate, so the two differ here only in name
    ''' and delegate type.
    ''' </summary>
    Public Delegate Sub GetRealTimeCrossRateGMTCompletedEventHandler(ByVal sender As Object, ByVal e As GetRealTimeCrossRateGMTCompletedEventArgs)
    Public Class GetRealTimeCrossRateGMTCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRate)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a single CrossRate, while a handler for GetRawCrossRates gets an array instead.
    ''' </summary>
    Public Delegate Sub GetRawCrossRateCompletedEventHandler(ByVal sender As Object, ByVal e As GetRawCrossRateCompletedEventArgs)
    Public Class GetRawCrossRateCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRate)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is CrossRate(). An empty array and Nothing are different outcomes, so test for both
    ''' before indexing element 0.
    ''' </summary>
    Public Delegate Sub GetRawCrossRatesCompletedEventHandler(ByVal sender As Object, ByVal e As GetRawCrossRatesCompletedEventArgs)
    Public Class GetRawCrossRatesCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRate())
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a CrossRate array, as for GetLatestCrossRates and GetRawCrossRates. A handler
    ''' declared with e As CompletedEventArgs(Of CrossRate()) can serve all three events.
    ''' </summary>
    Public Delegate Sub GetRealTimeCrossRatesCompletedEventHandler(ByVal sender As Object, ByVal e As GetRealTimeCrossRatesCompletedEventArgs)
    Public Class GetRealTimeCrossRatesCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRate())
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is an array of CrossRateTableWithBidAsk, while GetHistoricalCrossRateTableBidAsk
    ''' further down gives just one such table.
    ''' </summary>
    Public Delegate Sub GetHistoricalCrossRateTablesBidAskCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalCrossRateTablesBidAskCompletedEventArgs)
    Public Class GetHistoricalCrossRateTablesBidAskCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRateTableWithBidAsk())
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a Report, a type no other event in this file uses.
    ''' </summary>
    Public Delegate Sub GetCurrencyReportCompletedEventHandler(ByVal sender As Object, ByVal e As GetCurrencyReportCompletedEventArgs)
    Public Class GetCurrencyReportCompletedEventArgs
        Inherits CompletedEventArgs(Of Report)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is one CrossRateTable, the type GetRealTimeCrossRateTable also gives.
    ''' GetHistoricalCrossRateTables gives an array of them.
    ''' </summary>
    Public Delegate Sub GetHistoricalCrossRateTableCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalCrossRateTableCompletedEventArgs)
    Public Class GetHistoricalCrossRateTableCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRateTable)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a single CrossRateTableWithBidAsk, the same type as
    ''' GetRealTimeCrossRateTableWithBidAsk. Only the plural GetHistoricalCrossRateTablesBidAsk
    ''' returns an array.
    ''' </summary>
    Public Delegate Sub GetHistoricalCrossRateTableBidAskCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalCrossRateTableBidAskCompletedEventArgs)
    Public Class GetHistoricalCrossRateTableBidAskCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRateTableWithBidAsk)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a CrossRateTable, shared with GetHistoricalCrossRateTable, so one handler body can
    ''' serve both if it takes CompletedEventArgs(Of CrossRateTable).
    ''' </summary>
    Public Delegate Sub GetRealTimeCrossRateTableCompletedEventHandler(ByVal sender As Object, ByVal e As GetRealTimeCrossRateTableCompletedEventArgs)
    Public Class GetRealTimeCrossRateTableCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRateTable)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a CrossRateTableWithBidAsk. The constructor only forwards its values, as all of
    ''' them here do, so nothing in these arguments tells a real-time table from a historical one.
    ''' </summary>
    Public Delegate Sub GetRealTimeCrossRateTableWithBidAskCompletedEventHandler(ByVal sender As Object, ByVal e As GetRealTimeCrossRateTableWithBidAskCompletedEventArgs)
    Public Class GetRealTimeCrossRateTableWithBidAskCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRateTableWithBidAsk)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Despite the plural in the name, Result is one CrossRateTableLineWithBidAsk, not an array.
    ''' This is the only event in the file with that type.
    ''' </summary>
    Public Delegate Sub GetAllCrossRatesForACurrencyCompletedEventHandler(ByVal sender As Object, ByVal e As GetAllCrossRatesForACurrencyCompletedEventArgs)
    Public Class GetAllCrossRatesForACurrencyCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRateTableLineWithBidAsk)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is an HTMLCrossRateTable, the type shared by this event and the next two, so a
    ''' handler taking CompletedEventArgs(Of HTMLCrossRateTable) can be attached to all three.
    ''' </summary>
    Public Delegate Sub GetRealTimeCrossRateTableAsHTMLCompletedEventHandler(ByVal sender As Object, ByVal e As GetRealTimeCrossRateTableAsHTMLCompletedEventArgs)
    Public Class GetRealTimeCrossRateTableAsHTMLCompletedEventArgs
        Inherits CompletedEventArgs(Of HTMLCrossRateTable)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result has the same type as for the event above. Only the delegate and class names tell a
    ''' handler which call completed, unless userState is used to mark it.
    ''' </summary>
    Public Delegate Sub GetSimpleRealTimeCrossRateTableAsHTMLCompletedEventHandler(ByVal sender As Object, ByVal e As GetSimpleRealTimeCrossRateTableAsHTMLCompletedEventArgs)
    Public Class GetSimpleRealTimeCrossRateTableAsHTMLCompletedEventArgs
        Inherits CompletedEventArgs(Of HTMLCrossRateTable)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' This is the third event with an HTMLCrossRateTable Result. When one handler serves all
    ''' three, the runtime class of e, or the userState given to the async call, is what separates
    ''' them.
    ''' </summary>
    Public Delegate Sub GetHistoricalCrossRateTableAsHTMLCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalCrossRateTableAsHTMLCompletedEventArgs)
    Public Class GetHistoricalCrossRateTableAsHTMLCompletedEventArgs
        Inherits CompletedEventArgs(Of HTMLCrossRateTable)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is one HistoricalCrossRate, the type GetOfficialCrossRate also gives. The BidAsk
    ''' variant below gives a FullHistoricalCrossRate instead.
    ''' </summary>
    Public Delegate Sub GetHistoricalCrossRateCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalCrossRateCompletedEventArgs)
    Public Class GetHistoricalCrossRateCompletedEventArgs
        Inherits CompletedEventArgs(Of HistoricalCrossRate)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a HistoricalCrossRate array. GetHistoricalCrossRatesRange is different: its Result
    ''' is one HistoricalCrossRates object, even though its name is also plural.
    ''' </summary>
    Public Delegate Sub GetHistoricalCrossRatesCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalCrossRatesCompletedEventArgs)
    Public Class GetHistoricalCrossRatesCompletedEventArgs
        Inherits CompletedEventArgs(Of HistoricalCrossRate())
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is one FullHistoricalCrossRate, the type GetOfficialCrossRateBidAsk also gives.
    ''' </summary>
    Public Delegate Sub GetHistoricalCrossRateBidAskCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalCrossRateBidAskCompletedEventArgs)
    Public Class GetHistoricalCrossRateBidAskCompletedEventArgs
        Inherits CompletedEventArgs(Of FullHistoricalCrossRate)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a FullHistoricalCrossRate array, and GetOfficialCrossRatesBidAsk gives the same
    ''' array type.
    ''' </summary>
    Public Delegate Sub GetHistoricalCrossRatesBidAskCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalCrossRatesBidAskCompletedEventArgs)
    Public Class GetHistoricalCrossRatesBidAskCompletedEventArgs
        Inherits CompletedEventArgs(Of FullHistoricalCrossRate())
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is one HistoricalCrossRates object, not an array, and is shared with
    ''' GetHistoricalCrossRatesAsOf. Do not confuse it with the HistoricalCrossRate() of
    ''' GetHistoricalCrossRates.
    ''' </summary>
    Public Delegate Sub GetHistoricalCrossRatesRangeCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalCrossRatesRangeCompletedEventArgs)
    Public Class GetHistoricalCrossRatesRangeCompletedEventArgs
        Inherits CompletedEventArgs(Of HistoricalCrossRates)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is one FullHistoricalCrossRates object, the type the BidAskAsOf and monthly range
    ''' events below also give.
    ''' </summary>
    Public Delegate Sub GetHistoricalCrossRatesBidAskRangeCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalCrossRatesBidAskRangeCompletedEventArgs)
    Public Class GetHistoricalCrossRatesBidAskRangeCompletedEventArgs
        Inherits CompletedEventArgs(Of FullHistoricalCrossRates)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is HistoricalCrossRates, as for GetHistoricalCrossRatesRange, so handlers for the two
    ''' events can share code that reads it.
    ''' </summary>
    Public Delegate Sub GetHistoricalCrossRatesAsOfCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalCrossRatesAsOfCompletedEventArgs)
    Public Class GetHistoricalCrossRatesAsOfCompletedEventArgs
        Inherits CompletedEventArgs(Of HistoricalCrossRates)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is FullHistoricalCrossRates. In this file only this event,
    ''' GetHistoricalCrossRatesBidAskRange and GetHistoricalMonthlyCrossRatesRange use this type.
    ''' </summary>
    Public Delegate Sub GetHistoricalCrossRatesBidAskAsOfCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalCrossRatesBidAskAsOfCompletedEventArgs)
    Public Class GetHistoricalCrossRatesBidAskAsOfCompletedEventArgs
        Inherits CompletedEventArgs(Of FullHistoricalCrossRates)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is one HistoricalCrossRate, the same type GetHistoricalCrossRate gives, not a
    ''' separate official-rate type.
    ''' </summary>
    Public Delegate Sub GetOfficialCrossRateCompletedEventHandler(ByVal sender As Object, ByVal e As GetOfficialCrossRateCompletedEventArgs)
    Public Class GetOfficialCrossRateCompletedEventArgs
        Inherits CompletedEventArgs(Of HistoricalCrossRate)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a HistoricalCrossRate array, the same type as for GetHistoricalCrossRates.
    ''' </summary>
    Public Delegate Sub GetOfficialCrossRatesCompletedEventHandler(ByVal sender As Object, ByVal e As GetOfficialCrossRatesCompletedEventArgs)
    Public Class GetOfficialCrossRatesCompletedEventArgs
        Inherits CompletedEventArgs(Of HistoricalCrossRate())
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is one FullHistoricalCrossRate, shared with GetHistoricalCrossRateBidAsk.
    ''' </summary>
    Public Delegate Sub GetOfficialCrossRateBidAskCompletedEventHandler(ByVal sender As Object, ByVal e As GetOfficialCrossRateBidAskCompletedEventArgs)
    Public Class GetOfficialCrossRateBidAskCompletedEventArgs
        Inherits CompletedEventArgs(Of FullHistoricalCrossRate)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a FullHistoricalCrossRate array, shared with GetHistoricalCrossRatesBidAsk.
    ''' </summary>
    Public Delegate Sub GetOfficialCrossRatesBidAskCompletedEventHandler(ByVal sender As Object, ByVal e As GetOfficialCrossRatesBidAskCompletedEventArgs)
    Public Class GetOfficialCrossRatesBidAskCompletedEventArgs
        Inherits CompletedEventArgs(Of FullHistoricalCrossRate())
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a MultipleHistoricalCrossRates object, the only event with that type. The name is
    ''' spelled GetMutipleHistoricalCrossRates, so code that attaches handlers must use that
    ''' spelling.
    ''' </summary>
    Public Delegate Sub GetMutipleHistoricalCrossRatesCompletedEventHandler(ByVal sender As Object, ByVal e As GetMutipleHistoricalCrossRatesCompletedEventArgs)
    Public Class GetMutipleHistoricalCrossRatesCompletedEventArgs
        Inherits CompletedEventArgs(Of MultipleHistoricalCrossRates)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is an array of AverageHistoricalCrossRate, while GetAverageHistoricalCrossRate just
    ''' below gives one such item.
    ''' </summary>
    Public Delegate Sub GetAverageHistoricalCrossRatesCompletedEventHandler(ByVal sender As Object, ByVal e As GetAverageHistoricalCrossRatesCompletedEventArgs)
    Public Class GetAverageHistoricalCrossRatesCompletedEventArgs
        Inherits CompletedEventArgs(Of AverageHistoricalCrossRate())
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is one AverageHistoricalCrossRate. As everywhere here, reading it throws if the call
    ''' failed or was cancelled.
    ''' </summary>
    Public Delegate Sub GetAverageHistoricalCrossRateCompletedEventHandler(ByVal sender As Object, ByVal e As GetAverageHistoricalCrossRateCompletedEventArgs)
    Public Class GetAverageHistoricalCrossRateCompletedEventArgs
        Inherits CompletedEventArgs(Of AverageHistoricalCrossRate)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is FullHistoricalCrossRates, the type the BidAsk range events give. It is not the
    ''' HistoricalCrossRates of GetHistoricalCrossRatesRange, even though BidAsk is missing from
    ''' this name.
    ''' </summary>
    Public Delegate Sub GetHistoricalMonthlyCrossRatesRangeCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalMonthlyCrossRatesRangeCompletedEventArgs)
    Public Class GetHistoricalMonthlyCrossRatesRangeCompletedEventArgs
        Inherits CompletedEventArgs(Of FullHistoricalCrossRates)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a CrossRateChange, a type no other event here uses.
    ''' </summary>
    Public Delegate Sub GetCrossRateChangeCompletedEventHandler(ByVal sender As Object, ByVal e As GetCrossRateChangeCompletedEventArgs)
    Public Class GetCrossRateChangeCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRateChange)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a HistoricalChart, shared with GetCurrencyChart, while the Binary variants give a
    ''' ChartBinary instead.
    ''' </summary>
    Public Delegate Sub GetCurrencyChartCustomCompletedEventHandler(ByVal sender As Object, ByVal e As GetCurrencyChartCustomCompletedEventArgs)
    Public Class GetCurrencyChartCustomCompletedEventArgs
        Inherits CompletedEventArgs(Of HistoricalChart)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a ChartBinary, the type GetCurrencyChartBinary and
    ''' GetCurrencyIntradayChartCustomBinary also give.
    ''' </summary>
    Public Delegate Sub GetCurrencyChartCustomBinaryCompletedEventHandler(ByVal sender As Object, ByVal e As GetCurrencyChartCustomBinaryCompletedEventArgs)
    Public Class GetCurrencyChartCustomBinaryCompletedEventArgs
        Inherits CompletedEventArgs(Of ChartBinary)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a HistoricalChart, as for GetCurrencyChartCustom.
    ''' </summary>
    Public Delegate Sub GetCurrencyChartCompletedEventHandler(ByVal sender As Object, ByVal e As GetCurrencyChartCompletedEventArgs)
    Public Class GetCurrencyChartCompletedEventArgs
        Inherits CompletedEventArgs(Of HistoricalChart)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a ChartBinary, so the same class serves historical and intraday binary charts
    ''' alike.
    ''' </summary>
    Public Delegate Sub GetCurrencyChartBinaryCompletedEventHandler(ByVal sender As Object, ByVal e As GetCurrencyChartBinaryCompletedEventArgs)
    Public Class GetCurrencyChartBinaryCompletedEventArgs
        Inherits CompletedEventArgs(Of ChartBinary)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a CurrencyChartIntraday, not the HistoricalChart of the non-intraday chart events.
    ''' GetCurrencyIntradayChartCustom gives the same type.
    ''' </summary>
    Public Delegate Sub GetCurrencyIntradayChartCompletedEventHandler(ByVal sender As Object, ByVal e As GetCurrencyIntradayChartCompletedEventArgs)
    Public Class GetCurrencyIntradayChartCompletedEventArgs
        Inherits CompletedEventArgs(Of CurrencyChartIntraday)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a ChartBinary, even though the non-binary intraday events give
    ''' CurrencyChartIntraday, so binary handlers can be shared across historical and intraday
    ''' charts.
    ''' </summary>
    Public Delegate Sub GetCurrencyIntradayChartCustomBinaryCompletedEventHandler(ByVal sender As Object, ByVal e As GetCurrencyIntradayChartCustomBinaryCompletedEventArgs)
    Public Class GetCurrencyIntradayChartCustomBinaryCompletedEventArgs
        Inherits CompletedEventArgs(Of ChartBinary)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a CurrencyChartIntraday, the same as for GetCurrencyIntradayChart.
    ''' </summary>
    Public Delegate Sub GetCurrencyIntradayChartCustomCompletedEventHandler(ByVal sender As Object, ByVal e As GetCurrencyIntradayChartCustomCompletedEventArgs)
    Public Class GetCurrencyIntradayChartCustomCompletedEventArgs
        Inherits CompletedEventArgs(Of CurrencyChartIntraday)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a ChartDesign, a type no other event here gives.
    ''' </summary>
    Public Delegate Sub GetChartDesignCompletedEventHandler(ByVal sender As Object, ByVal e As GetChartDesignCompletedEventArgs)
    Public Class GetChartDesignCompletedEventArgs
        Inherits CompletedEventArgs(Of ChartDesign)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is one SingleTick. GetTicks does not give an array of these but a Ticks object.
    ''' </summary>
    Public Delegate Sub GetTickCompletedEventHandler(ByVal sender As Object, ByVal e As GetTickCompletedEventArgs)
    Public Class GetTickCompletedEventArgs
        Inherits CompletedEventArgs(Of SingleTick)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is one Ticks object, shared with GetHistoricalTicks, rather than a SingleTick array.
    ''' </summary>
    Public Delegate Sub GetTicksCompletedEventHandler(ByVal sender As Object, ByVal e As GetTicksCompletedEventArgs)
    Public Class GetTicksCompletedEventArgs
        Inherits CompletedEventArgs(Of Ticks)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is Ticks, as for GetTicks.
    ''' </summary>
    Public Delegate Sub GetHistoricalTicksCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalTicksCompletedEventArgs)
    Public Class GetHistoricalTicksCompletedEventArgs
        Inherits CompletedEventArgs(Of Ticks)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a HighLowTick, the type GetIntradayHighLow also gives.
    ''' </summary>
    Public Delegate Sub GetHistoricalHighLowCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalHighLowCompletedEventArgs)
    Public Class GetHistoricalHighLowCompletedEventArgs
        Inherits CompletedEventArgs(Of HighLowTick)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a HighLowTick, as for GetHistoricalHighLow.
    ''' </summary>
    Public Delegate Sub GetIntradayHighLowCompletedEventHandler(ByVal sender As Object, ByVal e As GetIntradayHighLowCompletedEventArgs)
    Public Class GetIntradayHighLowCompletedEventArgs
        Inherits CompletedEventArgs(Of HighLowTick)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a CrossRateTable array, the plural of GetHistoricalCrossRateTable. Neither an
    ''' empty array nor Nothing holds a table, so both need a check before indexing.
    ''' </summary>
    Public Delegate Sub GetHistoricalCrossRateTablesCompletedEventHandler(ByVal sender As Object, ByVal e As GetHistoricalCrossRateTablesCompletedEventArgs)
    Public Class GetHistoricalCrossRateTablesCompletedEventArgs
        Inherits CompletedEventArgs(Of CrossRateTable())
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a CurrencyList, a type no other event here gives.
    ''' </summary>
    Public Delegate Sub ListCurrenciesCompletedEventHandler(ByVal sender As Object, ByVal e As ListCurrenciesCompletedEventArgs)
    Public Class ListCurrenciesCompletedEventArgs
        Inherits CompletedEventArgs(Of CurrencyList)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a UnitOfAccount, a type no other event here gives.
    ''' </summary>
    Public Delegate Sub GetUnitOfAccountCompletedEventHandler(ByVal sender As Object, ByVal e As GetUnitOfAccountCompletedEventArgs)
    Public Class GetUnitOfAccountCompletedEventArgs
        Inherits CompletedEventArgs(Of UnitOfAccount)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is an ExchangeConversion, the same type ConvertHistoricalValue gives.
    ''' </summary>
    Public Delegate Sub ConvertRealTimeValueCompletedEventHandler(ByVal sender As Object, ByVal e As ConvertRealTimeValueCompletedEventArgs)
    Public Class ConvertRealTimeValueCompletedEventArgs
        Inherits CompletedEventArgs(Of ExchangeConversion)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is an ExchangeConversion, as for ConvertRealTimeValue.
    ''' </summary>
    Public Delegate Sub ConvertHistoricalValueCompletedEventHandler(ByVal sender As Object, ByVal e As ConvertHistoricalValueCompletedEventArgs)
    Public Class ConvertHistoricalValueCompletedEventArgs
        Inherits CompletedEventArgs(Of ExchangeConversion)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Result is a ForwardRate, and this is the only event with that type. Like the rest, it throws
    ''' from Result rather than returning Nothing when the call failed.
    ''' </summary>
    Public Delegate Sub GetRealTimeForwardRateCompletedEventHandler(ByVal sender As Object, ByVal e As GetRealTimeForwardRateCompletedEventArgs)
    Public Class GetRealTimeForwardRateCompletedEventArgs
        Inherits CompletedEventArgs(Of ForwardRate)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class

End Namespace
