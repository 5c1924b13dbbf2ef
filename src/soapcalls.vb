' Drives SOAP calls in two ways: a generic path that reads a WSDL, lets the user pick a service,
' port, operation and parts on feuille12, then sends a hand-built envelope; and fixed quote and
' currency requests through generated proxies. In the generic path, loadwsdl fills WReader, and
' each enumeration or elekt* call fills the next module object in the chain WService, WPort,
' WOperation, MapperEnumerator, so they must run in that order. The flags wld, wsr, wpt and wop,
' together with numparts, record how far the chain has got; majframe4 and isitok read them.
' Connection settings move between the soapid1/soapid2 records, the parsoap grid and files through
' fillsoap*, soapmaj1, suroparfile and callfig.
Option Strict Off
Option Explicit On
Imports AxMSFlexGridLib
Imports Microsoft.VisualBasic.Compatibility.VB6
Module soapcalls
    ' The addresses of the services are settings (My.Settings, app.config), by default
    ' http://www.xignite.com/xRealTime.asmx?WSDL and http://www.xignite.com/xcurrencies.asmx?WSDL.
    Private ReadOnly Property END_POINT_URL1() As String
        Get
            ' The service setting gets the WSDL query appended, because MSSoapInit in
            ' listcurrencies takes a WSDL document rather than the bare service address.
            Return My.Settings.Trace313_com_xignite_www_XigniteRealTime & "?WSDL"
        End Get
    End Property
    ''' <summary>
    ''' Same construction as END_POINT_URL1, for the currencies service that listcurrencies
    ''' initialises the SOAP client with.
    ''' </summary>
    Private ReadOnly Property END_POINT_URL2() As String
        Get
            Return My.Settings.Trace313_com_xignite_www_XigniteCurrencies & "?WSDL"
        End Get
    End Property
    Private Const SoapAction1 As String = "http://www.xignite.com/services/GetRealQuote"
    Private Const SoapAction2 As String = "http://www.xignite.com/services/GetRealTimeCrossRate"
    Private Const CALC_NS1 As String = "http://www.xignite.com/services/"
    Public Const CONVERDATA As String = "n"

    ''' <summary>
    ''' Stays 0 until compatim has sized partsmal, partnames and partsval. autoelek checks it so the
    ''' arrays are sized only once.
    ''' </summary>
    Private dimoper As Short
    Private joper As Short
    ''' <summary>
    ''' Row offset added to every ParameterOrder index into partnames. compatim sets it to 1.
    ''' </summary>
    Private cpartsmal As Short
    ''' <summary>
    ''' Namespace of the first part seen by getnames. Nothing in this module clears it, so it keeps
    ''' that first value across calls. soaprequest writes the operation and parameter elements in
    ''' this namespace.
    ''' </summary>
    Private ons As String
    Private partsmal() As String

    '
    ' - SOAP Toolkit objects : WSDL reading, client, answer
    '
    Private WReader As MSSOAPLib30.WSDLReader30
    ''' <summary>
    ''' The enumerators are kept at module level because the elekt* routines later call Find on them
    ''' to turn a name typed or picked on feuille12 back into a WSDL object.
    ''' </summary>
    Private ServiceEnumerator As MSSOAPLib30.EnumWSDLService
    Private PortEnumerator As MSSOAPLib30.EnumWSDLPorts
    Private OperationEnumerator As MSSOAPLib30.EnumWSDLOperations
    Private MapperEnumerator As MSSOAPLib30.EnumSoapMappers
    ''' <summary>
    ''' Currently selected service, port and operation. Each one is only valid after the selection
    ''' one level above it has been made.
    ''' </summary>
    Private WService As MSSOAPLib30.WSDLService
    Private WPort As MSSOAPLib30.WSDLPort
    Private WOperation As MSSOAPLib30.WSDLOperation
    Private WMapper As MSSOAPLib30.SoapMapper
    ''' <summary>
    ''' One SOAP client and one header handler serve the whole module. sendrequest sets the user and
    ''' password on the header and attaches it; soaprequest then serializes the same header into its
    ''' envelope.
    ''' </summary>
    Private objService As New MSSOAPLib30.SoapClient30
    Private objHeader As New clientheaderhandler
    ''' <summary>
    ''' Answer of the last soaprequest. treatresult reads it, so it must be loaded first.
    ''' </summary>
    Private reader As MSSOAPLib30.SoapReader30
    Private objresulte As MSXML2.IXMLDOMNode
    Private nodelist As MSXML2.IXMLDOMNodeList
    Private objresults As MSXML2.IXMLDOMNodeList

    ''' <summary>
    ''' Holds one quote twice: as named members, and as parallel arrays indexed 0 to 21. In the
    ''' arrays, refer(i) tells which array holds value i (0 strdata, 1 intdata, 2 dbldata) and
    ''' names(i) holds its label. quotefields walks the arrays through refer.
    ''' </summary>
    Structure realquote
        Dim refer() As Short
        Dim names() As String
        Dim strdata() As String
        Dim intdata() As Integer
        Dim dbldata() As Double
        ''' <summary>
        ''' Default indexed access to the string array. intitem and dblitem below give the same
        ''' access to the other two arrays.
        ''' </summary>
        Default Public Property stritem(ByVal index As Short) As String
            Get
                stritem = strdata(index)
            End Get
            Set(ByVal Value As String)
                strdata(index) = Value
            End Set
        End Property
        Public Property intitem(ByVal index As Short) As Integer
            Get
                intitem = intdata(index)
            End Get
            Set(ByVal Value As Integer)
                intdata(index) = Value
            End Set
        End Property
        Public Property dblitem(ByVal index As Short) As Double
            Get
                dblitem = dbldata(index)
            End Get
            Set(ByVal Value As Double)
                dbldata(index) = Value
            End Set
        End Property
        Dim symbol As String
        Dim cusip As String
        Dim cik As String
        Dim name As String
        Dim rdate As String
        Dim rtime As String
        Dim last As Double
        Dim quantity As Integer
        Dim changefromprevious As Double
        Dim percentchangefromprevious As Double
        Dim Fopen As Double
        Dim changefromopen As Double
        Dim percentchangefromopen As Double
        Dim bid As Double
        Dim ask As Double
        Dim spread As Double
        Dim bidquantity As Integer
        Dim askquantity As Integer
        Dim volume As Integer
        Dim ecnvolume As Integer
        Dim highest As Double
        Dim lowest As Double
    End Structure
    ''' <summary>
    ''' The last quote read by fillfields, shown afterwards by quotefields.
    ''' </summary>
    Private xrealquote As realquote

    Structure realtimecrosrate
        Dim devise As String
    End Structure
    Private xrealtimecrosrate As realtimecrosrate

    ''' <summary>
    ''' Source and target currency codes. parsecur (called from crossrate) sets them, majuid(3)
    ''' stores them, and progcurrencies prints them.
    ''' </summary>
    Private dev12 As String
    ''' <summary>
    ''' User and password from askrequest. currencyproxy, progrealtime and majuid use them.
    ''' </summary>
    Private pwd2 As String
    Private uid2 As String
    ''' <summary>
    ''' Upper-cased quote symbol from progrealtime. majuid(1) stores it.
    ''' </summary>
    Private sym2 As String
    Private dev22 As String

    ''' <summary>
    ''' Entries parsed by parselist, filled from index 1 upward, so slot 0 is never written. Entries
    ''' whose text contains "please use" go to ocurunit; all others go here.
    ''' </summary>
    Private vcurunit(175) As String
    ''' <summary>
    ''' Entries parsed by parselist that contain "please use", filled from index 1 upward like
    ''' vcurunit.
    ''' </summary>
    Private ocurunit(175) As String

    ''' <summary>
    ''' Splits a currency list, laid out as code followed by name, into one entry per code. A code
    ''' is found as a run of four capitals: the three-letter code plus the capital initial of its
    ''' name. Example: "USDUnited States DollarEUREuro" finds "USDU" at position 4, then "EURE" at
    ''' 27. The text from 1 to 23 becomes " #USD# United States Dollar" in vcurunit(1), and EUR
    ''' becomes the pending code. The text after the last code is never stored. Returns 1 when the
    ''' number of stored entries equals the number of codes found minus one.
    ''' </summary>
    Public Function parselist(ByVal strlist As String) As Short

        On Error GoTo Trap9100

        Dim finist As Short
        Dim kegva As String
        Dim msgdev As String
        Dim kont, pkont As Short
        Dim kontolit, kontcur, kontmsg, recolit As Short
        Dim led As String
        Dim commas, pathnd As Short
        Dim convdev As String
        Dim convert As String = ""

        ' kontolit starts at -1 because the first code found only opens a segment; each later code
        ' closes the one before it.
        kont = 0
        kontolit = -1
        kontcur = 0
        kontmsg = 0

        pkont = 0
        kegva = ""
        msgdev = ""

        Dim mlen As Short
        mlen = Len(strlist)

        ' Walks the string one character at a time. pkont counts consecutive capitals and kegva
        ' collects them; both restart at any other character.
        For commas = 1 To mlen

            led = Mid(strlist, commas, 1)

            ' And binds tighter than Or, so the test reads (past pathnd+4 And pathnd>0) Or
            ' pathnd=0. After the first code, a new run can only start beyond the current code
            ' plus its initial, so that run is not counted a second time.
            If Asc(led) >= 65 And Asc(led) <= 90 And (commas > pathnd + 4 And pathnd > 0 Or pathnd = 0) Then
                pkont = pkont + 1
                kegva = kegva & led
            Else
                pkont = 0
                kegva = ""
            End If

            ' pkont is reset to 0 after a hit, so a longer run of capitals yields a hit every four
            ' letters. kegva is not reset.
            If pkont = 4 Then

                kontolit = kontolit + 1

                ' A previous code exists: the segment from its start (pathnd) up to the first
                ' letter of the new run (finist) is its entry.
                If pathnd > 0 Then
                    finist = commas - 3
                    ' With pathnd=1 and finist=24, Mid takes 23 characters, which is everything
                    ' before "EURE".
                    convdev = Mid(strlist, pathnd, finist - pathnd)

                    ' The previous code is framed with "#" marks and the first three characters of
                    ' the segment (the code itself) are dropped from the rest. When the code is
                    ' not found, msgdev keeps its previous text.
                    recolit = InStr(convdev, convert)

                    If recolit > 0 Then
                        msgdev = Left(convdev, recolit - 1) & " #" & convert & "# "
                        msgdev = msgdev & Right(convdev, Len(convdev) - 3)
                    End If

                    ' Text comparison, so "Please Use" matches too. Entries that contain it go to
                    ' ocurunit and all others to vcurunit.
                    If InStr(1, msgdev, "please use", CompareMethod.Text) > 0 Then
                        kontcur = kontcur + 1
                        ocurunit(kontcur) = msgdev
                    Else
                        kontmsg = kontmsg + 1
                        vcurunit(kontmsg) = msgdev
                    End If
                    ' The new code becomes pending and its start becomes the start of the next
                    ' segment.
                    convert = Left(kegva, 3)

                    pathnd = finist
                Else

                    ' First code found: only its start position and its three letters are kept.
                    pathnd = commas - 3
                    convert = Left(kegva, 3)

                End If

                pkont = 0

            End If

        Next commas

        ' Every code after the first stores exactly one entry, so the totals match unless the loop
        ' was left early.
        If kontcur + kontmsg = kontolit Then
            parselist = 1
        Else
            parselist = 0
        End If

