Option Strict Off
Option Explicit On
Partial Module EQUAZ
	
	'****************************************************************
	' balgdevelopformfrm
	'
	' Donne les equations avec les angles de calcul forme développée
	'****************************************************************
	Public Sub balgdevelopformfrm(ByVal nbmq As Short, ByVal nblq As Short, ByRef retval As Short)
		
		Dim lineCount, lineNo, status, scrollLines As Short
		Dim extraDiff, coefB, coefA, lenDiff As Single
		Const debug As Boolean = True
		Dim suffix, prompt As String
		Dim angle As Single
		Dim k1, k2, k3, k4 As Boolean
		Dim debug2 As Boolean

		debug2 = False
		ReDim copoints(nblq)
		ReDim topcopoints(nbmq)
		ReDim sidcopoints(nbmq)
		ReDim comment(18)
		
		ReDim comlin(nblq)
		ReDim cordlin(nblq)
		
		topcopoints(1).pnt1x = extracornlentop
		topcopoints(1).pnt1y = 0
		topcopoints(1).pnt2x = extracornlentop + cornlentopfrm
		topcopoints(1).pnt2y = 0
		sidcopoints(1).pnt1x = extracornlensid
		sidcopoints(1).pnt1y = 0
		sidcopoints(1).pnt2x = extracornlensid + cornlensidfrm
		sidcopoints(1).pnt2y = 0
		copoints(1).pnt1x = topcopoints(1).pnt1x
		copoints(1).pnt1y = topcopoints(1).pnt1y
		copoints(1).pnt2x = topcopoints(1).pnt2x
		copoints(1).pnt2y = topcopoints(1).pnt2y
		
		angle = CSng(alphax)
		topcopoints(2).pnt1x = extracornlentop - wff * Math.Sin(angle)
		topcopoints(2).pnt1y = wff * Math.Cos(alphax)
		topcopoints(2).pnt2x = extracornlentop + cornlentopfrm - wrf * Math.Sin(angle)
		topcopoints(2).pnt2y = wrf * Math.Cos(alphax)
		sidcopoints(2).pnt1x = extracornlensid - wffdifx * Math.Sin(angle)
		sidcopoints(2).pnt1y = wffdifx * Math.Cos(alphax)
		sidcopoints(2).pnt2x = extracornlensid + cornlensidfrm - wrfdif * Math.Sin(angle)
		sidcopoints(2).pnt2y = wrfdif * Math.Cos(alphax)
		copoints(2).pnt1x = topcopoints(2).pnt1x
		copoints(2).pnt1y = topcopoints(2).pnt1y
		copoints(2).pnt2x = topcopoints(2).pnt2x
		copoints(2).pnt2y = topcopoints(2).pnt2y
		
		angle = CSng(alphay + 2 * alphax)
		topcopoints(3).pnt1x = topcopoints(2).pnt1x - wffdify * Math.Sin(angle)
		topcopoints(3).pnt1y = topcopoints(2).pnt1y + wffdify * Math.Cos(angle)
		topcopoints(3).pnt2x = topcopoints(2).pnt2x - hrfdif * Math.Sin(angle)
		topcopoints(3).pnt2y = topcopoints(2).pnt2y + hrfdif * Math.Cos(angle)
		sidcopoints(3).pnt1x = sidcopoints(2).pnt1x - wff * Math.Sin(angle)
		sidcopoints(3).pnt1y = sidcopoints(2).pnt1y + wff * Math.Cos(angle)
		sidcopoints(3).pnt2x = sidcopoints(2).pnt2x - hrf * Math.Sin(angle)
		sidcopoints(3).pnt2y = sidcopoints(2).pnt2y + hrf * Math.Cos(angle)
		copoints(3).pnt1x = sidcopoints(3).pnt1x
		copoints(3).pnt1y = sidcopoints(3).pnt1y
		copoints(3).pnt2x = sidcopoints(3).pnt2x
		copoints(3).pnt2y = sidcopoints(3).pnt2y
		
		angle = CSng(3 * alphax + 2 * alphay)
		topcopoints(4).pnt1x = topcopoints(3).pnt1x - wff * Math.Sin(angle)
		topcopoints(4).pnt1y = topcopoints(3).pnt1y + wff * Math.Cos(angle)
		topcopoints(4).pnt2x = topcopoints(3).pnt2x - wrf * Math.Sin(angle)
		topcopoints(4).pnt2y = topcopoints(3).pnt2y + wrf * Math.Cos(angle)
		sidcopoints(4).pnt1x = sidcopoints(3).pnt1x - wffdifx * Math.Sin(angle)
		sidcopoints(4).pnt1y = sidcopoints(3).pnt1y + wffdifx * Math.Cos(angle)
		sidcopoints(4).pnt2x = sidcopoints(3).pnt2x - wrfdif * Math.Sin(angle)
		sidcopoints(4).pnt2y = sidcopoints(3).pnt2y + wrfdif * Math.Cos(angle)
		copoints(4).pnt1x = topcopoints(4).pnt1x
		copoints(4).pnt1y = topcopoints(4).pnt1y
		copoints(4).pnt2x = topcopoints(4).pnt2x
		copoints(4).pnt2y = topcopoints(4).pnt2y
		
		angle = CSng(4 * alphax + 3 * alphay)
		topcopoints(5).pnt1x = topcopoints(4).pnt1x - wffdify * Math.Sin(angle)
		topcopoints(5).pnt1y = topcopoints(4).pnt1y + wffdify * Math.Cos(angle)
		topcopoints(5).pnt2x = topcopoints(4).pnt2x - hrfdif * Math.Sin(angle)
		topcopoints(5).pnt2y = topcopoints(4).pnt2y + hrfdif * Math.Cos(angle)
		sidcopoints(5).pnt1x = sidcopoints(4).pnt1x - wff * Math.Sin(angle)
		sidcopoints(5).pnt1y = sidcopoints(4).pnt1y + wff * Math.Cos(angle)
		sidcopoints(5).pnt2x = sidcopoints(4).pnt2x - hrf * Math.Sin(angle)
		sidcopoints(5).pnt2y = sidcopoints(4).pnt2y + hrf * Math.Cos(angle)
		copoints(5).pnt1x = sidcopoints(5).pnt1x
		copoints(5).pnt1y = sidcopoints(5).pnt1y
		copoints(5).pnt2x = sidcopoints(5).pnt2x
		copoints(5).pnt2y = sidcopoints(5).pnt2y
		
		copoints(6).pnt1x = topcopoints(1).pnt1x
		copoints(6).pnt1y = topcopoints(1).pnt1y
		copoints(6).pnt2x = topcopoints(2).pnt1x
		copoints(6).pnt2y = topcopoints(2).pnt1y
		copoints(6).tag = "top"
		copoints(7).pnt1x = topcopoints(1).pnt2x
		copoints(7).pnt1y = topcopoints(1).pnt2y
		copoints(7).pnt2x = topcopoints(2).pnt2x
		copoints(7).pnt2y = topcopoints(2).pnt2y
		copoints(7).tag = "top"
		copoints(8).pnt1x = sidcopoints(2).pnt1x
		copoints(8).pnt1y = sidcopoints(2).pnt1y
		copoints(8).pnt2x = copoints(3).pnt1x
		copoints(8).pnt2y = copoints(3).pnt1y
		copoints(8).tag = "side"
		copoints(9).pnt1x = sidcopoints(2).pnt2x
		copoints(9).pnt1y = sidcopoints(2).pnt2y
		copoints(9).pnt2x = copoints(3).pnt2x
		copoints(9).pnt2y = copoints(3).pnt2y
		copoints(9).tag = "side"
		copoints(10).pnt1x = topcopoints(3).pnt1x
		copoints(10).pnt1y = topcopoints(3).pnt1y
		copoints(10).pnt2x = copoints(4).pnt1x
		copoints(10).pnt2y = copoints(4).pnt1y
		copoints(10).tag = "top"
		copoints(11).pnt1x = topcopoints(3).pnt2x
		copoints(11).pnt1y = topcopoints(3).pnt2y
		copoints(11).pnt2x = topcopoints(4).pnt2x
		copoints(11).pnt2y = topcopoints(4).pnt2y
		copoints(11).tag = "top"
		copoints(12).pnt1x = sidcopoints(4).pnt1x
		copoints(12).pnt1y = sidcopoints(4).pnt1y
		copoints(12).pnt2x = sidcopoints(5).pnt1x
		copoints(12).pnt2y = sidcopoints(5).pnt1y
		copoints(12).tag = "side"
		copoints(13).pnt1x = sidcopoints(4).pnt2x
		copoints(13).pnt1y = sidcopoints(4).pnt2y
		copoints(13).pnt2x = sidcopoints(5).pnt2x
		copoints(13).pnt2y = sidcopoints(5).pnt2y
		copoints(13).tag = "side"

		For lineNo = 1 To nblq
			status = axb(lineNo, coefA, coefB)
			If status = 1 Then
				copoints(lineNo).coefa = coefA
				copoints(lineNo).coefb = coefB
				copoints(lineNo).equation = "y=" & CStr(coefA) & "* x + " & CStr(coefB)
			Else
				copoints(lineNo).equation = "indéterminé/undefined"
			End If
			copoints(lineNo).Length = linlength(copoints(lineNo).pnt1x, copoints(lineNo).pnt1y, copoints(lineNo).pnt2x, copoints(lineNo).pnt2y)
		Next lineNo
		
		scrollLines = 20 'nb lines scroll
		drz_cls(11, 0)
		drz_print(11, 0, mess(1416, 0) & " -- " & mess(1427, 0), 0, 0)
		drz_print(11, 0, mess(1404, 0) & " : " & CStr(empatx), 0, 0)
		drz_print(11, 0, mess(1405, 0) & " : " & CStr(empaty), 0, 0)
		drz_print(11, 0, mess(1406, 0) & " : " & balgfmt(censectlentopfrm, 5), 0, 0)
		drz_print(11, 0, mess(1407, 0) & " : " & balgfmt(censectlensidfrm, 5), 0, 0)
		drz_print(11, 0, mess(1408, 0) & " : " & balgfmt(cornlentopfrm, 5), 0, 0)
		drz_print(11, 0, mess(1410, 0) & " : " & balgfmt(alphax, 5), 0, 0)
		drz_print(11, 0, mess(1411, 0) & " : " & balgfmt(alphay, 5), 0, 0)
		drz_print(11, 0, "", 0, 0)
		drz_print(11, 0, mess(1417, 0), 0, 0)
		drz_print(11, 0, "", 0, 0)
		lineCount = CShort(lineCount + 11)
		
		If (Not cpequ(cornlentop, cornlensid)) And debug Then
			k1 = False
			For lineNo = 1 To nbmq
				drz_print(11, 0, mess(1420, 0) & CStr(lineNo) & ", *** " & balgfmt(copoints(lineNo).pnt1x, 4) & " , " & balgfmt(copoints(lineNo).pnt1y, 4) & " ; " & balgfmt(copoints(lineNo).pnt2x, 4) & " , " & balgfmt(copoints(lineNo).pnt2y, 4), 0, 0)
				drz_print(11, 0, mess(295, 0) & " of line : " & CStr(lineNo) & " ; *** " & copoints(lineNo).equation, 0, 0)
				lenDiff = CSng(copoints(lineNo).Length - cornlensidfrm)
				If cpequ(lenDiff, 0) Then
					drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
					drz_print(11, 0, mess(1418, 1) & balgfmt(lenDiff, 4), 0, 0)
				Else
					drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
					drz_print(11, 0, mess(1418, 1) & balgfmt(lenDiff, 4), 0, 0)
				End If
				drz_forecolor(11, 0, 0)
				lineCount = CShort(lineCount + 2)
				drz_print(11, 0, "", 0, 0)
				prompt = Space(20) & mess(1417, 0)
				lineCount = checkl(lineCount, scrollLines, prompt)
				If testkit(1) Then sortie2() : retval = 9 : Exit Sub
				lineCount = CShort(lineCount + 1)
			Next lineNo
		End If
		
		If cpequ(cornlentop, cornlensid) Or debug2 Then
			For lineNo = 1 To nblq
				drz_print(11, 0, mess(1420, 0) & CStr(lineNo) & ", *** " & balgfmt(copoints(lineNo).pnt1x, 4) & " , " & balgfmt(copoints(lineNo).pnt1y, 4) & " ; " & balgfmt(copoints(lineNo).pnt2x, 4) & " , " & balgfmt(copoints(lineNo).pnt2y, 4), 0, 0)
				drz_print(11, 0, mess(295, 0) & " of line : " & CStr(lineNo) & " ; *** " & copoints(lineNo).equation, 0, 0)
				If lineNo <= nbmq Then
					If copoints(lineNo).tag = "top" Then
						lenDiff = CSng(copoints(lineNo).Length - cornlentopfrm)
					Else
						lenDiff = CSng(copoints(lineNo).Length - cornlensidfrm)
					End If
					If cpequ(copoints(lineNo).Length, cornlensidfrm) Then
						drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
						If copoints(lineNo).tag = "top" Then
							drz_print(11, 0, mess(1421, 1) & " top : " & balgfmt(copoints(lineNo).Length, 4) & " ; " & balgfmt(cornlentopfrm, 4), 0, 0)
						Else
							drz_print(11, 0, mess(1421, 1) & " side : " & balgfmt(copoints(lineNo).Length, 4) & " ; " & balgfmt(cornlensidfrm, 4), 0, 0)
						End If
					Else
						drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
						If copoints(lineNo).tag = "top" Then
							drz_print(11, 0, mess(1421, 1) & " top : " & balgfmt(copoints(lineNo).Length, 4) & " ; " & balgfmt(cornlentopfrm, 4), 0, 0)
						Else
							drz_print(11, 0, mess(1421, 1) & " side : " & balgfmt(copoints(lineNo).Length, 4) & " ; " & balgfmt(cornlensidfrm, 4), 0, 0)
						End If
					End If
					k1 = False
					drz_forecolor(11, 0, 0)
					lineCount = CShort(lineCount + 1)
				Else
					If ispair(lineNo) Then
						extraDiff = CSng(copoints(lineNo).Length - wff)
						If cpequ(extraDiff, 0) Then
							drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
							drz_print(11, 0, mess(1421, 1) & balgfmt(copoints(lineNo).Length, 4) & " ; " & balgfmt(wff, 4), 0, 0)
						Else
							drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
							drz_print(11, 0, mess(1421, 1) & balgfmt(copoints(lineNo).Length, 4) & " ; " & balgfmt(wff, 4), 0, 0)
							
						End If
						k2 = False
						drz_forecolor(11, 0, 0)
					Else
						If copoints(lineNo).tag = "top" Then
							extraDiff = CSng(copoints(lineNo).Length - wrf)
						Else
							extraDiff = CSng(copoints(lineNo).Length - hrf)
						End If
						If cpequ(extraDiff, 0) Then
							drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
							If copoints(lineNo).tag = "top" Then
								drz_print(11, 0, mess(1421, 1) & " top : " & balgfmt(copoints(lineNo).Length, 4) & " ; " & balgfmt(wrf, 4), 0, 0)
							Else
								drz_print(11, 0, mess(1421, 1) & " side : " & balgfmt(copoints(lineNo).Length, 4) & " ; " & balgfmt(hrf, 4), 0, 0)
							End If
						Else
							drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
							If copoints(lineNo).tag = "top" Then
								drz_print(11, 0, mess(1421, 1) & " top : " & balgfmt(copoints(lineNo).Length, 4) & " ; " & balgfmt(wrf, 4), 0, 0)
							Else
								drz_print(11, 0, mess(1421, 1) & " side : " & balgfmt(copoints(lineNo).Length, 4) & " ; " & balgfmt(hrf, 4), 0, 0)
							End If
						End If
						drz_forecolor(11, 0, 0)
						k4 = False
					End If
					lineCount = CShort(lineCount + 1)
				End If
				lineCount = CShort(lineCount + 2)
				drz_print(11, 0, "", 0, 0)
				prompt = Space(20) & mess(1417, 0)
				lineCount = checkl(lineCount, scrollLines, prompt)
				
				If testkit(1) Then sortie2() : retval = 9 : Exit Sub
				lineCount = CShort(lineCount + 1)
			Next lineNo
		End If
		
		k3 = False
		comment(1) = "**"
		comment(2) = "* From : IIax-Tracer"
		comment(3) = "* created on : " & CStr(Today) & " ; " & CStr(TimeOfDay)
		comment(4) = "* (ne pas modifier ce fichier/do not edit this file)"
		comment(5) = "* (séparateur de points = & )"
		comment(6) = "* " & descrip & " : forme développée cadres AV/AR"
		comment(7) = "* (Utiliser avec module equation-->calculer (pnt->fonction)-->cas soufflet)"
		comment(8) = "**"
		
		k4 = True
		suffix = "-frm"
		For lineNo = 1 To nblq
			If lineNo <= nbmq Then
				comlin(lineNo) = "*line " & CStr(lineNo) & suffix
			Else
				Select Case lineNo
					Case 6
						comlin(lineNo) = "*line 1-2o" & suffix
					Case 7
						comlin(lineNo) = "*line 1-2c" & suffix
					Case 8
						comlin(lineNo) = "*line 2-3o" & suffix
					Case 9
						comlin(lineNo) = "*line 2-3c" & suffix
					Case 10
						comlin(lineNo) = "*line 3-4o" & suffix
					Case 11
						comlin(lineNo) = "*line 3-4c" & suffix
					Case 12
						comlin(lineNo) = "*line 4-5o" & suffix
					Case 13
						comlin(lineNo) = "*line 4-5c" & suffix
				End Select
			End If
			cordlin(lineNo) = balgfmt(copoints(lineNo).pnt1x, 4) & ":" & balgfmt(copoints(lineNo).pnt1y, 4) & "&" & balgfmt(copoints(lineNo).pnt2x, 4) & ":" & balgfmt(copoints(lineNo).pnt2y, 4)
		Next lineNo
		k1 = False
		k2 = True
		
		PrintLine(ntf, "**")
		PrintLine(ntf, "* " & mess(1427, 0))
		PrintLine(ntf, "$$color2")
		PrintLine(ntf, "**")
		
		For lineNo = 1 To nblq
			PrintLine(ntf, comlin(lineNo))
			If lineNo <= nbmq And 0 Then
				If lineNo = 1 Then PrintLine(ntf, cordlin(lineNo) & " <bordsup>")
				If lineNo = nbmq Then PrintLine(ntf, cordlin(lineNo) & " <bordinf>")
				If lineNo > 1 And lineNo < nbmq Then PrintLine(ntf, cordlin(lineNo) & " <bord>")
			Else
				PrintLine(ntf, cordlin(lineNo))
			End If
		Next lineNo
		
		c = ntf
		pclose(c)
		status = showmess(0, mess(1413, 0) & ofile3 & q & mess(1414, 0), 64, "information")
		
	End Sub
End Module
