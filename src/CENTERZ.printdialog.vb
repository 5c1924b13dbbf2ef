' Drives printer setup and page finishing. printdialog picks a setup path from tpfm and program,
' shows a printer dialog, copies its settings into the print state, and repeats while
' printdialogfile returns 10000. printfine asks about colour, sets dialog defaults and calls
' printdialog, reporting failure through retval codes that printfin reads to show its options form
' again. printfin counts copies with numcop against numcop1, opens further views through mypnd and
' vu, and then loops on a prompt answered with X or P. prnow prints a dated footer, and procst2ex
' and procst2ey store powers of ten for the current instance.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Partial Module CENTERZ
	Public Sub printdialog()
		Dim dlgstep As Short
		Dim loop_Renamed As Short
		On Error GoTo L1
10000: 
		' The test comparing two literals never holds, so tpfm 0 leaves through printdialog16 only
		' when use_escap is "O"; otherwise it drops to the dialog below. Case 1 also continues
		' below after creating its printer objects. Cases 2 and 3 restart at 10000 whenever
		' printdialogfile returns 10000.
		Select Case tpfm
			Case 0
				If "win32" = "win16" Or use_escap = "O" Then
					dlgstep = 1
					printdialog16()
					Exit Sub
				End If
			Case 1
				cpprinter = New Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer()
				cpprinter.PrintAction = PrintAction.PrintToPrinter
				cpprintform = New Microsoft.VisualBasic.PowerPacks.Printing.PrintForm()
				cpprintform.DocumentName = "IIax-Tracer"
				cpprintform.PrintAction = PrintAction.PrintToPrinter
				cpprintform.PrintFileName = director & "\printed_document"
				dlgstep = 2
			Case 2
				printdialognet()
				dlgstep = 3
				If printdialogfile() = 10000 Then
					GoTo 10000
				End If
				Exit Sub
			Case 3
				printdialognet()
				dlgstep = 3
				If printdialogfile() = 10000 Then
					GoTo 10000
				End If
				Exit Sub
		End Select
		printDlg = New VBPrnDlgLib.PrinterDlg()
		printDlg.PrinterName = printer_devicename
		printDlg.DriverName = printer_drivername
		printDlg.Port = printer_port
		' With CancelError set, Cancel raises an error; the handler at L1 answers error 32755 by
		' clearing imprim and leaving through L3.
		printDlg.CancelError = True
		printDlg.Flags = 268
		Dim printername As String
		Call printer_trackdefault(0)
		printDlg.Orientation = VBPrnDlgLib.ORConst.vbPRORLandscape
		Call printer_papersize(VBPrnDlgLib.PaperSizeConstants.vbPRPSA4)
		dialoc = "o"
10011: 
		If program = "center" Or program = "apersu" Then
			printfile = ""
L0:
10021: 
			' These Flags replace the value set above before every showing, including repeats
			' through L0.
			printDlg.Flags = 12
			printDlg.ShowPrinter(feuille0.Handle.ToInt32)
			printername = UCase(printDlg.PrinterName)
			' printername is upper-cased, so setprinter runs only when the upper-cased choice
			' differs from printer_devicename.
			If printer_devicename <> printername Then
				Call setprinter(printername)
			End If
			' InStr with CompareMethod.Text matches "pdf" in any case, so "My PDF Writer" sets
			' corecp to 25.
			If InStr(1, printername, "pdf", CompareMethod.Text) > 0 Then corecp = 25
10025: 
			' Under label 10025, error 380 asks the user: Yes resumes at the next setting and No
			' quits through L2. Other errors at this label are skipped.
			numcop1 = printDlg.Copies
			Call prz_colormode((printDlg.ColorMode))
			Call printer_paperbin((printDlg.PaperBin))
			Call printer_printquality((printDlg.PrintQuality))
			Call printer_orientation((printDlg.Orientation))
