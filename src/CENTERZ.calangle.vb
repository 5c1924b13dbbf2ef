' Computes the geometry, messages and printer setup used when a plot is drawn and printed, working
' through shared module state rather than return values. calangle fills the shared angle array,
' gtitre adds notes to the shared titre and draws it on the screen and/or the printer, and calko
' and calesp derive scale factors from shared values. For printing, printdialog16 and
' printdialogfile drive a device-context dialog and print-to-file path, while printdialognet sets
' up a PrintDocument whose BeginPrint, PrintPage and EndPrint handlers run in that order.
' BeginPrint sets printinprogres to 1 and EndPrint clears it, and initprinter only configures the
' printer while that flag is set when tpfm is 2 or more.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Module CENTERZ
	''' <summary>
	''' Rebuilds the shared angle array with nx angles in radians, using 3.1415 for pi and leaving
	''' index 0 unused; an nx outside 2 to 25 leaves the array untouched. Counts 2 to 4 use fixed
	''' offsets (nx=4 gives the odd quarter turns 0.785, 2.356, 3.927, 5.498). From 5 up, angle(k)
	''' is k steps of 2pi/nx and the last one is 2pi, so nx=6 gives pi/3, 2pi/3 and so on to 6.283.
	''' </summary>
	Public Sub calangle(ByRef nx As Short)
        Select Case nx
            Case 2
                ' ReDim without Preserve drops the previous angles, so every case must refill each
                ' index from 1 to nx.
                ReDim angle(2)
                angle(1) = 3.1415 * 1.5
                angle(2) = 3.1415 * 0.5
            Case 3
                ReDim angle(3)
                angle(1) = 3.1415 / 6
                angle(2) = 3.1415 * 5 / 6
                angle(3) = 3.1415 * 1.5
            Case 4
                ReDim angle(4)
                angle(1) = 3.1415 * 0.25
                angle(2) = 3.1415 * 0.75
                angle(3) = 3.1415 * 1.25
                angle(4) = 3.1415 * 1.75
            Case 5
                ReDim angle(5)
                angle(1) = 3.1415 * 0.4
                angle(2) = 3.1415 * 0.8
                angle(3) = 3.1415 * 1.2
                angle(4) = 3.1415 * 1.6
                angle(5) = 3.1415 * 2.0
            Case 6
                ReDim angle(6)
                angle(1) = 3.1415 * 1 / 3
                angle(2) = 3.1415 * 2 / 3
                angle(3) = 3.1415 * 3 / 3
                angle(4) = 3.1415 * 4 / 3
                angle(5) = 3.1415 * 5 / 3
                angle(6) = 3.1415 * 6 / 3
            Case 7
                ReDim angle(7)
                angle(1) = 3.1415 * 2 / 7
                angle(2) = 3.1415 * 4 / 7
                angle(3) = 3.1415 * 6 / 7
                angle(4) = 3.1415 * 8 / 7
                angle(5) = 3.1415 * 10 / 7
                angle(6) = 3.1415 * 12 / 7
                angle(7) = 3.1415 * 2.0
            Case 8
                ReDim angle(8)
                angle(1) = 3.1415 * 0.25
                angle(2) = 3.1415 * 2 / 4
                angle(3) = 3.1415 * 3 / 4
                angle(4) = 3.1415 * 4 / 4
                angle(5) = 3.1415 * 1.25
                angle(6) = 3.1415 * 1.5
                angle(7) = 3.1415 * 1.75
                angle(8) = 3.1415 * 2.0
            Case 9
                ReDim angle(9)
                angle(1) = 3.1415 * 2 / 9
                angle(2) = 3.1415 * 2 * 2 / 9
                angle(3) = 3.1415 * 2 * 3 / 9
                angle(4) = 3.1415 * 2 * 4 / 9
                angle(5) = 3.1415 * 2 * 5 / 9
                angle(6) = 3.1415 * 2 * 6 / 9
                angle(7) = 3.1415 * 2 * 7 / 9
                angle(8) = 3.1415 * 2 * 8 / 9
                angle(9) = 3.1415 * 2.0
            Case 10
                ReDim angle(10)
                angle(1) = 3.1415 * 0.2
                angle(2) = 3.1415 * 0.4
                angle(3) = 3.1415 * 0.6
                angle(4) = 3.1415 * 0.8
                angle(5) = 3.1415 * 1.0
                angle(6) = 3.1415 * 1.2
                angle(7) = 3.1415 * 1.4
                angle(8) = 3.1415 * 1.6
                angle(9) = 3.1415 * 1.8
                angle(10) = 3.1415 * 2.0
            Case 11
                ReDim angle(11)
                angle(1) = 3.1415 * 1 / 5.5
                angle(2) = 3.1415 * 2 / 5.5
                angle(3) = 3.1415 * 3 / 5.5
                angle(4) = 3.1415 * 4 / 5.5
                angle(5) = 3.1415 * 5 / 5.5
                angle(6) = 3.1415 * 6 / 5.5
                angle(7) = 3.1415 * 7 / 5.5
                angle(8) = 3.1415 * 8 / 5.5
                angle(9) = 3.1415 * 9 / 5.5
                angle(10) = 3.1415 * 10 / 5.5
                angle(11) = 3.1415 * 11 / 5.5
            Case 12
                ReDim angle(12)
                angle(1) = 3.1415 * 1 / 6
                angle(2) = 3.1415 * 2 / 6
                angle(3) = 3.1415 * 3 / 6
                angle(4) = 3.1415 * 4 / 6
                angle(5) = 3.1415 * 5 / 6
                angle(6) = 3.1415 * 6 / 6
                angle(7) = 3.1415 * 7 / 6
                angle(8) = 3.1415 * 8 / 6
                angle(9) = 3.1415 * 9 / 6
                angle(10) = 3.1415 * 10 / 6
                angle(11) = 3.1415 * 11 / 6
                angle(12) = 3.1415 * 12 / 6
            Case 13
                ReDim angle(13)
                angle(1) = 3.1415 * 1 / 6.5
                angle(2) = 3.1415 * 2 / 6.5
                angle(3) = 3.1415 * 3 / 6.5
                angle(4) = 3.1415 * 4 / 6.5
                angle(5) = 3.1415 * 5 / 6.5
                angle(6) = 3.1415 * 6 / 6.5
                angle(7) = 3.1415 * 7 / 6.5
                angle(8) = 3.1415 * 8 / 6.5
                angle(9) = 3.1415 * 9 / 6.5
                angle(10) = 3.1415 * 10 / 6.5
                angle(11) = 3.1415 * 11 / 6.5
                angle(12) = 3.1415 * 12 / 6.5
                angle(13) = 3.1415 * 13 / 6.5
            Case 14
                ReDim angle(14)
                angle(1) = 3.1415 * 1 / 7
                angle(2) = 3.1415 * 2 / 7
                angle(3) = 3.1415 * 3 / 7
                angle(4) = 3.1415 * 4 / 7
                angle(5) = 3.1415 * 5 / 7
                angle(6) = 3.1415 * 6 / 7
                angle(7) = 3.1415 * 7 / 7
                angle(8) = 3.1415 * 8 / 7
                angle(9) = 3.1415 * 9 / 7
                angle(10) = 3.1415 * 10 / 7
                angle(11) = 3.1415 * 11 / 7
                angle(12) = 3.1415 * 12 / 7
                angle(13) = 3.1415 * 13 / 7
                angle(14) = 3.1415 * 14 / 7
            Case 15
                ReDim angle(15)
                angle(1) = 3.1415 / 7.5
                angle(2) = 3.1415 * 2 / 7.5
                angle(3) = 3.1415 * 3 / 7.5
                angle(4) = 3.1415 * 4 / 7.5
                angle(5) = 3.1415 * 5 / 7.5
                angle(6) = 3.1415 * 6 / 7.5
                angle(7) = 3.1415 * 7 / 7.5
                angle(8) = 3.1415 * 8 / 7.5
                angle(9) = 3.1415 * 9 / 7.5
                angle(10) = 3.1415 * 10 / 7.5
                angle(11) = 3.1415 * 11 / 7.5
                angle(12) = 3.1415 * 12 / 7.5
                angle(13) = 3.1415 * 13 / 7.5
                angle(14) = 3.1415 * 14 / 7.5
                angle(15) = 3.1415 * 15 / 7.5
            Case 16
                ReDim angle(16)
                angle(1) = 1 * 3.1415 / 8
                angle(2) = 2 * 3.1415 / 8
                angle(3) = 3 * 3.1415 / 8
                angle(4) = 4 * 3.1415 / 8
                angle(5) = 5 * 3.1415 / 8
                angle(6) = 6 * 3.1415 / 8
                angle(7) = 7 * 3.1415 / 8
                angle(8) = 8 * 3.1415 / 8
                angle(9) = 9 * 3.1415 / 8
                angle(10) = 10 * 3.1415 / 8
                angle(11) = 11 * 3.1415 / 8
                angle(12) = 12 * 3.1415 / 8
                angle(13) = 13 * 3.1415 / 8
                angle(14) = 14 * 3.1415 / 8
                angle(15) = 15 * 3.1415 / 8
                angle(16) = 16 * 3.1415 / 8
            ' The larger counts use one formula instead of written-out values; nx=20, nw=5 gives
            ' 2*5*3.1415/20 = 1.57075.
            Case 17, 18, 19, 20, 21, 22, 23, 24, 25
                ReDim angle(nx)
                Dim nw As Short
                For nw = 1 To nx
                    angle(nw) = 2 * nw * 3.1415F / nx
                Next
        End Select
	End Sub
	''' <summary>
	''' Returns 1 when v1 equals v2, otherwise 2 when v1 equals v3 or v1+v4 exceeds v3, otherwise 0;
	''' the tests use exact Single equality and the first match wins. Example: v1=3, v2=1, v3=5,
	''' v4=2.5 gives 5.5 &gt; 5, so 2.
	''' </summary>
	Function borbin(ByRef v1 As Single, ByRef v2 As Single, ByRef v3 As Single, ByRef v4 As Single) As Short
		
		
		If v1 = v2 Then
			borbin = 1
		ElseIf v1 = v3 Then 
			borbin = 2
		ElseIf v1 + v4 > v3 Then 
			borbin = 2
		Else
			borbin = 0
		End If
		
	End Function
	''' <summary>
	''' The notes are appended to the shared titre itself, so they stay in it after the call. Screen
	''' drawing on surface 191/snst happens only when disp is 1, and printing happens whenever
	''' imprimif reports a positive value for the device chosen from prit; both may run in one call.
	''' </summary>
	Public Sub gtitre(ByRef snst As Short, ByVal alpha As Single, ByVal disp As Short, ByVal prit As Short)
		Dim i As Integer
		Dim idum As Integer
		Dim idupr As Short
		Dim xxp As Single
		Dim yyp As Single
		Dim snp As Single
		Dim hjk As Short
		Dim jpos As Short
		Dim wlx As String
		Dim idupc As Short
		idupc = detcca(prit)
		idum = QBColor(0)
		' Character budget for the title, truncated to Short: resoh 640 gives 80, and with alpha 5
		' the title is cut at 80-5-10 = 65 characters. Left rejects a negative length, so this
		' budget must stay at least alpha+10.
		hjk = 0.125 * resoh
        ' Only when visuvar is "o" and eqiva accepts qdat against "o" is the yearly-rate note
        ' added; langue "A" in any case selects English, anything else French.
        If visuvar = "o" And eqiva(qdat, "o") Then
            If UCase(langue) = "A" Then
                titre = RTrim(titre) & "  (yearly rate of variation in %)"
            Else
                titre = RTrim(titre) & "  (taux annuel de variation en %)"
            End If
        End If
		' snglimited 1 flags the Ox scale, 2 the Oy scale and 3 both; any other value adds no
		' note.
		If snglimited = 1 Then
            If UCase(langue) = "A" Then
                titre = RTrim(titre) & "  (Scale Ox is overflowed : some values have been cut off)"
            Else
                titre = RTrim(titre) & "  (Echelle Ox non représentative : des valeurs ont été écrétées)"
            End If
        End If
		If snglimited = 2 Then
            If UCase(langue) = "A" Then
                titre = RTrim(titre) & "  (Scale Oy is overflowed : some values have been cut off)"
            Else
                titre = RTrim(titre) & "  (Echelle Oy non représentative : des valeurs ont été écrétées)"
            End If
        End If
		If snglimited = 3 Then
            If UCase(langue) = "A" Then
                titre = RTrim(titre) & "  (Scale Ox,Oy are overflowed : some values have been cut off)"
            Else
                titre = RTrim(titre) & "  (Echelle Ox,Oy non représentatives : des valeurs ont été écrétées)"
            End If
        End If
		If disp = 1 Then
            drz_currenty(191, snst, 0, 0, 0)
			' The title starts (10+alpha)*8 across, e.g. 120 for alpha 5; the same 10+alpha offset
			' is taken off the character budget when the title is cut.
			drz_currentx(191, snst, (10 + alpha) * 8, 0, 0)
			drz_fontbold(191, snst, -1)
			drz_fontitalic(191, snst, -1)
			drz_fontsize(191, snst, screenv2 + 1)
			drz_forecolor(191, snst, idum)
            ' Left returns the whole title when it is shorter than the budget, so the text printed
            ' is titre cut to at most hjk-alpha-10 characters.
            If Len(titre) < Len(Left(titre, hjk - alpha - 10)) Then
                drz_print(191, snst, titre, 0, 0)
            Else
                drz_print(191, snst, Left(titre, hjk - alpha - 10), 0, 0)
            End If
			' The title style is temporary: bold, italic and size come back from screenv3,
			' screenv4 and screenv2 so later text on the same surface is unaffected, while
			' underline is forced off rather than restored.
			drz_fontbold(191, snst, screenv3)
			drz_fontunderline(191, snst, 0)
			drz_fontitalic(191, snst, screenv4)
			drz_fontsize(191, snst, screenv2)
		End If
		' The printer pass mirrors the screen pass with prz_ calls and restores the style from
		' printerv2 to printerv4 afterwards.
		If imprimif(idupc) > 0 Then
            prz_currenty(0, 0, 0)
            prz_currentx((10 + alpha) * 8, 0, 0)
			prz_fontbold(1)
			prz_fontitalic(1)
			prz_fontsize(printerv2 + 1)
            If Len(titre) < Len(Left(titre, hjk - alpha - 10)) Then
                prz_print(titre, 0)
            Else
                prz_print(Left(titre, hjk - alpha - 10), 0)
            End If
            prz_fontbold(printerv3)
            prz_fontunderline(0)
            prz_fontitalic(printerv4)
			prz_fontsize(printerv2)
		End If
	End Sub
	''' <summary>
	''' Compares the shared x1 and x2 by magnitude with a 2.5 percent band: x1=110, x2=100 gives 110
	''' &gt; 102.5, so 0.95; x1=90 gives 90 &lt; 97.5, so 1.05; values within the band give 1. If
	''' none of the tests holds, as when either value is NaN, inv stays 0 and is turned into 1.
	''' </summary>
	Public Function calko() As Single
		Dim inv As Single
		Dim ksk As Single
		inv = 0
		If System.Math.Abs(x1) > 1.025 * System.Math.Abs(x2) Then inv = 0.95
		If System.Math.Abs(x1) < 0.975 * System.Math.Abs(x2) Then inv = 1.05
		If System.Math.Abs(x1) <= 1.025 * System.Math.Abs(x2) And System.Math.Abs(x1) >= 0.975 * System.Math.Abs(x2) Then inv = 1
		If inv = 0 Then
			inv = 1
		End If
		calko = inv
	End Function
	''' <summary>
	''' Spacing grows with resoh over a 640 base and is halved unless minhori is "o": resoh 1280
	''' with minhori "n" gives 1/2*1280/640 = 1.
	''' </summary>
	Public Function calesp() As Single
		Dim nby As Short
		Dim lmn As Single
		If minhori = "o" Then
			nby = 1
		Else
			nby = 2
		End If
		calesp = 1 / nby * resoh / 640
	End Function
	''' <summary>
	''' On a tie these helpers return a; the Short and Integer versions differ only in type.
	''' </summary>
	Public Function minumi(ByVal a As Short, ByVal b As Short) As Short
        If a <= b Then
            minumi = a
        Else
            minumi = b
        End If
	End Function
	Public Function minumil(ByVal a As Integer, ByVal b As Integer) As Integer
		If a <= b Then
            minumil = a
        Else
            minumil = b
		End If
	End Function
	Public Function maxumi(ByVal a As Short, ByVal b As Short) As Short
		If a >= b Then
            maxumi = a
        Else
            maxumi = b
        End If
	End Function
	Public Function maxumil(ByVal a As Integer, ByVal b As Integer) As Integer
		If a >= b Then
            maxumil = a
        Else
            maxumil = b
		End If
	End Function
	''' <summary>
	''' dialoc is "o" while the dialog runs and goes back to "n" only on a normal exit; the error
	''' path ends in sortie instead.
	''' </summary>
	Public Sub printdialog16()
		
		Dim i As Short
		Dim lpi As Short
		Dim nc As Short
		Dim nci As OrientStructure

		On Error GoTo L1

		dialoc = "o"
