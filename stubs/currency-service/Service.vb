' Stand-in for the currency and real-time quote web services the program calls (xRealTime.asmx and
' xcurrencies.asmx), which can't be had here: ASP.NET writes their WSDL and SOAP envelopes, and the
' answers are worked out from the table rates.txt. Host.vb serves them (see README).
Imports System.Globalization
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols

Public Enum OutcomeTypes
    Success
    SystemError
    RequestError
    RegistrationError
End Enum

Public Class Header
    Inherits SoapHeader
    Public Username As String
    Public Password As String
    Public Tracer As String
End Class

Public Class Common
    Public Outcome As OutcomeTypes
    Public Message As String
    Public Identity As String
    Public Delay As Double
End Class

Public Class Currency
    Public Symbol As String
    Public Name As String
End Class

Public Class CurrencyItem
    Public Symbol As String
    Public Name As String
    Public ActiveMessage As String
End Class

Public Class CurrencyList
    Inherits Common
    Public Currencies As CurrencyItem()
End Class

Public Class CrossRate
    Inherits Common
    Public Symbol As String
    Public From As Currency
    Public [To] As Currency
    Public [Date] As String
    Public Time As String
    Public Rate As Double
    Public Text As String
End Class

Public Class RealTimeQuote
    Inherits Common
    Public Symbol As String
    Public Name As String
    Public [Date] As String
    Public Time As String
    Public Last As Double
    Public ChangeFromPrevious As Double
    Public PercentChangeFromPrevious As Double
    Public Open As Double
    Public ChangeFromOpen As Double
    Public PercentChangeFromOpen As Double
    Public Bid As Double
    Public Ask As Double
    Public Spread As Double
    Public Volume As Integer
    Public Highest As Double
    Public Lowest As Double
End Class

''' <summary>The lines of rates.txt, read at each request.</summary>
Friend Module Table

    Friend Function rows(ByVal kind As String) As List(Of String())
        rows = New List(Of String())
        For Each line As String In IO.File.ReadAllLines(IO.Path.Combine(HttpRuntime.AppDomainAppPath, "rates.txt"))
            Dim f() As String = line.Split(";"c)
            If f(0) = kind Then rows.Add(f)
        Next
    End Function

    Friend Function find(ByVal kind As String, ByVal code As String) As String()
        Return rows(kind).Find(Function(f As String()) String.Compare(f(1), code, True) = 0)
    End Function

    Friend Function num(ByVal field As String) As Double
        Return Double.Parse(field, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Outcome and identity of an answer, and the date and time it is worked out.</summary>
    Friend Sub stamp(ByVal answer As Common, ByVal h As Header, ByRef day As String, ByRef time As String)
        answer.Outcome = OutcomeTypes.Success
        answer.Identity = ""
        If h IsNot Nothing Then answer.Identity = h.Username
        day = Now.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture)
        time = Now.ToString("hh:mm:ss tt", CultureInfo.InvariantCulture)
    End Sub

    Friend Sub refuse(ByVal answer As Common, ByVal message As String)
        answer.Outcome = OutcomeTypes.RequestError
        answer.Message = message
    End Sub
End Module

<WebService(Namespace:="http://www.xignite.com/services/", Description:="Real-time quotes of the table of the stand-in service.")> _
Public Class XigniteRealTime
    Inherits WebService
    Public HeaderValue As Header

    <WebMethod(Description:="Last quote of a symbol with its changes from the previous close and from the open."), SoapHeader("HeaderValue")> _
    Public Function GetRealQuote(ByVal Exchange As String, ByVal Symbol As String, ByVal IncludeBidAsk As Boolean) As RealTimeQuote
        Dim r As New RealTimeQuote()
        stamp(r, HeaderValue, r.Date, r.Time)
        Dim f() As String = find("Q", Symbol)
        If f Is Nothing Then
            refuse(r, "Symbol not found : " & Symbol)
            Return r
        End If
        ' Q;symbol;name;previous close;open;high;low;last;bid;ask;volume
        r.Symbol = f(1)
        r.Name = f(2)
        r.Open = num(f(4))
        r.Highest = num(f(5))
        r.Lowest = num(f(6))
        r.Last = num(f(7))
        r.Volume = CInt(f(10))
        r.ChangeFromPrevious = Math.Round(r.Last - num(f(3)), 4)
        r.PercentChangeFromPrevious = Math.Round(100 * r.ChangeFromPrevious / num(f(3)), 4)
        r.ChangeFromOpen = Math.Round(r.Last - r.Open, 4)
        r.PercentChangeFromOpen = Math.Round(100 * r.ChangeFromOpen / r.Open, 4)
        If IncludeBidAsk Then
            r.Bid = num(f(8))
            r.Ask = num(f(9))
            r.Spread = Math.Round(r.Ask - r.Bid, 4)
        End If
        Return r
    End Function
End Class

<WebService(Namespace:="http://www.xignite.com/services/", Description:="Currencies and cross rates of the table of the stand-in service.")> _
Public Class XigniteCurrencies
    Inherits WebService
    Public HeaderValue As Header

    <WebMethod(Description:="Rate of one currency in another, from their rates against the base currency."), SoapHeader("HeaderValue")> _
    Public Function GetRealTimeCrossRate(ByVal From As String, ByVal [To] As String) As CrossRate
        Dim r As New CrossRate()
        stamp(r, HeaderValue, r.Date, r.Time)
        Dim a() As String = find("R", From)
        Dim b() As String = find("R", [To])
        If a Is Nothing Or b Is Nothing Then
            refuse(r, "No rate for " & If(a Is Nothing, From, [To]))
            Return r
        End If
        r.Symbol = a(1) & b(1)
        r.From = New Currency With {.Symbol = a(1), .Name = a(2)}
        r.To = New Currency With {.Symbol = b(1), .Name = b(2)}
        r.Rate = Math.Round(num(b(3)) / num(a(3)), 6)
        r.Text = "1 " & a(1) & " = " & r.Rate.ToString(CultureInfo.InvariantCulture) & " " & b(1)
        Return r
    End Function

    <WebMethod(Description:="The currencies of the table, a replaced one with its message."), SoapHeader("HeaderValue")> _
    Public Function ListCurrencies() As CurrencyList
        Dim r As New CurrencyList()
        stamp(r, HeaderValue, Nothing, Nothing)
        Dim items As New List(Of CurrencyItem)
        For Each f As String() In rows("R")
            Dim c As New CurrencyItem With {.Symbol = f(1), .Name = f(2)}
            If f.Length > 4 AndAlso f(4) <> "" Then c.ActiveMessage = f(4)
            items.Add(c)
        Next
        r.Currencies = items.ToArray()
        Return r
    End Function
End Class