10026: 
			' Portrait sets mportrait "O" and landscape sets "N"; default or any other value calls
			' printdiam instead.
			Select Case printDlg.Orientation
				Case VBPrnDlgLib.ORConst.vbPRORDefault
					printdiam()
				Case VBPrnDlgLib.ORConst.vbPRORPortrait
					mportrait = "O"
				Case VBPrnDlgLib.ORConst.vbPRORLandscape
					mportrait = "N"
				Case Else
					printdiam()
			End Select
10031: 
			If printdialogfile() = 10000 Then
				GoTo L0
			End If
		End If
		' These programs use Feuille6.Dialogue1Print rather than the PrinterDlg prepared above.
		If program = "intero" Or program = "assist" Or program = "statistic3" Then
			Call dialog_flags(6, &H100000, "print")
			Feuille6.Dialogue1Print.ShowDialog(feuille0)
		End If
		If program = "testprint" Then
			printDlg.ShowPrinter(Feuille6.Handle.ToInt32)
			loop_Renamed = printDlg.Orientation
			Call testprint(loop_Renamed)
		End If
		' dialoc stays "o" if an error ends the sub through L2 or L3, because it is reset only
		' here.
		dialoc = "n"
		Exit Sub
L1: 
12250: 
		Call errorplus()
		If Err.Number = 32755 Then
			imprim = ""
			Resume L3
		End If
		' Erl gives the last numbered label passed, so this branch covers only failures after
		' 10025. Any other error asks the user: Yes resumes, otherwise L2 counts the try in repet,
		' sets varquit and calls sortie.
		If Erl() = 10025 Then
			If Err.Number = 380 Then
				If showmess(1, mess(1375, 0), 36, mess(213, 0)) = MsgBoxResult.Yes Then
					Resume Next
				End If
				Resume L2
			End If
			Resume Next
		End If
		If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = MsgBoxResult.Yes Then
12510: 
			Resume Next
		End If
		Resume L2
L2: 
12530: 
		repet = CShort(repet + 1)
		varquit = "O"
		Call sortie()
		Exit Sub
L3: 
12550: 
	End Sub
	Public Sub printfin()
		Dim inviste As Integer
		Dim n, m, t, ib As Short
		Dim printername As String
		On Error GoTo L18
118999: 
		Call drz_mousepointer(0, 0, 0)
119000: 
		' A reponse of 1 skips the options form and goes straight to copy handling.
		If reponse = 1 Then
			GoTo L1
		End If
		ltimer1 = 0
		imacli = "N"
		ctimer1 = 0
119005: 
		' When final is "o" and final2 is not, the form is skipped and work continues at 119110;
		' when both are "o", it goes to L1.
		If final = "o" And final2 <> "o" Then
		Else
119010: 
			If final = "o" And final2 = "o" Then
				GoTo L1
			End If
119020: 
			visu = "o"
L0: 
119030: 
119090: 
			Call drz_load(7, 0)
			antwort = "n"
			intermin = ""
			' Form 7's controls mirror infolin, showax, tracklin and t3d. After form7show,
			' intermed holds the result, and "annul" ends the sub.
			If infolin <> "n" And showax <> "n" Then Feuille7.Option13.Checked = True
			If infolin = "n" And showax = "O" Then Feuille7.Option14.Checked = True
			If infolin = "n" And showax = "n" Then Feuille7.Option15.Checked = True
			If tracklin = "o" Then Feuille7.Coche7.CheckState = System.Windows.Forms.CheckState.Checked
			If tracklin = "n" Then Feuille7.Coche7.CheckState = System.Windows.Forms.CheckState.Unchecked
			If t3d = "O" Then Feuille7.Option10.Checked = True
			Call form7show(1)
			Call frm_ausladen(7)
			suite = intermed
			If testkit(1) Then
				Exit Sub
			End If