Ret9100:
        Exit Function

' Runtime errors show a yes/no message. Either answer leaves with the default result 0, and "no"
' also sets varquit to "O".
Trap9100:

        Call errorplus()
9100:
        If showmess(1, Err.Description & msgplus & " ; " & mess(101, 0), 20, mess(98, 0)) = vbYes Then
9200:
            Resume Ret9100
        End If
        varquit = "O"
        Resume Ret9100

    End Function
    ''' <summary>
    ''' Enables the five action buttons of feuille12 as a cascade: WSDL loaded, then service, port,
    ''' operation, and parts found. Button n is only enabled when every earlier step is done.
    ''' </summary>
    Public Sub majframe4()
        Dim rdi As Short

        ' Everything is disabled first, so a flag dropping back to 0 also disables every button
        ' after it.
        For rdi = 0 To 4

            feuille12.Commandusr(rdi).Enabled = False

        Next

        ' The flags are 0 or -1, so any nonzero value counts as done.
        If wld <> 0 Then
            feuille12.Commandusr(0).Enabled = True
            If wsr <> 0 Then
                feuille12.Commandusr(1).Enabled = True
                If wpt <> 0 Then
                    feuille12.Commandusr(2).Enabled = True
                    If wop <> 0 Then
                        feuille12.Commandusr(3).Enabled = True
                        If numparts > 0 Then feuille12.Commandusr(4).Enabled = True
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Replays the selections saved in f12maj after a WSDL load, from the names already in the
    ''' Text1 boxes.
    ''' </summary>
    Public Sub autoelek()

        Dim pnum As Short

        ' elektserv(1) and setparts rely on the part arrays, so these are sized first when no
        ' earlier enumeration has done it.
        If dimoper = 0 Then
            Call compatim()
        End If

        ' Indexes 3 to 6 are processed in ascending order because each step uses the object chosen
        ' by the one before it: service, then port, then operation, then parts.
        For pnum = 3 To 6
            If f12maj(pnum) >= 1 Then

                Select Case pnum

                    Case 3

                        Call elektserv(1)
                    Case 4

                        Call elektport(1)
                    Case 5

                        Call elektoperation(1)
                    Case 6

                        Call setparts()
                End Select

            End If

        Next pnum

    End Sub
    ''' <summary>
    ''' Entry point of the generic SOAP screen. It explains the feature, optionally loads a saved
    ''' parameter file into feuille12, shows the form modally, and afterwards offers to write the
    ''' edited parameters back as record 1 of soapfile.
    ''' </summary>
    Public Sub callfig()

3:
        program = "soapcall"
        modulo = "callfig"

        On Error GoTo Trap4
4:
        ' udrzload, concatext and evalutext form the module's prompt sequence: load, build the
        ' text in Texte1, then ask. The answer comes back in intermed.
        Call udrzload()

        Dim reponse As String
        Dim repert As Short
        Dim inkode, pnum, varrest, varret As Short
        Dim message As String

        If langue = "F" Then
5:
            Texte1 = concatext(1, "Ceci est un programme d'intégration de données de tracé de courbes")
            Texte1 = concatext(1, q & "Vous devez être abonné à un fournisseur de service web pour utiliser cette fonction")
            Texte1 = concatext(1, q & "Les paramêtres à entrer sont : utilisateur, mot de passe, adresse du service, fonction du service...  ")
            Texte1 = concatext(1, q & "S'il y a plusieurs paramêtres veuillez les séparer par une virgule.")
        Else
            Texte1 = concatext(1, "This program enables to integrate data for making graphs.")
            Texte1 = concatext(1, q & "You have to subscribe to a web servive supplier to use this function")
            Texte1 = concatext(1, q & "Input parameters are : user, password, service address, service function...  ")
            Texte1 = concatext(1, q & "If there are several parameters, use a comma as separator.")
        End If
        ' multilin and antwort are set before evalutext, which reads them for this prompt.
        feuille3.Commande2.Enabled = False
        multilin = "o"
8:

        antwort = "n"

        Call evalutext()
        ' When testkit(1) is set, the sub calls sortie and leaves without showing the form.
        If testkit(1) Then Call sortie() : GoTo Ret3

13:

        Call udrzload()

        Texte1 = concatext(1, mess(1200, 1))

        antwort = "n"

        Call evalutext()
        If testkit(1) Then Call sortie() : GoTo Ret3

14:

        ' "annul" marks a cancelled prompt. Any other answer is read as yes or no by noyes.
        If intermed = "annul" Then
            varquit = "O"
            GoTo Ret3
        Else
            reponse = noyes(intermed, "non")
        End If
20:
        ' Yes loads the stored parameters into the form. No shows a message and marks the address
        ' box with the same orange color loadwsdl uses for a failed load.
        If reponse = "O" Then
            repert = 0
            Call suroparfile(repert)
        Else
            varrest = showmess(0, mess(1202, 0), 32, "information")
            feuille12.Text2.BackColor = System.Drawing.ColorTranslator.FromOle(&H4080FF)
        End If
50:
        ' Column 3 of parsoap records which rows the user changed. soapmaj1 copies back only rows
        ' flagged 1, so the flags are cleared before the form opens.
        For inkode = 0 To 17
            parsoap(inkode, 3) = 0
        Next
        ' The form runs modally. After it closes, majsoapar tells whether soapmaj1 recorded any
        ' change.
        Call drz_showmodal(12, 0, 0)
90:

        If testkit(1) And majsoapar <> "o" Then GoTo Ret3

100:

        ' Saving is only offered when the form reported changes. File errors from here on go to
        ' Trap6.
        If majsoapar = "o" Then

            On Error GoTo Trap6
Rep6:
            varrest = showmess(1, mess(1227, 0), 36, mess(1228, 0))
            If varrest = vbYes Then

                ' Without a known file, oparfile(0) asks for a name and returns a free handle
                ' without opening anything. Otherwise a fresh handle is taken.
                If soapfile = "" Then

                    repert = 0
                    varret = oparfile(repert)
                Else
                    ' The open below goes through popen, so only a free number is needed here.
                    varret = FreeFile
                End If

                Dim useloc As Boolean
                useloc = False

                GoTo Lab1
Lab0:
                repert = 0
                reponse = "r"

                message = Len(soapid2)
                varrest = popen(repert, soapfile, varret, reponse, message, 0)
                If testkit(4) Then GoTo Ret3
                FilePut(varret, soapid2, 1)

                GoTo Lab2
Lab1:

                ' The file is opened with a record length of Len(soapid1) and the record is
                ' written as record 1, the record suroparfile reads back.
                varrest = 0
                reponse = "r"

                message = Len(soapid1)
                repert = 0
                varrest = popen(varrest, soapfile, varret, reponse, message, repert)
                If testkit(4) Then GoTo Ret3
                FilePut(varret, soapid1, 1)

Lab2:
                ' The handle is closed on this path only. The branches that leave through Ret3
                ' return before reaching this line.
                FileClose(varret)

            End If
        End If

        If itisok = 0 Then
Ret3:
            Exit Sub
        Else
            GoTo Ret3
        End If

        '
        ' - Last errors handling
        '
Trap4:
6500:

        Call errorplus()
        ' Error 91 (object not set) gets its own message, and error 340 resumes at the next
        ' statement. Any other error shows its description, and all cases then leave through Ret3.
        Select Case Err.Number

            Case 91
                varrest = showmess(0, mess(1201, 0), 16, "information")

            Case 340
                Resume Next
            Case Else
                varrest = showmess(0, mess(530, 0) & q & Err.Description & q & msgplus, 16, mess(98, 0))
        End Select

        Resume Ret3
Ret6:
        Exit Sub
        '
        ' - Handling errors of vbhardd.bas file
        '
Trap6:

        Call errorplus()
        ' File errors: path errors 75 and 76 and the device or disk errors 53 to 71 show
        ' mess(1314) and continue with the next statement. Anything else ends the sub.
        Select Case Err.Number

            Case 75, 76
                '
                ' - Path not found - message only
                '
                varrest = showmess(0, mess(1314, 0), 16, mess(98, 0))
                Resume Next
                '
                ' - Controllerable errors
                '
            Case 53, 57, 61, 67, 68, 70, 71

                varrest = showmess(0, mess(1314, 0), 16, mess(98, 0))
                Resume Next

            Case Else

                varrest = showmess(0, mess(530, 0) & q & Err.Description & q & msgplus, 16, mess(98, 0))

                Resume Ret6

        End Select

    End Sub
    ''' <summary>
    ''' Copies each field of the soapid1 record into column 2 of parsoap, passing it through
    ''' fillchar. Rows 13 to 15 are left untouched.
    ''' </summary>
    Public Sub fillsoap1()

        parsoap(0, 2) = fillchar(soapid1.undef1)
        parsoap(1, 2) = fillchar(soapid1.name)

        parsoap(2, 2) = fillchar(soapid1.paswd)

        parsoap(3, 2) = fillchar(soapid1.url)
        parsoap(4, 2) = fillchar(soapid1.servname)
        parsoap(5, 2) = fillchar(soapid1.port)
        parsoap(6, 2) = fillchar(soapid1.function_Renamed)
        parsoap(7, 2) = fillchar(soapid1.parameters)
        parsoap(8, 2) = fillchar(soapid1.result)
        parsoap(9, 2) = fillchar(soapid1.undef2)
        parsoap(10, 2) = fillchar(soapid1.soapaction)
        parsoap(11, 2) = fillchar(soapid1.nspace)
        parsoap(12, 2) = fillchar(soapid1.datafile)

        ' Row 16 holds the connection mode and row 17 the server address, which suroparfile sends
        ' to Check1 and iserver.
        parsoap(16, 2) = fillchar(soapid1.conectm)
        parsoap(17, 2) = fillchar(soapid1.intradr)

    End Sub
    ''' <summary>
    ''' Copies parsoap column 2 back into soapid1, one row at a time, only where column 3 is 1. Rows
    ''' 9 and 13 to 15 are never copied.
    ''' </summary>
    Public Sub soapmaj1()

        If parsoap(0, 3) = 1 Then soapid1.undef1 = parsoap(0, 2)
        If parsoap(1, 3) = 1 Then soapid1.name = parsoap(1, 2)
        If parsoap(2, 3) = 1 Then soapid1.paswd = parsoap(2, 2)
        If parsoap(3, 3) = 1 Then soapid1.url = parsoap(3, 2)
        If parsoap(4, 3) = 1 Then soapid1.servname = parsoap(4, 2)
        If parsoap(5, 3) = 1 Then soapid1.port = parsoap(5, 2)
        If parsoap(6, 3) = 1 Then soapid1.function_Renamed = parsoap(6, 2)
        If parsoap(7, 3) = 1 Then soapid1.parameters = parsoap(7, 2)
        If parsoap(8, 3) = 1 Then soapid1.result = parsoap(8, 2)

        If parsoap(10, 3) = 1 Then soapid1.soapaction = parsoap(10, 2)
        If parsoap(11, 3) = 1 Then soapid1.nspace = parsoap(11, 2)
        If parsoap(12, 3) = 1 Then soapid1.datafile = parsoap(12, 2)

        If parsoap(16, 3) = 1 Then soapid1.conectm = parsoap(16, 2)
        If parsoap(17, 3) = 1 Then soapid1.intradr = parsoap(17, 2)

        ' Signals callfig to offer saving, even when no row was flagged.
        majsoapar = "o"

    End Sub
    ''' <summary>
    ''' Lists the services of the loaded WSDL in List1 and counts them in numservices, then lets
    ''' elektserv(0) select one. It does nothing when no reader exists.
    ''' </summary>
    Public Sub enumservices()

        Dim nfetch As Integer

        ' Is Nothing binds before = False, so this reads "WReader is not Nothing".
        If WReader Is Nothing = False Then

            WReader.GetSoapServices(ServiceEnumerator)
            Dim i As Short
            i = 0
            numservices = 0

            ' Next fetches one service at a time. nfetch comes back 1 while a service was
            ' delivered, and anything else ends the loop.
            While i <> -1

                ' WService is overwritten on each call, so after the loop it holds the last
                ' fetched service. elektserv resets it from a name.
                ServiceEnumerator.Next(1, WService, nfetch)

                If nfetch = 1 Then

                    feuille12.List1.Items.Add((WService.Name))
                    numservices = numservices + 1

                Else
                    i = -1

                End If

            End While

            ' The part arrays are sized here, before any service is selected, because later steps
            ' index partnames.
            Call compatim()
            '
            ' - Presenting first service
            '
            Call elektserv(0)

        Else
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Lists the ports of WService in List2 and counts them in numports, then calls elektport(0).
    ''' It does nothing when no service is selected.
    ''' </summary>
    Public Sub enumports()

        On Error GoTo Trap1000

        Dim nfetch As Integer

        numports = 0

        If WService Is Nothing = False Then

            ' Same one-at-a-time fetch as enumservices.
            WService.GetSoapPorts(PortEnumerator)
            Dim i As Short
            i = 0

            While i <> -1

                PortEnumerator.Next(1, WPort, nfetch)

                If nfetch = 1 Then

                    feuille12.List2.Items.Add((WPort.Name))
                    numports = numports + 1

                Else
                    i = -1

                End If

            End While

            Call elektport(0)

        End If

Ret1000:
        Exit Sub

Trap1000:
1000:

        ' Only error 91 shows a message. Every error then jumps to the end without calling
        ' elektport, so the buttons are not refreshed.
        Select Case Err.Number

            Case 91
                Dim varrest As Short
                varrest = showmess(0, mess(1201, 0), 16, "information")

        End Select

        Resume 11000
        '
        ' - Ending of module
        '
11000:

    End Sub
    ''' <summary>
    ''' Lists the operations of WPort in List3 and counts them in numoperations, then calls
    ''' elektoperation(0). It has no error handler, so a failure returns to the caller.
    ''' </summary>
    Public Sub enumoperations()

        Dim nfetch As Integer

        numoperations = 0

        If WPort Is Nothing = False Then

            WPort.GetSoapOperations(OperationEnumerator)
            Dim i As Short
            i = 0

            While i <> -1

                OperationEnumerator.Next(1, WOperation, nfetch)

                If nfetch = 1 Then

                    feuille12.List3.Items.Add((WOperation.Name))
                    numoperations = numoperations + 1

                Else
                    i = -1

                End If

            End While
            '
            ' - Presenting first operation
            '
            Call elektoperation(0)

        End If

    End Sub
    ''' <summary>
    ''' Selects the service. std 0 follows an enumeration, std 1 replays the name saved in Text1(3),
    ''' and std 2 takes the name highlighted in List1. A success sets wsr to -1 and shows the
    ''' service's documentation in Label13.
    ''' </summary>
    Public Sub elektserv(ByRef std As Short)

        On Error GoTo Trap2000

        ' After enumeration a single service is taken at once. With several, List1 blinks so the
        ' user picks one, and wsr stays 0.
        If std = 0 Then

            If numservices = 1 Then
                ' GetItemString reads entry 0 of List1, the only entry when numservices is 1.
                ServiceEnumerator.Find(Microsoft.VisualBasic.Compatibility.VB6.Support.GetItemString(feuille12.List1, 0), WService)
                wsr = -1

            Else
                feuille12.blink_select(1)

                wsr = 0

            End If

            If wsr = -1 Then
                feuille12.Label13.Text = (WService.Documentation)
                feuille12.Text1(3).Text = (WService.Name)

            End If

        End If

        ' Replay path used by autoelek: the service is found by the stored name and added to
        ' List1.
        If std = 1 Then
            '
            ' - Avoid WSDL reading for services enumeration
            '
            WReader.SetProperty("LoadOnServer", False)
            WReader.GetSoapServices(ServiceEnumerator)
            ServiceEnumerator.Find(Trim(feuille12.Text1(3).Text), WService)

            wsr = -1
            If wsr = -1 Then
                feuille12.Label13.Text = (WService.Documentation)
                feuille12.List1.Items.Add((WService.Name))
            End If

        End If

        ' User pick: the service is found by the List1 text, its name is copied to Text1(3), and
        ' the blinking stops.
        If std = 2 Then

            WReader.GetSoapServices(ServiceEnumerator)
            ServiceEnumerator.Find(Trim(feuille12.List1.Text), WService)

            wsr = -1

            If wsr = -1 Then
                feuille12.Label13.Text = (WService.Documentation)
                feuille12.Text1(3).Text = (WService.Name)
                feuille12.blink_select(0)
            End If

        End If

