' Gathers the DDE message numbers, the declares for atoms, global memory, lParam packing and
' messaging, and structures over the flag words of acknowledgement, advise, data and poke blocks.
' Each declare is a one-line wrapper that forwards its arguments to the DdeWindows member of the
' same name and returns that result unchanged. Each public structure keeps a private prefix and
' exposes its bits through properties. Those properties all end in DDEACKPREFIX.Flags, a single
' Short, or in DDEDATAPREFIX.Format for the clipboard format. IsDDEMsg tests a message number
' against the WM_DDE block.
Option Strict Off
Option Explicit On
Namespace VBDDE

Module vbDDE
	'===VBDDE.BAS======================================================'
	'|      Contains message constants and VB declares for DDE         |'
	'|          VB doesn't provide Const or API declares for some      |'
	'|  things, like DDEML stuff and a few of the DDE messages.        |'
	'|                                                                 |'
	'|  NOTE: DDEML directly supports Unicode, so if you need          |'
	'|  Unicode, use something in the DDEML family of functions        |'
	'|  instead of using WM_DDE_* messages directly.                   |'
	'==================================================================='

	Friend Enum WM_DDE
		''' <summary>
		''' FIRST shares its value with INITIATE and LAST with EXECUTE, so the nine messages span
		''' &amp;H3E0 to &amp;H3E8 inclusive.
		''' </summary>
		FIRST = &H3E0
		INITIATE = &H3E0
		TERMINATE = &H3E1
		ADVISE = &H3E2
		UNADVISE = &H3E3
		ACK = &H3E4
		DATA = &H3E5
		REQUEST = &H3E6
		POKE = &H3E7
		EXECUTE = &H3E8
		LAST = &H3E8
	End Enum

#Region "Non-VB API declares"
	Friend Function GlobalLock(ByVal hMem As IntPtr) As IntPtr
		Return DdeWindows.GlobalLock(hMem) : End Function
	Friend Function GlobalUnlock(ByVal hMem As IntPtr) As IntPtr
		Return DdeWindows.GlobalUnlock(hMem) : End Function

	''' <summary>
	''' The two overloads let the low word come back either as a Short or as an IntPtr handle. Both
	''' write through ByRef, so the caller's own variables receive the unpacked values.
	''' </summary>
	Friend Function UnpackDDElParam(ByVal msg As Integer, ByVal lParam As IntPtr, ByRef LowWord As Short, ByRef HighWord As Short) As Integer
		Return DdeWindows.UnpackDDElParam(msg, lParam, LowWord, HighWord) : End Function
	Friend Function UnpackDDElParam(ByVal msg As Integer, ByVal lParam As IntPtr, ByRef LowWord As IntPtr, ByRef HighWord As Short) As Integer
		Return DdeWindows.UnpackDDElParam(msg, lParam, LowWord, HighWord) : End Function
	Friend Function PackDDElParam(ByVal msg As Integer, ByVal LowWord As Short, ByVal HighWord As Short) As Integer
		Return DdeWindows.PackDDElParam(msg, LowWord, HighWord) : End Function
	''' <summary>
	''' The overloads differ only in whether each word is passed as a Short or as an IntPtr handle;
	''' all of them return an Integer.
	''' </summary>
	Friend Function PackDDElParam(ByVal msg As Integer, ByVal LowWord As IntPtr, ByVal HighWord As Short) As Integer
		Return DdeWindows.PackDDElParam(msg, LowWord, HighWord) : End Function
	Friend Function PackDDElParam(ByVal msg As Integer, ByVal LowWord As IntPtr, ByVal HighWord As IntPtr) As Integer
		Return DdeWindows.PackDDElParam(msg, LowWord, HighWord) : End Function
	Friend Function FreeDDElParam(ByVal msg As Integer, ByVal lParam As IntPtr) As Integer
		Return DdeWindows.FreeDDElParam(msg, lParam) : End Function

	Friend Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As Integer) As Integer
		Return DdeWindows.SendMessage(hWnd, Msg, wParam, lParam) : End Function
	Friend Function PostMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As Integer) As Integer
		Return DdeWindows.PostMessage(hWnd, Msg, wParam, lParam) : End Function

	Friend Function InSendMessage() As Boolean
		Return DdeWindows.InSendMessage() : End Function

	Friend Function IsWindowUnicode(ByVal hWnd As IntPtr) As Boolean
		Return DdeWindows.IsWindowUnicode(hWnd) : End Function

	Friend Function GlobalAddAtom(ByRef Buffer As String) As Short
		Return DdeWindows.GlobalAddAtom(Buffer) : End Function
	' Use GlobalDeleteAtom to free an atom
	Friend Function GlobalGetAtomName(ByVal Atom As Short, ByRef Buffer As String, ByVal BufferLen As Integer) As Integer
		Return DdeWindows.GlobalGetAtomName(Atom, Buffer, BufferLen) : End Function
	' result of GlobalGetAtomName is number of characters returned
	' note buffer for GlobalGetAtomName must be at least 256 characters
	Friend Function GlobalDeleteAtom(ByVal Atom As Short) As Short
		Return DdeWindows.GlobalDeleteAtom(Atom) : End Function
	' result of GlobalDeleteAtom is 0 if the Atom is deleted or passed Atom