10016: 
		' For center and apersu the copy count goes to numcop1 and escape 30 on prs_hdc(1) reports
		' orientation: 1 sets mportrait "O", 2 sets "N", anything else calls printdiam.
		If program = "center" Or program = "apersu" Then
			printfile = ""
L:
10026: 
            vbcompat.dialog_flags(6, 12, "print")

            vbcompat.dialog_cancelerror(6, -1, "print")
            Feuille6.Dialogue1Print.ShowDialog(Feuille0)
            numcop1 = Feuille6.Dialogue1Print.PrinterSettings.Copies
            lpi = Escape(prs_hdc(1), 30, Len(nci), "", 0)
            Select Case lpi
                Case 0
                    printdiam()
                Case 1
                    mportrait = "O"
                Case 2
                    mportrait = "N"
                Case Else
                    printdiam()
            End Select
            If lpi <= 0 And 0 Then
                MsgBox("erreur du GDI fonction escape : " & CStr(GetLastError()), _
                         MsgBoxStyle.Question + MsgBoxStyle.OKOnly + MsgBoxStyle.DefaultButton1, _
                         "information de debuggage")
            End If
10036: 
			
			' A result of 10021 from printdialogfile loops back to L to show the print dialog
			' again.
			If printdialogfile() = 10021 Then
				GoTo L
			End If
		End If
		
		' These programs only show the dialog with flag &H100000; no copy count or orientation is
		' read.
		If program = "intero" Or program = "assist" Or program = "statistic3" Then
            vbcompat.dialog_flags(6, &H100000, "print")

            Feuille6.Dialogue1Print.ShowDialog(Feuille0)
		End If
		
		' The raw escape 30 result is reported to the user through testprint.
		If program = "testprint" Then
			nci.Orientation = 2
            nc = Escape(prs_hdc(1), 30, Len(nci), "", 0)
            testprint(nc)
		End If
		
		dialoc = "n"
		
		Exit Sub