Ret2000:

        ' Reached on success only. The error path resumes at 12000, past this call, so the buttons
        ' are not refreshed after an error.
        Call majframe4()
        Exit Sub
Trap2000:
2000:

        Call errorplus()

        Dim cod As Integer
        Dim varrest As Short
Par2000:
        ' Negative numbers (COM errors) go through a hex round trip before the Select.
        If Err.Number < 0 Then
            cod = Val("&H" & Hex(Err.Number))
        Else
            cod = Err.Number
        End If

        Select Case cod

            ' Error 91 means an object in the chain was missing. The service is then marked as not
            ' selected.
            Case 91
                varrest = showmess(0, mess(1201, 0), 16, "information")
                wsr = 0

            Case Else

                Dim rep2000 As Boolean

                rep2000 = False
Rep2000:
                varrest = showmess(0, mess(113, 0), 32, mess(98, 0))

        End Select

        ' Any other error shows mess(113) and leaves wsr as it was.
        Resume 12000
12000:

    End Sub
    ''' <summary>
    ''' Same three modes as elektserv, one level down: std 0 after enumerating ports, std 1 to
    ''' replay Text1(4), std 2 for a pick from List2. A success sets wpt to -1. The error handling
    ''' matches elektserv and clears wpt on error 91.
    ''' </summary>
    Public Sub elektport(ByRef std As Short)

        On Error GoTo Trap3000

        If std = 0 Then

            If numports = 1 Then
                PortEnumerator.Find(Microsoft.VisualBasic.Compatibility.VB6.Support.GetItemString(feuille12.List2, 0), WPort)
                wpt = -1

            Else
                feuille12.blink_select(2)

                wpt = 0

            End If

            If wpt = -1 Then
                feuille12.Label13.Text = (WPort.Documentation)
                feuille12.Text1(4).Text = (WPort.Name)

            End If

        End If

        ' Replay and pick both enumerate the ports of WService again before Find, so a service
        ' must already be selected.
        If std = 1 Then

            WService.GetSoapPorts(PortEnumerator)
            PortEnumerator.Find(Trim(feuille12.Text1(4).Text), WPort)

            wpt = -1
            If wpt = -1 Then
                feuille12.Label13.Text = (WPort.Documentation)
                feuille12.List2.Items.Add((WPort.Name))
            End If

        End If

        If std = 2 Then

            WService.GetSoapPorts(PortEnumerator)
            PortEnumerator.Find(Trim(feuille12.List2.Text), WPort)

            wpt = -1

            If wpt = -1 Then
                feuille12.Label13.Text = (WPort.Documentation)
                feuille12.Text1(4).Text = (WPort.Name)
                feuille12.blink_select(0)
            End If

        End If

Ret3000:
        Call majframe4()
        Exit Sub

Trap3000:
3000:

        Call errorplus()

        Dim cod As Integer
        Dim varrest As Short
Par3000:
        If Err.Number < 0 Then
            cod = Val("&H" & Hex(Err.Number))
        Else
            cod = Err.Number
        End If

        Select Case cod

            Case 91
                varrest = showmess(0, mess(1201, 0), 16, "information")
                wpt = 0

            Case Else

                Dim rep3000 As Boolean

                rep3000 = False
Rep3000:
                varrest = showmess(0, mess(113, 0), 32, mess(98, 0))

        End Select

        Resume 13000
13000:

    End Sub
    ''' <summary>
    ''' Same three modes for operations, using List3 and Text1(5), with wop as the flag. A selected
    ''' operation also provides its SoapAction, kept in soapaktion and shown in Text1(9), which
    ''' soaprequest sends as the SOAPAction property.
    ''' </summary>
    Public Sub elektoperation(ByRef std As Short)

        On Error GoTo Trap4000

        If std = 0 Then

            If numoperations = 1 Then
                OperationEnumerator.Find(Microsoft.VisualBasic.Compatibility.VB6.Support.GetItemString(feuille12.List3, 0), WOperation)
                wop = -1

            Else
                feuille12.blink_select(3)

                wop = 0

            End If

            If wop = -1 Then
                feuille12.Label13.Text = (WOperation.Documentation)
                feuille12.Text1(5).Text = (WOperation.Name)
                ' soapaktion changes only when an operation is selected, so it stays empty while
                ' several operations wait for a pick.
                soapaktion = WOperation.SoapAction
                feuille12.Text1(9).Text = soapaktion
            End If

        End If

        If std = 1 Then

            ' Needs WPort: a port must be chosen before an operation can be replayed or picked.
            WPort.GetSoapOperations(OperationEnumerator)
            OperationEnumerator.Find(Trim(feuille12.Text1(5).Text), WOperation)

            wop = -1
            If wop = -1 Then
                feuille12.Label13.Text = (WOperation.Documentation)
                feuille12.Text1(5).Text = (WOperation.Name)
                soapaktion = WOperation.SoapAction
                feuille12.Text1(9).Text = soapaktion
            End If

        End If

        If std = 2 Then

            WPort.GetSoapOperations(OperationEnumerator)
            OperationEnumerator.Find(Trim(feuille12.List3.Text), WOperation)

            wop = -1

            If wop = -1 Then
                feuille12.Label13.Text = (WOperation.Documentation)
                feuille12.Text1(5).Text = (WOperation.Name)
                soapaktion = WOperation.SoapAction
                feuille12.Text1(9).Text = soapaktion
                feuille12.blink_select(0)
            End If

        End If

