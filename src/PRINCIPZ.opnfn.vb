' Opens the program's numbered output files, builds and shows messages through DECLIZ, and sets up
' shared tables, all as routines of the PRINCIPZ module. opnfn and progunlok both report through
' showmess, which packs the message text and a numeric style code into arrays for DECLIZ.messagep
' or messagef. The routines share module-level state: the newfn and newfm slot tables, the quit
' flag varquit (set by sortie1 and by opnfn's error path), and the colfix, gotab and goflod tables
' that coulfix and initgotab fill for later lookups.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Module PRINCIPZ

    '-----unit data------------------------------------------------------------


    '-----unit code------------------------------------------------------------

    '#### PASCAL FUNCTION opnfn
	Public Function opnfn(ByRef nf As Short, ByRef l As String) As Short

        Dim numer1 As Short
        Dim numer2 As Short
        Dim i As Short
        Dim filename As String
        Dim mode As String
        Dim prf, c As String
        Dim var_type As Short
        Dim attr As String
        Dim status As Short
        Dim k As Short

        On Error GoTo err_handler
        'INITS
        modulo = "opnfn"

        ' Closes whatever file is currently held in slot nf before reopening it, so calling opnfn
        ' again on an open slot does not leave the old handle open.
        pclose(newfn(nf, 1))

        ' Keeps status at -1 unless popen runs and returns 0, so casresof is reached only after a
        ' successful open; the Case Else path never opens anything and skips it.
        status = -1

        Select Case nf
            Case 0
                ' For slot 0, the suffix l is inserted into the file name, so each distinct l gets
                ' its own control file in director; for example, l = "2" gives director &
                ' "\control2.doc".
                filename = director & "\control" & l & ".doc"
                var_type = 0
                status = popen(var_type, filename, newfn(0, 1), "o", 0, 1)
                If testkit(4) Then opnfn = 0 : Exit Function
            Case 1
                prf = "\image1"
                filename = director & "\" & prf & ".doc"
                status = popen(0, filename, newfn(1, 1), "a", 0, 1)
                If testkit(4) Then opnfn = 0 : Exit Function
                dbgfileopen1 = 1
            Case 2
                prf = "\faba"
				filename = director & "\" & prf & ".txt"
				fabnom = filename
				status = popen(0, fabnom, newfn(2, 1), "a", 0, 1)
                If testkit(4) Then opnfn = 0 : Exit Function
                numer1 = 1
            Case 3
                prf = "\dbgmdl" & CStr(indmdl)
                filename = director & "\" & prf & ".doc"
                status = popen(0, filename, newfn(3, 1), "a", 0, 1)
                If testkit(4) Then opnfn = 0 : Exit Function
            Case 4
                ' Slots 4, 6, 7, 8, 9, 12, 13 and 14 follow one rule: an empty newfm entry means
                ' the default name, opened with mode "o". A name already stored in newfm is opened
                ' with mode "a".
                If newfm(4) = "" Then
                    prf = "\gradu"
                    filename = director & "\" & prf & ".doc"
                    status = popen(0, filename, newfn(4, 1), "o", 0, 1)
                Else
                    filename = newfm(4)
                    status = popen(0, filename, newfn(4, 1), "a", 0, 1)
                End If
                ' Unlike slots 0, 1, 2, 3 and 5, which stop when testkit(4) is true, this slot
                ' stops only when the quit flag varquit is "O".
                If varquit = "O" Then opnfn = 0 : Exit Function
            Case 5
                prf = "\image2"
                filename = director & "\" & prf & ".doc"
                status = popen(0, filename, newfn(5, 1), "a", 0, 1)
                If testkit(4) Then opnfn = 0 : Exit Function
                dbgfileopen2 = 1
            Case 6
                If newfm(6) = "" Then
                    prf = "\graphisme"
                    filename = director & "\" & prf & ".doc"
                    status = popen(0, filename, newfn(6, 1), "o", 0, 1)
                Else
                    filename = newfm(6)
                    status = popen(0, filename, newfn(6, 1), "a", 0, 1)
                End If
                If varquit = "O" Then opnfn = 0 : Exit Function
            Case 7
                If newfm(7) = "" Then
                    prf = "\curxy" & l
                    filename = director & "\" & prf & ".doc"
                    ' Only slot 7 passes -1 as popen's first argument; every other slot passes 0.
                    status = popen(-1, filename, newfn(7, 1), "o", 0, 1)
                Else
                    filename = newfm(7)
                    status = popen(-1, filename, newfn(7, 1), "a", 0, 1)
                End If
            Case 8
                If newfm(8) = "" Then
                    prf = "paramfiles"
                    ' This default name has no director prefix, so it is resolved against the
                    ' process's current directory.
                    filename = prf & ".txt"
                    status = popen(0, filename, newfn(8, 1), "o", 0, 1)
                Else
                    filename = newfm(8)
                    status = popen(0, filename, newfn(8, 1), "a", 0, 1)
                End If
            Case 9
                If newfm(9) = "" Then
                    prf = "\balgappli"
                    filename = director & "\" & prf & ".txt"
                    status = popen(0, filename, newfn(9, 1), "o", 0, 1)
                Else
                    filename = newfm(9)
                    status = popen(0, filename, newfn(9, 1), "a", 0, 1)
                End If
            Case 10
                If newfm(10) = "" Then
                    prf = "\statistics"
                    filename = director & "\" & prf & ".txt"
                Else
                    filename = newfm(10)
                End If
                ' Slots 10 and 11 choose the mode from the disk rather than from newfm. An
                ' existing file is opened with "a" and k is set to 1, so a separator block is
                ' written before the new entries. A missing file is opened with "o" and gets no
                ' separator.
                If DECLIZ.fileexists(filename) Then
                    status = popen(0, filename, newfn(10, 1), "a", 0, 1)
                    k = 1
                Else
                    status = popen(0, filename, newfn(10, 1), "o", 0, 1)
                End If
            Case 11
                If newfm(11) = "" Then
                    prf = "\prngrf"
                    filename = director & "\" & prf & ".txt"
                Else
                    filename = newfm(11)
                End If
                If DECLIZ.fileexists(filename) Then
                    status = popen(0, filename, newfn(11, 1), "a", 0, 1)
                    k = 1
                Else
                    status = popen(0, filename, newfn(11, 1), "o", 0, 1)
                End If
            Case 12
                If newfm(12) = "" Then
                    prf = "\prnclass"
                    filename = director & "\" & prf & ".doc"
                    status = popen(0, filename, newfn(12, 1), "o", 0, 1)
                Else
                    filename = newfm(12)
                    status = popen(0, filename, newfn(12, 1), "a", 0, 1)
                End If
                If varquit = "O" Then opnfn = 0 : Exit Function
            Case 13
                If newfm(13) = "" Then
                    prf = "\f1image"
                    filename = director & "\" & prf & ".doc"
                    status = popen(0, filename, newfn(13, 1), "o", 0, 1)
                Else
                    filename = newfm(13)
                    status = popen(0, filename, newfn(13, 1), "a", 0, 1)
                End If
                If varquit = "O" Then opnfn = 0 : Exit Function
            Case 14
                If newfm(14) = "" Then
                    prf = "\extenduser"
                    filename = director & "\" & prf & ".doc"
                    status = popen(0, filename, newfn(14, 1), "o", 0, 1)
                Else
                    filename = newfm(14)
                    status = popen(0, filename, newfn(14, 1), "a", 0, 1)
                End If
                If varquit = "O" Then opnfn = 0 : Exit Function
            Case Else
                ' An nf outside 0 to 14 only shows message 98 tagged with the module name. Because
                ' status stays -1, no file is registered.
                i = showmess(0, MESSAGIZ.mess(98, 0) & " from : " & modulo, 16, "information")
                If testkit(4) Then varquit_opn = "" : opnfn = 0 : Exit Function
        End Select

        If status = 0 Then
            casresof(nf, filename)
        End If

        ' The date and time stamp is written only when column 2 of slot nf equals 1. k keeps its
        ' initial 0 except in slots 10 and 11, so the separator lines appear only in those two
        ' slots.
        If newfn(nf, 2) = 1 Then
            If k = 1 Then
                newfprint(nf, "")
                newfprint(nf, "#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~")
                newfprint(nf, "#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~#~")
                newfprint(nf, "")
            End If
            newfprint(nf, CStr(Today()) & "," & CStr(TimeOfDay()))
        End If

        ' opnfn returns 0 on every path. Callers must read the outcome from shared state such as
        ' varquit or newfn, not from the return value.
        Exit Function