#End Region

#Region "Structures for use with 'packed' values in lParam"
	'Following stuff (to end of region) stolen from winuser.h

	Private Structure DDEACKPREFIX
		''' <summary>
		''' The flags and the application return code all share this one 16-bit field, with the code
		''' in the low byte and the flags in the high bits, so every setter must change only its own
		''' bits.
		''' </summary>
		Private Flags As Short
		<Flags()> Private Enum PREFIXFlags As Short
			AckCodeMask = &HFF
			Response = &H1000
			Release = &H2000
			DeferUpd = &H4000
			''' <summary>
			''' &amp;H8000S is the sign bit of the Short, so Flags is negative whenever AckReq is
			''' set. The bit tests still hold because they mask with And instead of comparing Flags
			''' with zero.
			''' </summary>
			AckReq = &H8000S
		End Enum
		''' <summary>
		''' Get tests one bit with And. Set ORs the bit in or ANDs with its complement, leaving
		''' every other bit as it was.
		''' </summary>
		Private Property [fFlag](ByVal prefixFlag As PREFIXFlags) As Boolean
			Get
				Return (Flags And prefixFlag) <> 0
			End Get
			Set(ByVal value As Boolean)
				If value Then
					Flags = Flags Or prefixFlag
				Else
					Flags = Flags And (Not prefixFlag)
				End If
			End Set
		End Property
		Property fResponse() As Boolean
			Get
				Return Me.fFlag((PREFIXFlags.Response))
			End Get
			Set(ByVal value As Boolean)
				Me.fFlag((PREFIXFlags.Response)) = value
			End Set
		End Property
		Property fRelease() As Boolean
			Get
				Return Me.fFlag((PREFIXFlags.Release))
			End Get
			Set(ByVal value As Boolean)
				Me.fFlag((PREFIXFlags.Release)) = value
			End Set
		End Property
		Property fDeferUpd() As Boolean
			Get
				Return Me.fFlag((PREFIXFlags.DeferUpd))
			End Get
			Set(ByVal value As Boolean)
				Me.fFlag((PREFIXFlags.DeferUpd)) = value
			End Set
		End Property
		Property fAckReq() As Boolean
			Get
				Return Me.fFlag((PREFIXFlags.AckReq))
			End Get
			Set(ByVal value As Boolean)
				Me.fFlag((PREFIXFlags.AckReq)) = value
			End Set
		End Property
		Property bAppReturnCode() As Byte
			Get
				' Reading keeps the low 8 bits.
				Return Flags And PREFIXFlags.AckCodeMask
			End Get
			Set(ByVal value As Byte)
				' Writing keeps the high byte and replaces the low one: Flags = &H9000 with value
				' 5 gives &H9005.
				Flags = (value And PREFIXFlags.AckCodeMask) Or (Flags And (Not PREFIXFlags.AckCodeMask))
			End Set
		End Property
	End Structure

	''' <summary>
	''' fBusy and fAck are stored in the prefix's DeferUpd (&amp;H4000) and AckReq (&amp;H8000)
	''' bits, so they change the same bits as those prefix flags.
	''' </summary>
	Structure DDEACK
		Private Prefix As DDEACKPREFIX
		Public Property fBusy() As Boolean
			Get
				Return Me.Prefix.fDeferUpd
			End Get
			Set(ByVal value As Boolean)
				Me.Prefix.fDeferUpd = value
			End Set
		End Property


		Public Property fAck() As Boolean
			Get
				Return Me.Prefix.fAckReq
			End Get
			Set(ByVal value As Boolean)
				Me.Prefix.fAckReq = value
			End Set
		End Property


		Public Property bAppReturnCode() As Byte
			Get
				Return Me.Prefix.bAppReturnCode
			End Get
			Set(ByVal value As Byte)
				Me.Prefix.bAppReturnCode = value
			End Set
		End Property
	End Structure


	Private Structure DDEDATAPREFIX
		''' <summary>
		''' Flags is a public field, not a property, so the wrapping structures set its bits in
		''' place. Turning it into a property would stop their setters from updating the stored
		''' bits.
		''' </summary>
		Public Flags As DDEACKPREFIX
		Private Format As Short
		Public Property cfFormat() As System.Windows.Forms.DataFormats.Format
			Get
				' The Short is widened and masked with &HFFFF so an id stored as negative is
				' looked up by its unsigned value, e.g. -16000 becomes 49536.
				Return DataFormats.GetFormat(CInt(Format) And &HFFFF)
			End Get
			Set(ByVal value As System.Windows.Forms.DataFormats.Format)
				' Folds a 16-bit id into the signed Short range by subtracting bit 15 instead of
				' adding it: id 49536 (&HC180) is stored as 16768 - 32768 = -16000. Bits above bit
				' 15 are dropped.
				Me.Format = CType((value.Id And &H7FFF) - (value.Id And &H8000), Short)
			End Set
		End Property
	End Structure

	''' <summary>
	''' DDEADVISE, DDEDATA and DDEPOKE each wrap the same data prefix but expose different subsets
	''' of its flags. Only the flags a structure lists can be changed through it, while cfFormat is
	''' on all three.
	''' </summary>
	Structure DDEADVISE
		Private Prefix As DDEDATAPREFIX
		Public Property fDeferUpd() As Boolean
			Get
				Return Me.Prefix.Flags.fDeferUpd
			End Get
			Set(ByVal value As Boolean)
				Me.Prefix.Flags.fDeferUpd = value
			End Set
		End Property


		Public Property fAckReq() As Boolean
			Get
				Return Me.Prefix.Flags.fAckReq
			End Get
			Set(ByVal value As Boolean)
				Me.Prefix.Flags.fAckReq = value
			End Set
		End Property


		Public Property cfFormat() As System.Windows.Forms.DataFormats.Format
			Get
				Return Me.Prefix.cfFormat
			End Get
			Set(ByVal value As System.Windows.Forms.DataFormats.Format)
				Me.Prefix.cfFormat = value
			End Set
		End Property
	End Structure

	Structure DDEDATA
		Private Prefix As DDEDATAPREFIX
		Public Property fResponse() As Boolean
			Get
				Return Me.Prefix.Flags.fResponse
			End Get
			Set(ByVal value As Boolean)
				Me.Prefix.Flags.fResponse = value
			End Set
		End Property


		Public Property fRelease() As Boolean
			Get
				Return Me.Prefix.Flags.fRelease
			End Get
			Set(ByVal value As Boolean)
				Me.Prefix.Flags.fRelease = value
			End Set
		End Property


		Public Property fAckReq() As Boolean
			Get
				Return Me.Prefix.Flags.fAckReq
			End Get
			Set(ByVal value As Boolean)
				Me.Prefix.Flags.fAckReq = value
			End Set
		End Property


		Public Property cfFormat() As System.Windows.Forms.DataFormats.Format
			Get
				Return Me.Prefix.cfFormat
			End Get
			Set(ByVal value As System.Windows.Forms.DataFormats.Format)
				Me.Prefix.cfFormat = value
			End Set
		End Property
	End Structure

	Structure DDEPOKE
		Private Prefix As DDEDATAPREFIX
		Public Property fRelease() As Boolean
			Get
				Return Me.Prefix.Flags.fRelease
			End Get
			Set(ByVal value As Boolean)
				Me.Prefix.Flags.fRelease = value
			End Set
		End Property


		Public Property cfFormat() As System.Windows.Forms.DataFormats.Format
			Get
				Return Me.Prefix.cfFormat
			End Get
			Set(ByVal value As System.Windows.Forms.DataFormats.Format)
				Me.Prefix.cfFormat = value
			End Set
		End Property
	End Structure

	'Everything contained in a DDEDATA can be accessed via
	'WM_DDE_ADVISE, WM_DDE_DATA, or WM_DDE_POKE.

#End Region

	''' <summary>
	''' IntPtr has no constant form, so the handle value -1 is held in a ReadOnly field instead of a
	''' Const.
	''' </summary>
	Public ReadOnly BROADCAST As IntPtr = New IntPtr(-1)

	Public Function IsDDEMsg(ByVal Msg As Integer) As Boolean
		' Clearing the low four bits matches every message from &H3E0 to &H3EF, e.g. &H3E5 gives
		' &H3E0 and True. Values above LAST, &H3E9 to &H3EF, therefore also return True.
		Return (Msg And Not &HF) = &H3E0
	End Function

End Module
End Namespace