Ret4000:
        Call majframe4()
        Exit Sub

Trap4000:
4000:

        Call errorplus()

        Dim cod As Integer
        Dim varrest As Short
Par4000:
        If Err.Number < 0 Then
            cod = Val("&H" & Hex(Err.Number))
        Else
            cod = Err.Number
        End If

        Select Case cod

            Case 91
                varrest = showmess(0, mess(1201, 0), 16, "information")
                wop = 0

            Case Else

                Dim rep4000 As Boolean

                rep4000 = False
Rep4000:
                varrest = showmess(0, mess(113, 0), 32, mess(98, 0))

        End Select

        Resume 14000
14000:

    End Sub

    ''' <summary>
    ''' Lets the user choose a file through mnufileopen2, then opens it with popen according to opn.
    ''' 1 opens soapfile with the soapid1 record length, 2 opens uidfile sized for quserid, and 3
    ''' opens uidfile sized for cuserid. Returns the file number. Any other opn returns a free
    ''' number without opening anything. Returns 0 when testkit(1) is set after the file choice.
    ''' </summary>
    Public Function oparfile(ByRef opn As Short) As Short

        Dim finold As String
        Dim porig As String
        Dim orignt As String
        Dim soaptest As sopara1
        Dim deffich As String
        Dim varhco, varrest, varret As Short

        ' fichiers is saved here and restored on success. The early exits through Ret6 leave it as
        ' the file choice set it.
        finold = fichiers

        porig = director

        Call mnufileopen2(porig)
        ' testkit(1) right after the file choice ends the call with result 0.
        If testkit(1) Then GoTo Ret6

        ' The number is reserved before the open. For opn 0 it is returned unused, and callfig and
        ' majuid use it that way.
        varhco = FreeFile
Par6:

        ' Each case opens with mode "r" and a record length matching the record later read or
        ' written with FileGet or FilePut.
        If opn = 1 Then
            varrest = 0

            deffich = "r"
            varret = popen(varrest, soapfile, varhco, deffich, Len(soapid1), 0)
            If testkit(4) Then GoTo Ret6

        End If

        If opn = 2 Then

            varrest = 0
            deffich = "r"
            varret = popen(0, uidfile, varhco, deffich, Len(quserid), varrest)
            If testkit(4) Then GoTo Ret6

        End If

        If opn = 3 Then

            varrest = 0
            deffich = "r"
            varret = popen(varrest, uidfile, varhco, deffich, Len(cuserid), 0)
            If testkit(4) Then GoTo Ret6

        End If

        ' Only reached when no open failed, so a nonzero result is an open file or, for other opn
        ' values, a free number.
        oparfile = varhco

        fichiers = finold

Ret6:
    End Function

    '
    ' - Parts list
    '
    Public Sub enumparts()

        ' Collects the parts of the chosen operation into partnames, then lists them through
        ' elekparts(0).
        numparts = 0
        WOperation.GetOperationParts(MapperEnumerator)
        getnames()

        Call elekparts(0)

    End Sub
    ''' <summary>
    ''' Builds the parameter text from partnames. std 0 adds each part as "name, type" to List4 and
    ''' joins the names with "; " into Text1(6). std 1 only adds the joined text, which is still
    ''' empty at that point. Ends with an information message either way.
    ''' </summary>
    Public Sub elekparts(ByRef std As Short)

        Dim part As String
        Dim justcoma As String
        Dim strindex As Short
        Dim varrest, limkf, limks As Short

        part = ""

        If std = 0 Then

            ' Loop bounds include the cpartsmal offset. With cpartsmal 1 and partnames starting at
            ' row 0, limkf is -1. If minumi returns 3 here, limks is -1 + 3 - 1 = 1, so rows 0 to
            ' 2 are read.
            limkf = LBound(partnames, 1) - cpartsmal
            limks = limkf + minumi(UBound(partnames, 1) - cpartsmal, numparts) - 1

            For strindex = limkf To limks
                ' No separator after the last index. If that last row is empty, the text ends with
                ' "; ".
                If strindex < limks Then justcoma = "; " Else justcoma = ""
                ' Rows left empty by getnames are skipped, because ParameterOrder values need not
                ' fill every row.
                If partnames(strindex + cpartsmal, 1) <> "" Then
                    part = part & partnames(strindex + cpartsmal, 1) & justcoma

                    feuille12.List4.Items.Add((partnames(strindex + cpartsmal, 1) & ", " & partnames(strindex + cpartsmal, 2)))
                End If

            Next strindex
        End If

        ' numparts is checked, so an operation without parts adds nothing here.
        If std = 1 Then If numparts > 0 Then feuille12.List4.Items.Add(part)

        ' Text1(6) is where soaprequest later reads the "name=value" pairs from, so the user fills
        ' in values after these names.
        feuille12.Text1(6).Text = part

        varrest = showmess(0, mess(1205, 0), 64, "information")

    End Sub
    ''' <summary>
    ''' Replay path of autoelek for parts: it refreshes partnames and numparts without touching
    ''' List4. Only error 91 shows a message, and errors skip the button refresh.
    ''' </summary>
    Public Sub setparts()

        On Error GoTo Trap5000

        WOperation.GetOperationParts(MapperEnumerator)
        Call getnames()
Ret5000:
        Call majframe4()
        Exit Sub

        '
        ' - Error handling - set parts
        '
Trap5000:
5000:

        Dim varrest As Short

        Select Case Err.Number
            Case 91
                varrest = showmess(0, mess(1201, 0), 16, "information")
        End Select

        Resume 15000
15000:

    End Sub
    ''' <summary>
    ''' Reads every mapper of MapperEnumerator, which GetOperationParts must have filled. Each
    ''' part's element name, type and namespace are stored in partnames at row ParameterOrder +
    ''' cpartsmal, numparts is set to the count, and the namespaces are shown in Text1(10).
    ''' </summary>
    Public Sub getnames()

        Dim ics As Integer
        Dim varlo, varrest, practp As Short
        Dim partelek As Short
        Dim splist As String

        splist = ""
        ' Fetch one mapper before the loop and one at its end. ics stays 1 while a mapper arrives,
        ' so an operation without parts leaves the loop unrun and numparts at 0.
        MapperEnumerator.Next(1, WMapper, ics)
        practp = 0
        While ics = 1

            ' Rows depend on ParameterOrder rather than arrival order. Two mappers with the same
            ' order write to the same row.
            partnames(WMapper.ParameterOrder + cpartsmal, 1) = WMapper.ElementName
            partnames(WMapper.ParameterOrder + cpartsmal, 2) = WMapper.ElementType
            partnames(WMapper.ParameterOrder + cpartsmal, 3) = WMapper.XmlNamespace

            ' A part whose name contains "result" or "return", in any case, records its order in
            ' resordinal. When several match, the last one wins.
            varlo = InStr(1, WMapper.ElementName, "result", CompareMethod.Text)
            varrest = InStr(1, WMapper.ElementName, "return", CompareMethod.Text)
            If varlo > 0 Or varrest > 0 Then
                resordinal = WMapper.ParameterOrder
            End If

            ' The first namespace is kept in ons and starts the list. Each part whose namespace
            ' differs from ons is appended with "-", so repeats of a third namespace are appended
            ' again.
            If ons = "" Then
                ons = partnames(WMapper.ParameterOrder + cpartsmal, 3)
                splist = ons
            Else
                If partnames(WMapper.ParameterOrder + cpartsmal, 3) <> ons Then
                    splist = splist & "-" & partnames(WMapper.ParameterOrder + cpartsmal, 3)

                End If
            End If

            practp = practp + 1

            MapperEnumerator.Next(1, WMapper, ics)

        End While
        '
        ' - End inventory
        '
        numparts = practp

        ' splist is only built from parts read in this call. ons may still come from an earlier
        ' operation, and in that case the list starts with "-".
        feuille12.Text1(10).Text = splist

    End Sub
    '
    ' - Checking if EVERYTHING is OK  to go
    '
    Public Sub isitok()

        ' The flags hold only 0 or -1 and True converts to -1, so the bitwise And gives -1 only
        ' when every step succeeded and at least one part exists.
        If wsr And wpt And wop And (numparts > 0) Then
            itisok = -1
        Else
            itisok = 0
        End If
    End Sub
    ''' <summary>
    ''' Prepares the shared SOAP client for soaprequest. The user and password from parsoap rows 1
    ''' and 2 go into the header handler, which is attached, and the client is initialised from the
    ''' soapcalls_RealTimeWsdl setting.
    ''' </summary>
    Public Sub sendrequest()

        ' - Method of work from
        '   "Sending a SOAP Message" and following paragraphs

        Dim name, paswd As String
        Dim objval As String
        Dim strval As String

        ' Trim removes the padding of the stored fixed-length fields.
        name = parsoap(1, 2)
        objHeader.Username = Trim(name)

        paswd = parsoap(2, 2)
        objHeader.Password = Trim(paswd)

        ' The handler must be attached before MSSoapInit and before soaprequest serializes it.
        objService.HeaderHandler = objHeader

        strval = parsoap(3, 2)

        ' By default http://localhost/webservices/xRealTime.asmx?WSDL (setting soapcalls_RealTimeWsdl).
        objval = My.Settings.soapcalls_RealTimeWsdl
        objService.MSSoapInit(Trim(objval), "", "", "")

        Dim varstr As String

        varstr = "objservice." & Trim(parsoap(4, 2)) & "(" & Trim(parsoap(5, 2)) & ")"

    End Sub
    ''' <summary>
    ''' Shows the answer loaded in reader. Each child node of the RPC result is listed in List5 as
    ''' "name = value", a summary goes to Label21, the text goes to the clipboard and Text3, and up
    ''' to 21 lines go into column noper of resoaptab.
    ''' </summary>
    Public Sub treatresult(ByRef noper As Short)

        '
        ' - Error handling - all errors handled until this point
        '
        On Error GoTo Trap9500

        Dim reper As Short
        Dim oneres As Short
        Dim omni As Short
        Dim strindex, stpar, infer, noind As Short
        Dim orval, lhalgva As Short
        Dim errfound, msgfound As Short
        Dim errefail As Integer
        Dim errestr As String
        Dim precstr As String
        Dim patern, valpatern As String
        Dim imetstr, sobatch As Short
        Dim toclipboard As String
        '   Comparison table
        Dim lames(4) As String

        toclipboard = ""

        feuille12.List5.Items.Clear()
        feuille12.Label21.Text = ""
        ' Node names are searched for these words, plus the tag from elekttag when one is set.
        lames(0) = ""
        lames(1) = "value"
        lames(2) = "valeur"
        lames(3) = "last"
        lames(4) = "dernier"

        If xtag <> "" Then
            lames(0) = xtag

            noind = 0
        Else
            ' Without a tag the search starts at index 1, because an empty search string always
            ' matches in InStr and would select every node.
            noind = 1
        End If

        '
        ' - Reading SOAP Reader
        '
        If Not reader.Fault Is Nothing Then
            MsgBox(reader.FaultString.text, MsgBoxStyle.Exclamation)
        Else

            ' The answer is read as an RPC result and only its direct children are examined.
            objresulte = reader.RpcResult

            nodelist = objresulte.ChildNodes

            orval = nodelist.length

            ' The Label21 color depends on the number of children: none gives orange, one gives
            ' green with its value, and several are examined one by one.
            Select Case orval

                Case 0

                    feuille12.Label21.BackColor = System.Drawing.ColorTranslator.FromOle(&H4080FF)

                ' A single child is taken as the answer whatever its name. Only row 0 of resoaptab
                ' is filled.
                Case 1

                    feuille12.Label21.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                    feuille12.Label21.Text = (objresulte.text)

                    feuille12.List5.Items.Add((nodelist.item(0).BaseName & " = " & nodelist.item(0).text))
                    resoaptab(0, noper) = nodelist.item(0).BaseName & " = " & nodelist.item(0).text
                    toclipboard = nodelist.item(0).text

                Case Else
                    lhalgva = nodelist.length - 1

                    For strindex = 0 To lhalgva

                        patern = nodelist.item(strindex).BaseName
                        valpatern = nodelist.item(strindex).text
                        infer = 1

                        ' Returns the position of the first matching word, or 0. The position is
                        ' only tested for being at least 1.
                        omni = instralter(patern, lames, infer, noind)

                        ' Values containing "error" and names containing "message" are kept, with
                        ' the last match winning, for the label set after the loop.
                        stpar = InStr(1, valpatern, "error", CompareMethod.Text)

                        imetstr = InStr(1, patern, "message", CompareMethod.Text)

                        sobatch = InStr(1, valpatern, "success", CompareMethod.Text)

                        If sobatch >= 1 Then
                            feuille12.Label21.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                        End If

                        If stpar >= 1 Then
                            feuille12.Label21.BackColor = System.Drawing.ColorTranslator.FromOle(&H4080FF)
                            errfound = -1
                            errestr = valpatern
                        End If

                        If imetstr >= 1 Then
                            msgfound = -1
                            precstr = valpatern
                        End If

                        ' Flags are 0 or -1, so Not errfound is true until an error value has been
                        ' seen. After that, matching names no longer replace the label.
                        If omni >= 1 And Not errfound Then

                            feuille12.Label21.Text = nodelist.item(strindex).BaseName & " = " & nodelist.item(strindex).text
                            reper = -1
                            feuille12.Label21.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)

                        End If

                        feuille12.List5.Items.Add((nodelist.item(strindex).BaseName & " = " & nodelist.item(strindex).text))

                    Next strindex

                    ' Stores every node from the same list. Rows beyond 20 are skipped to fit
                    ' resoaptab, which soaprequest sizes 0 to 20.
                    For strindex = 0 To lhalgva

                        If strindex <= 20 Then
                            resoaptab(strindex, noper) = nodelist.item(strindex).BaseName & " = " & nodelist.item(strindex).text
                        End If

                        If strindex = 0 Then
                            toclipboard = nodelist.item(strindex).BaseName & " = " & nodelist.item(strindex).text
                        Else
                            toclipboard = toclipboard & q & nodelist.item(strindex).BaseName & " = " & nodelist.item(strindex).text
                        End If

                    Next strindex

            End Select

            ' The text is the single value in case 1, and all "name = value" lines joined by q
            ' otherwise.
            My.Computer.Clipboard.SetText(toclipboard)

            feuille12.Text3.Text = toclipboard

            infer = showmess(0, mess(1250, 0), 64, "information")

            ' With several children, no matching name and no error, Label21 shows mess(1216).
            If Not reper And Not errfound And orval > 1 Then
                feuille12.Label21.Text = mess(1216, 0)
            End If

            ' An error value overrides any earlier label. The message text, when present, is
            ' appended after " : ".
            If errfound And Not msgfound Then
                feuille12.Label21.Text = errestr
            End If
            If errfound And msgfound Then
                feuille12.Label21.Text = errestr & " : " & precstr
            End If

        End If
