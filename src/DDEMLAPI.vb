Option Strict Off
Option Explicit On
Module DDEMLAPI
	'*****************************************************************************
	' SOMMAIRE
	'
	' Déclarations API pour DDEML dans l'unité API_DDE11
	'
	'*****************************************************************************
	
	
	'Déclaration de la structure SECURITY_QUALITY_OF_SERVICE:
	'Requise pour la déclaration de la structure CONVCONTEXT
	Public Structure SECURITY_QUALITY_OF_SERVICE
		''' <summary>
		''' The four fields total 4+2+2+4 = 12 bytes, which is where the recommended Length comes
		''' from.
		''' </summary>
		Dim Length As Integer 'Recommended value: 12
		Dim Impersonationlevel As Short 'Recommended value: 2
		Dim ContextTrackingMode As Short 'Recommended value: 0
		Dim EffectiveOnly As Integer 'Recommended value: False
	End Structure
	
	'Déclaration de la structure CONVCONTEXT:
	'Utilisée par DdeConnect
	Public Structure CONVCONTEXT
		Dim cb As Integer
		Dim wFlags As Integer
		Dim wCountryID As Integer
		Dim iCodePage As Integer
		Dim dwLangID As Integer
		Dim dwSecurity As Integer
		Dim qos As SECURITY_QUALITY_OF_SERVICE
	End Structure
	
	'Déclaration de la structure CONVINFO:
	'Utilisée par DdeQueryConvInfo
	Public Structure CONVINFO
		''' <summary>
		''' DdeQueryConvInfo reads cb to learn the size of this structure, so cb must be set before
		''' the call.
		''' </summary>
		Dim cb As Integer 'Size of the conversation information structure.
		Dim hUser As Integer 'User data
		Dim hConvPartner As Integer 'Conversation partners handle
		Dim hszSvcPartner As Integer 'Service-name string handle of the conversation partner
		Dim hszServiceReq As Integer 'Requested service-name string handle
		Dim hszTopic As Integer 'Topic-name string handle
		Dim hszItem As Integer 'Item-name string handle
		Dim wFmt As Integer 'Clipboard data format
		Dim wType As Integer 'Conversation type
		Dim wStatus As Integer
		Dim wConvst As Integer
		Dim wLastError As Integer 'Last error
		Dim hConvList As Integer 'Conversation list
		Dim ConvCtxt As CONVCONTEXT 'Conversation context
		Dim hwnd As Integer 'Window handle of the conversation
		Dim hwndPartner As Integer 'Window handle of the partner conversation
	End Structure
	
	'Déclaration des variables d'état de la DDEML
	'g_xxxxxx :=> preceded by g_ means GlobalVariables,
	'lxxxxxx :=> preceded by l means a long,
	'sxxxxxx :=> preceded by s means a string,
	'cxxxxxx :=> preceded by c means a class
	Public g_lInstID As Integer 'DDEML instance identifier
	Public g_hService As Integer 'Server-application and server-service-name handle
	Public g_hService2 As Integer 'Client-service-name handle
	Public g_hTopic As Integer 'Server-application and topic-name handle
	Public g_hTopic2 As Integer 'Client-topic-name handle
	Public g_hItem As Integer 'Item name handle
	Public g_hDDEConv As Integer 'Handle of current DDE conversation
	Public g_hDDEConvList As Integer 'Handle of the list of current DDE conversations
	Public g_hDDEPrevConv As Integer 'Handle of previous current DDE conversations
	Public g_aryConvID() As Integer 'ID of current DDE conversation
	
	
	'Déclaration des variables API vbDDE.DDE dans l'unité API_DDE11
	'Generale
	Public Const MAGIC_NUMBER As Short = 3
	
	'Declaration de la fonction de Callback de la DDEML:
	Public Delegate Function DDECallbackfunc(ByVal uType As Integer, ByVal uFmt As Integer, ByVal hConv As Integer, ByVal hszString1 As Integer, ByVal hszString2 As Integer, ByVal hData As Integer, ByVal dwData1 As Integer, ByVal dwData2 As Integer) As Integer
	
	'Déclaration des codes d'erreur pour la DDEML
	Public Const DMLERR_NO_ERROR As Short = 0 'No error.
	Public Const DMLERR_ADVACKTIMEOUT As Short = &H4000 'A request for a synchronous advise transaction has timed out.
	Public Const DMLERR_BUSY As Short = &H4001 'The response to the transaction caused the DDE_FBUSY bit to be set.
	Public Const DMLERR_DATAACKTIMEOUT As Short = &H4002 'A request for a synchronous data transaction has timed out.
	Public Const DMLERR_DLL_NOT_INITIALIZED As Short = &H4003 'A DDE function was called without first calling the DdeInitialize function, or an invalid instance identifier is passed to a DDE function. 
	Public Const DMLERR_DLL_USAGE As Short = &H4004 'An application is using a DDEML function improperly.
	Public Const DMLERR_EXECACKTIMEOUT As Short = &H4005 'A request for a synchronous execute transaction has timed out.
	Public Const DMLERR_INVALIDPARAMETER As Short = &H4006 'A parameter failed validation. 
	Public Const DMLERR_LOW_MEMORY As Short = &H4007 'A DDE function was unable to allocate sufficient memory to perform the requested operation.
	Public Const DMLERR_MEMORY_ERROR As Short = &H4008 'A memory error has occurred.
	Public Const DMLERR_NOTPROCESSED As Short = &H4009 'A request other than XTYP_ADVSTOP has been ignored because the client previously requested an XTYP_ADVSTOP for the same conversation and data item. 
	Public Const DMLERR_NO_CONV_ESTABLISHED As Short = &H400A 'A client's attempt to establish a conversation has failed.
	Public Const DMLERR_POKEACKTIMEOUT As Short = &H400B 'A request for a synchronous poke transaction has timed out.
	Public Const DMLERR_POSTMSG_FAILED As Short = &H400C 'An internal call to the PostMessage function has failed.
	Public Const DMLERR_REENTRANCY As Short = &H400D 'An application other than the server instance tried to initialize a server or wild connect. 
	Public Const DMLERR_SERVER_DIED As Short = &H400E 'A server-side transaction was attempted on a conversation that was terminated by the client, or the server terminated before the transaction was completed.
	Public Const DMLERR_SYS_ERROR As Short = &H400F 'An internal error (not listed above) has occurred in the DDEML.
	Public Const DMLERR_UNADVACKTIMEOUT As Short = &H4010 'A request to end an advise transaction has timed out.
	Public Const DMLERR_UNFOUND_QUEUE_ID As Short = &H4011 'An invalid transaction identifier was passed to a DDE function.
	
	
	'Déclaration des codes Xtyp:
	Public Const XCLASS_BOOL As Short = &H1000S
	Public Const XCLASS_DATA As Short = &H2000S
	Public Const XCLASS_FLAGS As Short = &H4000S
	''' <summary>
	''' This is declared as Integer because &amp;H8000 would be negative (-32768) as a Short. Every
	''' XTYP value built from it must also be Integer: XTYP_ADVSTOP is &amp;H8040.
	''' </summary>
	Public Const XCLASS_NOTIFICATION As Integer = &H8000
	
	Public Const XTYPF_NOBLOCK As Short = &H2S 'CBR_BLOCK is not the default
	
	''' <summary>
	''' Flag bits are combined with Or. XTYP_ADVDATA is &amp;H4010, XTYP_ADVREQ is &amp;H2022 and
	''' XTYP_CONNECT is &amp;H1062.
	''' </summary>
	Public Const XTYP_ADVDATA As Short = (&H10S Or XCLASS_FLAGS)
	Public Const XTYP_ADVREQ As Short = (&H20S Or XCLASS_DATA Or XTYPF_NOBLOCK)
	Public Const XTYP_ADVSTART As Short = (&H30S Or XCLASS_BOOL)
	Public Const XTYP_ADVSTOP As Integer = (&H40 Or XCLASS_NOTIFICATION)
	Public Const XTYP_CONNECT As Short = (&H60S Or XCLASS_BOOL Or XTYPF_NOBLOCK)
	Public Const XTYP_CONNECT_CONFIRM As Integer = (&H70 Or XCLASS_NOTIFICATION Or XTYPF_NOBLOCK)
	Public Const XTYP_DISCONNECT As Integer = (&HC0 Or XCLASS_NOTIFICATION Or XTYPF_NOBLOCK)
	Public Const XTYP_ERROR As Integer = (&H0 Or XCLASS_NOTIFICATION Or XTYPF_NOBLOCK)
	Public Const XTYP_EXECUTE As Short = (&H50S Or XCLASS_FLAGS)
	''' <summary>
	''' Masking a transaction type leaves its low code. For example, &amp;H4010 And &amp;HF0 gives
	''' &amp;H10, and shifting that right by XTYP_SHIFT gives 1.
	''' </summary>
	Public Const XTYP_MASK As Short = &HF0S 'To get xactions only
	Public Const XTYP_MONITOR As Integer = (&HF0 Or XCLASS_NOTIFICATION Or XTYPF_NOBLOCK)
	
	Public Const XTYP_POKE As Short = (&H90S Or XCLASS_FLAGS)
	Public Const XTYP_REGISTER As Integer = (&HA0 Or XCLASS_NOTIFICATION Or XTYPF_NOBLOCK)
	
	Public Const XTYP_REQUEST As Short = (&HB0S Or XCLASS_DATA)
	
	'Declaration de la Constante XTYP_SHIFT:
	Public Const XTYP_SHIFT As Short = &H4S 'shift value for XTYP_0000
	
	Public Const XTYP_UNREGISTER As Integer = (&HD0 Or XCLASS_NOTIFICATION Or XTYPF_NOBLOCK)
	Public Const XTYP_WILDCONNECT As Short = (&HE0S Or XCLASS_DATA Or XTYPF_NOBLOCK)
	Public Const XTYP_XACT_COMPLETE As Integer = (&H80 Or XCLASS_NOTIFICATION)
	
	
	'Déclaration des codes ClipBoardFormat:
	Public Const CP_WINUNICODE As Short = 1200 'Windows, Unicode
	Public Const CP_WINANSI As Short = 1004S 'A constant used to specify the ANSI code page
	Public Const CF_TEXT As Short = 1S 'Text format
	
	
	'Déclaration des codes InitPeil:
	Public Const CBF_SKIP_ALLNOTIFICATIONS As Integer = &H3C0000 'Suppress all callbacks
	Public Const APPCLASS_MONITOR As Short = &H1S 'Initializes the application as a monitor.
	
	
	'Déclaration des codes Filtres de Surveillance:
	Public Const APPCMD_CLIENTONLY As Short = &H10S 'No incoming client transactions are monitored.
	''' <summary>
	''' Each monitor flag is a separate bit, so flags can be combined with Or into one filter.
	''' </summary>
	Public Const MF_CALLBACKS As Integer = &H8000000 'Monitor flag. Monitors all callback traffic.
	Public Const MF_CONV As Integer = &H40000000 'Monitor flag. Monitors the connecting and disconnecting of conversations.
	Public Const MF_ERRORS As Integer = &H10000000 'Monitor flag. Monitors errors.
	Public Const MF_HSZ_INFO As Integer = &H1000000 'Monitor flag. Monitors string handle creation, duplication, and deletion.
	Public Const MF_LINKS As Integer = &H20000000 'Monitor flag. Monitors advise loops.
	Public Const MF_POSTMSGS As Integer = &H4000000 'Monitor flag. Monitors posted messages
	Public Const MF_SENDMSGS As Integer = &H2000000 'Monitor flag. Monitors sent messages.
	
	
	'Déclaration des codes Timeout et Acknowlede Flags:
	Public Const TIMEOUT_ASYNC As Integer = &HFFFF 'Constant that indicates asynchronous transaction
	Public Const QID_SYNC As Integer = &HFFFF 'Constant that indicates synchronous transaction
	''' <summary>
	''' This is declared as Integer so that &amp;H8000 stays positive (32768).
	''' </summary>
	Public Const DDE_FACK As Integer = &H8000 'DDE acknowledgement flag.
	Public Const DDE_FBUSY As Integer = &H4000 'DDE busy flag.
	Public Const DDE_FNOTPROCESSED As Short = &H0S 'DDE not processed flag
	
	
	'Déclaration des codes CommandFilter:
	Public Const EC_ENABLEALL As Short = &H0S
	
	'Variables Globales
	Public pcc As CONVCONTEXT
	Public myqos As SECURITY_QUALITY_OF_SERVICE
	
	
	 
	''' <summary>
	''' g_lInstID must hold 0 before the first call and receives the instance ID. Every later DDEML
	''' call passes that ID back.
	''' </summary>
	Public Function DdeInitialize(ByRef pidInst As Integer, ByVal pfnCallback As DDECallbackfunc, ByVal afCmd As Integer, ByVal ulRes As Integer) As Short
		Return Ddeml.DdeInitialize(pidInst, pfnCallback, afCmd, ulRes) : End Function
	Public Declare Function DdeUninitialize Lib "user32" (ByVal idInst As Integer) As Integer
	Public Function DdeConnect(ByVal idInst As Integer, ByVal hszService As Integer, ByVal hszTopic As Integer, ByRef pcc As CONVCONTEXT) As Integer
		Return Ddeml.DdeConnect(idInst, hszService, hszTopic) : End Function
	Public Function DdeDisconnect(ByVal hConv As Integer) As Integer
		Return Ddeml.DdeDisconnect(hConv) : End Function
	''' <summary>
	''' The ANSI entry point is used, matching the CP_WINANSI code page passed with every handle.
	''' </summary>
	Public Function DdeCreateStringHandle(ByVal idInst As Integer, ByVal psz As String, ByVal iCodePage As Integer) As Integer
		Return Ddeml.DdeCreateStringHandle(idInst, psz, iCodePage) : End Function
	Public Function DdeFreeStringHandle(ByVal idInst As Integer, ByVal hsz As Integer) As Integer
		Return Ddeml.DdeFreeStringHandle(idInst, hsz) : End Function
	
	'Déclaration de la Fonction DdeClientTransaction:
	Public Function DdeClientTransaction(ByVal pData As String, ByVal cbData As Integer, ByVal hConv As Integer, ByVal hszItem As Integer, ByVal wFmt As Integer, ByVal wType As Integer, ByVal dwTimeout As Integer, ByRef pdwResult As Integer) As Integer
		Return Ddeml.DdeClientTransaction(pData, cbData, hConv, hszItem, wFmt, wType, dwTimeout, pdwResult) : End Function
	
	'Declaration de la Fonction DdeGetData:
	Public Function DdeGetData(ByVal hData As Integer, ByRef pDst As String, ByVal cbMax As Integer, ByVal cbOff As Integer) As Integer
		Return Ddeml.DdeGetData(hData, pDst, cbMax, cbOff) : End Function
	
	'Declaration des Fonctions DdeQueryConvInfo et DdeQueryNextServer:
	Public Declare Function DdeQueryConvInfo Lib "user32" (ByVal hConv As Integer, ByVal idTransaction As Integer, ByRef pConvInfo As CONVINFO) As Integer
	Public Declare Function DdeQueryNextServer Lib "user32" (ByVal hConvList As Integer, ByVal hConvPrev As Integer) As Integer
	
	'Declaration des Fonctions DdeConnectList et DdeDisconnectList:
	Public Declare Function DdeConnectList Lib "user32" (ByVal idInst As Integer, ByVal hszService As Integer, ByVal hszTopic As Integer, ByVal hConvList As Integer, ByRef pcc As CONVCONTEXT) As Integer
	Public Declare Function DdeDisconnectList Lib "user32" (ByVal hConvList As Integer) As Integer
	
	'Declaration de la Fonction DdeQueryString:
	Public Declare Function DdeQueryString Lib "user32" Alias "DdeQueryStringA" (ByVal idInst As Integer, ByVal hsz As Integer, ByVal psz As String, ByVal cchMax As Integer, ByVal iCodePage As Integer) As Integer
	
	'Declaration de la Fonction DdeFreeDataHandle:
	Public Function DdeFreeDataHandle(ByVal hData As Integer) As Integer
		Return Ddeml.DdeFreeDataHandle(hData) : End Function
	
	'Declaration de la Fonction DdeGetLastError:
	Public Function DdeGetLastError(ByVal idInst As Integer) As Integer
		Return Ddeml.DdeGetLastError(idInst) : End Function
	
	'Declaration de la Fonction DdeEnableCallback:
	Public Declare Function DdeEnableCallback Lib "user32" (ByVal idInst As Integer, ByVal hConv As Integer, ByVal wCmd As Integer) As Integer
	
	''' <summary>
	''' The delegate is kept in a module-level field so that it stays reachable for the life of the
	''' program. A callback handed to DdeInitialize must not be garbage-collected while DDEML can
	''' still call it.
	''' </summary>
	Public mycallbackfunc As DDECallbackfunc = AddressOf DDECallback

	'Déclaration de la Fonction de Callback:
	Public Function DDECallback(ByVal uType As Integer, ByVal uFmt As Integer, ByVal hConv As Integer, ByVal hszString1 As Integer, ByVal hszString2 As Integer, ByVal hData As Integer, ByVal dwData1 As Integer, ByVal dwData2 As Integer) As Integer
		
		Dim dwDataSize As Integer
		Dim sData As String
		Dim sItem As String
		
		Select Case uType
			Case XTYP_ADVDATA 'Send data back to the client as an advise transaction.
				' Passing vbNullString with a length of 0 only asks for the size of the data
				' block. Nothing is copied until the next call.
				dwDataSize = DdeGetData(hData, vbNullString, 0, 0)
				If dwDataSize > 0 Then
					' The buffer matches the size DdeGetData reports, and the second call copies
					' at most Len(sData) bytes. The trailing null and line end are then removed.
					sData = New String(vbNullChar, dwDataSize)
					'Récupère les données de la DDEML
					dwDataSize = DdeGetData(hData, sData, Len(sData), 0)
					sData = sData.TrimEnd(vbNullChar, vbCr, vbLf)
					
					' The text box shows the copied data and is replaced on each advise update.
					My.Forms.Feuille9.Texte1.Text = sData
				End If
			Case XTYP_ADVSTART 'Start an advise loop between a server and client.
			Case XTYP_ADVSTOP 'End an advise loop between a server and client for a particular item.
			Case XTYP_CONNECT 'Indicates the establishment of a conversation between a client and server.
			Case XTYP_CONNECT_CONFIRM 'Use XTYP_CONNECT_CONFIRM to notify the server-application instance of new conversations. 
			Case XTYP_DISCONNECT 'Use XTYP_DISCONNECT to notify both partners in a conversation termination of a client-server conversation.
			Case XTYP_ERROR 'Indicates an internal DDEML error condition. Transaction results may be lost.
			Case XTYP_EXECUTE 'Indicate that a client has sent a request to execute an (out-of-process) command to the server of a conversation.
			Case XTYP_MASK 'Used internally for validation
			Case XTYP_MONITOR 'Allow an Application instance initialized for monitoring to monitor DDE conversations.
			Case XTYP_POKE 'Use XTYP_POKE to send unsolicited data from a client to a server.
			Case XTYP_REGISTER 'Notifies other applications of a service provided by this instance of the application (initialize as a server).
				' For XTYP_REGISTER, hszString2 is the instance-specific service name of the
				' registering server.
				g_hService2 = hszString2
				dwDataSize = DdeQueryString(g_lInstID, hszString2, vbNullString, 0, CP_WINANSI)
				' DdeQueryString reports the length without the terminating null. The buffer gets
				' exactly that many characters, and cchMax gets one more: for "ABC" the length is
				' 3, the buffer is 3 characters and cchMax is 4.
				sItem = Space(dwDataSize)
				DdeQueryString(g_lInstID, hszString2, sItem, dwDataSize + 1, CP_WINANSI)
				sItem = UCase(sItem)
			Case XTYP_REQUEST
			Case XTYP_SHIFT
			Case XTYP_UNREGISTER 'Notifies other applications that a service provided by this instance of the application is no longer available.
			Case XTYP_WILDCONNECT 'Between.a client and server to determine the list of available servers.
			Case XTYP_XACT_COMPLETE 'Notifies a client instance that a transaction initiated with either a client or server transaction has been completed and reports the success or failure of the transaction.
		End Select
		'SuccessCode
		DDECallback = If(uType = XTYP_ADVDATA, DDE_FACK, 0)
		
	End Function
	
	'Checks all necessary data to proceed with a transaction.
	Public Function CheckData(ByRef sCommand As String) As Boolean
		' The sCommand argument is not read. An unknown or empty command, or a missing field,
		' leaves the default of False.
		Select Case LIENZ.ddecommand
			Case "Execute"
				' Execute needs only a service and a topic. Poke, Request and Advise also need an
				' item.
				If LIENZ.ddeservice <> "" And LIENZ.ddetopic <> "" Then
					CheckData = True
				End If
			Case "Poke", "Request", "Advise"
				If LIENZ.ddeservice <> "" And LIENZ.ddetopic <> "" And LIENZ.ddeitem <> "" Then
					CheckData = True
				End If
		End Select
	End Function
	
	'Traduit un code d'erreur en message
	Public Sub TranslateError()
		' DDEML clears the last error when it is read. This must be called once, straight after
		' the failing call, before any other DDEML call.
		Select Case DdeGetLastError(g_lInstID)
			
			Case DMLERR_NO_ERROR 'No error.
			Case DMLERR_ADVACKTIMEOUT 'A request for a synchronous advise transaction has timed out.
			Case DMLERR_BUSY 'The response to the transaction caused the DDE_FBUSY bit to be set.
			Case DMLERR_DATAACKTIMEOUT 'A request for a synchronous data transaction has timed out.
			Case DMLERR_DLL_NOT_INITIALIZED 'A DDE function was called without first calling the DdeInitialize function, or an invalid instance identifier is passed to a DDE function. 
			Case DMLERR_DLL_USAGE 'An application is using a DDEML function improperly.
			Case DMLERR_EXECACKTIMEOUT 'A request for a synchronous execute transaction has timed out.
			Case DMLERR_INVALIDPARAMETER 'A parameter failed validation. 
			Case DMLERR_LOW_MEMORY 'A DDE function was unable to allocate sufficient memory to perform the requested operation.
			Case DMLERR_MEMORY_ERROR 'A memory error has occurred.
			Case DMLERR_NOTPROCESSED 'A request other than XTYP_ADVSTOP has been ignored because the client previously requested an XTYP_ADVSTOP for the same conversation and data item. 
			Case DMLERR_NO_CONV_ESTABLISHED 'A client's attempt to establish a conversation has failed.
			Case DMLERR_POKEACKTIMEOUT 'A request for a synchronous poke transaction has timed out.
			Case DMLERR_POSTMSG_FAILED 'An internal call to the PostMessage function has failed.
			Case DMLERR_REENTRANCY 'An application other than the server instance tried to initialize a server or wild connect. 
			Case DMLERR_SERVER_DIED 'A server-side transaction was attempted on a conversation that was terminated by the client, or the server terminated before the transaction was completed.
			Case DMLERR_SYS_ERROR 'An internal error (not listed above) has occurred in the DDEML.
			Case DMLERR_UNADVACKTIMEOUT 'A request to end an advise transaction has timed out.
			Case DMLERR_UNFOUND_QUEUE_ID 'An invalid transaction identifier was passed to a DDE function.
		End Select
	End Sub
	
	'Etablit une connexion vers un autre serveur
	Public Function DDE_Connect() As Integer
		Dim cc As CONVCONTEXT 'Conversation context
		
		' This is the same value as CP_WINANSI, the code page used for every string handle in this
		' module.
		cc.iCodePage = 1004
		' Len of the structure counts its fields. That is six Integers plus the 12-byte
		' quality-of-service block, so 36 bytes. DdeConnect reads cb to know the size it was
		' given.
		cc.cb = Len(cc)
		DDE_Connect = 0
		
		' This needs g_hService and g_hTopic created first. It returns 0 when no conversation
		' could be established.
		DDE_Connect = DdeConnect(g_lInstID, g_hService, g_hTopic, cc)
		If DDE_Connect <> 0 Then
			'Successful.
		Else
			'Need to find the cause of the failure.
			Call TranslateError()
		End If
	End Function
	
	'Termine toutes les connexions en cours
	Public Sub DDE_Disconnect()
		Dim dwResult As Integer
		
		If g_hDDEConv Then
			dwResult = DdeDisconnect(g_hDDEConv)
			If dwResult Then
				'Successful
			Else
				Call TranslateError()
			End If
			' The conversation handle is cleared even if DdeDisconnect failed, so the next
			' DDE_StartAdvise opens a new conversation.
			g_hDDEConv = 0
		End If
	End Sub
	
	'Démarre un nouveau Advise sur une connexion DDE
	Public Sub DDE_StartAdvise()
		Dim lTemp As Integer
		Dim dwResult As Integer
		
		Call DDE_CreateStringHandles(LIENZ.ddeservice, LIENZ.ddetopic, LIENZ.ddeitem)
		
		' An existing conversation is reused. Changes to LIENZ.ddeservice or LIENZ.ddetopic have
		' no effect until DDE_Disconnect clears g_hDDEConv.
		If g_hDDEConv = 0 Then
			g_hDDEConv = DDE_Connect()
		End If
		
		If g_hDDEConv Then 'Connection successful. Parse data into DDEML
			' This is a synchronous advise start with a 2000 ms timeout for CF_TEXT data.
			' DDE_StopAdvise uses LIENZ.ddetimeout instead.
			dwResult = DdeClientTransaction(0, 0, g_hDDEConv, g_hItem, CF_TEXT, XTYP_ADVSTART, 2000, lTemp)
			If dwResult Then
				'Successful
			Else
				'Need to find the cause of the failure.
			End If
		End If
		
		' The string handles live only for the length of one transaction and are released on every
		' path.
		DDE_FreeStringHandles()
		
	End Sub
	
	'Termine tous les Advises sur une connection DDE
	Public Sub DDE_StopAdvise()
		Dim lTemp As Integer
		Dim dwResult As Integer
		
		Call DDE_CreateStringHandles(LIENZ.ddeservice, LIENZ.ddetopic, LIENZ.ddeitem)
		
		' No conversation is opened here. With none open, the string handles are still created and
		' then freed, and nothing is sent.
		If g_hDDEConv Then
			dwResult = DdeClientTransaction(0, 0, g_hDDEConv, g_hItem, CF_TEXT, XTYP_ADVSTOP, LIENZ.ddetimeout, lTemp)
			If dwResult Then
				'Successful
			Else
			End If
		End If
		
		DDE_FreeStringHandles()
		
	End Sub
	
	'Crées les chaines d'identification de service, topic et item
	Public Sub DDE_CreateStringHandles(ByRef sTheService As String, ByRef sTheTopic As String, Optional ByRef sTheItem As String = "")
		' These assignments overwrite the previous handles. Each call must be paired with
		' DDE_FreeStringHandles, or the earlier handles are never freed.
		g_hService = DdeCreateStringHandle(g_lInstID, sTheService, CP_WINANSI)
		g_hTopic = DdeCreateStringHandle(g_lInstID, sTheTopic, CP_WINANSI)
		
		' The handle text comes from LIENZ.ddeitem. The parameter only decides whether an item
		' handle is made, and an empty item leaves g_hItem as it was.
		If sTheItem <> "" Then
			g_hItem = DdeCreateStringHandle(g_lInstID, LIENZ.ddeitem, CP_WINANSI)
		End If
	End Sub
	
	'Crées la chaine d'identification d'Item
	Public Sub DDE_CreateItemHandle(ByRef sTheItem As String)
		' The handle is built from LIENZ.ddeitem, not from the argument.
		g_hItem = DdeCreateStringHandle(g_lInstID, LIENZ.ddeitem, CP_WINANSI)
	End Sub
	
	'Libère la mémoire allouée à l'identification du service et du topic
	Public Sub DDE_FreeStringHandles()
		' The topic handle is freed only when a service handle exists, because
		' DDE_CreateStringHandles always creates the two together.
		If g_hService Then
			DdeFreeStringHandle(g_lInstID, g_hService)
			DdeFreeStringHandle(g_lInstID, g_hTopic)
		End If
		If g_hItem Then
			DdeFreeStringHandle(g_lInstID, g_hItem)
		End If
		' The handles are zeroed so that later nonzero tests see no handle and the same handle is
		' never freed twice.
		g_hService = 0
		g_hTopic = 0
		g_hItem = 0
	End Sub
	
	'Libère la mémoire allouée à l'identification d'Item
	Public Sub DDE_FreeItemHandle()
		If g_hItem Then
			DdeFreeStringHandle(g_lInstID, g_hItem)
		End If
		' The handle is zeroed even when none was held, so g_hItem is always 0 after this call.
		g_hItem = 0
	End Sub
End Module
