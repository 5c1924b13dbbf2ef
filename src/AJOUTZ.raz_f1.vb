' Helpers for editing curve point records in file number 1, plus routines that turn one fiche5
' entry into display text. Each 30-byte point record follows a header of 104 + nbc*62 + 2 bytes.
' positins checks a new abscissa against one curve's points and returns the global index where it
' belongs. moulin2 shifts records up one slot to open a gap, and calcord samples both ends of a
' curve to tell whether its coordinates rise or fall. readfich5 fills tabfich5 and lignec from
' fiche5, and nreadfich5 later rebuilds the same line from tabfich5 alone. The routines share
' state through PRINCIPZ globals such as f, fiche, nop and varquit rather than through parameters.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Module AJOUTZ
	
	''' <summary>
	''' A zero argument means the default bound: a = 0 starts at row 1 and b = 0 ends at row 50, so
	''' raz_f1(0, 0) clears rows 1 to 50. Each cleared row gets an empty first column and "0" in its
	''' second.
	''' </summary>
	Public Sub raz_f1(ByRef a As Short, ByRef b As Short)
		Dim d, c, i As Short
		
		If a = 0 Then
			d = 1
		Else
			d = a
		End If
		
		If b = 0 Then
			c = 50
		Else
			c = b
		End If
		
		For i = d To c
			feuille1_image1(i, 1) = ""
			feuille1_image1(i, 2) = "0"
		Next i 
	End Sub
	
	''' <summary>
	''' Values strictly between -0.01 and 0.01 show as "n/s"; anything else is formatted to one
	''' decimal, so 12.34 gives "12.3".
	''' </summary>
	Function readtun(ByRef tune As Single) As String
		
		If tune < 0.01 And tune > -0.01 Then
			readtun = "n/s"
		Else
			readtun = VB6.Format(tune, "#.#")
		End If
		
	End Function
	
	
	''' <summary>
	''' Builds the display line for entry i from the current fiche5 and stores its raw values in
	''' tabfich5 row i. Columns 1 to 3 hold resohi, screeni and modi, 4 to 12 hold tuni1 to tuni9,
	''' and 13 holds checki, which is the layout nreadfich5 reads back.
	''' </summary>
	Public Sub readfich5(ByRef i As Short)
		
		lignec(i) = CStr(i) & " ; " & readntu(1, PRINCIPZ.fiche5.resohi, "") & " ; " & readntu(1, PRINCIPZ.fiche5.screeni, "") & " ; " & readntu(2, 0, PRINCIPZ.fiche5.modi)
		
		lignec(i) = lignec(i) & " =  SYV " & readtun(PRINCIPZ.fiche5.tuni1)
		lignec(i) = lignec(i) & " ;  SYH " & readtun(PRINCIPZ.fiche5.tuni2)
		lignec(i) = lignec(i) & " ;  SXV " & readtun(PRINCIPZ.fiche5.tuni3)
		lignec(i) = lignec(i) & " ;  SXH " & readtun(PRINCIPZ.fiche5.tuni4)
		lignec(i) = lignec(i) & " ;  PYV " & readtun(PRINCIPZ.fiche5.tuni5)
		lignec(i) = lignec(i) & " ;  PYH " & readtun(PRINCIPZ.fiche5.tuni6)
		lignec(i) = lignec(i) & " ;  PXV " & readtun(PRINCIPZ.fiche5.tuni7)
		lignec(i) = lignec(i) & " ;  PXH " & readtun(PRINCIPZ.fiche5.tuni8)
		lignec(i) = lignec(i) & " ;  WXYV " & readtun(PRINCIPZ.fiche5.tuni9)
		lignec(i) = lignec(i) & " = " & readntu(2, 0, PRINCIPZ.fiche5.checki)
		
		tabfich5(i, 1) = CStr(PRINCIPZ.fiche5.resohi)
		tabfich5(i, 2) = CStr(PRINCIPZ.fiche5.screeni)
		tabfich5(i, 3) = PRINCIPZ.fiche5.modi
		tabfich5(i, 4) = CStr(PRINCIPZ.fiche5.tuni1)
		tabfich5(i, 5) = CStr(PRINCIPZ.fiche5.tuni2)
		tabfich5(i, 6) = CStr(PRINCIPZ.fiche5.tuni3)
		tabfich5(i, 7) = CStr(PRINCIPZ.fiche5.tuni4)
		tabfich5(i, 8) = CStr(PRINCIPZ.fiche5.tuni5)
		tabfich5(i, 9) = CStr(PRINCIPZ.fiche5.tuni6)
		tabfich5(i, 10) = CStr(PRINCIPZ.fiche5.tuni7)
		tabfich5(i, 11) = CStr(PRINCIPZ.fiche5.tuni8)
		tabfich5(i, 12) = CStr(PRINCIPZ.fiche5.tuni9)
		tabfich5(i, 13) = PRINCIPZ.fiche5.checki
		
	End Sub
	
	''' <summary>
	''' Rebuilds lignec(i) from tabfich5 only, so it still works after fiche5 has moved on to
	''' another entry; unlike readfich5, the labels appear in parentheses.
	''' </summary>
	Public Sub nreadfich5(ByRef i As Short)
		
		Dim ix As Short
		Dim logol(9) As String
		
		logol(1) = "SYV"
		logol(2) = "SYH"
		logol(3) = "SXV"
		logol(4) = "SXH"
		logol(5) = "PYV"
		logol(6) = "PYH"
		logol(7) = "PXV"
		logol(8) = "PXH"
		logol(9) = "WXYV"
		
		lignec(i) = CStr(i) & " ; " & tabfich5(i, 1) & " ; " & tabfich5(i, 2) & " ; " & tabfich5(i, 3)
		
		' Column ix + 3 pairs logol(1) to logol(9) with tuni1 to tuni9 in columns 4 to 12.
		For ix = 1 To 9
			lignec(i) = lignec(i) & " =  (" & logol(ix) & ") " & readtun(CSng(tabfich5(i, ix + 3)))
		Next ix
		
		lignec(i) = lignec(i) & " = " & tabfich5(i, 13)
		
	End Sub
	
	''' <summary>
	''' Selector i picks the output: 1 gives valu1 as text, 2 gives valu2 unchanged, and 0 or any
	''' other value gives an empty string.
	''' </summary>
	Public Function readntu(ByRef i As Short, ByRef valu1 As Short, ByRef valu2 As String) As String
		Select Case i
			Case 0
				readntu = ""
			Case 1
				readntu = CStr(valu1)
			Case 2
                readntu = valu2
			Case Else
				readntu = ""
		End Select
	End Function
	
	
	
	''' <summary>
	''' Undoes pending count increments flagged with "o": nop for curve f and the overall nopsum
	''' each drop by one. Each flag is cleared, so a second call changes nothing.
	''' </summary>
	Public Sub demajcond()
		
		If majnop = "o" Then 
			PRINCIPZ.nop(PRINCIPZ.f) = PRINCIPZ.nop(PRINCIPZ.f) - 1
			majnop = ""
		End If
		If majnopsum = "o" Then 
			PRINCIPZ.nopsum = PRINCIPZ.nopsum - 1
			majnopsum = ""
		End If
	End Sub
	
	
	''' <summary>
	''' varcont is "O" only during the progajout1 call and is left at "N" afterwards, whatever it
	''' held before.
	''' </summary>
	Public Sub bfrexit()
		demajcond()
		PRINCIPZ.varcont = "O"
		progajout1("disp", "")
		PRINCIPZ.varcont = "N"
	End Sub
	
	
	''' <summary>
	''' Shifts the records at global indexes empla2 through rajou up by one slot, walking downward
	''' so each record is read before its slot is overwritten. With empla2 = 4 and rajou = 6 it
	''' copies 6 to 7, 5 to 6, then 4 to 5, leaving slot 4 free. Records of curve f get ordpnt
	''' raised by one as they move.
	''' </summary>
	Public Sub moulin2()
		Dim i, ip1, ii, noint, nointtot, at, nn As Integer
		nointtot = 0
		PRINCIPZ.limita = PRINCIPZ.rajou
		ii = 0
		For noint = PRINCIPZ.empla2 To PRINCIPZ.rajou
			ii = ii + 1
			' Progress is reported only for runs above 10000 records; testkit(1) returning true
			' stops the shift partway.
			If PRINCIPZ.rajou > 10000 Then ENTRYZ.ifprgri(PRINCIPZ.limita, noint, ii, 0)
			
			If PRINCIPZ.testkit(1) Then Exit Sub
			
			i = PRINCIPZ.rajou - nointtot
			ip1 = i + 1
			
			at = CENTERZ.calcnumpos1(PRINCIPZ.nbc, i)
			'UPGRADE_ISSUE: Lecture de la polyvalence de champ d√©tect√©e. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EED562-F27A-4B33-8FEC-F3018C729FE1"'
			FileGet(1, PRINCIPZ.fiche, at)
			If PRINCIPZ.fiche.ordcorb = PRINCIPZ.f Then PRINCIPZ.fiche.ordpnt = PRINCIPZ.fiche.ordpnt + 1
			at = CENTERZ.calcnumpos1(PRINCIPZ.nbc, ip1)
			'UPGRADE_ISSUE: √âcrire la polyvalence de champ n'est pas pris en charge. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EED562-F27A-4B33-8FEC-F3018C729FE1"'
			FilePut(1, PRINCIPZ.fiche, at)
			
			nointtot = nointtot + 1
		Next 
	End Sub
	
	''' <summary>
	''' Returns the 1-based global index at which a point with abscissa absis goes into curve noc,
	''' and sets newordpnt to its rank within that curve. Every rejection shows a message, sets
	''' varquit to "O" and leaves the result 0.
	''' </summary>
	Public Function positins(ByRef noc As Short, ByRef absis As Double) As Integer
		Dim i, ii, iii, nn, nointtot As Integer
		'UPGRADE_NOTE: larg1, larg2, larg3 et larg4 ont √©t√© mis √† niveau vers larg1_Renamed, larg2_Renamed, larg3_Renamed et larg4_Renamed. Cliquez ici pour en savoir plus. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		Dim larg1_Renamed, larg2_Renamed As Double
		Dim larg3_Renamed As Double
		Dim larg4_Renamed As Integer
		Dim larg5 As Double
		'UPGRADE_NOTE: ptr_fin a √©t√© mis √† niveau vers ptr_fin_Renamed. Cliquez ici pour en savoir plus. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		Dim ptr_deb, ptr_fin_Renamed As Integer
		
		Dim mmess As Short
		Dim reposmess As String
		Dim unopera As Short
		
		unopera = 0
		
		nointtot = 0
		' PRINCIPZ.f itself is the loop counter, so f is left at noc on return; nointtot becomes
		' the number of points stored before curve noc.
		For PRINCIPZ.f = 1 To noc - 1
			nointtot = nointtot + PRINCIPZ.nop(PRINCIPZ.f)
		Next 
		' Byte positions: ptr_deb is the first point of curve noc and ptr_fin its second-to-last.
		' With nbc = 2 and nointtot = 5, ptr_deb = 230 + 150 = 380.
		ptr_deb = (104 + PRINCIPZ.nbc * 62) + 2 + (nointtot * 30)
		ptr_fin_Renamed = (104 + PRINCIPZ.nbc * 62) + 2 + ((nointtot - 2 + PRINCIPZ.nop(noc)) * 30)
		'UPGRADE_ISSUE: Lecture de la polyvalence de champ d√©tect√©e. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EED562-F27A-4B33-8FEC-F3018C729FE1"'
		FileGet(1, PRINCIPZ.fiche, ptr_deb)
		larg1_Renamed = PRINCIPZ.fiche.absc
		'UPGRADE_ISSUE: Lecture de la polyvalence de champ d√©tect√©e. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EED562-F27A-4B33-8FEC-F3018C729FE1"'
		FileGet(1, PRINCIPZ.fiche, ptr_fin_Renamed)
		larg2_Renamed = PRINCIPZ.fiche.absc
		' An abscissa beyond the second-to-last point is refused with message 1167.
		If absis > larg2_Renamed Then
			positins = 0
			
			mmess = PRINCIPZ.showmess(0, MESSAGIZ.mess(1167, 0), MsgBoxStyle.Critical, MESSAGIZ.mess(99, 0))
			PRINCIPZ.varquit = "O"
		Else
			
			' Each pass reads the neighbouring points at 0-based indexes iii - 1 and iii. The last
			' pass reads only the lower point, keeping larg5 from the previous pass and setting nn
			' to 0.
			For iii = nointtot + 1 To nointtot + PRINCIPZ.nop(noc) - 1
				ptr_deb = (104 + PRINCIPZ.nbc * 62) + 2 + ((iii - 1) * 30)
				ptr_fin_Renamed = (104 + PRINCIPZ.nbc * 62) + 2 + (iii * 30)

                'UPGRADE_ISSUE: Lecture de la polyvalence de champ d√©tect√©e. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EED562-F27A-4B33-8FEC-F3018C729FE1"'
                FileGet(1, PRINCIPZ.fiche, ptr_deb)
                larg3_Renamed = PRINCIPZ.fiche.absc
                larg4_Renamed = PRINCIPZ.fiche.ordcorb
                If (iii + 1 < nointtot + PRINCIPZ.nop(noc)) Then
                    'UPGRADE_ISSUE: Lecture de la polyvalence de champ d√©tect√©e. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EED562-F27A-4B33-8FEC-F3018C729FE1"'
                    FileGet(1, PRINCIPZ.fiche, ptr_fin_Renamed)
                    larg5 = PRINCIPZ.fiche.absc
                    nn = PRINCIPZ.fiche.ordcorb
                    ' Every point read must carry ordcorb equal to noc; any mismatch aborts with
                    ' message 1092.
                    If ((larg4_Renamed <> noc) Or (nn <> noc)) Then
                        mmess = PRINCIPZ.showmess(0, MESSAGIZ.mess(1092, 0), _
                            MsgBoxStyle.Critical, MESSAGIZ.mess(99, 0))
                        PRINCIPZ.varquit = "O"
                        Exit Function
                    End If
                Else
                    nn = 0
                    If (larg4_Renamed <> noc) Then
                        mmess = PRINCIPZ.showmess(0, MESSAGIZ.mess(1092, 0), _
                            MsgBoxStyle.Critical, MESSAGIZ.mess(99, 0))
                        PRINCIPZ.varquit = "O"
                        Exit Function
                    End If
                End If

                ' An abscissa equal to an existing point is refused with message 1166.
                If (absis = larg3_Renamed) Or (absis = larg5) Then
                    positins = 0
                    
                    mmess = PRINCIPZ.showmess(0, MESSAGIZ.mess(1166, 0), _
                                  MsgBoxStyle.Critical, MESSAGIZ.mess(99, 0))
                    PRINCIPZ.varquit = "O"
                    Exit Function
                End If
                ' The first interval containing absis sets ii to the global index of its upper
                ' point. Each later lower point still below absis raises unopera, meaning the
                ' abscissas do not rise, and a count above 1 is rejected after the loop.
                If (unopera = 0) And (absis >= larg3_Renamed) And (absis <= larg5) Then
                    unopera = unopera + 1
                    ii = iii + 1
                Else
                    If (unopera > 0) And (absis > larg3_Renamed) Then
                        unopera = unopera + 1
                    End If
                End If

            Next
            If unopera > 1 Then
                
                mmess = PRINCIPZ.showmess(0, MESSAGIZ.mess(1093, 0), _
                      MsgBoxStyle.Critical, MESSAGIZ.mess(99, 0))
                PRINCIPZ.varquit = "O"
            Else
                ' With first points at abscissas 1, 3, 5, 7 and nointtot = 5, absis = 4 falls in
                ' [3, 5] at iii = 7, so ii = 8, newordpnt = 3 and the result is 8.
                If ii > 0 Then
                    PRINCIPZ.newordpnt = ii - nointtot
                    positins = ii
                Else
                    ' When no interval matched, a value before the first point goes in at rank 1;
                    ' any other value is refused with message 1168.
                    If absis < larg1_Renamed Then
                        PRINCIPZ.newordpnt = 1
                        positins = nointtot + 1
                    Else
                        positins = 0
                        
                        mmess = PRINCIPZ.showmess(0, MESSAGIZ.mess(1168, 0), _
                                      MsgBoxStyle.Critical, MESSAGIZ.mess(99, 0))
                        PRINCIPZ.varquit = "O"
                    End If
                End If
            End If
        End If

    End Function
    
    ''' <summary>
    ''' Returns "ok" or a reason code: "nonum" when isi13numerik rejects the text, "tobig" above
    ''' bet2v and "toneg" below bet1v. "tosmal" marks a nonzero value whose magnitude is under the
    ''' smallest positive Single.
    ''' </summary>
    Public Function cheksingle(ByVal tochek As String, Optional ByVal bet1v As Single = Single.MinValue, Optional ByVal bet2v As Single = Single.MaxValue) As String
		
		Dim larg1 As String
		Dim larg2 As String
		Dim tempor As Short
		Dim tempor2 As Short
		
		If isi13numerik(tochek) = False Then
			cheksingle = "nonum"
			Exit Function
		End If
		
		' IsNumeric follows the current culture, so testing "1.1" and then "1,1" shows which
		' decimal separator it accepts.
		If IsNumeric("1.1") Then 
			larg1 = "."
			larg2 = ","
			tempor2 = 1
		Else
			If IsNumeric("1,1") Then 
				larg1 = ","
				larg2 = "."
				tempor2 = 0
			Else
				
				larg1 = "undef"
			End If
		End If
		
		'pour creuser le pb le . et l injection return (a la place de value end)
        If tempor2 = 0 Then
            ' Val always reads "." as the decimal point, so under a comma culture the first comma
            ' becomes a dot and "2,5" gives 2.5 instead of 2. Only the first comma is changed.
            tempor = InStr(tochek, larg1)
            If tempor > 0 Then Mid(tochek, tempor, 1) = larg2
        End If

        If Val(tochek) > bet2v Then
            cheksingle = "tobig"
            Exit Function
        End If
        If Val(tochek) < bet1v Then
            cheksingle = "toneg"
            Exit Function
        End If
        If Val(tochek) < 0 And Val(tochek) > -1.401298E-45F Then
            cheksingle = "tosmal"
            Exit Function
        End If
        If Val(tochek) > 0 And Val(tochek) < 1.401298E-45F Then
            cheksingle = "tosmal"
            Exit Function
        End If

        cheksingle = "ok"

    End Function
	
	''' <summary>
	''' Classifies curve f by comparing points from both ends with mincord(f) and maxcord(f). It
	''' returns "cr" when the start is the minimum and the end the maximum, "dec" for the reverse,
	''' "cr0" or "dec0" when only one end matches, and "n/a" when no sampled pair matches.
	''' PRINCIPZ.f must be set first.
	''' </summary>
	Public Function calcord(ByRef nopf As Integer) As String
		Dim na As Integer
        Dim n1, n2 As Integer

		Dim cpt As Short
        Dim boucoff As Integer

		Dim cherm, cher1, let1 As Short
		Dim lecture, lecture1 As Single
		
        calcord = ""
		
		If nopf < 32766 Then 
			na = nopf
			cherm = 1
		Else
            If boucoff > 32766.0 * PRINCIPZ.limi1 Then cherm = PRINCIPZ.limi1 + 1
            na = nopf - (32766.0 * (cherm - 1))
		End If

        ' cpt sets how far in from each end to sample, and the loop runs cpt + 1 pairs; nopf = 400
        ' gives 10 + 20 = 30 and nopf = 4000 gives 15 + 20 = 35.
        If nopf < 100 Then cpt = CENTERZ.minumil(nopf, 10)
        If nopf >= 100 And nopf < 1000 Then cpt = 10 + CShort(nopf * 5 / 100)
        If nopf >= 1000 And nopf < 10000 Then cpt = 15 + CShort(nopf * 5 / 1000)
        If nopf >= 10000 Then cpt = 75 'nombre en superieur a 75

        For let1 = 0 To cpt

            ' n1 counts inward from the curve's first point and n2 inward from its last, both
            ' offset by nopsumaj(f - 1). With nopf = 400 and let1 = 2, these are the 3rd and 398th
            ' points.
            n1 = 1 + let1 + PRINCIPZ.nopsumaj(PRINCIPZ.f - 1)
            n2 = nopf - let1 + PRINCIPZ.nopsumaj(PRINCIPZ.f - 1)

            Dim pident As Integer = 104 + (PRINCIPZ.nbc * 62) + 2 + ((n1 - 1) * 30)
            Dim pident1 As Integer = 104 + (PRINCIPZ.nbc * 62) + 2 + ((n2 - 1) * 30)

            FileGet(1, PRINCIPZ.fiche, pident)
            ' When fiche3.ynomi is positive and yaxi is "Y", the ordinate ordo is compared and ax
            ' becomes 2; otherwise the abscissa is used and ax is 1.
            If PRINCIPZ.fiche3.ynomi > 0 Then
                If PRINCIPZ.fiche3.yaxi = "Y" Then
                    PRINCIPZ.ax = 2
                    lecture = PRINCIPZ.fiche.ordo
                Else
                    PRINCIPZ.ax = 1
                    lecture = PRINCIPZ.fiche.absc
                End If
            Else
                PRINCIPZ.ax = 1
                lecture = PRINCIPZ.fiche.absc
            End If

            FileGet(1, PRINCIPZ.fiche, pident1)
            If PRINCIPZ.fiche3.ynomi > 0 Then
                If PRINCIPZ.fiche3.yaxi = "Y" Then
                    PRINCIPZ.ax = 2
                    lecture1 = PRINCIPZ.fiche.ordo
                Else
                    PRINCIPZ.ax = 1
                    lecture1 = PRINCIPZ.fiche.absc
                End If
            Else
                PRINCIPZ.ax = 1
                lecture1 = PRINCIPZ.fiche.absc
            End If

            ' The two-sided tests come first, so a pair matching both ends gives "cr" or "dec"
            ' rather than a one-sided code. The first pair that matches anything ends the search,
            ' using exact Single equality.
            If lecture = mincord(PRINCIPZ.f) And lecture1 = maxcord(PRINCIPZ.f) Then
                calcord = "cr"
                Exit For
            End If

            If lecture = maxcord(PRINCIPZ.f) And lecture1 = mincord(PRINCIPZ.f) Then
                calcord = "dec"
                Exit For
            End If

            If lecture = mincord(PRINCIPZ.f) Then
                calcord = "cr0"
                Exit For
            End If

            If lecture = maxcord(PRINCIPZ.f) Then
                calcord = "dec0"
                Exit For
            End If

            If lecture1 = maxcord(PRINCIPZ.f) Then
                calcord = "cr0"
                Exit For
            End If

            If lecture1 = mincord(PRINCIPZ.f) Then
                calcord = "dec0"
                Exit For
            End If

        Next

        If calcord = "" Then
            calcord = "n/a"
        End If

    End Function
	
End Module