Ret9500:
        Exit Sub

        '
        '   ERROR HANDLING
        '
Trap9500:
9500:

        If Err.Number < 0 Then
            errefail = Val("&H" & Hex(Err.Number))
        Else
            errefail = Err.Number
        End If

        Select Case errefail
            ' Subscript errors (9) ask whether to continue, and yes resumes at the next statement.
            ' Errors 9 (on no), 91 and 5050 show a message, and all cases end the sub.
            Case 9
Par9500:
                infer = showmess(0, mess(1501, 0) & " " & Err.Number & "." & mess(101, 0), 20, "information")

                If infer = vbYes Then
                    Resume Next
                End If
                Resume 19500
            Case 91
Par91:
                infer = showmess(0, mess(1201, 0), 16, "information")
            Case 5050
                infer = showmess(0, mess(1214, 0), 16, "information")

        End Select

        Resume 19500
19500:

    End Sub
    ''' <summary>
    ''' Copies soapid2 into column 2 of parsoap field by field, without fillchar, in the same rows
    ''' as fillsoap1.
    ''' </summary>
    Public Sub fillsoap2()

        parsoap(0, 2) = soapid2.undef1
        parsoap(1, 2) = soapid2.name

        parsoap(2, 2) = soapid2.paswd

        parsoap(3, 2) = soapid2.url
        parsoap(4, 2) = soapid2.servname
        parsoap(5, 2) = soapid2.port
        parsoap(6, 2) = soapid2.function_Renamed
        parsoap(7, 2) = soapid2.parameters
        parsoap(8, 2) = soapid2.result
        parsoap(9, 2) = soapid2.undef2
        parsoap(10, 2) = soapid2.soapaction
        parsoap(11, 2) = soapid2.nspace
        parsoap(12, 2) = soapid2.datafile

        parsoap(16, 2) = soapid2.conectm
        parsoap(17, 2) = soapid2.intradr

    End Sub

    ''' <summary>
    ''' Builds soapid2 from soapid1. undef1 is cut to 9 characters, and conectm and intradr are
    ''' taken from imode and iserver instead of soapid1.
    ''' </summary>
    Public Sub convertype()

        soapid2.undef1 = Left(soapid1.undef1, 9)
        soapid2.conectm = imode
        soapid2.name = soapid1.name
        soapid2.paswd = soapid1.paswd
        soapid2.url = soapid1.url
        soapid2.servname = soapid1.servname
        soapid2.port = soapid1.port
        soapid2.function_Renamed = soapid1.function_Renamed
        soapid2.parameters = soapid1.parameters
        soapid2.result = soapid1.result
        soapid2.undef2 = soapid1.undef2
        soapid2.soapaction = soapid1.soapaction
        soapid2.nspace = soapid1.nspace
        soapid2.datafile = soapid1.datafile
        soapid2.intradr = iserver

    End Sub

    ''' <summary>
    ''' Returns "unempty" at the first character for which vbcompat.ascp is nonzero. Returns "empty"
    ''' for a zero-length string or one whose characters all give 0.
    ''' </summary>
    Public Function chkmbr(ByRef str0 As String) As String

        Dim vaar As String
        Dim outputi As String
        Dim tstr As Integer
        Dim gh, apt As Short

        apt = Len(str0)

        For gh = 1 To apt
            vaar = Mid(str0, gh, 1)
            tstr = vbcompat.ascp(vaar)

            If tstr <> 0 Then
                chkmbr = "unempty"
                Exit Function
            End If
        Next gh

        chkmbr = "empty"

    End Function

    ''' <summary>
    ''' Returns the position in str0 of the first entry of tabstr, from index lbd upward, that
    ''' occurs in str0, or 0 when none does. Example: str0 "LastPrice" against treatresult's table
    ''' from index 1, text mode: "value" and "valeur" miss, "last" matches at 1, so the result is 1.
    ''' </summary>
    Public Function instralter(ByRef str0 As String, ByRef tabstr() As String, ByRef vbc As Short, ByRef lbd As Short) As Short

        ' - Purpose : To enable alternative tests
        '
        ' - Parameters
        '
        '           o 1 str0 : string of characters to be analyzed
        '           o 2 tabstr() : array of characters
        '           o 3 vbc: 1 = text comparison, otherwise binary comparison
        '           o 4 lbd: Lbound of tabstr = index
        '
        Dim lataba As String
        Dim posit, rdo As Short

        posit = 0

        ' Entries are tried in array order, so an earlier entry wins even if a later one occurs
        ' earlier in str0.
        For rdo = lbd To UBound(tabstr)
            lataba = tabstr(rdo)
            If vbc = 1 Then
                posit = InStr(1, str0, lataba, CompareMethod.Text)
            Else
                posit = InStr(1, str0, lataba, CompareMethod.Binary)
            End If

            If posit > 0 Then
                instralter = posit
                Exit For
            End If

        Next rdo

    End Function
    ''' <summary>
    ''' Reads the search tag from Text1(7). Text that chkmbr finds empty becomes "", so treatresult
    ''' skips the tag.
    ''' </summary>
    Public Sub elekttag()

        xtag = Trim(feuille12.Text1(7).Text)
        If chkmbr(xtag) = "empty" Then xtag = ""

    End Sub
    ''' <summary>
    ''' Loads record 1 of the file chosen through oparfile(1) into soapid1, then shows it on
    ''' feuille12 through parsoap.
    ''' </summary>
    Public Sub suroparfile(ByRef nc As Short)

        Dim errh As Short
        Dim rep0 As Short
        Dim sablo As Short
        Dim i As Short

        rep0 = 1
        ' errh is the open file number, or 0 when nothing was opened.
        errh = oparfile(rep0)

        ' Leaves before the form is touched when testkit(1) is set and nc is 0. callfig always
        ' passes 0.
        If testkit(1) And nc = 0 Then GoTo Ret3

        varquit = ""

        If errh > 0 Then
            Dim li, pj As Short

            ' Record 1 is the one callfig writes with FilePut.
            FileGet(errh, soapid1, 1)

            Call fillsoap1()

            ' majf12on stays 0 while the boxes are filled and is set to -1 afterwards.
            majf12on = 0

            feuille12.Frame1.Enabled = True

            ' Text1(0) to Text1(11) show parsoap rows 1 to 12. Row 0 is not shown, and rows 3 and
            ' 16 to 17 also go to Text2, Check1 and iserver.
            For pj = 0 To 11
                feuille12.Text1(pj).Text = parsoap(pj + 1, 2)
            Next

            feuille12.Text2.Text = parsoap(3, 2)
            feuille12.Check1.CheckState = CInt(Val(parsoap(16, 2)))
            iserver = parsoap(17, 2)

            majf12on = -1

            FileClose(errh)

            Dim useloc As Boolean
            useloc = False
        End If
Ret3:
        Exit Sub
    End Sub
    ''' <summary>
    ''' Sizes the part arrays to 11 rows (0 to 10 plus the cpartsmal offset) and marks them sized in
    ''' dimoper. ReDim without Preserve clears anything stored before.
    ''' </summary>
    Private Sub compatim()

        Dim npartsmal, lok As Short

        lok = -1
        '
        ' - Sum of vectors of real quote
        '
        npartsmal = 10
        ' lok is -1, so cpartsmal becomes 1.
        If lok Then cpartsmal = -lok
        ReDim partsmal(npartsmal + cpartsmal)
        ReDim partnames(npartsmal + cpartsmal, 3)
        ReDim partsval(npartsmal + cpartsmal, 2)

        dimoper = -1

    End Sub

    ''' <summary>
    ''' Replaces the WSDL reader with a new one before each load. If creation fails, both branches
    ''' show the same message, count the attempt in repet, set varquit and call sortie.
    ''' </summary>
    Public Sub reader_reset()

        On Error GoTo Trap17

        WReader = Nothing
        WReader = New MSSOAPLib30.WSDLReader30

        Exit Sub

Trap17:
        Call errorplus()
        Select Case Err.Number
            Case 13
                Call showmess(0, Err.Description & msgplus & ". " & mess(1251, 0), 16, mess(98, 0))
            Case Else
                Call showmess(0, Err.Description & msgplus & ". " & mess(1251, 0), 16, mess(98, 0))
        End Select
        ' Resume clears the error state before the exit steps.
        Resume Rep17
Rep17:
        repet = repet + 1
        varquit = "O"
        Call sortie()

    End Sub

    ''' <summary>
    ''' Stores login choices in uidfile as record 1 when the user agrees. stp 1 and 2 fill quserid
    ''' (user, password and symbol, then parindex and datformat) and tag it "SY". stp 3 and 4 fill
    ''' cuserid (user, password and both currency codes, then parindex and datformat) and tag it
    ''' "DV". Empty inputs keep the stored value.
    ''' </summary>
    Public Sub majuid(ByVal stp As Short)

        Dim optionserr As Short
        Dim repfic As Short
        Dim qrepfic As Short
        qrepfic = 0

        On Error GoTo Trap19
Ret19:
        Select Case stp

            Case 1

                '
                ' - User authentification
                '
                repfic = FreeFile()

                ' Values that are empty strings are not copied, so a blank answer does not erase a
                ' stored value.
                If uid2 <> "" Then quserid.user = Trim(uid2)
                If pwd2 <> "" Then quserid.paswd = Trim(pwd2)
                If sym2 <> "" Then quserid.symbol = Trim(sym2)

                ' ncontent tags which record layout the file holds.
                quserid.ncontent = "SY"

                optionserr = showmess(1, mess(1240, 0) & " " & mess(1241, 0), 36, mess(102, 0))

                '
                ' - If user wants to change orientation file
                '
                If optionserr = vbYes Then
                    '
                    ' - If orientation file already open, result = reported
                    '
                    If uidfile = "" Then

                        ' With no file named yet, oparfile(0) lets the user choose one and returns
                        ' a free number. Otherwise the FreeFile number taken above is used.
                        qrepfic = 0
                        repfic = oparfile(qrepfic)

                    End If

                    qrepfic = 0
                    ' The file is opened with the record length of quserid so record 1 matches the
                    ' layout read by oparfile(2).
                    popen(qrepfic, uidfile, repfic, "r", Len(quserid), 0)

                    ' popen reports failure through varquit_opn. "O" skips the write.
                    If varquit_opn = "O" Then GoTo Ret22
                    FilePut(repfic, quserid, 1)
                    pclose(repfic)

                End If
                Exit Sub

            Case 2

                repfic = FreeFile()
                '
                ' - User authentification
                '
                If parid2 <> "" Then quserid.parindex = Trim(parid2)
                ' parid2 and datfor2 are not set in this module.
                If datfor2 <> "" Then quserid.datformat = Trim(datfor2)

                quserid.ncontent = "SY"

                optionserr = showmess(1, mess(1240, 0) & " " & mess(1242, 0), 36, mess(102, 0))

                '
                ' - If user wants to change orientation file
                '
                If optionserr = vbYes Then
                    '
                    ' - If orientation file already open, result = reported
                    '
                    If uidfile = "" Then

                        qrepfic = 0
                        repfic = oparfile(qrepfic)

                    End If

                    qrepfic = 0
                    popen(qrepfic, uidfile, repfic, "r", Len(quserid), 0)

                    If varquit_opn = "O" Then GoTo Ret22
                    FilePut(repfic, quserid, 1)
                    pclose(repfic)

                End If
                Exit Sub

            Case 3
                '
                ' - We have to alterate branch symbol and definition
                '
                repfic = FreeFile()
                '
                ' - User authentification
                '
                If uid2 <> "" Then cuserid.user = Trim(uid2)
                If pwd2 <> "" Then cuserid.paswd = Trim(pwd2)
                If dev12 <> "" Then cuserid.fromdev = Trim(dev12)
                If dev22 <> "" Then cuserid.todev = Trim(dev22)

                ' Record layout cuserid, matched by oparfile(3).
                cuserid.ncontent = "DV"

                optionserr = showmess(1, mess(1240, 0) & " " & mess(1245, 0), 36, mess(102, 0))

                '
                ' - If user wants to change orientation file
                '
                If optionserr = vbYes Then
                    '
                    ' - If orientation file already open, result = reported
                    '
                    If uidfile = "" Then

                        qrepfic = 0
                        repfic = oparfile(qrepfic)

                    End If

                    qrepfic = 0
                    popen(qrepfic, uidfile, repfic, "r", Len(cuserid), 0)

                    If varquit_opn = "O" Then GoTo Ret22
                    FilePut(repfic, cuserid, 1)
                    pclose(repfic)

                End If
                Exit Sub

            Case 4
                repfic = FreeFile()
                '
                ' - User authentification
                '
                If parid2 <> "" Then cuserid.parindex = Trim(parid2)
                If datfor2 <> "" Then cuserid.datformat = Trim(datfor2)

                cuserid.ncontent = "DV"

                optionserr = showmess(1, mess(1240, 0) & " " & mess(1242, 0), 36, mess(102, 0))

                '
                ' - If user wants to change orientation file
                '
                If optionserr = vbYes Then
                    '
                    ' - If orientation file already open, result = reported
                    '
                    If uidfile = "" Then

                        qrepfic = 0
                        repfic = oparfile(qrepfic)

                    End If

                    qrepfic = 0
                    popen(qrepfic, uidfile, repfic, "r", Len(cuserid), 0)

                    If varquit_opn = "O" Then GoTo Ret22
                    FilePut(repfic, cuserid, 1)
                    pclose(repfic)

                Else : Exit Sub

                End If
        End Select
Ret22:
        Exit Sub

Trap19:

        Call errorplus()
        Select Case Err.Number

            Case 75, 76
                '
                ' - Path not found - message only
                '
                optionserr = showmess(0, mess(1314, 0), 16, mess(98, 0))
                Resume Next
                '
                ' - Controllerable errors
                '
            Case 53, 57, 61, 67, 68, 70, 71

                optionserr = showmess(0, mess(1314, 0), 16, mess(98, 0))
                Resume Next

            Case Else

                optionserr = showmess(0, mess(530, 0) & q & Err.Description & q & msgplus, 16, mess(98, 0))

                Resume Ret22

        End Select

    End Sub

    ''' <summary>
    ''' Copies each property of a quote returned by GetRealQuote into xrealquote, both as a named
    ''' member and as array slot i with its label and refer type. Slots 0 to 5 are strings, slots 7
    ''' and 16 to 19 integers, and the rest doubles, 22 in all.
    ''' </summary>
    Public Sub fillfields(ByVal objext As com.xignite.www.RealTimeQuote)

        On Error GoTo Trap20
