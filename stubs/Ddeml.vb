' Stand-in for the DDEML client calls of user32, which can't be had here: DdeInitialize, DdeCreateStringHandle,
' DdeFreeStringHandle, DdeConnect, DdeDisconnect, DdeClientTransaction (requests), DdeGetData, DdeFreeDataHandle and
' DdeGetLastError. As DDEML does, each conversation is a window that speaks the WM_DDE_* messages of
' DdeWindows.vb with the server, string handles are global atoms, and a request waits for its answer.
Imports System.Runtime.InteropServices
Imports System.Text

Public Module Ddeml
    Private Const XTYP_REQUEST As Integer = &H20B0
    Private Const DMLERR_DATAACKTIMEOUT As Integer = &H4002, DMLERR_INVALIDPARAMETER As Integer = &H4006
    Private Const DMLERR_NOTPROCESSED As Integer = &H4009, DMLERR_NO_CONV_ESTABLISHED As Integer = &H400A
    Private Const DMLERR_POSTMSG_FAILED As Integer = &H400C

    Private instances, dernier, erreur As Integer
    Private ReadOnly conversations As New Dictionary(Of Integer, Conversation)
    Private ReadOnly donnees As New Dictionary(Of Integer, Byte())

    ' The window of a conversation: it keeps the server that acknowledged WM_DDE_INITIATE, then the answer to
    ' each request (Nothing for a negative acknowledgement).
    Private Class Conversation
        Inherits Control
        Friend Serveur As IntPtr, Repondu As Boolean, Reponse As Byte()

        Protected Overrides Sub WndProc(ByRef m As Message)
            Dim h As IntPtr, item As Short
            Select Case m.Msg
                Case WM_DDE_ACK
                    If Serveur = IntPtr.Zero Then
                        Serveur = m.WParam
                        Exit Sub
                    End If
                    UnpackDDElParam(m.Msg, m.LParam, h, item)
                    Marshal.FreeHGlobal(h)
                    Fin(m, item, Nothing)
                Case WM_DDE_DATA
                    ' Header: flags (fRelease &H2000: the receiver frees the block) and format, then the text.
                    UnpackDDElParam(m.Msg, m.LParam, h, item)
                    Dim texte As String = Marshal.PtrToStringAnsi(h + 4)
                    If (Marshal.ReadInt16(h) And &H2000) <> 0 Then Marshal.FreeHGlobal(h)
                    Fin(m, item, Encoding.Default.GetBytes(texte & vbNullChar))
                Case Else
                    MyBase.WndProc(m)
            End Select
        End Sub

        Private Sub Fin(ByRef m As Message, ByVal item As Short, ByVal d As Byte())
            GlobalDeleteAtom(item)
            FreeDDElParam(m.Msg, m.LParam)
            Reponse = d
            Repondu = True
        End Sub
    End Class

    Public Function DdeInitialize(ByRef pidInst As Integer, ByVal pfnCallback As [Delegate], ByVal afCmd As Integer, ByVal ulRes As Integer) As Short
        instances += 1
        pidInst = instances
        Return 0
    End Function

    ' Reads the last error and clears it.
    Public Function DdeGetLastError(ByVal idInst As Integer) As Integer
        DdeGetLastError = erreur
        erreur = 0
    End Function

    Public Function DdeCreateStringHandle(ByVal idInst As Integer, ByVal psz As String, ByVal iCodePage As Integer) As Integer
        Return GlobalAddAtom(psz) And &HFFFF
    End Function

    Public Function DdeFreeStringHandle(ByVal idInst As Integer, ByVal hsz As Integer) As Integer
        Return If(GlobalDeleteAtom(Mot(hsz, 0)) = 0, 1, 0)
    End Function

    ' Broadcasts WM_DDE_INITIATE for the service and topic (0 for any); the first server to acknowledge is kept.
    Public Function DdeConnect(ByVal idInst As Integer, ByVal hszService As Integer, ByVal hszTopic As Integer) As Integer
        Dim c As New Conversation
        SendMessage(New IntPtr(-1), WM_DDE_INITIATE, c.Handle, Mots(Mot(hszService, 0), Mot(hszTopic, 0)))
        If c.Serveur = IntPtr.Zero Then
            c.Dispose()
            erreur = DMLERR_NO_CONV_ESTABLISHED
            Return 0
        End If
        dernier += 1
        conversations(dernier) = c
        Return dernier
    End Function

    ' Ends a conversation: its window goes.
    Public Function DdeDisconnect(ByVal hConv As Integer) As Integer
        Dim c As Conversation = Nothing
        If Not conversations.TryGetValue(hConv, c) Then
            erreur = DMLERR_NO_CONV_ESTABLISHED
            Return 0
        End If
        conversations.Remove(hConv)
        c.Dispose()
        Return 1
    End Function

    ' A request: posts WM_DDE_REQUEST and runs the message loop until the answer or the timeout (ms).
    Public Function DdeClientTransaction(ByVal pData As String, ByVal cbData As Integer, ByVal hConv As Integer, ByVal hszItem As Integer, ByVal wFmt As Integer, ByVal wType As Integer, ByVal dwTimeout As Integer, ByRef pdwResult As Integer) As Integer
        Dim c As Conversation = Nothing
        If wType <> XTYP_REQUEST OrElse Not conversations.TryGetValue(hConv, c) Then
            erreur = DMLERR_INVALIDPARAMETER
            Return 0
        End If
        c.Repondu = False
        If PostMessage(c.Serveur, WM_DDE_REQUEST, c.Handle, PackDDElParam(WM_DDE_REQUEST, Mot(wFmt, 0), Mot(hszItem, 0))) = 0 Then
            erreur = DMLERR_POSTMSG_FAILED
            Return 0
        End If
        Dim debut As Integer = Environment.TickCount
        While Not c.Repondu And Environment.TickCount - debut < dwTimeout
            Application.DoEvents()
            If Not c.Repondu Then Threading.Thread.Sleep(1)
        End While
        If Not c.Repondu Then
            erreur = DMLERR_DATAACKTIMEOUT
        ElseIf c.Reponse Is Nothing Then
            erreur = DMLERR_NOTPROCESSED
        Else
            dernier += 1
            donnees(dernier) = c.Reponse
            Return dernier
        End If
        Return 0
    End Function

    ' With no buffer, returns the size of the data; otherwise copies up to cbMax bytes from cbOff into the
    ' buffer, which keeps its length as a Declare's ByVal String buffer does.
    Public Function DdeGetData(ByVal hData As Integer, ByRef pDst As String, ByVal cbMax As Integer, ByVal cbOff As Integer) As Integer
        Dim d As Byte() = Nothing
        If Not donnees.TryGetValue(hData, d) Then
            erreur = DMLERR_INVALIDPARAMETER
            Return 0
        End If
        If pDst Is Nothing Then Return d.Length
        Dim n As Integer = Math.Max(0, Math.Min(cbMax, d.Length - cbOff))
        Dim s As String = Encoding.Default.GetString(d, cbOff, n)
        pDst = s & Mid(pDst, s.Length + 1)
        Return n
    End Function

    Public Function DdeFreeDataHandle(ByVal hData As Integer) As Integer
        Return If(donnees.Remove(hData), 1, 0)
    End Function
End Module