119091: 
			If intermed = "annul" Then
				Exit Sub
			End If
			Call printfine()
			' Labels 119030 and 119090 both lead to drz_load, so either retval code shows message
			' 1394 and reopens the form.
			If retval = 119030 Then
				retval = 0
				n = showmess(0, mess(1394, 0), 64, mess(98, 0))
				GoTo L0
			Else
				If retval = 119090 Then
					retval = 0
					n = showmess(0, mess(1394, 0), 64, mess(98, 0))
					GoTo 119090
				End If
			End If
119092: 
119094: 
			Call drz_mousepointer(0, 0, 0)
			short2 = "o"
			doc(inst).Commande1.Visible = False
119100: 
			' With selmodinlauf 0 the document is hidden and final marked, ending here.
			If selmodinlauf = 0 Then
				Call drz_cls(191, inst)
				doc(inst).Hide()
				final = "o"
				Exit Sub
			End If
		End If
119110: 
		keyp = "en1"
		inviste = nopsum
		Call dwart(inviste)
		If progdisp <> "O" Then
			Call showdoc()
		End If
		inst2 = inst
		' kinst rises by one only while it is below inst.
		If kinst < inst Then kinst = CShort(kinst + 1)
		If inipol = "o" Then
			Call dnipoly()
		End If
		If inipolp = "o" Then
			Call dnipolyp()
		End If
119111: 
		If progdisp <> "O" Then
			doc(inst).Hide()
		Else
			Call showdoc()
		End If
119112: 
		If testkit(1) Then
			Exit Sub
		End If
L1: 
119120: 
		varquit = ""
		inviste = nopsum
		Call dwart(inviste)
		If final2 = "o" Then GoTo L3
119130: 
		If imprim <> "o" Then GoTo L6
119140: 
		t = showmess(0, mess(217, 0), 64, "information")
119180: 
		numcop = 1
L2: 
119190: 
		' Copy loop across calls, for example numcop1 = 2 and tpfm 0: the first pass has numcop 1,
		' calls endoca, sets final2 and exits. The next call sees final2 "o", goes to L3, raises
		' numcop to 2, fails the test and calls endoca at L4. Other tpfm values skip L4.
		If Not (numcop < numcop1) Then GoTo L4
		Call endoca()
		final2 = "o"
		reponse = 0
		Exit Sub
L3: 
119210: 
		numcop = CShort(numcop + 1)
		If tpfm = 0 Then GoTo L2
119220: 
		GoTo L5
L4: 
		inviste = nopsum
		Call dwart(inviste)
119230: 
		Call endoca()
119240: 
L5: 
119250: 
L6: 
119255: 
		If relance = "o" Then GoTo L14
119260: 
		' Extra views need pondu "O", vu at least 1 and inst below 16; at inst 16 or more, message
		' 936 appears instead.
		If Not (pondu = "O" And vu >= 1) Then GoTo L13
		If Not (inst < 16) Then GoTo L11
		' The first two mypnd entries are set from vu before pboxp. vu 2 gives (0, 1). vu 1 gives
		' (1, 0), or (1, -1) when numpnd is not positive.
		If vu = 2 Then
			mypnd(0) = 0
			mypnd(1) = 1
		End If
		If vu = 1 Then
			mypnd(0) = 1
			If numpnd > 0 Then
				mypnd(1) = 0
			Else
				mypnd(1) = -1
			End If
		End If
		If vu = 0 Then
			mypnd(0) = 1
			If numpnd > 0 Then
				mypnd(1) = 0
			Else
				mypnd(1) = -1
			End If
		End If
		' Any pboxp result other than 1 clears reponse and exits. The checks then run in order:
		' mypnd(0) opens the "final" view in the next instance, mypnd(1) opens the "histo" view,
		' and mypnd(2) asks message 219.
		ib = pboxp(ascp(langue), calvers(), mypnd)
		If Not (ib = 1) Then GoTo L9
119290: 
		If mypnd(0) = 1 Then
			inst = CShort(inst + 1)
			newload = "o"
			vupond = "final"
			If vufinal <> "o" Then
				vufinal = "o"
				If vu = 0 Then
					reponse = 0
				End If
			End If
			Call caseechxy()
			GoTo L16
		End If