Ret20:
        '  Reading WebServices interfaces
        '
        ReDim xrealquote.names(25)
        ' The arrays have 26 slots but only 0 to 21 are filled. ReDim clears the previous quote.
        ReDim xrealquote.refer(25)
        ReDim xrealquote.strdata(25)
        ReDim xrealquote.intdata(25)
        ReDim xrealquote.dbldata(25)

        Dim nd As Short
        Dim imx As Integer

        nd = 0

        With xrealquote

            ' nd counts the fields copied so far.
            .symbol = objext.Symbol
            .refer(0) = 0
            .strdata(0) = objext.Symbol
            .names(0) = "Symbol"
            nd = nd + 1

            .cusip = objext.CUSIP
            .refer(1) = 0
            .strdata(1) = objext.CUSIP
            .names(1) = "CUSIP"
            nd = nd + 1

            .cik = objext.CIK
            .refer(2) = 0
            .strdata(2) = objext.CIK
            .names(2) = "CIK"
            nd = nd + 1

            .name = objext.Name
            .refer(3) = 0
            .strdata(3) = objext.Name
            .names(3) = "Name"
            nd = nd + 1

            .rdate = objext.Date
            .refer(4) = 0
            .strdata(4) = objext.Date
            .names(4) = "Date"
            nd = nd + 1

            .rtime = objext.Time
            .refer(5) = 0
            .strdata(5) = objext.Time
            .names(5) = "Time"
            nd = nd + 1

            .last = objext.Last
            ' refer 2 means the value is in dbldata. quotefields reads the matching array.
            .refer(6) = 2
            .dbldata(6) = objext.Last
            .names(6) = "Last"
            nd = nd + 1

            .quantity = objext.Quantity
            .refer(7) = 1
            .intdata(7) = objext.Quantity
            .names(7) = "Quantity"
            nd = nd + 1

            .changefromprevious = objext.ChangeFromPrevious
            .refer(8) = 2
            .dbldata(8) = objext.ChangeFromPrevious
            .names(8) = "ChangeFromPrevious"
            nd = nd + 1

            .percentchangefromprevious = objext.PercentChangeFromPrevious
            .refer(9) = 2
            .dbldata(9) = objext.PercentChangeFromPrevious
            .names(9) = "PercentChangeFromPrevious"
            nd = nd + 1

            .Fopen = objext.Open
            .refer(10) = 2
            .dbldata(10) = objext.Open
            .names(10) = "Open"
            nd = nd + 1

            .changefromopen = objext.ChangeFromOpen
            .refer(11) = 2
            .dbldata(11) = objext.ChangeFromOpen
            .names(11) = "ChangeFromOpen"
            nd = nd + 1

            .percentchangefromopen = objext.PercentChangeFromOpen
            .refer(12) = 2
            .dbldata(12) = objext.PercentChangeFromOpen
            .names(12) = "PercentChangeFromOpen"
            nd = nd + 1

            .bid = objext.Bid
            .refer(13) = 2
            .dbldata(13) = objext.Bid
            .names(13) = "Bid"
            nd = nd + 1

            .ask = objext.Ask
            .refer(14) = 2
            .dbldata(14) = objext.Ask
            .names(14) = "Ask"
            nd = nd + 1

            .spread = objext.Spread
            .refer(15) = 2
            .dbldata(15) = objext.Spread
            .names(15) = "Spread"
            nd = nd + 1

            .bidquantity = objext.BidQuantity
            .refer(16) = 1
            .intdata(16) = objext.BidQuantity
            .names(16) = "BidQuantity"
            nd = nd + 1

            .askquantity = objext.AskQuantity
            .refer(17) = 1
            .intdata(17) = objext.AskQuantity
            .names(17) = "AskQuantity"
            nd = nd + 1

            .volume = objext.Volume
            .refer(18) = 1
            .intdata(18) = objext.Volume
            .names(18) = "Volume"
            nd = nd + 1

            .ecnvolume = objext.ECNVolume
            .refer(19) = 1
            .intdata(19) = objext.ECNVolume
            .names(19) = "ECNVolume"
            nd = nd + 1

            .highest = objext.Highest
            .refer(20) = 2
            .dbldata(20) = objext.Highest
            .names(20) = "Highest"
            nd = nd + 1

            .lowest = objext.Lowest
            .refer(21) = 2
            .dbldata(21) = objext.Lowest
            .names(21) = "Lowest"

        End With

        Exit Sub

