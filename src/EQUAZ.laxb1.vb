' Parses one link description into the shared link table colinks and works out its drawn endpoints
' in ecopoints by interpolating along the segments stored in copoints. It then returns a class
' number, chosen either by the link's attribute or by numeric tests on its two fractions. Module
' fields carry state between calls: the previous and current endpoint key, a count of consecutive
' links joining the same pair of segments, and an offset that picks which repeats are drawn
' shortened. Calls must come in link order, because a link may read or write the control points of
' link ln - 1, and repeats are counted only when they arrive back to back.
Option Strict Off
Option Explicit On
Partial Module EQUAZ
	
	' link coord
	
    Dim dz As String
    ''' <summary>
    ''' Comma-prefixed list of link numbers that took the shortened-endpoint branch; cleared when
    ''' the endpoint key changes.
    ''' </summary>
    Dim ea As String
    ''' <summary>
    ''' Comma-prefixed list of link numbers drawn at full length in the single-fraction format;
    ''' cleared together with ea.
    ''' </summary>
    Dim eb As String
    ''' <summary>
    ''' Key "c1:c2" of the last parsed link; dz receives its old value so a repeat can be detected.
    ''' </summary>
    Dim ec As String
    ''' <summary>
    ''' Repeat count at which a link is shortened and takes the previous link's endpoints as control
    ''' points; rebuilt from ee at the start of each call.
    ''' </summary>
    Dim ed As Short
    ''' <summary>
    ''' Offset that moves ed and eg forward as repeats of the same key build up; reset to 0 when the
    ''' key changes.
    ''' </summary>
    Dim ee As Short
    ''' <summary>
    ''' Number of links right before this one that share its key: 0 for the first, 1 for the second,
    ''' and so on.
    ''' </summary>
    Dim ef As Short
    ''' <summary>
    ''' Second repeat count that is shortened; equals ed unless pctinterib is positive.
    ''' </summary>
    Dim eg As Short
	
	''' <summary>
	''' Fills colinks(ln) and ecopoints(ln), then returns a class: the tabattr position plus one or
	''' 1 for an attribute match, 0 when the attribute matches no tabattr entry, 1 to 4 from the
	''' numeric tests selected by lc, or 1 when lc is not positive.
	''' </summary>
	Function laxb1(ByVal linktex As String, ByVal ln As Short, ByVal lc As Short) As Short
		
		Dim effe As Short
		Dim iii As Short
		Dim jjj As Short
		Dim kkk As Short
		Dim mmm As Short
		Dim ggg As Short
		Dim tn As Short
		Dim ks As Short
		Dim nvrp As Single
		Dim nvrq As Single
		Dim nvsp As Single
		Dim nvsq As Single
		Dim indatr As String
		Dim indnum As String
		Dim indval, valin As String
		Dim valm As String
		Dim ckport As Short
		Dim ckln As Short
		
		' A negative offset is treated as zero so ed and eg never drop below 1.
		If ee < 1 Then ee = 0
		' ckln keeps eg from the previous call, before it is rebuilt, for the ckln + 1 test
		' further down.
		ckport = ed
		ckln = eg
		
		' With ee = 1 and pctinterib positive, ed = 3 and eg = 4; otherwise both are 3, so only
		' one repeat count qualifies.
		If pctinterib > 0 Then
			ed = 1 + ee * 2
			eg = 2 + ee * 2
		Else
			ed = 1 + ee * 2
			eg = 1 + ee * 2
		End If
		
		' An attribute may sit between the first "<" and the first ">" anywhere in the text; it is
		' cut out before the numbers are parsed.
		iii = InStr(linktex, "<")
		jjj = InStr(linktex, ">")
		If jjj > 0 And iii > 0 And jjj > iii Then
			indatr = Mid(linktex, iii + 1, (jjj - iii) - 1)
			' Attributes longer than 15 characters are cut to their first 15.
			If Len(indatr) > 15 Then indatr = Left(indatr, 15)
			colinks(ln).atr = indatr
			' Joins the text before "<" and after ">", so "0.5<ab>:3:7" becomes "0.5:3:7".
			valm = Left(linktex, iii - 1) & Right(linktex, Len(linktex) - jjj)
			
		Else
			valm = linktex
		End If
		
		' A dash selects the two-fraction form "val:c1-valop:c2"; without it the form is
		' "val:c1:c2" and one fraction serves both ends.
		kkk = InStr(valm, "-")
		
		If kkk > 0 Then
			mmm = InStr(valm, ":")
			If mmm > 0 Then
				indval = Left(valm, mmm - 1)
				indval = decin(indval)
				colinks(ln).val_Renamed = CSng(indval)
			End If
			' For "0.5:3-0.25:7": val = 0.5 and c1 = 3 (between the first colon and the dash),
			' valop = 0.25 (dash to the second colon), c2 = 7 (after the last colon).
			indnum = Mid(valm, mmm + 1, (kkk - mmm) - 1)
			colinks(ln).c1 = CShort(indnum)
			tn = InStr(mmm + 1, valm, ":")
			valin = Mid(valm, kkk + 1, (tn - kkk) - 1)
			valin = decin(valin)
			colinks(ln).valop = CSng(valin)
			ggg = InStrRev(valm, ":")
			indval = Right(valm, Len(valm) - ggg)
			colinks(ln).c2 = CShort(indval)
			' The key ignores the fractions, so links joining the same two segments count as
			' repeats whatever their positions.
			dz = ec
			ec = indnum & ":" & indval
			If dz = ec Then
				ef = ef + 1
			Else
				ef = 0
			End If
			colinks(ln).nn = ef
			' Each end is a point on its segment: with pnt1x = 10, pnt2x = 30 and val = 0.5, pnt1x
			' here is 10 + 20 * 0.5 = 20.
			ecopoints(ln).pnt1x = copoints(colinks(ln).c1).pnt1x + (copoints(colinks(ln).c1).pnt2x - copoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
			ecopoints(ln).pnt1y = copoints(colinks(ln).c1).pnt1y + (copoints(colinks(ln).c1).pnt2y - copoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
			ecopoints(ln).pnt2x = copoints(colinks(ln).c2).pnt1x + (copoints(colinks(ln).c2).pnt2x - copoints(colinks(ln).c2).pnt1x) * colinks(ln).valop
			ecopoints(ln).pnt2y = copoints(colinks(ln).c2).pnt1y + (copoints(colinks(ln).c2).pnt2y - copoints(colinks(ln).c2).pnt1y) * colinks(ln).valop
		Else
			' Single-fraction form: the fraction before the first colon is copied to valop, so the
			' later tests on either fraction see the same value.
			mmm = InStr(valm, ":")
			If mmm > 0 Then
				indval = Left(valm, mmm - 1)
				indval = decin(indval)
				colinks(ln).val_Renamed = CSng(indval)
				colinks(ln).valop = colinks(ln).val_Renamed
			End If
			
			' c1 lies between the first and second colon; if there is no second colon, c1 keeps
			' its earlier value.
			tn = InStr(mmm + 1, valm, ":")
			If tn > 0 Then
				indnum = Mid(valm, mmm + 1, (tn - mmm) - 1)
				colinks(ln).c1 = CShort(indnum)
			End If
			
			' c2 is taken after the last colon; in "0.5:3:7" that is 7.
			ggg = InStrRev(valm, ":")
			If ggg > 0 Then
				indval = Right(valm, Len(valm) - ggg)
				colinks(ln).c2 = CShort(indval)
			End If
			
			dz = ec
			ec = indnum & ":" & indval
			
			If dz = ec Then
				ef = ef + 1
			Else
				ef = 0
			End If
			
			colinks(ln).nn = ef
			
			' Repeats whose count equals ed or eg are drawn shorter so they do not lie exactly on
			' the link before them.
			If ef = ed Or ef = eg Then
				ea = ea & "," & ln
				' Both ends use val here, since valop equals val in this format.
				nvrp = copoints(colinks(ln).c1).pnt1x + (copoints(colinks(ln).c1).pnt2x - copoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
				nvsp = copoints(colinks(ln).c1).pnt1y + (copoints(colinks(ln).c1).pnt2y - copoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
				nvrq = copoints(colinks(ln).c2).pnt1x + (copoints(colinks(ln).c2).pnt2x - copoints(colinks(ln).c2).pnt1x) * colinks(ln).val_Renamed
				nvsq = copoints(colinks(ln).c2).pnt1y + (copoints(colinks(ln).c2).pnt2y - copoints(colinks(ln).c2).pnt1y) * colinks(ln).val_Renamed
				' Each end moves 10% of the span toward the other: from x 0 to 100, the drawn ends
				' become 10 and 90.
				ecopoints(ln).pnt1x = nvrp + (nvrq - nvrp) * 0.1
				ecopoints(ln).pnt1y = nvsp + (nvsq - nvsp) * 0.1
				ecopoints(ln).pnt2x = nvrq - (nvrq - nvrp) * 0.1
				ecopoints(ln).pnt2y = nvsq - (nvsq - nvsp) * 0.1
				If interib > 0 Then
					' In either interib case, the repeat at count ed takes the previous link's
					' endpoints as its control points.
					If ef = ed Then
						ecopoints(ln).pntc1x = ecopoints(ln - 1).pnt1x
						ecopoints(ln).pntc1y = ecopoints(ln - 1).pnt1y
						ecopoints(ln).pntc2x = ecopoints(ln - 1).pnt2x
						ecopoints(ln).pntc2y = ecopoints(ln - 1).pnt2y
					End If
				Else
					If ef = ed Then
						ecopoints(ln).pntc1x = ecopoints(ln - 1).pnt1x
						ecopoints(ln).pntc1y = ecopoints(ln - 1).pnt1y
						ecopoints(ln).pntc2x = ecopoints(ln - 1).pnt2x
						ecopoints(ln).pntc2y = ecopoints(ln - 1).pnt2y
					End If
				End If
			Else
				' A full-length link starts with its own endpoints as control points; the branches
				' below may overwrite these or the previous link's.
				eb = eb & "," & ln
				ecopoints(ln).pnt1x = copoints(colinks(ln).c1).pnt1x + (copoints(colinks(ln).c1).pnt2x - copoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
				ecopoints(ln).pnt1y = copoints(colinks(ln).c1).pnt1y + (copoints(colinks(ln).c1).pnt2y - copoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
				ecopoints(ln).pnt2x = copoints(colinks(ln).c2).pnt1x + (copoints(colinks(ln).c2).pnt2x - copoints(colinks(ln).c2).pnt1x) * colinks(ln).val_Renamed
				ecopoints(ln).pnt2y = copoints(colinks(ln).c2).pnt1y + (copoints(colinks(ln).c2).pnt2y - copoints(colinks(ln).c2).pnt1y) * colinks(ln).val_Renamed
				ecopoints(ln).pntc1x = ecopoints(ln).pnt1x
				ecopoints(ln).pntc1y = ecopoints(ln).pnt1y
				ecopoints(ln).pntc2x = ecopoints(ln).pnt2x
				ecopoints(ln).pntc2y = ecopoints(ln).pnt2y
				If interib > 0 Then
					' The first repeat after the old eg hands its endpoints to the previous link
					' as that link's control points.
					If ef = ckln + 1 Then
						ecopoints(ln - 1).pntc1x = ecopoints(ln).pnt1x
						ecopoints(ln - 1).pntc1y = ecopoints(ln).pnt1y
						ecopoints(ln - 1).pntc2x = ecopoints(ln).pnt2x
						ecopoints(ln - 1).pntc2y = ecopoints(ln).pnt2y
					End If
				Else
					' With interib not positive, every repeat other than the first and other than
					' ed takes the previous link's endpoints as control points.
					If (ef <> ed) And ef > 0 Then
						ecopoints(ln).pntc1x = ecopoints(ln - 1).pnt1x
						ecopoints(ln).pntc1y = ecopoints(ln - 1).pnt1y
						ecopoints(ln).pntc2x = ecopoints(ln - 1).pnt2x
						ecopoints(ln).pntc2y = ecopoints(ln - 1).pnt2y
					End If
				End If
			End If
		End If
		
		' A non-empty attribute decides the class alone, and lc is not consulted.
		If MESSAGIZ.fillchar(colinks(ln).atr) <> "" Then
			For effe = 1 To UBound(tabattr)
				If Trim(CStr(colinks(ln).atr)) = tabattr(effe) Then
					If pctcalq = "atr" Then
						' Position 1 in tabattr yields 2, so 1 stays the class for no attribute
						' filter; with no match the result stays at the default 0.
						laxb1 = effe + 1
					Else
						laxb1 = 1
					End If
					Exit For
				End If
			Next effe
			
		Else
			' lc 8 and 9 combine two tests, lc 1 to 7 apply one, and any other positive lc leaves
			' ks at 0 and returns 1.
			If lc > 0 Then
                If lc = 8 Or lc = 9 Then
                    If lc = 8 Then
                        ' Operator codes: 1 and 3 test <=, 2 and 4 test >=, 5 <, 6 >, 7 =; each
                        ' test passes if either fraction meets the threshold.
                        Select Case valoperat(1)
                            Case 1
                                If colinks(ln).val_Renamed <= valnumtab(1) Or colinks(ln).valop <= valnumtab(1) Then
                                    ks = 2
                                End If
                            Case 2
                                If colinks(ln).val_Renamed >= valnumtab(1) Or colinks(ln).valop >= valnumtab(1) Then
                                    ks = 2
                                End If
                            Case 3
                                If colinks(ln).val_Renamed <= valnumtab(1) Or colinks(ln).valop <= valnumtab(1) Then
                                    ks = 2
                                End If
                            Case 4
                                If colinks(ln).val_Renamed >= valnumtab(1) Or colinks(ln).valop >= valnumtab(1) Then
                                    ks = 2
                                End If
                            Case 5
                                If colinks(ln).val_Renamed < valnumtab(1) Or colinks(ln).valop < valnumtab(1) Then
                                    ks = 2
                                End If
                            Case 6
                                If colinks(ln).val_Renamed > valnumtab(1) Or colinks(ln).valop > valnumtab(1) Then
                                    ks = 2
                                End If
                            Case 7
                                If colinks(ln).val_Renamed = valnumtab(1) Or colinks(ln).valop = valnumtab(1) Then
                                    ks = 2
                                End If
                        End Select
                        ' lc = 8 needs both tests: ks becomes 4 only when the first passed and the
                        ' second passes, stays 2 if only the first passed, and is 0 otherwise.
                        If ks = 2 Then
                            Select Case valoperat(2)
                                Case 1
                                    If colinks(ln).val_Renamed <= valnumtab(2) Or colinks(ln).valop <= valnumtab(2) Then
                                        ks = 4
                                    End If
                                Case 2
                                    If colinks(ln).val_Renamed >= valnumtab(2) Or colinks(ln).valop >= valnumtab(2) Then
                                        ks = 4
                                    End If
                                Case 3
                                    If colinks(ln).val_Renamed <= valnumtab(2) Or colinks(ln).valop <= valnumtab(2) Then
                                        ks = 4
                                    End If
                                Case 4
                                    If colinks(ln).val_Renamed >= valnumtab(2) Or colinks(ln).valop >= valnumtab(2) Then
                                        ks = 4
                                    End If
                                Case 5
                                    If colinks(ln).val_Renamed < valnumtab(2) Or colinks(ln).valop < valnumtab(2) Then
                                        ks = 4
                                    End If
                                Case 6
                                    If colinks(ln).val_Renamed > valnumtab(2) Or colinks(ln).valop > valnumtab(2) Then
                                        ks = 4
                                    End If
                                Case 7
                                    If colinks(ln).val_Renamed = valnumtab(2) Or colinks(ln).valop = valnumtab(2) Then
                                        ks = 4
                                    End If
                            End Select
                        Else
                            ks = 0
                        End If
                    End If
                    ' lc = 9 also evaluates the first test; ks starts at 0 in every call, so the
                    ' second test runs only when the first failed.
                    If lc = 9 Then
                        Select Case valoperat(1)
                            Case 1
                                If colinks(ln).val_Renamed <= valnumtab(1) Or colinks(ln).valop <= valnumtab(1) Then
                                    ks = 2
                                End If
                            Case 2
                                If colinks(ln).val_Renamed >= valnumtab(1) Or colinks(ln).valop >= valnumtab(1) Then
                                    ks = 2
                                End If
                            Case 3
                                If colinks(ln).val_Renamed <= valnumtab(1) Or colinks(ln).valop <= valnumtab(1) Then
                                    ks = 2
                                End If
                            Case 4
                                If colinks(ln).val_Renamed >= valnumtab(1) Or colinks(ln).valop >= valnumtab(1) Then
                                    ks = 2
                                End If
                            Case 5
                                If colinks(ln).val_Renamed < valnumtab(1) Or colinks(ln).valop < valnumtab(1) Then
                                    ks = 2
                                End If
                            Case 6
                                If colinks(ln).val_Renamed > valnumtab(1) Or colinks(ln).valop > valnumtab(1) Then
                                    ks = 2
                                End If
                            Case 7
                                If colinks(ln).val_Renamed = valnumtab(1) Or colinks(ln).valop = valnumtab(1) Then
                                    ks = 2
                                End If
                        End Select
                        ' The second test is tried only if the first failed, so the result is 2
                        ' for the first, 3 for only the second, and 1 for neither.
                        If ks = 0 Then
                            Select Case valoperat(2)
                                Case 1
                                    If colinks(ln).val_Renamed <= valnumtab(2) Or colinks(ln).valop <= valnumtab(2) Then
                                        ks = 3
                                    End If
                                Case 2
                                    If colinks(ln).val_Renamed >= valnumtab(2) Or colinks(ln).valop >= valnumtab(2) Then
                                        ks = 3
                                    End If
                                Case 3
                                    If colinks(ln).val_Renamed <= valnumtab(2) Or colinks(ln).valop <= valnumtab(2) Then
                                        ks = 3
                                    End If
                                Case 4
                                    If colinks(ln).val_Renamed >= valnumtab(2) Or colinks(ln).valop >= valnumtab(2) Then
                                        ks = 3
                                    End If
                                Case 5
                                    If colinks(ln).val_Renamed < valnumtab(2) Or colinks(ln).valop < valnumtab(2) Then
                                        ks = 3
                                    End If
                                Case 6
                                    If colinks(ln).val_Renamed > valnumtab(2) Or colinks(ln).valop > valnumtab(2) Then
                                        ks = 3
                                    End If
                                Case 7
                                    If colinks(ln).val_Renamed = valnumtab(2) Or colinks(ln).valop = valnumtab(2) Then
                                        ks = 3
                                    End If
                            End Select
                        Else
                        End If
                    End If
                    ' ks below 2 means no test passed, mapped to class 1.
                    If ks >= 2 Then laxb1 = ks Else laxb1 = 1
				Else
                    ' Here lc itself is the operator code, tested against valnumtab(1) alone; a
                    ' pass gives class 2.
                    Select Case lc
                        Case 1
                            If colinks(ln).val_Renamed <= valnumtab(1) Or colinks(ln).valop <= valnumtab(1) Then
                                ks = 2
                            End If
                        Case 2
                            If colinks(ln).val_Renamed >= valnumtab(1) Or colinks(ln).valop >= valnumtab(1) Then
                                ks = 2
                            End If
                        Case 3
                            If colinks(ln).val_Renamed <= valnumtab(1) Or colinks(ln).valop <= valnumtab(1) Then
                                ks = 2
                            End If
                        Case 4
                            If colinks(ln).val_Renamed >= valnumtab(1) Or colinks(ln).valop >= valnumtab(1) Then
                                ks = 2
                            End If
                        Case 5
                            If colinks(ln).val_Renamed < valnumtab(1) Or colinks(ln).valop < valnumtab(1) Then
                                ks = 2
                            End If
                        Case 6
                            If colinks(ln).val_Renamed > valnumtab(1) Or colinks(ln).valop > valnumtab(1) Then
                                ks = 2
                            End If
                        Case 7
                            If colinks(ln).val_Renamed = valnumtab(1) Or colinks(ln).valop = valnumtab(1) Then
                                ks = 2
                            End If
                    End Select
					If ks >= 2 Then
						laxb1 = 2
					Else
						laxb1 = 1
					End If
				End If
			Else
				' With no attribute and no positive lc, every link gets class 1.
				laxb1 = 1
			End If
		End If
		
		
		' A new key after a previous one starts a fresh group: the offset and both link lists are
		' cleared.
		If ef = 0 And dz <> "" Then
			ee = 0
			ea = ""
			eb = ""
		Else
			' Within a group the offset grows so the next call's ed and eg move forward: by 2 when
			' interib is 1 and the count reached eg, or by 1 when interib is 0 and ispair(ef + 1)
			' is true.
			If interib = 1 Then
				If ef = eg Then ee = ee + 2
			ElseIf interib = 0 Then 
				If ispair(ef + 1) Then ee = ee + 1
			End If
		End If
		
	End Function
	
End Module