' errorplus runs first, then 32755, the common dialog cancel error enabled by dialog_cancelerror,
' leaves through L2. An error at label 10025 leaves for number 380 and otherwise resumes at the
' next line; any other error asks the user, and answer 6 resumes at the next line.
L1: 
12256: 
		errorplus()
		If Err.Number = 32755 Then
			Resume L2
		End If
		If Erl() = 10025 Then
			If Err.Number = 380 Then
				Resume L2
			End If
			Resume Next
		End If
		If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
12516: 
			Resume Next
		End If
		Resume L2
' Every exit through here counts a repeat in repet, sets varquit to "O" and calls sortie.
L2: 
12536: 
		repet = repet + 1
		varquit = "O"
		sortie()
	End Sub
	''' <summary>
	''' Returns 1 when print to file (flag 32) is off or the document was started, 10000 when the
	''' user gives up on a too-long name and -1 on cancel. After an error the user declines, nothing
	''' is assigned and the Short result is 0.
	''' </summary>
	Public Function printdialogfile() As Short
		
		
		Dim nci As DocInfo
		Dim d As String
		Dim f As String
		Dim id As String
		Dim lpi As Short
		Dim nc As Short
		
		On Error GoTo L1
		
		If vbcompat.dialog_flagfn(6, 32, "print") = 32 Then
			vbcompat.dialog_cancelerror(6, -1, "")
			d = ""
            f = "fichier impresion|.prn"
			id = "Nom du fichier destination :"
            Feuille6.Dialogue1Open.DefaultExt = ".prn"
			Dim button_state As Short
L:
10041: 
			vbcompat.dialog_fileaction(2, 0, id, d, f, button_state, "prn", "")
			printfile = restab(1)
			' Names longer than 127 characters are refused; answer 1 to the message asks again,
			' any other answer clears printfile and returns 10000.
			If Len(printfile) > 127 Then
				If showmess(1, mess(1035, 0), 17, "information") = 1 Then
					GoTo L
				End If
			Else
				GoTo L0
			End If
		
			printfile = ""
		
			printdialogfile = 10000
			Exit Function
L0: 
			' The name given is extended by "0", so "out.prn" becomes "out.prn0".
			printfile = printfile & "0"
			nci.DocName = "IIax-tracer_to_printer0"
		
			nci.Output = printfile
			' di_Size adds 16 to both string lengths: the 23-character document name with
			' "out.prn0" gives 23+8+16 = 47.
			nci.di_Size = Len(nci.DocName) + Len(nci.Output) + 16
		
			nc = DECLIZ.startdoc(prs_hdc(1), nci)
		Else
			
		End If
		
		printdialogfile = 1
		Exit Function
L1: 
13050: 
		errorplus()
		If Err.Number = 32755 Then
			printdialogfile = -1
			Resume L2
		End If
13510: 
		If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
			Resume Next
		End If
		Resume L2
L2: 
13550: 
		Exit Function
	End Function
	''' <summary>
	''' xpar 0 means the test failed, 1 portrait, 2 landscape, any other value is shown as an error
	''' code; langue "F" selects French, anything else English.
	''' </summary>
	Public Sub testprint(ByRef xpar As Short)
		Dim gfd As String
		Dim dumm As Short
		
		If langue = "F" Then
			Select Case xpar
				Case 0
                    gfd = "Le test a échoué"
                Case 1
                    gfd = "Le mode de l'imprimante est : portrait"
                Case 2
                    gfd = "Le mode de l'imprimante est : paysage"
                Case Else
                    gfd = "Un code erreur a été retourné : " & xpar
			End Select
		Else
			Select Case xpar
				Case 0
                    gfd = "The test has failed"
                Case 1
                    gfd = "The printer mode is : portrait"
                Case 2
                    gfd = "The printer mode is : landscape"
                Case Else
                    gfd = "An error code was returned : " & xpar
			End Select
		End If
		
		' Positive codes use message style 68; zero and negative codes use 16+48, and the answer
		' is ignored.
		If xpar > 0 Then
			If showmess(1, mess(1032, 0) & Chr(177) & gfd & Chr(178) & mess(1033, 0), 68, "information") = 6 Then
				If "win32" = "win16" Or use_escap = "O" Then
				End If
			End If
		Else
			dumm = showmess(0, mess(1032, 0) & Chr(177) & gfd & Chr(178), 16 + 48, "information")
		End If
		
	End Sub
	''' <summary>
	''' tpfm selects the path: 2 builds a PrintDocument whose events do the printing, 3 configures a
	''' printerclass object sized to the current image, and other values show no dialog, so
	''' resultopen stays False.
	''' </summary>
	Public Sub printdialognet()
		Dim FORMJ As Object
		
		Dim oprin As New PrintDialog
		Dim resultopen As Boolean
		
		On Error GoTo L0
		
        Select Case tpfm
            Case 2
                dimdoc = dimdoc + 1
                ' ReDim without Preserve keeps only the new printdoc(dimdoc); earlier entries are
                ' lost.
                ReDim printdoc(dimdoc)
                printdoc(dimdoc) = New System.Drawing.Printing.PrintDocument
                oprin.Document = printdoc(dimdoc)
                ' printersettings is kept across calls, so the dialog reopens with the last
                ' accepted choice and is updated only when OK is pressed.
                If Not (printersettings Is Nothing) Then
                    oprin.PrinterSettings = printersettings
                End If
                resultopen = oprin.ShowDialog(Feuille0) = Windows.Forms.DialogResult.OK
                If resultopen = True Then
                    printersettings = oprin.PrinterSettings
                    printdoc(dimdoc).PrinterSettings = printersettings
                    AddHandler printdoc(dimdoc).BeginPrint, AddressOf beginprintfunction
                    AddHandler printdoc(dimdoc).PrintPage, AddressOf goprintfunction
                    AddHandler printdoc(dimdoc).EndPrint, AddressOf endprintfunction
                End If
            Case 3
                dimdoc = dimdoc + 1
                oprin.PrinterSettings.DefaultPageSettings.Landscape = True
                resultopen = oprin.ShowDialog(Feuille0) = Windows.Forms.DialogResult.OK
                ' Orientation is copied from the dialog settings whether or not OK was pressed.
                If oprin.PrinterSettings.DefaultPageSettings.Landscape = True Then
                    printerclass.vborientation = printerclass.pageorientation.vblandscape
                Else
                    printerclass.vborientation = printerclass.pageorientation.vbportrait
                End If
                vbprinter = New printerclass()
                printerclass.PrinterSetup = oprin.PrinterSettings
                vbprinter.scales(doc(inst).Image1.ClientRectangle.Width, doc(inst).Image1.ClientRectangle.Height, doc(inst).Image1.ClientRectangle.Left, doc(inst).Image1.ClientRectangle.Top)
        End Select
		' CompareMethod.Text makes the match case-insensitive, so any printer name containing pdf
		' sets corecp to 25.
		If InStr(1, oprin.PrinterSettings.PrinterName, "pdf", CompareMethod.Text) > 0 Then
            corecp = 25
		End If
		' The printer test reports the orientation that the dialog leaves (1 portrait, 2 landscape).
		If program = "testprint" And resultopen Then testprint(IIf(oprin.PrinterSettings.DefaultPageSettings.Landscape, 2, 1))
		Exit Sub