Trap20:
        Select Case nd
            Case 0
                xrealquote.strdata(nd) = ""
            Case 1
                xrealquote.intdata(nd) = 0
            Case 2
                xrealquote.dbldata(nd) = 0
        End Select

        ' A failing property read resumes at the next statement, so one missing field does not
        ' stop the rest from being copied.
        Resume Next

    End Sub
    ''' <summary>
    ''' Splits text of the form "from X to Y" into dv1 and dv2, trimmed and upper-cased, and returns
    ''' 1. Returns 0 and leaves both unchanged when "from" or "to" is missing or "to" comes first.
    ''' Binary comparison means both words must be lower case.
    ''' </summary>
    Public Function parsecur(ByVal devstr As String, ByRef dv1 As String, ByRef dv2 As String) As Short

        Dim vindx, q1, vindx2 As Short
        Dim losdev As String
        Dim losdev2 As String

        vindx = InStr(devstr, "from", CompareMethod.Binary)
        vindx2 = InStr(devstr, "to", CompareMethod.Binary)

        ' "to" is searched from the start, so any earlier "to" in the text decides where the split
        ' happens.
        If vindx = 0 Or vindx2 = 0 Or vindx > vindx2 Then
            parsecur = 0
            Exit Function
        End If

        ' For "from EUR to USD", vindx is 1 and vindx2 is 10. Mid(5, 5) gives " EUR " and Right
        ' with 15-10-1=4 characters gives " USD".
        losdev = Mid(devstr, vindx + 4, vindx2 - vindx - 4)
        losdev2 = Right(devstr, Len(devstr) - vindx2 - 1)

        dv1 = UCase(Trim(losdev))
        dv2 = UCase(Trim(losdev2))
        parsecur = 1
    End Function

    ''' <summary>
    ''' When spfm is 0, calls listcurrencies on the service through the SOAP client and returns
    ''' element 3 of the reply (the currencies, each code followed by its name), after writing it
    ''' as one line to xcurrencies.lst. If element 0 contains "error", it stops with a message and
    ''' sets varquit. When spfm is not 0 the same list comes from the proxy XigniteCurrencies.
    ''' </summary>
    Public Function listcurrencies() As String

        ' Any runtime error shows a yes/no message and returns an empty result. "No" also sets
        ' varquit.
        On Error GoTo Trap35000
        '
        ' - Purpose  :      To list Realtime currencies
        '
        Dim craplin As String
        Dim errdev As Short
        Dim errop As Short
        Dim posim As Short
        Dim retstring As String

        Dim currenc As String
        Dim cursognc As Short
        Dim fout As Short
        Dim openmode As String
        currenc = director & "\xcurrencies.lst"
115:

        retstring = ""
120:
        '
        ' - Calling SOAP1 services
        '
        Dim useloc As Boolean

        If spfm = 0 Then

            objService.MSSoapInit(END_POINT_URL2, "", "", "")

            useloc = False

        End If
130:

        If spfm = 0 Then

            ' Late-bound call through Object, allowed by Option Strict Off. The answer is a node
            ' list whose item 0 carries the status and item 3 the list.
            objresults = CObj(objService).listcurrencies

            ' Any "error" in the status text stops the call. The text before it is shown and the
            ' result stays empty.
            posim = InStr(1, objresults(0).text, "error", CompareMethod.Text)

            If posim > 0 Then

                craplin = Left(objresults(0).text, posim - 1)
                errop = showmess(0, mess(1243, 0) & q & mess(1244, 0) & craplin, 16, mess(98, 0))
                varquit = "O"
                Exit Function

            End If
150:

            ' Item 3 holds the whole list as one string, which parselist takes apart.
            retstring = objresults(3).text

            If testkit(1) Then
                Exit Function

            End If
        Else
            '
            ' - .NET forms : the same list through the proxy
            '
            Dim xlist As com.xignite.www.CurrencyList
            xlist = currencyproxy().ListCurrencies()

            If xlist.Outcome <> com.xignite.www.OutcomeTypes.Success Then

                errop = showmess(0, mess(1243, 0) & q & mess(1244, 0) & xlist.Message, 16, mess(98, 0))
                varquit = "O"
                Exit Function

            End If

            For Each xitem As com.xignite.www.CurrencyItem In xlist.Currencies
                ' Code and name are joined without separators, the layout parselist relies on to
                ' find each code.
                retstring = retstring & xitem.Symbol & xitem.Name & xitem.ActiveMessage
            Next
        End If

        Dim writelist As Boolean
        writelist = True

        ' openmode is local and starts empty, so the output file is opened, and with mode "o"
        ' rewritten, on every call.
        If openmode = "" Then
            fout = FreeFile()
            errdev = popen(0, currenc, fout, "o", 0, 1)
            If testkit(4) Then
                Exit Function

            End If
            openmode = "o"
        End If

        ' The whole list is written as one line and the file closed before the list is returned.
        PrintLine(fout, retstring)
        Call pclose(fout)
        Return retstring

Ret35000:
        Exit Function
Trap35000:

        Call errorplus()
9100:
        If showmess(1, Err.Description & msgplus & " ; " & mess(101, 0), 20, mess(98, 0)) = vbYes Then
9200:
            Resume Ret35000
        End If
        varquit = "O"
        Resume Ret35000

    End Function

    ''' <summary>
    ''' Returns the whole content of fname with its lines joined together and no separators between
    ''' them. The file is opened through popen with mode "i" and closed through pclose.
    ''' </summary>
    Public Function storelist(ByVal fname As String) As String

        Dim appele As Short
        Dim kl2 As Short
        Dim vaar As String
        Dim fout As Short
        fout = FreeFile()
        '
        ' - Storing list of currencies.
        '
        storelist = ""

        kl2 = 0

        appele = popen(0, fname, fout, "i", 0, 0)

        vaar = ""

        ' An empty file returns "".
        Do Until EOF(fout)

            vaar = LineInput(fout)
            storelist = storelist & vaar

        Loop

        kl2 = fout

        Call pclose(kl2)

    End Function

    ''' <summary>
    ''' Loads the WSDL file named in Text2 of Feuille12 ("connect" button). Text2 turns green when
    ''' it is read, orange otherwise; saved selections (f12maj) are then replayed by autoelek.
    ''' </summary>
    Public Sub loadwsdl()

        On Error GoTo Trap16

        Dim varrest As Short

        WSDLFile = Trim(feuille12.Text2.Text)
        Call reader_reset()
        If testkit(1) Then Exit Sub

        WReader.Load(WSDLFile, WSMLFile)
        ' wld enables the first button through majframe4. Text1(2) also becomes the endpoint
        ' soaprequest posts to.
        wld = -1
        feuille12.Text2.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
        feuille12.Text1(2).Text = WSDLFile

        ' Replays saved selections when f12maj(3) asks for them, and autoelek works down through
        ' service, port, operation and parts. Otherwise only the buttons are refreshed.
        If f12maj(3) >= 1 Then
            Call autoelek()
        Else
            Call majframe4()
        End If
        Exit Sub

Trap16:
        Call errorplus()
        wld = 0
        feuille12.Text2.BackColor = System.Drawing.ColorTranslator.FromOle(&H4080FF)
        varrest = showmess(0, mess(1203, 0) & q & mess(1249, 0) & q & Err.Description, 16, mess(98, 0))
        Resume Rep16
Rep16:
        Call majframe4()

    End Sub
    ''' <summary>
    ''' Sends the operation chosen in Feuille12 to the address of Text1(2), with the values typed
    ''' in Text1(6) ("name=value" separated by ";"), and shows the answer through treatresult.
    ''' </summary>
    Public Sub soaprequest()

        On Error GoTo Trap9600

        Dim connector As New MSSOAPLib30.HttpConnector30
        Dim serializer As New MSSOAPLib30.SoapSerializer30
        Dim param As String
        Dim posit, varrest As Short

        ' The tag is read first because treatresult uses it, and isitok must find the whole chain
        ' selected before anything is sent.
        Call elekttag()
        Call isitok()
        If itisok = 0 Then
            varrest = showmess(0, mess(1201, 0), 16, "information")
            Exit Sub
        End If

        Call sendrequest()
        '
        ' - Sending a SOAP Message : envelope, header of objHeader, operation and its parameters
        '
        connector.Property("EndPointURL") = Trim(feuille12.Text1(2).Text)
        connector.Connect()
        connector.Property("SoapAction") = soapaktion
        connector.BeginMessage()

        serializer.Init(connector.InputStream)
        serializer.StartEnvelope()
        serializer.StartHeader()
        ' The header handler that sendrequest filled writes the user and password into the
        ' envelope header.
        CType(objHeader, MSSOAPLib30.IHeaderHandler).WriteHeaders(serializer, Nothing)
        serializer.EndHeader()
        serializer.StartBody()
        ' The operation element and every parameter element use ons, the first namespace found by
        ' getnames.
        serializer.StartElement(Trim(feuille12.Text1(5).Text), ons)
        ' Each "name=value" becomes a child element with trimmed name and value.
        ' "Symbol=ABC;Count=2" gives two elements, Symbol with ABC and Count with 2, and entries
        ' without "=" are skipped.
        For Each param In Split(feuille12.Text1(6).Text, ";")
            posit = InStr(param, "=")
            If posit > 0 Then
                serializer.StartElement(Trim(Left(param, posit - 1)), ons)
                serializer.WriteString(Trim(Mid(param, posit + 1)))
                serializer.EndElement()
            End If
        Next
        serializer.EndElement()
        serializer.EndBody()
        serializer.EndEnvelope()
        connector.EndMessage()
        '
        ' - Reading the answer
        '
        reader = New MSSOAPLib30.SoapReader30
        ' The answer stream is parsed before treatresult reads Fault and RpcResult from it.
        reader.Load(connector.OutputStream)
        ' 21 rows by 2 columns. treatresult(1) fills column 1 and stops at row 20.
        ReDim resoaptab(20, 1)
        Call treatresult(1)
        Exit Sub

Trap9600:
        Call errorplus()
        varrest = showmess(0, mess(1249, 0) & q & Err.Description & msgplus, 16, mess(98, 0))

    End Sub

    ''' <summary>
    ''' The currencies proxy, at the address of the settings, with the user and password asked.
    ''' </summary>
    Private Function currencyproxy() As com.xignite.www.XigniteCurrencies

        ' A new proxy on each call, so the header always carries the latest uid2 and pwd2.
        ' askrequest must have run first.
        currencyproxy = New com.xignite.www.XigniteCurrencies
        currencyproxy.HeaderValue = New com.xignite.www.Header
        currencyproxy.HeaderValue.Username = uid2
        currencyproxy.HeaderValue.Password = pwd2

    End Function
    ''' <summary>
    ''' Asks the user name, the password and then the request, each offered with its stored value.
    ''' Sets uid2 and pwd2 and returns the request, or "annul" when a question is cancelled.
    ''' </summary>
    Private Function askrequest(ByVal user As String, ByVal paswd As String, ByVal question As String, ByVal request As String) As String

        Dim ask As Short
        ' The three answers are asked in the order user, password, request. Each one is offered
        ' with its stored value, trimmed.
        Dim answers() As String = {Trim(user), Trim(paswd), Trim(request)}
        Dim questions() As String = {mess(1210, 0), mess(1211, 0), question}

        For ask = 0 To 2
            Call udrzload()
            Texte1 = concatext(1, mess(1212, 0) & q & questions(ask))
            antwort = "n"
            ' intermin and Texte2 preset the answer box with the stored value.
            intermin = answers(ask)
            Texte2 = intermin
            Call evalutext()
            ' Both exits return "annul", so callers test one value. uid2 and pwd2 stay unchanged
            ' in that case.
            If testkit(1) Then Call sortie() : Return "annul"
            If intermed = "annul" Then Return "annul"
            answers(ask) = intermed
        Next

        ' The user and password become current only after all three answers are given.
        uid2 = answers(0)
        pwd2 = answers(1)
        Return answers(2)

    End Function
    ''' <summary>
    ''' Real-time quote ("progrealtime"): user, password and symbol are asked and may be stored
    ''' (majuid 1 and 2), the quote comes from XigniteRealTime.GetRealQuote, fillfields reads it
    ''' and its fields are shown.
    ''' </summary>
    Public Sub progrealtime()

        program = "soapcall"
        modulo = "progrealtime"

        On Error GoTo Trap40000

        Dim xrt As New com.xignite.www.XigniteRealTime
        Dim objext As com.xignite.www.RealTimeQuote
        Dim varrest As Short

        ' askrequest sets uid2 and pwd2. sym2 gets the symbol, or "annul" when a question was
        ' cancelled.
        sym2 = askrequest(quserid.user, quserid.paswd, mess(1213, 0), quserid.symbol)
        If sym2 = "annul" Then Exit Sub
        sym2 = UCase(Trim(sym2))

        ' The choices are offered for storage before the request, so they are kept even if the
        ' quote fails.
        Call majuid(1)
        Call majuid(2)

        xrt.HeaderValue = New com.xignite.www.Header
        xrt.HeaderValue.Username = uid2
        xrt.HeaderValue.Password = pwd2
        ' ECN type Island and the symbol are passed with the flag True. The reply reports success
        ' or failure in Outcome.
        objext = xrt.GetRealQuote(com.xignite.www.ECNTypes.Island, sym2, True)

        If objext.Outcome <> com.xignite.www.OutcomeTypes.Success Then
            varrest = showmess(0, mess(1243, 0) & q & mess(1244, 0) & objext.Message, 16, mess(98, 0))
            Exit Sub
        End If

        ' fillfields must run before quotefields, which reads xrealquote.
        Call fillfields(objext)
        varrest = showmess(0, quotefields(), 64, mess(1233, 0))
        Exit Sub

Trap40000:
        Call errorplus()
        varrest = showmess(0, mess(1249, 0) & q & Err.Description & msgplus, 16, mess(98, 0))

    End Sub
    ''' <summary>
    ''' The fields read by fillfields, one "name = value" a line; refer tells the table of each
    ''' value.
    ''' </summary>
    Public Function quotefields() As String

        Dim nd As Short

        quotefields = ""
        ' Slots 0 to 21, each printed from the array its refer value names and followed by q.
        For nd = 0 To 21
            Select Case xrealquote.refer(nd)
                Case 0
                    quotefields = quotefields & xrealquote.names(nd) & " = " & xrealquote.stritem(nd) & q
                Case 1
                    quotefields = quotefields & xrealquote.names(nd) & " = " & xrealquote.intitem(nd) & q
                Case 2
                    quotefields = quotefields & xrealquote.names(nd) & " = " & xrealquote.dblitem(nd) & q
            End Select
        Next nd

    End Function
    ''' <summary>
    ''' Real-time currencies ("progcurrencies"): user, password and "from X to Y" are asked, the
    ''' rate comes from crossrate, the choices may be stored (majuid 3 and 4), and the list of
    ''' currencies is written by listcurrencies to xcurrencies.lst and parsed by parselist.
    ''' </summary>
    Public Sub progcurrencies()

        program = "soapcall"
        modulo = "progcurrencies"

        On Error GoTo Trap41000

        Dim devstr As String
        Dim cross As com.xignite.www.CrossRate
        Dim varrest As Short
        Dim message As String

        If langue = "F" Then
            message = "Veuillez entrer les devises sous la forme : from EUR to USD"
        Else
            message = "Please enter the currencies as : from EUR to USD"
        End If
