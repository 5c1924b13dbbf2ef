Imports System.Windows.Forms
Imports Xunit
Imports Trace313

' Web services (jobs 42 to 44) against the stand-in service of stubs/currency-service (started by .ci/run).
Public Class WebTests
    Private ReadOnly urls As Trace313.My.MySettings = Trace313.My.MySettings.Default
    Private ReadOnly listfile As String

    Sub New()
        ' Mono's settings read the runner's config, not this one: the addresses of src/app.config are set here.
        Dim cfg As New Xml.XmlDocument()
        ' The runner's config is read as XML, and each setting element's name attribute becomes
        ' the key written into the shared Default settings. InnerText is trimmed so the XML
        ' layout's whitespace does not end up inside a URL. A config without this section leaves
        ' the settings unchanged.
        cfg.Load(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
        For Each e As Xml.XmlElement In cfg.SelectNodes("//Trace313.My.MySettings/setting")
            urls(e.GetAttribute("name")) = e.InnerText.Trim()
        Next
        ' The service may still be starting.
        Dim u As New Uri(urls.Trace313_com_xignite_www_XigniteCurrencies), deadline As Date = Now.AddSeconds(30)
        ' The loop connects every 200 ms. The When filter only catches until the 30-second
        ' deadline, so after that the SocketException escapes and the constructor fails instead of
        ' waiting forever.
        Do
            Try
                ' A connection that opens and closes at once is enough to show the port is
                ' accepting.
                Using New Net.Sockets.TcpClient(u.Host, u.Port)
                End Using
                Exit Do
            Catch ex As Net.Sockets.SocketException When Now < deadline
                Threading.Thread.Sleep(200)
            End Try
        Loop
        Start.Once()
        ' xUnit builds a new instance for each Fact, so every test starts without the list file.
        ' File.Delete does nothing when the file is absent.
        listfile = PRINCIPZ.director & "\xcurrencies.lst"
        IO.File.Delete(listfile)
    End Sub

    <Fact>
    Public Sub ServiceParametersListTheServiceSendARequestAndAreStored()
        Dim f As Feuille12 = Trace313.My.MyProject.Forms.Feuille12
        ' The tick handler stops the timer before it clicks, so later ticks do not repeat the
        ' sequence. Ticks run through the message loop, so the handler fires only while launchmod
        ' keeps a loop running.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               If Not f.Visible Then Exit Sub
                               t.Stop()
                               f.Text2.Text = urls.Trace313_com_xignite_www_XigniteCurrencies & "?WSDL"
                               f.Command1.PerformClick()
                               ' The clicks fill the lists in order, so List3 already holds the
                               ' operation names when the next line selects one.
                               For i = 0 To 2 : f.Commandusr(i).PerformClick() : Next ' services, ports, operations
                               f.List3.SelectedItem = "GetRealTimeCrossRate"
                               f.Commandusr(3).PerformClick() ' parts
                               f.Text1(6).Text = "From=EUR;To=USD"
                               f.Text1(7).Text = "Rate"
                               f.Commandusr(4).PerformClick() ' request
                               f.commande1.PerformClick()
                           End Sub
        ' Deleting the file first means the ReadAllText below reads only what this run stored.
        IO.File.Delete(PRINCIPZ.soapfile)
        Using a As New Answers("", "non")
            a.keep.Add(GetType(Feuille12))
            t.Start()
            PRINCIPZ.launchmod("progsoap")
            ' The timer is disposed only after launchmod returns.
            t.Dispose()
        End Using
        Assert.Equal({"XigniteCurrencies"}, f.List1.Items.Cast(Of String)())
        Assert.Equal({"XigniteCurrenciesSoap"}, f.List2.Items.Cast(Of String)())
        Assert.Equal({"GetRealTimeCrossRate", "ListCurrencies"}, f.List3.Items.Cast(Of String)())
        ' 1 / 0.92 = 1.0869565..., which rounded to six decimals is 1.086957.
        Assert.Equal("Rate = 1.086957", f.Label21.Text) ' rates.txt: 1 USD = 0.92 EUR
        Dim stored As String = IO.File.ReadAllText(PRINCIPZ.soapfile)
        Assert.Contains("XigniteCurrenciesSoap", stored)
        Assert.Contains("From=EUR;To=USD", stored)
    End Sub

    <Fact>
    Public Sub RealTimeQuoteShowsTheQuoteOfTheSymbol()
        Using New Answers("me", "pw", "msft")
            PRINCIPZ.launchmod("progrealtime")
        End Using
        Dim shown As String = soapcalls.quotefields()
        Assert.Contains("Name = Microsoft Corporation", shown)
        ' The concatenation formats 3.2 with the current culture, so the expected text uses that
        ' culture's decimal separator.
        Assert.Contains("ChangeFromPrevious = " & 3.2, shown) ' 405.30 - 402.10
        Assert.Equal("MSFT", Trim(PRINCIPZ.quserid.symbol))
    End Sub

    <Fact>
    Public Sub RealTimeCurrenciesGiveTheRateAndListTheCurrencies()
        Using New Answers("me", "pw", "from EUR to USD")
            PRINCIPZ.launchmod("progcurrencies")
        End Using
        Assert.Equal("USD", Trim(PRINCIPZ.cuserid.todev))
        Assert.StartsWith("USDUS DollarEUREuro", IO.File.ReadAllText(listfile))
        Assert.Equal(1S, soapcalls.parselist(soapcalls.storelist(listfile)))
        ' Lowercase codes are accepted. The expected rate is 149.5 / 0.79 = 189.2405063..., which
        ' rounds to 189.240506.
        Assert.Equal(Math.Round(149.5 / 0.79, 6), soapcalls.crossrate("from gbp to jpy").Rate)
    End Sub

    <Fact>
    Public Sub WrongCodesAndAStoppedServiceGiveTheProgramsMessage()
        ' An unknown code returns Nothing, while ZWD returns an object that carries a message.
        Assert.Null(soapcalls.crossrate("from EUR to XYZ"))
        Assert.Equal("No rate for ZWD", soapcalls.crossrate("from EUR to ZWD").Message)
        Using a As New Answers("me", "pw", "from EUR to XYZ", "annul")
            PRINCIPZ.launchmod("progcurrencies")
            Assert.Contains(MESSAGIZ.mess(98, 0), a.Seen(3))
            Assert.Equal(5, a.Seen.Count) ' asked again, then cancelled
        End Using
        ' No service at the address (the constructor sets it back).
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        ' UriBuilder changes only the port and keeps the scheme, host and path of the configured
        ' address.
        urls("Trace313_com_xignite_www_XigniteCurrencies") = New UriBuilder(urls.Trace313_com_xignite_www_XigniteCurrencies) With {.Port = CType(free.LocalEndpoint, Net.IPEndPoint).Port}.ToString()
        free.Stop()
        Using a As New Answers("me", "pw", "from EUR to USD")
            PRINCIPZ.launchmod("progcurrencies")
            Assert.Contains(MESSAGIZ.mess(98, 0), a.Seen.Last())
        End Using
        ' Neither run created the list file that the constructor deleted.
        Assert.False(IO.File.Exists(listfile))
    End Sub
End Class