'************
err_handler:
'************
1500:   If Err.Number = 55 Then Resume Next
		' Reached for any error other than 55 (file already open), which the line above passes
		' over with Resume Next. Style 20 decodes in showmess as 16 plus 4, giving code2 "a" and
		' code1 "e". An answer of 6 resumes at the statement after the error.
		errorplus()
		If showmess(1, ErrorToString() & msgplus & " ; " & MESSAGIZ.mess(101, 0), 20, MESSAGIZ.mess(98, 0)) = 6 Then
1510:		Resume Next
		End If
		' Any other answer sets the quit flag, calls sortie and returns 0.
		Resume 1520
1520:   varquit = "O" : sortie() : opnfn = 0 : Exit Function

	End Function

	''' <summary>
	''' With typ1 = 0 the message goes to DECLIZ.messagep and the result is always 1. Otherwise the
	''' result is whatever DECLIZ.messagef returns, which opnfn compares with 6.
	''' </summary>
	Public Function showmess(ByVal typ1 As Short, ByVal varlit1 As String, ByRef typ As Short, ByVal varlit2 As String) As Short

		Dim i, code, j, k, pascal_type, n1, n2, n3 As Short
		Dim varmn, mini, sfing, langue_mem As String
		Dim code1 As New VB6.FixedLengthString(1)
		Dim code2 As New VB6.FixedLengthString(1)
		Dim code3 As New VB6.FixedLengthString(1)
		Dim code4 As New VB6.FixedLengthString(1)
		Dim appl As New VB6.FixedLengthString(4)
		Dim indar As Short
		Dim ivar, x As Short
		Dim toto As Short
		' z is laid out as character codes: positions 0 to 999 hold the message, 1000 to 1029 the
		' application name, and 1030 to 1099 the title. Unused positions are zero-filled.
		Dim z(1100) As Short

        n1 = CShort(Len(varlit1))
		' When calvers() returns anything other than 1, " Evaluation" is appended to the
		' application name shown.
		If calvers() = 1 Then mini = "" Else mini = " Evaluation"
		application1 = applicat & mini
		n2 = CShort(Len(application1))
		n3 = CShort(Len(varlit2))
        ' The title length is capped at 70 to match its 70 slots in z. n1 and n2 are passed on
        ' uncapped.
        If n3 > 70 Then n3 = 70

        'calcul code langue-----------------------------------------------------
        ivar = 0 : indar = 0 : x = 0

        ' This loop counts line feeds in x and records the longest line in indar. A line's length
        ' includes its line feed. For "ab" LF "cde": the count reaches 3 at the line feed, so x =
        ' 1 and indar = 3, and the last line then counts 3 as well.
        For i = 0 To 999
            If (i <= n1 - 1) Then
                ivar = ivar + 1
                z(i) = ascp(Mid(varlit1, i + 1, 1))
                If (z(i) = 10) Then
                    x = x + 1
                    If ivar > indar Then indar = ivar
                    ivar = 0
                End If
            Else
                z(i) = 0
            End If

        Next i

        ' ivar now holds the length of the last line, which has no line feed, and it is kept in
        ' indar when it is the longest.
        If ivar > indar Then indar = ivar


        For i = 1000 To 1029
            If (i <= 999 + n2) Then
                z(i) = ascp(Mid(application1, i - 999, 1))
            Else
                z(i) = 0
            End If
        Next i

        For i = 1030 To 1099
            If (i <= 1029 + n3) Then
                z(i) = ascp(Mid(varlit2, i - 1029, 1))
            Else
                z(i) = 0
            End If
        Next i


		'calcul code type------------------------------------------------
		pascal_type = typ
		' typ is read as a sum of fields, and each field is subtracted from the working copy
		' before the next test. The top field (16384, 4096 or neither) gives code4 c, a or b. The
		' 512/256 field gives code3.
		If (typ >= 16384) Then
			code4.Value = "c"
			pascal_type = pascal_type - 16384
			'------------------------------
		Else
			'------------------------------
			If (typ >= 4096) Then
				code4.Value = "a"
				pascal_type = pascal_type - 4096
				'------------------------------
			Else
				'------------------------------
				code4.Value = "b"
				'------------------------------
			End If
			'------------------------------
		End If
		'------------------------------
		Select Case pascal_type
			'------------------------------
			Case Is >= 512
				code3.Value = "c"
				pascal_type = pascal_type - 512
				'------------------------------
			Case Is >= 256
				code3.Value = "b"
				pascal_type = pascal_type - 256
				'------------------------------
			Case Else
				code3.Value = "a"
				'------------------------------
		End Select
		'------------------------------
		Select Case pascal_type
			'------------------------------
			Case Is >= 64
				' The Case order makes 48 a value of its own instead of 32 plus 16. For example,
				' typ 36 takes "b" here and leaves 4, which gives code1 "e".
				code2.Value = "d"
				pascal_type = pascal_type - 64
				'------------------------------
			Case Is >= 48
				code2.Value = "c"
				pascal_type = pascal_type - 48
				'------------------------------
			Case Is >= 32
				code2.Value = "b"
				pascal_type = pascal_type - 32
				'------------------------------
			Case Is >= 16
				code2.Value = "a"
				pascal_type = pascal_type - 16
				'------------------------------
		End Select
		'------------------------------
		Select Case pascal_type
			'------------------------------
			Case 0
				' Whatever remains selects code1: 0 to 5 map to "a" through "f", and anything
				' larger maps to "x". Style 64 therefore encodes as code4 "b", code3 "a", code2
				' "d" and code1 "a".
				code1.Value = "a"
				'------------------------------
			Case 1
				code1.Value = "b"
				'------------------------------
			Case 2
				code1.Value = "c"
				'------------------------------
			Case 3
				code1.Value = "d"
				'------------------------------
			Case 4
				code1.Value = "e"
				'------------------------------
			Case 5
				code1.Value = "f"
				'------------------------------
			Case Else
				code1.Value = "x"
				'------------------------------
		End Select

		codec(0) = ascp(code1.Value)

        ' code2 is set only when the remainder reached 16 or more. These tests put 0 into codec
        ' for a part left empty.
        If (code2.Value <> "") Then codec(1) = ascp(code2.Value) Else codec(1) = 0
        If (code3.Value <> "") Then codec(2) = ascp(code3.Value) Else codec(2) = 0
        If (code4.Value <> "") Then codec(3) = ascp(code4.Value) Else codec(3) = 0

        ' The language code is passed to DECLIZ as the character code of langue, alongside the
        ' message arrays.
        lgc = ascp(langue)

        If typ1 = 0 Then

            toto = 0
            ' z and codec are passed whole; codec must have room for at least 4 entries.
            Call DECLIZ.messagep(lgc, n1, n2, n3, indar, x, codec, z, toto)
            showmess = 1

        Else

            showmess = DECLIZ.messagef(lgc, n1, n2, n3, indar, x, codec, z)

        End If

    End Function

    ''' <summary>
    ''' Selects the graph type and its companion value from row snst of opgraf, columns 1 and 2.
    ''' </summary>
    Public Sub deftypgraf(ByRef snst As Short)
        typgraf = opgraf(snst, 1)
        typmtiv = opgraf(snst, 2)
    End Sub

	Public Sub coulfix()

		Dim i As Short

		' Fills colfix with fixed colors indexed 0 to 139. Some entries come from named constants
		' and the rest are literal color values, so callers can refer to a color by its number.
		colfix(0) = txorangep : colfix(1) = vbCyan : colfix(2) = &H800000 : colfix(3) = vb_red 'couleurs 0 1 2 3
        colfix(4) = &H18080 : colfix(5) = &HFF00& : colfix(6) = &H800080 : colfix(7) = &HFF00FF 'couleurs 4 5 6 7
        colfix(8) = vbBlack : colfix(9) = txgrey3p : colfix(10) = txgreyp : colfix(11) = &H18000 'couleurs 8 9 10 11
        colfix(12) = &H808000 : colfix(13) = &H1FF00 : colfix(14) = vbWhite : colfix(15) = &H80& 'couleurs 12 13 14 15
        colfix(16) = &H1FFFF : colfix(17) = &HFFF8F0 : colfix(18) = &H87B8DE : colfix(19) = &HD7EBFA 'couleurs 16 17 18 19
        colfix(20) = &HA09E5F : colfix(21) = &HD4FF7F : colfix(22) = &H1FF7F : colfix(23) = &HFFFFF0 'couleurs 20 21 22 23
        colfix(24) = txchocol : colfix(25) = &HDCF5F5 : colfix(26) = &H507FFF : colfix(27) = &HC4E4FF 'couleurs 24 25 26 27
        colfix(28) = &HED9564 : colfix(29) = &HCDEBFF : colfix(30) = &HDCF8FF : colfix(31) = &HE22B8A 'couleurs 28 29 30 31
        colfix(32) = &H3C14DC : colfix(33) = &H2A2AA5 : colfix(34) = &HFFFF00 : colfix(35) = &H8B0000 'couleurs 32 33 34 35
        colfix(36) = &H20A5DA : colfix(37) = &H8B8B00 : colfix(38) = &H2FFFAD : colfix(39) = &HB86B8 'couleurs 36 37 38 39
        colfix(40) = &HF0FFF0 : colfix(41) = &HA9A9A9 : colfix(42) = &HB469FF : colfix(43) = &H16400 'couleurs 40 41 42 43
        colfix(44) = &H5C5CCD : colfix(45) = &H6BB7BD : colfix(46) = &H82004B : colfix(47) = &H8B008B 'couleurs 44 45 46 47
        colfix(48) = &HF0FFFF : colfix(49) = &H2F6B55 : colfix(50) = &H8CE6F0 : colfix(51) = &H18CFF 'couleurs 48 49 50 51
        colfix(52) = &HFAE6E6 : colfix(53) = &HCC3299 : colfix(54) = &HF5F0FF : colfix(55) = &H8B 'couleurs 52 53 54 55
        colfix(56) = &H1FC7C : colfix(57) = &H7A96E9 : colfix(58) = &HCDFAFF : colfix(59) = &H8FBC8F 'couleurs 56 57 58 59
        colfix(60) = &HE6D8AD : colfix(61) = &H8B3D48 : colfix(62) = &H8080F0 : colfix(63) = &H4F4F2F 'couleurs 60 61 62 63
        colfix(64) = &HFFFFE0 : colfix(65) = &HD1CE00 : colfix(66) = &HD2FAFA : colfix(67) = &HD30094 'couleurs 64 65 66 67
        colfix(68) = &H90EE90 : colfix(69) = &H9314FF : colfix(70) = &HD3D3D3 : colfix(71) = &HFFBF00 'couleurs 68 69 70 71
        colfix(72) = &HC1B6FF : colfix(73) = &H696969 : colfix(74) = &H7AA0FF : colfix(75) = &HFF901E 'couleurs 72 73 74 75
        colfix(76) = &HAAB220 : colfix(77) = &H2222B2 : colfix(78) = &HFACE87 : colfix(79) = &HF0FAFF 'couleurs 76 77 78 79
        colfix(80) = &H998877 : colfix(81) = &H228B22 : colfix(82) = &HDEC4B0 : colfix(83) = &HDCDCDC 'couleurs 80 81 82 83
        colfix(84) = &HE0FFFF : colfix(85) = &HFFF8F8 : colfix(86) = &H32CD32 : colfix(87) = &HFF00FF 'couleurs 84 85 86 87
        colfix(88) = &HCBC0FF : colfix(89) = &HAACD66 : colfix(90) = &HDDA0DD : colfix(91) = &HCD0000 'couleurs 88 89 90 91
        colfix(92) = &HE6E0B0 : colfix(93) = &HD355BA : colfix(94) = &H8F8FBC : colfix(95) = &HDB7093 'couleurs 92 93 94 95
        colfix(96) = &HE16941 : colfix(97) = &H71B33C : colfix(98) = &H13458B : colfix(99) = &HEE687B 'couleurs 96 97 98 99
        colfix(100) = &H7280FA : colfix(101) = &H9AFA00 : colfix(102) = &H60A4F4 : colfix(103) = &HCCD148 'couleurs 100 101 102 103
        colfix(104) = &H578B2E : colfix(105) = &H8515C7 : colfix(106) = &HEEF5FF : colfix(107) = &H701919 'couleurs 104 105 106 107
        colfix(108) = &H2D52A0 : colfix(109) = &HFAFFF5 : colfix(110) = txgreyp : colfix(111) = &HE1E4FF 'couleurs 108 109 110 111
        colfix(112) = &HEBCE87 : colfix(113) = &HB5E4FF : colfix(114) = &HCD5A6A : colfix(115) = &HADDEFF 'couleurs 112 113 114 115
        colfix(116) = &H908070 : colfix(117) = &HE6F5FD : colfix(118) = &HFAFAFF : colfix(119) = &H238E6B 'couleurs 116 117 118 119
        colfix(120) = &H7FFF00 : colfix(121) = &H1A5FF : colfix(122) = &HB48246 : colfix(123) = &H145FF 'couleurs 120 121 122 123
        colfix(124) = &H8CB4D2 : colfix(125) = &HD670DA : colfix(126) = &HD8BFD8 : colfix(127) = &HAAE8EE 'couleurs 124 125 126 127
        colfix(128) = &H4763FF : colfix(129) = &H98FB98 : colfix(130) = &HD0E040 : colfix(131) = &HEEEEAF 'couleurs 128 129 130 131
        colfix(132) = &HEE82EE : colfix(133) = &H9370DB : colfix(134) = &HB3DEF5 : colfix(135) = &HD5EFFF 'couleurs 132 133 134 135
        colfix(136) = &HF5F5F5 : colfix(137) = &HB9DAFF : colfix(138) = &H32CD9A : colfix(139) = &H3F85CD 'couleurs 136 137 138 139

    End Sub

    Public Function isclearc(ByRef efa As Integer) As Short

        ' Returns 1 only when all three color components are strictly above 192. A component of
        ' exactly 192 counts as not clear.
        If (DECLIZ.redelem(efa) > 192 And DECLIZ.grnelem(efa) > 192 And DECLIZ.bluelem(efa) > 192) Then
            isclearc = 1
        Else
            isclearc = 0
        End If

    End Function

    Public Function ispair(ByRef v As Short) As Short
        ' Real division v / 2 equals integer division v \ 2 only for even v. The result is -1
        ' (True) for even values and 0 for odd ones. For example, 7 gives 3.5 against 3, so the
        ' result is 0, and 0 gives -1.
        If (v / 2 = v \ 2) Then ispair = -1 Else ispair = 0
    End Function

    '---
    Public Function initgotab() As Short

        Dim fen, flag As Short

        ' Clears every gotab key (rows 0 to 13, columns 0 to 16) before the fixed keys below are
        ' set. Any entry not set afterwards stays empty, such as gotab(13, 0) and gotab(0, 0).
        For fen = 0 To 13

            For flag = 0 To 16
                'to adapt key display for obj add 25-6-06
                gotab(fen, flag) = ""
            Next flag

        Next fen


        'display key pour winobj
        gotab(1, 0) = "feuille1"
        gotab(2, 0) = "feuille2"
        gotab(3, 0) = "feuille3"
        gotab(4, 0) = "feuille4" 'commentaires
        gotab(5, 0) = "feuille5"
        gotab(6, 0) = "feuille6" 'test seuil
        gotab(7, 0) = "feuille7"
        gotab(8, 0) = "feuille8"
        gotab(9, 0) = "feuille9"
        gotab(10, 0) = "feuille10"
        gotab(11, 0) = "feuille11"
        gotab(12, 0) = "feuille12"


        gotab(1, 1) = "feuille1.image1"
        gotab(1, 2) = "feuille1.image2"
        gotab(2, 1) = "feuille2.image1"
        gotab(3, 1) = "feuille3.image1"
        gotab(5, 1) = "feuille5.image1"
        gotab(6, 1) = "feuille6.image1" ' test seuil

        ' Row 0 holds the image keys of doc windows 1 to 16.
        For fen = 1 To 16
            gotab(0, fen) = "doc(" & CStr(fen) & ").image1"
        Next fen


        ' Only column 0 of every goflod row, and columns 1 to 16 of row 1, are cleared.
        For fen = 0 To 13
            goflod(fen, 0) = ""
        Next fen

        For fen = 1 To 16
            goflod(1, fen) = ""
        Next fen

        ' Always returns 1.
        initgotab = 1

    End Function

	Public Sub preload(ByRef feuille As System.Windows.Forms.Form, ByRef n As Short)
		' The form's Tag is set to the same "feuille" & n text that initgotab stores as gotab(n,
		' 0).
		feuille.Tag = "feuille" & CStr(n)
	End Sub
	Public Sub sortie1()
		repet = repet + 1
		' Sets the same quit flag that opnfn tests and sets, and counts each call in repet.
		varquit = "O"
    End Sub

    Public Sub progunlok()
        Dim reponse As Short

        On Error GoTo err_handler

        ' Sets program before the message and file steps. Style 64 encodes in showmess as code2
        ' "d" and code1 "a".
        program = "prunlock"
        reponse = showmess(0, MESSAGIZ.mess(1170, 0), 64, "information")
        Call mnufileopen3()
        ' Stops when testkit(1) is true after mnufileopen3 has run, before any file is touched.
        If testkit(1) Then Exit Sub
        ' Deletes fichier0 only if it exists. Otherwise the user is told, with message 1332, that
        ' the file is missing.
        If DECLIZ.fileexists(fichier0) Then
            Kill(fichier0)
        Else
            reponse = showmess(0, fichiers & " : " & MESSAGIZ.mess(1332, 0), 64, "information")
        End If
        Exit Sub

' Any error in this routine jumps to label 180 and ends it without a message. Resume clears the
' pending error.
err_handler:
175:    Resume 180
180:
    End Sub

End Module