119292: 
		If mypnd(1) = 1 Then
			inst = CShort(inst + 1)
			newload = "o"
			vupond = "histo"
			If vuhisto <> "o" Then
				vuhisto = "o"
				If vu = 0 Then
					reponse = 0
				End If
			End If
			Call caseechxy()
			GoTo L16
		End If
		If Not (mypnd(2) = 1) Then GoTo L8
L7: 
119310: 
		If showmess(1, mess(219, 0), 52, mess(220, 0)) = MsgBoxResult.Yes Then
119330: 
			GoTo L15
		End If
		reponse = 0
		GoTo L16
L8: 
		GoTo L10
L9: 
		reponse = 0
		Exit Sub
L10: 
		GoTo L12
L11: 
		t = showmess(0, mess(936, 0), 64, "information")
L12: 
119380: 
L13: 
L14: 
L15: 
		' The loop ends only by Exit Sub or a jump. X calls proxbye; P shows message 222 and
		' re-enters through progentry. With pondu "O" and vu at least 1, any other answer returns
		' to the L7 question.
		Do
119390: 
			repet = CShort(repet + 1)
			closmes = "n"
			Dim Rep As Boolean = True
			Call relachdc9()
			If relance = "o" Then
				Exit Sub
			End If
			Call udrzload()
			Texte1 = concatext(1, mess(221, 1))
			antwort = "n"
			intermin = ""
			Feuille3.Commande2.Enabled = False
			Call evalutext()
			If intermed = "" Then varquit = "O"
			If testkit(1) Then
				Call savereg()
				Exit Sub
			End If
			t50 = intermed
			t50 = UCase(t50)
119400: 
			If t50 = "X" Then
				Call proxbye()
				Exit Sub
			End If
119410: 
			If t50 = "P" Then
				printername = mess(222, 0)
				m = showmess(0, printername, 48, mess(37, 0))
119420: 
				reponse = 0
				final = "n"
				vu = 1
119430: 
				Call progentry("")
119435: 
				If testkit(1) Then
					Exit Sub
				End If
				modulo = "printfin"
119440: 
			End If
119450: 
			If t50 <> "X" And t50 <> "P" And pondu = "O" And vu >= 1 Then
119460: 
				GoTo L7
			End If
119480: 
		Loop 
L16: 
119500: 
		' Each pass through L16 uses up one vu and resets the final, visu and short2 flags before
		' the next view is drawn.
		If pondu = "O" And vu > 0 Then
			vu = CShort(vu - 1)
119510: 
			shosel4 = "n"
			reponse = 0
			final = "n"
			final2 = "n"
			visu = "n"
			short2 = ""
			Call drz_scaleheight(191, inst, hpt)
			Call drz_scalewidth(191, inst, lpt)
			If spfm = 0 Then
				Call gotdc2()
			End If
			Call inipa()
119520: 
			If r = "O" Then
119530: 
				imprim = "n"
119540: 
			End If
119550: 
			Exit Sub
		End If
119570: 
L17: 
		Exit Sub
L18: 
		' Any error in printfin shows message 1394 and leaves.
		m = showmess(0, mess(1394, 0), 64, mess(98, 0))
		Resume L17
	End Sub
	Public Sub printfine()
		Dim x As Short
		' Nothing is set up unless imprimif(0) is positive; otherwise imprim becomes "n".
		If imprimif(0) > 0 Then
			mportrait = "n"
			On Error GoTo L6
			If r <> "O" Then
119042: 
				' The colour question is asked only until r is "O". Yes sets colmod 2, No sets
				' colmod 1, and Cancel clears imprim.
				x = showmess(1, mess(214, 0), 291, mess(660, 0))
				If x = MsgBoxResult.Yes Then
					printcol = "O"
					colmod = 2
				End If
				If x = MsgBoxResult.No Then
					printcol = "N"
					colmod = 1
				End If
				If x <> MsgBoxResult.Cancel Then