Rep41000:
        ' The stored codes prefill the answer as "from X to Y". After a bad entry the prompt
        ' starts again here.
        devstr = askrequest(cuserid.user, cuserid.paswd, message, "from " & Trim(cuserid.fromdev) & " to " & Trim(cuserid.todev))
        If devstr = "annul" Then Exit Sub

        ' crossrate returns Nothing when the text does not parse or a code is unknown. The user
        ' may then try again.
        cross = crossrate(devstr)
        If cross Is Nothing Then
            ' A yes/no question: yes repeats the whole question sequence, no leaves.
            If showmess(1, mess(1243, 0) & q & mess(1244, 0) & devstr, 36, mess(98, 0)) = vbYes Then GoTo Rep41000
            Exit Sub
        End If

        ' The codes are offered for storage only once they parsed and are known.
        Call majuid(3)
        Call majuid(4)

        If cross.Outcome <> com.xignite.www.OutcomeTypes.Success Then
            varrest = showmess(0, mess(1243, 0) & q & mess(1244, 0) & cross.Message, 16, mess(98, 0))
            Exit Sub
        End If

        varrest = showmess(0, "1 " & dev12 & " = " & cross.Rate & " " & dev22 & q & cross.Date & " " & cross.Time, 64, "information")
        '
        ' - List of currencies
        '
        Call parselist(listcurrencies())
        Exit Sub

Trap41000:
        Call errorplus()
        varrest = showmess(0, mess(1249, 0) & q & Err.Description & msgplus, 16, mess(98, 0))

    End Sub
    ''' <summary>
    ''' Splits "from X to Y" with parsecur (into dev12 and dev22) and asks the rate of X in Y from
    ''' XigniteCurrencies.GetRealTimeCrossRate. Returns Nothing, without a request, when the text
    ''' does not parse or names a code the proxy does not know.
    ''' </summary>
    Public Function crossrate(ByVal devstr As String) As com.xignite.www.CrossRate

        Dim currencies As System.Type = GetType(com.xignite.www.Currencies)

        ' Enum.IsDefined matches the names exactly, which is why parsecur upper-cases them. And
        ' evaluates both tests, and a failed parse skips both through OrElse.
        If parsecur(devstr, dev12, dev22) = 0 OrElse Not ([Enum].IsDefined(currencies, dev12) And [Enum].IsDefined(currencies, dev22)) Then
            Return Nothing
        End If
        ' Both codes are converted to the proxy's currency enum for the request.
        Return currencyproxy().GetRealTimeCrossRate([Enum].Parse(currencies, dev12), [Enum].Parse(currencies, dev22))

    End Function
End Module
