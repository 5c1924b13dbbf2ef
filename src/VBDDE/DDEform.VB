Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Namespace VBDDE
	Friend Class DDEform
		Inherits System.Windows.Forms.Form

        Public Sub New()
            MyBase.New()
            DDEmessages = New DDEmessageFilter(Me.Handle)
        End Sub

		Private Overloads Sub DDEmessages_Terminate(ByVal hWnd As IntPtr) Handles DDEmessages.Terminate
            Dim Ub As Boolean

            PostTerminate(hWnd)
            Exit Sub

        End Sub
        Private ReadOnly NewLine As String = Environment.NewLine()
        Private FormText As New System.Text.StringBuilder("Log:" & NewLine, 1024 * 16)

		Protected Overloads Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
			
            MyBase.OnPaint(e)

			Dim g As System.Drawing.Graphics = e.Graphics
            g.DrawString(FormText.ToString, Me.Font, System.Drawing.SystemBrushes.WindowText, 0, 0)
			g.Flush()
			g = Nothing
        End Sub

        Friend Sub mig_frm_load()

            Text = MESSAGIZ.mess(929, 0)
            bkcolor(Me)

            If langue = "F" Then
                Text = Text & " : log des messages DDE"
            Else
                Text = Text & " : DDE messages logging"
            End If

        End Sub

        Private Function IIf(ByVal Condition As Boolean, ByVal TrueValue As String, ByVal FalseValue As String) As String
            If Condition Then
                Return TrueValue
            Else
                Return FalseValue
            End If
        End Function

        Private Sub Log(ByVal Text As String)
            FormText.Append(Text)
            Me.Invalidate(Me.Region, True)
        End Sub

        Private Sub DDEwindow_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick

            SendInitiate(vbDDE.BROADCAST, "PROGMAN", "PROGMAN")           'Setup a channel to ProgMan.
            If PROGMANhWnd.Equals(IntPtr.Zero) Then Exit Sub                 'No ProgMan channel. Bail out.
            PostRequest(PROGMANhWnd, "Groups")       'Make request to ProgMan
            WaitForData()            'Wait for request fullfullment.
            PostTerminate(PROGMANhWnd)       'Terminate topic with ProgMan

        End Sub

        Friend Sub SendInitACK(ByVal hWnd As IntPtr, ByVal App As String, ByVal Topic As String)

            Const msgInitAck As Integer = 996

            Dim AppAtom As Short, TopicAtom As Short

            Try
                'VB6PackAtom from vbDDE
                'Doesn't allow for blank App and Topic atoms to be registered
                'However, they are allowed and at times needed by some apps.
                AppAtom = vbDDE.GlobalAddAtom(App)
                TopicAtom = vbDDE.GlobalAddAtom(Topic)

                vbDDE.SendMessage(hWnd, msgInitAck, Me.Handle, Utils.MakeInt(AppAtom, TopicAtom))

                Log("   Init ACK sent(" & App & "," & Topic & ")" & NewLine)

            Finally
                If Not AppAtom = 0 Then vbDDE.GlobalDeleteAtom(AppAtom)
                If Not TopicAtom = 0 Then vbDDE.GlobalDeleteAtom(TopicAtom)

            End Try

        End Sub

        Friend Sub SendInitiate(ByVal hWnd As IntPtr, ByVal App As String, ByVal Topic As String)

            Const msgInit As Integer = 992

            Dim AppAtom As Short, TopicAtom As Short

            Try
                'VB6PackAtom from vbDDE
                'Doesn't allow for blank App and Topic atoms to be registered
                'However, they are allowed and at times needed by some apps.
                AppAtom = vbDDE.GlobalAddAtom(App)
                TopicAtom = vbDDE.GlobalAddAtom(Topic)

                Log("   Init send(" & hWnd.ToInt32.ToString("x").ToUpper() & ", " & App & "," & Topic & ")" & NewLine)

                vbDDE.SendMessage(hWnd, msgInit, Me.Handle, Utils.MakeInt(AppAtom, TopicAtom))

                Log("   Init done(" & hWnd.ToInt32.ToString("x").ToUpper() & ", " & App & "," & Topic & ")" & NewLine)
            Finally
                If Not (AppAtom = 0) Then vbDDE.GlobalDeleteAtom(AppAtom)
                If Not (TopicAtom = 0) Then vbDDE.GlobalDeleteAtom(TopicAtom)

            End Try

        End Sub

        Friend Sub PostTerminate(ByVal hWnd As IntPtr)

            Const msgTerminate As Integer = 993

            Try
                vbDDE.PostMessage(hWnd, msgTerminate, Me.Handle, 0)
                Log("   Terminate Sent)" & NewLine)
            Finally
            End Try

        End Sub

        Friend Sub PostACK(ByVal hWnd As IntPtr, ByVal Item As String, ByVal Response As DDEmessageFilter.ACKTYPES, ByVal AppReturnCode As Byte)

            Dim DDEAck As vbDDE.DDEACK
            Dim ItemAtom As Short
            Dim hAckInfo, hAckInfo2 As IntPtr
            Dim hAckInfoMemory As Integer = 1
            Try
                'VB6PackAtom from vbDDE
                'Converts Item to Atom form and places it into ItemAtom by reference
                ItemAtom = vbDDE.GlobalAddAtom(Item)

                DDEAck.bAppReturnCode = AppReturnCode

                Select Case Response
                    Case DDEmessageFilter.ACKTYPES.OK
                        DDEAck.fAck = True
                    Case DDEmessageFilter.ACKTYPES.Busy
                        DDEAck.fBusy = True
                End Select

                hAckInfo = System.Runtime.InteropServices.Marshal.AllocHGlobal(System.Runtime.InteropServices.Marshal.SizeOf(DDEAck))

                'Lock memory block
                hAckInfo2 = vbDDE.GlobalLock(hAckInfo)
                System.Runtime.InteropServices.Marshal.StructureToPtr(DDEAck, hAckInfo2, False)

                Const msgAck As Integer = 996
                hAckInfoMemory = vbDDE.PostMessage(hWnd, msgAck, Me.Handle, vbDDE.PackDDElParam(msgAck, hAckInfo, ItemAtom))

                Log("   ACK sent(" & IIf(DDEAck.fAck, "ACK", "NACK") & ", " & DDEAck.bAppReturnCode & ")" & NewLine)
            Finally
                If Not (ItemAtom = 0) Then vbDDE.GlobalDeleteAtom(ItemAtom)
                If Not (hAckInfo.Equals(IntPtr.Zero)) Then
                    If Not (hAckInfo2.Equals(IntPtr.Zero)) Then vbDDE.GlobalUnlock(hAckInfo)
                    If hAckInfoMemory Then System.Runtime.InteropServices.Marshal.FreeHGlobal(hAckInfo)
                End If
            End Try

        End Sub
        Friend Sub PostExecACK(ByVal hWnd As IntPtr, ByVal hCommand As IntPtr, ByVal Response As DDEmessageFilter.ACKTYPES, ByVal AppReturnCode As Byte)

            Dim DDEAck As vbDDE.DDEACK
            Dim hAckInfo As IntPtr, hAckInfo2 As IntPtr
            Dim hAckInfoMemory As Integer = 1
            Try
                DDEAck.bAppReturnCode = AppReturnCode

                Select Case Response
                    Case DDEmessageFilter.ACKTYPES.OK
                        DDEAck.fAck = True
                    Case DDEmessageFilter.ACKTYPES.Busy
                        DDEAck.fBusy = True
                End Select

                hAckInfo = System.Runtime.InteropServices.Marshal.AllocHGlobal(System.Runtime.InteropServices.Marshal.SizeOf(DDEAck))

                'Lock memory block
                hAckInfo2 = vbDDE.GlobalLock(hAckInfo)
                System.Runtime.InteropServices.Marshal.StructureToPtr(DDEAck, hAckInfo2, False)

                Const msgExecute As Integer = 996
                hAckInfoMemory = vbDDE.PostMessage(hWnd, msgExecute, Me.Handle, vbDDE.PackDDElParam(msgExecute, hAckInfo, hCommand))

                Log("   ACK sent(" & IIf(DDEAck.fAck, "ACK", "NACK") & ", " & DDEAck.bAppReturnCode & ")" & NewLine)
            Finally

                If Not (hAckInfo = IntPtr.Zero) Then
                    If Not (hAckInfo2.Equals(IntPtr.Zero)) Then
                        vbDDE.GlobalUnlock(hAckInfo)
                    End If
                    If hAckInfoMemory Then System.Runtime.InteropServices.Marshal.FreeHGlobal(hAckInfo)
                End If
            End Try

        End Sub
        'Normally you would rarely use these procedures. However, we need to 
        'test the DDEmessageFilter class and its event firing procedures.
        Private Overloads Sub DDEmessages_ACK(ByVal hWnd As IntPtr, ByVal Item As String, ByVal Response As DDEmessageFilter.ACKTYPES, ByVal AppReturnCode As Byte) Handles DDEmessages.ACK
            Dim Ub As Boolean

            Exit Sub

        End Sub

        Private Overloads Sub DDEmessages_Advise(ByVal hWnd As IntPtr, ByVal Item As String, ByVal TransportAdvice As vbDDE.DDEADVISE) Handles DDEmessages.Advise
            Dim Ub As Boolean

            If (TransportAdvice.fAckReq = True) Then
                PostACK(hWnd, Item, DDEmessageFilter.ACKTYPES.OK, 0)            'Send an ACK
            End If

            Exit Sub

        End Sub

        Private Overloads Sub DDEmessages_Data(ByVal hWnd As IntPtr, ByVal Item As String, ByVal DataInfo As vbDDE.DDEDATA, ByVal DataPtr As IntPtr) Handles DDEmessages.Data
            Dim Response As DDEmessageFilter.ACKTYPES = DDEmessageFilter.ACKTYPES.OK
            Dim Ub As Boolean

            Select Case DataInfo.cfFormat.Name
                Case System.Windows.Forms.DataFormats.UnicodeText
                    dde_data = System.Runtime.InteropServices.Marshal.PtrToStringUni(DataPtr)
                Case System.Windows.Forms.DataFormats.Text
                    dde_data = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(DataPtr)
                Case Else

                    'Disable the Data that's not CF_TEXT or CF_UNICODETEXT
                    Response = DDEmessageFilter.ACKTYPES.NACK

            End Select

            If (DataInfo.fAckReq = True) Then
                PostACK(hWnd, Item, Response, 0)
            End If

            If DataInfo.fResponse = True Then
                DataReceived = True
            End If

            Exit Sub

        End Sub

        Private Overloads Sub DDEmessages_Execute(ByVal hWnd As IntPtr, ByVal Command As String, ByVal hCommand As IntPtr) Handles DDEmessages.Execute
            Dim Ub As Boolean

            PostExecACK(hWnd, hCommand, DDEmessageFilter.ACKTYPES.OK, 0)            'Send an ACK
            Exit Sub

        End Sub

        Private Overloads Sub DDEmessages_Initiate(ByVal hWnd As IntPtr, ByVal App As String, ByVal Topic As String) Handles DDEmessages.Initiate
            Dim Ub As Boolean

            If (App.Length = 0 OrElse App.ToUpper = "DDE.NET") AndAlso (Topic.Length = 0 OrElse Topic.ToLower = "system") Then
                SendInitACK(hWnd, "DDE.NET", "System")
            End If

            Exit Sub

        End Sub
        Private Overloads Sub DDEmessages_InitACK(ByVal hWnd As IntPtr, ByVal App As String, ByVal Topic As String) Handles DDEmessages.InitACK
            Dim Ub As Boolean

            If (App.ToUpper = dde_app.ToUpper) And (Topic.ToUpper = dde_topic.ToUpper) Then
                applic_hwnd = hWnd
            End If


            Exit Sub

        End Sub

        Private WithEvents DDEmessages As DDEmessageFilter

        Private Overloads Sub DDEmessages_Poke(ByVal hWnd As IntPtr, ByVal Item As String, ByVal PokeInfo As vbDDE.DDEPOKE, ByVal PokePtr As IntPtr) Handles DDEmessages.Poke
            Dim Ub As Boolean

            Exit Sub

        End Sub

        Private Overloads Sub DDEmessages_Request(ByVal hWnd As IntPtr, ByVal Item As String, ByVal Format As System.Windows.Forms.DataFormats.Format) Handles DDEmessages.Request
            Dim Ub As Boolean

            Exit Sub

        End Sub

        Private Overloads Sub DDEmessages_UnAdvise(ByVal hWnd As IntPtr, ByVal Item As String, ByVal Format As System.Windows.Forms.DataFormats.Format) Handles DDEmessages.UnAdvise
            Dim Ub As Boolean

            Exit Sub

        End Sub
        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            'PreFilterMessage(...) also invokes the DDEmessageFilter events.
            If (DDEmessages IsNot Nothing) Then
                If DDEmessages.PreFilterMessage(m) Then
                    Exit Sub
                End If
            End If
            'This push's the message back through WndProc(...) if it's not a dde message.
            MyBase.WndProc(m)


        End Sub

        Friend Function WaitForData() As Integer
            Dim TimeOut As Long = 0
            WaitForData = 0
            While Not DataReceived
                If TimeOut < 1000 Then
                    Threading.Thread.Sleep(55)
                    TimeOut += 55
                    Application.DoEvents()
                Else
                    WaitForData = 1 'Control has timed out
                    Exit Function
                End If
            End While

        End Function

        Friend Sub PostRequest(ByVal hWnd As IntPtr, ByVal Item As String)
            Const msgRequest As Integer = 998

            Dim ItemAtom As Short
            Try
                'VB6PackAtom from vbDDE
                'Converts Item to Atom form and places it into ItemAtom by reference
                ItemAtom = vbDDE.GlobalAddAtom(Item)

                Dim ClipFormat As Short = DataFormats.GetFormat(DataFormats.Text).Id

                DataReceived = False

                'VB6AttachAtom from vbDDE
                'Associates ClipFormat and Item to lParam 
                'Post message to proceed with Request
                If vbDDE.PostMessage(hWnd, msgRequest, Me.Handle, vbDDE.PackDDElParam(msgRequest, ClipFormat, ItemAtom)) = 0 Then
                    ItemAtom = 0
                End If
                Log("   Request sent to HWND : (" & hWnd.ToInt32.ToString("x").ToUpper() & ", " & ClipFormat & "," & Item & ")" & NewLine)

            Finally
                If Not ItemAtom = 0 Then vbDDE.GlobalDeleteAtom(ItemAtom)
            End Try

        End Sub


        Private PROGMANhWnd As IntPtr   'ProgMan hWnd
        Dim DataReceived As Boolean           'Data received flag


        Private Sub DDEwindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            mig_frm_load()
        End Sub

    End Class
End Namespace