119044: 
					imprim = "o"
					r = "O"
				Else
119045: 
					GoTo L0
				End If
			End If
			On Error GoTo L3
			dialoc = "o"
119046: 
			Call dialog_printerdefault(6, True)
119048: 
			Call dialog_cancelerror(6, True, "print")
			dialoc = "n"
			' Errors from here set retval 119030, and errors during the colour question set
			' 119090; printfin reads both codes. Errors while setting defaults are skipped.
			On Error GoTo L4
119050: 
			Call printdialog()
			If initprinterdone Then
				Call initprinter(colmod)
			End If
119058: 
119060: 
			GoTo L2
		End If
L0: 
119070: 
		imprim = "n"
L2: 
		Exit Sub
L3: 
119582: 
		Resume Next
L4: 
119583: 
		retval = 119030
		Resume L2
L6: 
119584: 
		retval = 119090
		Resume L2
	End Sub
	Public Sub prnow(ByVal pos As Short, ByVal prit As Short)
		Dim ibb, pcase As Short
		Dim cubas As String
		program = "center"
		mmodulo = "prnow"
		pcase = detcca(prit)
		' The current font name is saved in cubas and restored on both paths.
		cubas = prs_fontname(pzcase)
		prz_fontname("arial")
		ibb = imprimif(pcase)
		If ibb > 0 Then
			Dim valuef As Single
			If ibb = 2 Then
				Dim angle As Boolean
				angle = False
				valuef = 1
			Else
				valuef = 1
			End If
			' valuef is 1 on both branches, so the footer is always 6 point.
			Call prz_fontsize(CShort(6 * valuef))
			Call prz_currentx(0, 0, 0)
			If polar <> "O" Then
				Call prz_currenty(CSng(pos + 10.5 * cores), 0, 0)
			Else
				Call prz_currenty(CSng(pos + 10.5 * cores), 0, 0)
			End If
			Call prz_print(application1, 1)
			Call prz_print(Space(2), 1)
			' Hour and minute are printed unpadded, so 9:05 prints as "9:5".
			Call prz_print(CStr(Today), 1)
			If tpfm = 0 Then
				Call prz_print(Space(2), 1)
				Call prz_print(CStr(Hour(Now)), 1)
				Call prz_print(":", 1)
				Call prz_print(CStr(Minute(Now)), 0)
			Else
				Call prz_print(Space(2), 1)
				Call prz_print(CStr(Hour(Now)), 1)
				Call prz_print(":", 1)
				Call prz_print(CStr(Minute(Now)), 0)
			End If
			Call prz_fontsize(printerv2)
			Call prz_fontname(cubas)
		End If
		Call prz_fontname(cubas)
	End Sub
	Public Sub PrntProp()
		Dim m, l As Short
		If testpfm("std") Then
			Exit Sub
		End If
	End Sub
	Public Sub procst2ex(ByRef valu As Single)
		Dim yy As Double
		If x1 < -1 And x2 > 1 Then
			' Both branches compute exp(-valu·ln10) = 10^-valu; valu 2 stores 0.01 in
			' st2exx(inst).
			yy = System.Math.Exp(-valu * System.Math.Log(10))
		Else
			yy = System.Math.Exp(-valu * System.Math.Log(10))
		End If
		st2exx(inst) = yy
	End Sub
	Public Sub procst2ey(ByRef valu As Single)
		Dim xx, yy As Double
		' When y1 < -1 and y2 > 1 the value stored is 10^-valu; otherwise it is 10^valu, so valu 2
		' stores 100 in st2ryy(inst).
		If y1 < -1 And y2 > 1 Then
			yy = System.Math.Exp(-valu * System.Math.Log(10))
		Else
			yy = System.Math.Exp(valu * System.Math.Log(10))
		End If
		xx = ey
		st2ryy(inst) = yy
	End Sub
	Public Sub prog13()
	End Sub
End Module