L0: 
999: 
		errorplus()
		If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
			Resume Next
		End If
		Resume L1
L1: 
119799: 
		repet = repet + 1
		varquit = "O"
		sortie()
	End Sub
	''' <summary>
	''' cu, cv and cw count PrintPage, BeginPrint and EndPrint events for the module's whole
	''' lifetime, across documents.
	''' </summary>
	Dim cu As Short
	Dim cv As Short
	Dim cw As Short
	''' <summary>
	''' Each page takes its settings into Geps and its Graphics into gop, replacing the one
	''' BeginPrint set, then redraws the plot through selmod. e.HasMorePages is left False, so the
	''' document ends after this page.
	''' </summary>
	Sub goprintfunction(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		Dim appc As Short

		appc = appc + 1
        cu = cu + 1

        Geps = e.PageSettings

        gop = e.Graphics
        ' Mono places text in the device's unit whatever the page unit, and a printer page is in
        ' points: the page is set in points, scaled to the hundredths of an inch the code draws in.
        gop.PageUnit = GraphicsUnit.Point : gop.ScaleTransform(0.72F, 0.72F)
        Dim nci As Short
        ' initprinter acts here because BeginPrint has already set printinprogres to 1.
        initprinter(colmod)
        ' The drawing is done again for the page: reponse 1 (the plot closed) would skip it, as in
        ' progapers2.
        reponse = 0
        selmod(inst)
	End Sub
	''' <summary>
	''' BeginPrint runs before any page: printing_done goes False and printinprogres to 1, which
	''' initprinter needs when tpfm is 2 or more.
	''' </summary>
	Sub beginprintfunction(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
		Dim appc As Short

		appc = appc + 1
        cv = cv + 1

        printing_done = False
        gop = printergraphics(printersettings)
        printinprogres = 1

	End Sub
	''' <summary>
	''' Clearing printinprogres makes later initprinter calls with tpfm of 2 or more return at once
	''' until the next BeginPrint.
	''' </summary>
	Sub endprintfunction(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
		Dim appc As Short

		appc = appc + 1
        cw = cw + 1

        printing_done = True

        printinprogres = 0

	End Sub
	''' <summary>
	''' With tpfm 2 or more the printer is set up only between BeginPrint and EndPrint; otherwise
	''' font, scale and color mode are applied on every call. The font comes from printerv1 to
	''' printerv4, height from hpt, width from lpt and color mode from cm, and initprinterdone
	''' records that this ran.
	''' </summary>
	Public Sub initprinter(ByVal cm As Short)
		
		Dim i As Short
		Dim lri As Short
		Dim skm As Short
		
		If tpfm >= 2 And printinprogres <> 1 Then
			Exit Sub
		End If
		prz_fontname(printerv1)
		prz_fontsize(printerv2)
		prz_fontbold(printerv3)
		prz_fontitalic(printerv4)
        prz_scaleheight(0, hpt)
        prz_scalewidth(0, lpt)
        prz_colormode(cm)
        initprinterdone = 1

    End Sub
End Module
