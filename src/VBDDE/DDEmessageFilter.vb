' Intercepts Windows DDE messages in the application message loop for one window and raises one
' .NET event per DDE message kind. PreFilterMessage picks a handler by message number. Each
' handler splits the packed lParam into atoms and global memory handles, turns the atoms into
' strings through GetAtomString, and copies any header structure out of the locked block. It then
' raises its event, and unlocks and frees the lParam only after the handlers return. Pointers
' passed to Data, Poke and Execute handlers are therefore valid only while the handler runs.
' Returning True from a handler tells Windows Forms the message was consumed.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Windows.Forms.DataFormats

Namespace VBDDE
Friend Class DDEmessageFilter
    Implements IMessageFilter

    ''' <summary>
    ''' Window whose DDE messages this filter accepts; PreFilterMessage compares each message's
    ''' target handle against it.
    ''' </summary>
    Public hWnd As IntPtr
    ''' <summary>
    ''' Returns Nothing for the null atom or when the lookup fails. Otherwise it fills a
    ''' 514-character buffer and trims it to the length GlobalGetAtomName returns, so a 5-character
    ''' name yields a 5-character string.
    ''' </summary>
    Private Function GetAtomString(ByVal Atom As Short) As String
        If Atom = 0 Then
            Return Nothing
        Else
            Dim nSize As Integer = 514
            Dim Str As String = New String(ChrW(0), nSize)
            nSize = GlobalGetAtomName(Atom, Str, nSize)
            If nSize = 0 Then
                Trace.WriteLine("GetAtomString failed with DLL error number " & CStr(Err.LastDllError))
                Return Nothing
            End If
            Return Str.Substring(0, nSize)
        End If
    End Function

    ''' <summary>
    ''' For an initiate message, the low word of lParam holds the application atom and the high word
    ''' the topic atom. A zero atom reaches the event as Nothing.
    ''' </summary>
    Protected Overridable Function OnInitiate(ByRef m As Message) As Boolean
        Dim App As Short
        Dim Topic As Short
        UnpackDDElParam(m.Msg, m.LParam, App, Topic)
        Dim str As String = GetAtomString(Topic)
        Dim Application As String = GetAtomString(App)
        RaiseEvent Initiate(m.WParam, Application, str)
        FreeDDElParam(m.Msg, m.LParam)
        Return True

    End Function

    Protected Overridable Function OnTerminate(ByRef m As Message) As Boolean
        RaiseEvent Terminate(m.WParam)
        FreeDDElParam(m.Msg, m.LParam)
        Return True
    End Function

    ''' <summary>
    ''' Copies the DDEADVISE header out of the locked block before unlocking it, so the event
    ''' argument stays valid after the handler returns.
    ''' </summary>
    Protected Overridable Function OnAdvise(ByRef m As Message) As Boolean
        Dim Advise As DDEADVISE
        Dim Item As Short
        Dim Params As IntPtr
        UnpackDDElParam(m.Msg, m.LParam, Params, Item)
        Dim str As String = GetAtomString(Item)
        Advise = CType(Marshal.PtrToStructure(GlobalLock(Params), Advise.GetType), DDEADVISE)
        RaiseEvent Advise(m.WParam, str, Advise)
        GlobalUnlock(Params)
        FreeDDElParam(m.Msg, m.LParam)
        Return True
    End Function

    Protected Overridable Function OnUnAdvise(ByRef m As Message) As Boolean
        Dim cfFormat As Short
        Dim Item As Short
        UnpackDDElParam(m.Msg, m.LParam, cfFormat, Item)
        ' The mask stops sign extension, so a registered format number stored as Short -1 (&HFFFF)
        ' is looked up as 65535.
        Dim Format As DataFormats.Format = GetFormat(CInt(cfFormat) And &HFFFF)
        Dim str As String = GetAtomString(Item)
        RaiseEvent UnAdvise(m.WParam, str, Format)
        FreeDDElParam(m.Msg, m.LParam)
        Return True
    End Function
    Public Delegate Sub InitACKEventHandler(ByVal hWnd As IntPtr, ByVal App As String, ByVal Topic As String)
    ''' <summary>
    ''' Simplified acknowledgement result passed to ACK handlers.
    ''' </summary>
    Public Enum ACKTYPES As Integer
        OK = 0
        Busy = 1
        NACK = 2
    End Enum
    Public Event InitACK As InitACKEventHandler
    Protected Overridable Function OnAck(ByRef m As Message) As Boolean
        ' An acknowledgement that arrives through a sent message is the reply to an initiate. Its
        ' lParam carries the application and topic atoms directly rather than a packed handle.
        If InSendMessage() Then
            'InitiateACK does not have a ACK reponse
            Dim Topic As Short
            Dim App As Short
            SplitInt(m.LParam.ToInt32, App, Topic)
            Dim strTopic As String = GetAtomString(Topic)
            Dim strApp As String = GetAtomString(App)
            RaiseEvent InitACK(m.WParam, strApp, strTopic)
        Else
            Dim Item As Short
            Dim Params As IntPtr
            UnpackDDElParam(m.Msg, m.LParam, Params, Item)
            Dim str As String = GetAtomString(Item)
            Dim Ack As DDEACK = CType(Marshal.PtrToStructure(GlobalLock(Params), Ack.GetType), DDEACK)
            ' fAck takes precedence over fBusy; when neither flag is set the result stays NACK.
            Dim Response As ACKTYPES = ACKTYPES.NACK
            If Ack.fAck Then
                Response = ACKTYPES.OK
            ElseIf Ack.fBusy Then
                Response = ACKTYPES.Busy
            End If
            RaiseEvent ACK(m.WParam, str, Response, CByte(Ack.bAppReturnCode))
            GlobalUnlock(Params)
            ' Deletes the item atom carried by the acknowledgement once its name has been read.
            GlobalDeleteAtom(Item)
            FreeDDElParam(m.Msg, m.LParam)
        End If
        Return True
    End Function

    Protected Overridable Function OnData(ByRef m As Message) As Boolean
        Dim Item As Short
        Dim Params As IntPtr
        Dim lParam As IntPtr
        Dim data As DDEDATA
        Dim bAppReleases As Boolean
        ' The Finally block unlocks and frees the message parameters even if an event handler
        ' throws.
        Try
            UnpackDDElParam(m.Msg, m.LParam, Params, Item)
            Dim str As String = GetAtomString(Item)
            lParam = GlobalLock(Params)
            data = CType(Marshal.PtrToStructure(lParam, data.GetType), DDEDATA)
            ' Captured before raising the event so the Finally block knows whether this side must
            ' free the block. It stays False if unpacking or locking fails earlier.
            bAppReleases = data.fRelease
            ' The data bytes follow the DDEDATA header, so the pointer is advanced by the
            ' marshalled header size.
            RaiseEvent Data(m.WParam, str, data, IncPtr(lParam, Marshal.SizeOf(data)))
        Finally
            GlobalUnlock(Params)
            If bAppReleases Then Marshal.FreeHGlobal(Params)
            FreeDDElParam(m.Msg, m.LParam)
        End Try
        Return True
    End Function

    Protected Overridable Function OnRequest(ByRef m As Message) As Boolean
        Dim cfFormat As Short
        Dim Item As Short
        UnpackDDElParam(m.Msg, m.LParam, cfFormat, Item)
        Dim format As DataFormats.Format = GetFormat(CInt(cfFormat) And &HFFFF)
        Dim str As String = GetAtomString(Item)
        RaiseEvent Request(m.WParam, str, format)
        FreeDDElParam(m.Msg, m.LParam)
        Return True
    End Function

    Protected Overridable Function OnPoke(ByRef m As Message) As Boolean
        Dim Poke As DDEPOKE
        Dim Item As Short
        Dim Params As IntPtr
        UnpackDDElParam(m.Msg, m.LParam, Params, Item)
        Dim str As String = GetAtomString(Item)
        Dim qq As IntPtr = GlobalLock(Params)
        Poke = CType(Marshal.PtrToStructure(qq, Poke.GetType), DDEPOKE)
        RaiseEvent Poke(m.WParam, str, Poke, IncPtr(qq, Marshal.SizeOf(Poke)))
        GlobalUnlock(Params)
        ' Frees the block only when the sender set fRelease, handing ownership to the receiver.
        If Poke.fRelease Then Marshal.FreeHGlobal(Params)
        FreeDDElParam(m.Msg, m.LParam)
        Return True
    End Function

    Protected Overridable Function OnExecute(ByRef m As Message) As Boolean
        Dim cmd As String
        ' The command is read as Unicode only when both the receiving and the sending window are
        ' Unicode windows; otherwise it is read as ANSI.
        If IsWindowUnicode(m.HWnd) AndAlso IsWindowUnicode(m.WParam) Then
            cmd = Marshal.PtrToStringUni(GlobalLock(m.LParam))
        Else
            cmd = Marshal.PtrToStringAnsi(GlobalLock(m.LParam))
        End If
        RaiseEvent Execute(m.WParam, cmd, m.LParam)
        GlobalUnlock(m.LParam)
        FreeDDElParam(m.Msg, m.LParam)
        Return True
    End Function
    ''' <summary>
    ''' In every event, hWnd is the message's wParam, the partner window in the conversation.
    ''' </summary>
    Public Event Initiate(ByVal hWnd As IntPtr, ByVal App As String, ByVal Topic As String)
    Public Event Terminate(ByVal hWnd As IntPtr)
    Public Event Advise(ByVal hWnd As IntPtr, ByVal Item As String, ByVal TransportAdvice As DDEADVISE)
    Public Event UnAdvise(ByVal hWnd As IntPtr, ByVal Item As String, ByVal Format As DataFormats.Format)
    Public Event ACK(ByVal hWnd As IntPtr, ByVal Item As String, ByVal Response As ACKTYPES, ByVal AppReturnCode As Byte)
    Public Event Data(ByVal hWnd As IntPtr, ByVal Item As String, ByVal DataInfo As DDEDATA, ByVal DataPtr As IntPtr)
    Public Event Request(ByVal hWnd As IntPtr, ByVal Item As String, ByVal Format As DataFormats.Format)
    Public Event Poke(ByVal hWnd As IntPtr, ByVal Item As String, ByVal PokeInfo As DDEPOKE, ByVal PokePtr As IntPtr)
    Public Event Execute(ByVal hWnd As IntPtr, ByVal Command As String, ByVal hCommand As IntPtr)

    ''' <summary>
    ''' Messages for other windows, non-DDE messages and unlisted DDE message numbers return False,
    ''' so normal dispatch continues for them.
    ''' </summary>
    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
        'The assumption is that this control will only be used to execute one DDE conversation.
        'It would probably be better to not use a window handle but to use an application name
        'and topic.
        Dim Timeout As Integer
        Dim AnyWindow As Boolean
        AnyWindow = AnyWindow.Equals(m.HWnd)
        If (AnyWindow OrElse m.HWnd.Equals(hWnd)) AndAlso IsDDEMsg(m.Msg) Then
            Select Case m.Msg
                Case WM_DDE_INITIATE
                    Return OnInitiate(m)
                Case WM_DDE_TERMINATE
                    Return OnTerminate(m)
                Case WM_DDE_ADVISE
                    Return OnAdvise(m)
                Case WM_DDE_UNADVISE
                    Return OnUnAdvise(m)
                Case WM_DDE_ACK
                    Return OnAck(m)
                Case WM_DDE_DATA
                    Return OnData(m)
                Case WM_DDE_REQUEST
                    Return OnRequest(m)
                Case WM_DDE_POKE
                    Return OnPoke(m)
                Case WM_DDE_EXECUTE
                    Return OnExecute(m)
                Case Else
                    Return False
            End Select
        End If
        Timeout += 1
        Return False
    End Function
    ''' <summary>
    ''' Stores the window whose DDE traffic is filtered.
    ''' </summary>
    Public Sub New(ByVal hWnd As IntPtr)
        MyBase.New()
        Me.hWnd = hWnd
    End Sub
End Class
End Namespace
