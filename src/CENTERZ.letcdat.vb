' Sets and formats one tagged part of a date record, draws a radial axis chart, and runs the print
' preview whose page handler renders each page. letcdat stores the year, month or day and records
' which one it set, and cformat formats only that recorded part. prog2apers sets the preview and
' print flags in PRINCIPZ, attaches gopreviewfunction to a PrintDocument, shows the modal preview,
' then clears the flags. preservadimcolem enlarges the shared mycols and mylenames arrays together
' while keeping their entries, and the small functions below compute minima, maxima, offsets and
' capped counts.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Module CENTERZ
	
	'UPGRADE_NOTE: DefInt A-Z statement was removed. Variables were explicitly declared as type Short. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFA145-73B7-44D0-8A9E-AFFE2AA3D1CF"'
	
	'Should be kept private
	''' <summary>
	''' alter 1 to 3 sets one field and tags it in which, and cformat selects on that tag. CShort
	''' overflows for days outside the Short range.
	''' </summary>
	Public Sub letcdat(ByVal alter As Integer, ByVal numval As Long, ByVal litval As System.Text.StringBuilder, ByRef dat As vbCompat.cdat)
		'letcdat
        Select Case alter
            ' Each call overwrites which, so cformat only ever formats the field set last; CInt
            ' overflows for values outside the Integer range.
            Case 1
                dat.year_Renamed = CInt(numval)
                dat.which = "y".ToCharArray()
            Case 2
                dat.month_Renamed = litval.ToString()
                dat.which = "m".ToCharArray()
            Case 3
                dat.day_Renamed = CShort(numval)
                dat.which = "d".ToCharArray()
            Case Else
                ' An unknown alter only shows the message and leaves dat unchanged.
                MsgBox("letcdat : valeur inconnue")
        End Select
	End Sub
	
	
	
	
	Public Function cformat(ByRef dat As vbCompat.cdat, ByVal frmt As String) As String
		'General purpose formatting
		Select Case CStr(dat.which)
			Case "y"
				cformat = VB6.Format(dat.year_Renamed, frmt)
			Case "m"
                ' When spfm is 0 nothing is assigned, so the function returns Nothing.
                If PRINCIPZ.spfm = 0 Then
                Else
                    cformat = VB6.Format(dat.month_Renamed.ToString(), frmt)
                End If
            Case "d"
                cformat = VB6.Format(dat.day_Renamed, frmt)
            Case Else
                ' Reached when which was never set by letcdat.
                cformat = "???"
        End Select
    End Function
    Public Sub prog5d(ByRef snst As Short)
        Dim lvar, itic, indb As Short
        Dim hcadre, vcadre, vcadre2, gifcoul As Integer
        Dim gx As Single
        lvar = vbcompat.testpfm("std")
        PRINCIPZ.program = "center"
        PRINCIPZ.modulo = "prog5d"
        PRINCIPZ.mmodulo = PRINCIPZ.modulo
        vcadre2 = 14548991
        vcadre = QBColor(1)
        hcadre = QBColor(12)
        gifcoul = QBColor(10)
        'Écrit l'axe X
        displayz.drz_forecolor(191, snst, vcadre)
        displayz.drz_fontunderline(191, snst, 0)
        'étiquettes de l'axe x
        For itic = 0 To 4
            ' The radius steps down by a fifth of lax, so for lax = 100 the circles are 100, 80,
            ' 60, 40 and 20; radius zero is never drawn.
            gx = PRINCIPZ.lax - PRINCIPZ.lax / 5.0! * itic
            ' gry converts the radius back to a data value through the eyy scale and 10^-fac, and
            ' is set before prog2prity runs for this tick.
            PRINCIPZ.gry = gx / PRINCIPZ.eyy(snst) * (10 ^ -PRINCIPZ.fac)
            displayz.prochangecol(snst, lvar, "form", 1, 0, vcadre2)
            displayz.drz_circle(191, snst, PRINCIPZ.pc1, PRINCIPZ.pc2, gx, gifcoul, 0.0!, 0.0!, 0.0!, 2)
            displayz.drz_currentx(191, snst, PRINCIPZ.pc1, 0, 0)
            displayz.drz_currenty(191, snst, PRINCIPZ.pc2 + gx, 0, 0)
            displayz.prochangecol(snst, lvar, "print", 0, hcadre, hcadre)
            ' The extra parentheses pass snst by value, so prog2prity cannot change the caller's
            ' variable.
            prog2prity((snst))
        Next itic
        For indb = 1 To PRINCIPZ.nax(snst)
            ' Each spoke ends at lax along its angle with the vertical part negated; angle 0 gives
            ' the end (lax, 0).
            displayz.drz_line(191, snst, PRINCIPZ.pc1, PRINCIPZ.pc2, CSng(PRINCIPZ.lax * Math.Cos(PRINCIPZ.angle(indb))), CSng(-PRINCIPZ.lax * Math.Sin(PRINCIPZ.angle(indb))), 0, 1, vcadre, "")
            'Trace les ticks de l'axe Y
            If indb < PRINCIPZ.nax(snst) / 2 Or indb <= 2 Then
                ' Labels of spokes in the first half of the range, or the first two, are raised by
                ' 10 units scaled by resov/480, e.g. 20 when resov is 960.
                displayz.drz_currenty(191, snst, CSng(-(10.0# * (PRINCIPZ.resov / 480.0#))), 1, 0)
            End If
            'Trace les ticks de l'axe X
            If Math.Abs(PRINCIPZ.angle(indb) - 4.71225!) < 0.1 Then
                ' A spoke within 0.1 of 3π/2 gets its label moved left by 30 units scaled by
                ' resoh/640.
                displayz.drz_currentx(191, snst, CSng(-(30.0# * (PRINCIPZ.resoh / 640.0#))), 1, 0)
            End If
            displayz.drz_fontbold(191, snst, -1)
            displayz.drz_fontunderline(191, snst, True)
            displayz.prochangecol(snst, lvar, "print", 0, vcadre, vcadre)
            ' RTrim drops trailing padding from the stored axis name before printing.
            displayz.drz_print(191, snst, RTrim(PRINCIPZ.varnoma(snst, indb)), 0, 0)
        Next indb
        ' Turns underline off so later text is not underlined.
        displayz.drz_fontunderline(191, snst, 0)
    End Sub
	''' <summary>
	''' On equal values the first argument is returned, as in maxums.
	''' </summary>
	Public Function minums(ByVal a As Single, ByVal b As Single) As Single
		If a <= b Then minums = a Else minums = b
	End Function
	Public Function maxums(ByVal a As Single, ByVal b As Single) As Single
		If a >= b Then maxums = a Else maxums = b
	End Function
	''' <summary>
	''' The PrintDocument calls this for each page; the Graphics, event arguments and page settings
	''' are kept in module fields for initprinter and progapers2.
	''' </summary>
	Public Sub gopreviewfunction(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		gop = e.Graphics
		' For real printing, Point units scaled by 0.72 make one drawing unit a hundredth of an
		' inch, like the default display units.
		If Not sender.PrintController.IsPreview Then gop.PageUnit = GraphicsUnit.Point : gop.ScaleTransform(0.72F, 0.72F) 'printed: as in goprintfunction
		Ge = e
		Geps = e.PageSettings
		' Every page comes with a new Graphics, which initprinter scales.
		Call initprinter(2)
        Dim ua, iu As Short
        progapers2(gop)
    End Sub
	Public Sub prog2apers()
		Dim myPD As New System.Windows.Forms.PrintPreviewDialog
		Dim myPrintdoc As New System.Drawing.Printing.PrintDocument
		Dim cur As String
		'**************************************************************
		'*****APERS initialisations**********************************
		On Error GoTo bug
122000: PRINCIPZ.program = "apersu2"
		cur = ""
		PRINCIPZ.lcheck = 0
		PRINCIPZ.fonktion = "previsu"
		'imprim = "o" in print all program /global.fonktion=""
		'preview = "o" in print all program /global.fonktion="print" or /"preview"
		If PRINCIPZ.imprim = "o" Then PRINCIPZ.imprim = "oo" 'prevents speudo oscillating destination?
		' If preview was already "o" on entry it becomes "of" with imprim "O", and the early exit
		' below then skips the dialog.
		If PRINCIPZ.preview = "o" Then
			PRINCIPZ.preview = "of"
			PRINCIPZ.imprim = "O"
		Else
			PRINCIPZ.preview = "o"
		End If
		' With imprimif(0) equal to 2 the print dialog runs first; testkit(1) true abandons the
		' preview, and cur records that r was set here so it can be cleared afterwards.
		If imprimif(0) = 2 Then
			printdialog()
			If PRINCIPZ.testkit(1) Then
				PRINCIPZ.preview = ""
				myPrintdoc.Dispose()
				myPD.Dispose()
				Exit Sub
			End If
			PRINCIPZ.printcol = "O"
			If PRINCIPZ.r = "" Then
				PRINCIPZ.r = "O"
				cur = "O"
			End If
		End If
		If PRINCIPZ.preview = "of" And PRINCIPZ.imprim = "O" Then myPrintdoc.Dispose() : myPD.Dispose() : Exit Sub
		'>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
		' Nouvelle gestion du printer
		checktun()
		myPrintdoc.DocumentName = "IIax-Tracer preview"

		' The handler must be attached before ShowDialog, because the dialog drives page
		' rendering.
		AddHandler myPrintdoc.PrintPage, AddressOf gopreviewfunction
		myPD.Document = myPrintdoc
		' printinprogres stays 1 only while the modal dialog is open.
		printinprogres = 1
		myPD.ShowDialog(feuille0)
		printinprogres = 0
		myPrintdoc.Dispose()
		myPD.Dispose()
		If imprimif(0) = 2 Then 'for aper .dll definitely filling the output file 
			PRINCIPZ.printcol = ""
			If cur = "O" Then PRINCIPZ.r = ""
			PRINCIPZ.enapers = 0
		End If
		' Clearing the flags makes the next call start again from an empty preview.
		PRINCIPZ.preview = ""
		PRINCIPZ.imprim = ""
		PRINCIPZ.fonktion = ""
		Dim sw As Boolean = True
		relachdc9()
		Exit Sub
		'>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
bug:
122250: PRINCIPZ.errorplus()
		' Yes resumes after the failing statement; any other answer goes to aperclo, which counts
		' the repeat, sets varquit and calls sortie.
		If PRINCIPZ.showmess(1, ErrorToString() & PRINCIPZ.msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = MsgBoxResult.Yes Then
122510: Resume Next
		End If
		Resume aperclo
aperclo:
122530: PRINCIPZ.repet = PRINCIPZ.repet + 1
		PRINCIPZ.varquit = "O"
		PRINCIPZ.sortie()
	End Sub
	 
	Public Sub lloptim(ByVal prit As Short)
		' llcimp is 0 only when tpfm is 2 and prit is 0; the remaining settings are copied as they
		' stand.
		If tpfm = 2 And prit = 0 Then
			llcimp = 0
		Else
			llcimp = imprimif(0)
		End If
		llcnu = cnuage
		llc3d = ct3d
		llcsurf = csurface
		llchist = chisto
		llcemphist = cemphisto
		llclinhist = clinhisto
	End Sub
	Public Function curdick() As String
		' When paradick is "N", curdick returns "N" and curnodick returns "O"; otherwise the
		' stored values are returned.
		If paradick = "N" Then
			curdick = "N"
		Else
			curdick = dick
		End If
	End Function
	Public Function curnodick() As String
		If paradick = "N" Then
			curnodick = "O"
		Else
			curnodick = nodick
		End If
	End Function
	Public Sub preservadimcolem(ByVal snst As Short)
		'With arrays in mycols
		Dim warray(,) As Long
		Dim warraym(,) As Short
		Dim ix, iz, i1, i2 As Short
		Dim ii, soit As Short
		On Error GoTo errha
		PRINCIPZ.program = "center"
		PRINCIPZ.mmodulo = "preservadimcolem"
        ' ii marks the stage, so the handler treats error 9 as an unallocated array only while the
        ' bounds are being read.
        ii = 1
		' UBound on an unallocated array raises error 9, which the handler turns into i1 = 0.
		i1 = UBound(PRINCIPZ.mycols, 1)
		i2 = UBound(PRINCIPZ.mycols, 2)
		' The second dimension never shrinks below its current size.
		If i2 > snst Then snst = i2
		ii = 2
		' With no first dimension both arrays are created fresh.
		If i1 = 0 Then
			ReDim PRINCIPZ.mycols(nbc, snst)
			ReDim PRINCIPZ.mylenames(nbc, snst)
		ElseIf i1 >= nbc Then
			' ReDim Preserve can change only the last dimension, so this path keeps the first
			' bound at i1.
			ReDim Preserve PRINCIPZ.mycols(i1, snst)
            ReDim Preserve PRINCIPZ.mylenames(i1, snst)
        Else
			' The first dimension must grow, which Preserve cannot do, so entries from index 1 are
			' copied through temporary arrays.
			ReDim warray(nbc, snst)
			ReDim warraym(nbc, snst)
			For ix = 1 To i1
				For iz = 1 To Math.Min(i2, snst)
					warray(ix, iz) = PRINCIPZ.mycols(ix, iz)
                    warraym(ix, iz) = PRINCIPZ.mylenames(ix, iz)
                Next
			Next
			For ix = i1 + 1 To nbc
				For iz = i2 + 1 To snst
					warray(ix, iz) = 0
                    warraym(ix, iz) = 0
                Next
			Next
			ReDim PRINCIPZ.mycols(nbc, snst)
            ReDim PRINCIPZ.mylenames(nbc, snst)
            For ix = 1 To nbc
                For iz = 1 To snst
                    PRINCIPZ.mycols(ix, iz) = warray(ix, iz)
                    PRINCIPZ.mylenames(ix, iz) = warraym(ix, iz)
                Next
			Next
		End If
		Exit Sub
errha: 
        If (Err.Number = 9) And (ii = 1) Then i1 = 0 : Resume Next
        ' Any other error shows the message and quits through sortie.
        soit = PRINCIPZ.showmess(0, ErrorToString() & " ; " & PRINCIPZ.mmodulo, 16, mess(98, 0))
        PRINCIPZ.repet = PRINCIPZ.repet + 1 : PRINCIPZ.varquit = "O" : PRINCIPZ.sortie()
    End Sub
	Public Function calcnumpos1(ByRef nbci As Short, ByRef zi As Integer) As Integer
		' With nbci = 2 and zi = 3: 104 + 124 + 2 + 60 = 290. nbci * 62S is Short arithmetic, so
		' nbci above 528 overflows.
		calcnumpos1 = (104 + (nbci * 62S)) + 2 + ((zi - 1) * 30)
	End Function
	Public Function decosig(ByVal mysig As Short) As Short
		Dim signum, sicur As Short
		Dim x10 As Short
		' Tens digit minus one plus the units digit: 23 gives x10 = 3, sicur = 20, signum = 1,
		' result 4.
		x10 = mysig Mod 10
		sicur = mysig - x10
		signum = (sicur \ 10) - 1
		decosig = signum + x10
	End Function
	Public Sub factorfax(ByVal mac1 As Double)
		Dim fb As Short
		' sigx above 7 is decoded through decosig before prog2facto, e.g. 23 becomes 4; the result
		' goes to fax.
		If sigx > 7 Then
            fb = decosig(sigx)
            fax = calcul.prog2facto(mac1, fb, x1)
        Else
            fax = calcul.prog2facto(mac1, sigx, x1)
        End If
    End Sub
	Public Function maxfil_2() As Short
		If visuvar <> "o" Then
			' The value is capped at 10000 and doubled first when visuvar is "o"; maxfil = 6000
			' then gives 12000, capped to 10000.
			If maxfil > 10000 Then maxfil_2 = 10000 Else maxfil_2 = maxfil
        Else
            If (maxfil * 2) > 10000 Then
                maxfil_2 = 10000
            Else
                maxfil_2 = maxfil * 2
            End If
        End If
    End Function
End Module
