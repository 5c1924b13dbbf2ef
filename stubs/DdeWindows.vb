' Stand-in for the Windows calls of DDE, which can't be had here: kernel32's global atoms and global memory
' (GlobalAddAtom, GlobalGetAtomName, GlobalDeleteAtom, GlobalLock, GlobalUnlock) and user32's SendMessage,
' PostMessage, PackDDElParam, UnpackDDElParam, FreeDDElParam, InSendMessage and IsWindowUnicode. Messages go
' between the Windows Forms windows of this process (the program's DDE windows, the DDEML conversations of
' Ddeml.vb, the stand-in spreadsheet of DdeSheetHost.vb) through the window procedure of the control that owns
' the handle: at once for SendMessage, from the message loop for PostMessage.
Imports System.Reflection

Public Module DdeWindows
    Friend Const WM_DDE_INITIATE As Integer = &H3E0, WM_DDE_ADVISE As Integer = &H3E2, WM_DDE_ACK As Integer = &H3E4
    Friend Const WM_DDE_DATA As Integer = &H3E5, WM_DDE_REQUEST As Integer = &H3E6, WM_DDE_POKE As Integer = &H3E7

    ' Windows that answer a broadcast WM_DDE_INITIATE (the servers).
    Friend ReadOnly Serveurs As New List(Of Control)

    Private ReadOnly atomes As New Dictionary(Of Short, String), refs As New Dictionary(Of Short, Integer)
    Private ReadOnly paires As New Dictionary(Of Integer, IntPtr())
    Private dernierePaire, envois As Integer
    Private ReadOnly procedure As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic)

    '----- atomes globaux : noms sans casse, comptés, numérotés de &HC000 à &HFFFF

    Public Function GlobalAddAtom(ByRef Buffer As String) As Short
        If String.IsNullOrEmpty(Buffer) Then Return 0
        For Each a As Short In atomes.Keys
            If String.Equals(atomes(a), Buffer, StringComparison.OrdinalIgnoreCase) Then
                refs(a) += 1
                Return a
            End If
        Next
        Dim n As Short = &HC000S
        While atomes.ContainsKey(n)
            n += 1S
        End While
        atomes(n) = Buffer
        refs(n) = 1
        Return n
    End Function

    ' Copies the name into the buffer, which keeps its length; returns the number of characters, 0 if unknown.
    Public Function GlobalGetAtomName(ByVal Atom As Short, ByRef Buffer As String, ByVal BufferLen As Integer) As Integer
        Dim s As String = Nothing
        If Not atomes.TryGetValue(Atom, s) Then Return 0
        s = Left(s, BufferLen - 1)
        Buffer = s & Mid(Buffer, s.Length + 1)
        Return s.Length
    End Function

    ' Returns 0 once the reference is dropped, the atom itself if it is unknown.
    Public Function GlobalDeleteAtom(ByVal Atom As Short) As Short
        If Not refs.ContainsKey(Atom) Then Return Atom
        refs(Atom) -= 1
        If refs(Atom) = 0 Then
            refs.Remove(Atom)
            atomes.Remove(Atom)
        End If
        Return 0
    End Function

    '----- mémoire globale : allouée par Marshal.AllocHGlobal comme mémoire fixe, le handle est l'adresse

    Public Function GlobalLock(ByVal hMem As IntPtr) As IntPtr
        Return hMem
    End Function

    Public Function GlobalUnlock(ByVal hMem As IntPtr) As IntPtr
        Return IntPtr.Zero
    End Function

    '----- lParam des messages DDE : ACK, ADVISE, DATA et POKE portent un handle et un atome, rangés sous une clé
    ' que FreeDDElParam libère ; les autres messages portent deux mots de 16 bits.

    Private Function EnPaire(ByVal msg As Integer) As Boolean
        Return msg = WM_DDE_ACK Or msg = WM_DDE_ADVISE Or msg = WM_DDE_DATA Or msg = WM_DDE_POKE
    End Function

    Friend Function Mot(ByVal v As Long, ByVal octet As Integer) As Short
        Return BitConverter.ToInt16(BitConverter.GetBytes(v), octet)
    End Function

    Friend Function Mots(ByVal bas As Short, ByVal haut As Short) As Integer
        Return (bas And &HFFFF) Or (CInt(haut) << 16)
    End Function

    Public Function PackDDElParam(ByVal msg As Integer, ByVal LowWord As IntPtr, ByVal HighWord As IntPtr) As Integer
        If Not EnPaire(msg) Then Return Mots(Mot(LowWord.ToInt64, 0), Mot(HighWord.ToInt64, 0))
        dernierePaire += 1
        paires(dernierePaire) = {LowWord, HighWord}
        Return dernierePaire
    End Function

    Public Function PackDDElParam(ByVal msg As Integer, ByVal LowWord As IntPtr, ByVal HighWord As Short) As Integer
        Return PackDDElParam(msg, LowWord, New IntPtr(HighWord))
    End Function

    Public Function PackDDElParam(ByVal msg As Integer, ByVal LowWord As Short, ByVal HighWord As Short) As Integer
        Return PackDDElParam(msg, New IntPtr(LowWord), New IntPtr(HighWord))
    End Function

    Public Function UnpackDDElParam(ByVal msg As Integer, ByVal lParam As IntPtr, ByRef LowWord As IntPtr, ByRef HighWord As Short) As Integer
        Dim p As IntPtr() = Nothing
        If Not EnPaire(msg) Then
            p = {New IntPtr(Mot(lParam.ToInt64, 0)), New IntPtr(Mot(lParam.ToInt64, 2))}
        ElseIf Not paires.TryGetValue(lParam.ToInt32, p) Then
            Return 0
        End If
        LowWord = p(0)
        HighWord = Mot(p(1).ToInt64, 0)
        Return 1
    End Function

    Public Function UnpackDDElParam(ByVal msg As Integer, ByVal lParam As IntPtr, ByRef LowWord As Short, ByRef HighWord As Short) As Integer
        Dim bas As IntPtr
        UnpackDDElParam = UnpackDDElParam(msg, lParam, bas, HighWord)
        LowWord = Mot(bas.ToInt64, 0)
    End Function

    Public Function FreeDDElParam(ByVal msg As Integer, ByVal lParam As IntPtr) As Integer
        If EnPaire(msg) Then paires.Remove(lParam.ToInt32)
        Return 1
    End Function

    '----- messages

    ' hWnd -1 broadcasts to the servers. A search for a server also starts the stand-in spreadsheet.
    Public Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As Integer) As Integer
        If hWnd <> New IntPtr(-1) Then Return Envoie(Control.FromHandle(hWnd), Msg, wParam, lParam)
        DdeSheetHost.Demarre()
        For Each w As Control In Serveurs.ToArray()
            Envoie(w, Msg, wParam, lParam)
        Next
        Return 0
    End Function

    Public Function PostMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As Integer) As Integer
        Dim w As Control = Control.FromHandle(hWnd)
        If w Is Nothing Then Return 0
        w.BeginInvoke(New MethodInvoker(Sub() Livre(w, Msg, wParam, lParam)))
        Return 1
    End Function

    ' A window sending with SendMessage stands for another program, so the receiver is "in a sent message".
    Public Function InSendMessage() As Boolean
        Return envois > 0
    End Function

    ' The windows here exchange ANSI text, as the program's "A" declarations do.
    Public Function IsWindowUnicode(ByVal hWnd As IntPtr) As Boolean
        Return False
    End Function

    Private Function Envoie(ByVal w As Control, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As Integer) As Integer
        If w Is Nothing Then Return 0
        envois += 1
        Try
            Return Livre(w, msg, wParam, lParam)
        Finally
            envois -= 1
        End Try
    End Function

    Private Function Livre(ByVal w As Control, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As Integer) As Integer
        Dim args As Object() = {Message.Create(w.Handle, msg, wParam, New IntPtr(lParam))}
        Try
            procedure.Invoke(w, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
        Return CType(args(0), Message).Result.ToInt32()
    End Function
End Module
