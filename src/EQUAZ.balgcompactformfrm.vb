Option Strict Off
Option Explicit On

Partial Module EQUAZ
	'new coord for cadre avant
	Public Sub balgcompactformfrm(ByVal nbmq As Short, ByVal nblq As Short, ByRef retval As Short)
		Dim a As Short
		Dim b As Short
		Dim d As Short
		Dim e As Short
		Dim ks As Boolean = False
		Dim ua As Single
		Dim f As Single
		Dim g, h, i As Single
		Dim ub As Single
		Dim j As String
		Dim k, l, m, n As Single
		a = 0
		ReDim copoints(nblq) 'stock temp
		ReDim comment(18)
		ReDim comlin(nblq)
        ReDim cordlin(nblq)
		ReDim topcopoints(nbmq)
		ReDim sidcopoints(nbmq)
		'estimate wrf point 1
        '------------------
		Dim o As Single
		o = CSng(wff - (wff - wffxex) * (extralensid / extralentop))
		'le bord inf du cadre AV (#4 et #5)
        '----------------------
		topcopoints(1).pnt1x = extracornlentop
		topcopoints(1).pnt1y = 0#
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
        '------------------------------------------------------------------------
		'le bord sup du cadre AV (#2, #3)
        '-------------------------------
		topcopoints(2).pnt1x = extracornlentop - wff * Math.Sin(alphax)
		topcopoints(2).pnt1y = wff * Math.Cos(alphax)
		topcopoints(2).pnt2x = extracornlentop + cornlentopfrm - wrf * Math.Sin(alphax)
		topcopoints(2).pnt2y = wrf * Math.Cos(alphax)
		sidcopoints(2).pnt1x = extracornlensid - o * Math.Sin(alphax)
		sidcopoints(2).pnt1y = o * Math.Cos(alphax)
		sidcopoints(2).pnt2x = extracornlensid + cornlensidfrm - wrf * Math.Sin(alphax)
		sidcopoints(2).pnt2y = wrf * Math.Cos(alphax)
		copoints(2).pnt1x = topcopoints(2).pnt1x
		copoints(2).pnt1y = topcopoints(2).pnt1y
		copoints(2).pnt2x = topcopoints(2).pnt2x
		copoints(2).pnt2y = topcopoints(2).pnt2y
		'le bord inf du cadre AR (#8, #9)
        '-------------------------------
		m = CSng(extralentop * Math.Cos(2 * alphax))
		l = CSng(extralentop * Math.Sin(2 * alphax))
		n = CSng(extralensid * Math.Cos(2 * alphay))
		k = CSng(extralensid * Math.Sin(2 * alphay))
		topcopoints(3).pnt1x = topcopoints(2).pnt2x - m - wff * Math.Sin(alphax)
		topcopoints(3).pnt1y = topcopoints(2).pnt2y - l + wff * Math.Cos(alphax)
		topcopoints(3).pnt2x = topcopoints(2).pnt1x - m - wrf * Math.Sin(alphax)
		topcopoints(3).pnt2y = topcopoints(2).pnt1y - l + wrf * Math.Cos(alphax)
		sidcopoints(3).pnt1x = sidcopoints(2).pnt2x - n - o * Math.Sin(alphax)
		sidcopoints(3).pnt1y = sidcopoints(2).pnt2y - k + o * Math.Cos(alphax)
		sidcopoints(3).pnt2x = sidcopoints(2).pnt1x - n - wrf * Math.Sin(alphax)
		sidcopoints(3).pnt2y = sidcopoints(2).pnt1y - k + wrf * Math.Cos(alphax)
		sidcopoints(3).pnt2x = topcopoints(3).pnt2x + extracornlensid
		sidcopoints(3).pnt2y = topcopoints(3).pnt2y
		sidcopoints(3).pnt1x = sidcopoints(3).pnt2x + cornlensidfrm
		sidcopoints(3).pnt1y = topcopoints(3).pnt1y
		copoints(3).pnt1x = topcopoints(3).pnt1x
		copoints(3).pnt1y = topcopoints(3).pnt1y
		copoints(3).pnt2x = topcopoints(3).pnt2x
		copoints(3).pnt2y = topcopoints(3).pnt2y
		'le bord sup du cadre AR #6#7
        '----------------------------
		topcopoints(4).pnt1x = topcopoints(3).pnt2x + m - wff * Math.Sin(alphay)
		topcopoints(4).pnt1y = topcopoints(3).pnt2y - l + wff * Math.Cos(alphay)
		topcopoints(4).pnt2x = topcopoints(3).pnt1x - hrf * Math.Sin(alphay)
		topcopoints(4).pnt2y = topcopoints(3).pnt1y + hrf * Math.Cos(alphay)
		sidcopoints(4).pnt1x = sidcopoints(3).pnt2x - wff * Math.Sin(alphay)
		sidcopoints(4).pnt1y = sidcopoints(3).pnt2y + wff * Math.Cos(alphay)
		sidcopoints(4).pnt2x = sidcopoints(3).pnt1x - hrf * Math.Sin(alphay)
		sidcopoints(4).pnt2y = sidcopoints(3).pnt1y + hrf * Math.Cos(alphay)
		copoints(4).pnt1x = sidcopoints(4).pnt1x
		copoints(4).pnt1y = sidcopoints(4).pnt1y
		copoints(4).pnt2x = sidcopoints(4).pnt2x
		copoints(4).pnt2y = sidcopoints(4).pnt2y
        'le bord inf du cadre AR #10#11
        '------------------------------
		topcopoints(5).pnt1x = topcopoints(4).pnt2x - wff * Math.Sin(alphay)
		topcopoints(5).pnt1y = topcopoints(4).pnt2y + wff * Math.Cos(alphay)
		topcopoints(5).pnt2x = topcopoints(4).pnt1x - hrf * Math.Sin(alphay)
		topcopoints(5).pnt2y = topcopoints(4).pnt1y + hrf * Math.Cos(alphay)
		sidcopoints(5).pnt1x = sidcopoints(4).pnt2x - n - wff * Math.Sin(alphay)
		sidcopoints(5).pnt1y = sidcopoints(4).pnt2y - k + wff * Math.Cos(alphay)
		sidcopoints(5).pnt2x = sidcopoints(4).pnt1x - n - hrf * Math.Sin(alphay)
		sidcopoints(5).pnt2y = sidcopoints(4).pnt1y - k + hrf * Math.Cos(alphay)
		copoints(5).pnt1x = sidcopoints(5).pnt1x
		copoints(5).pnt1y = sidcopoints(5).pnt1y
		copoints(5).pnt2x = sidcopoints(5).pnt2x
		copoints(5).pnt2y = sidcopoints(5).pnt2y
		'renvoi des 2 bords individuels
        '------------------------------
		copoints(6).pnt1x = copoints(1).pnt1x
		copoints(6).pnt1y = copoints(1).pnt1y
		copoints(6).pnt2x = copoints(2).pnt1x
		copoints(6).pnt2y = copoints(2).pnt1y
		copoints(7).pnt1x = copoints(1).pnt2x
		copoints(7).pnt1y = copoints(1).pnt2y
		copoints(7).pnt2x = copoints(2).pnt2x
		copoints(7).pnt2y = copoints(2).pnt2y
		copoints(8).pnt1x = copoints(2).pnt2x - m
		copoints(8).pnt1y = copoints(2).pnt2y - l
		copoints(8).pnt2x = copoints(3).pnt1x
		copoints(8).pnt2y = copoints(3).pnt1y
		copoints(9).pnt1x = copoints(2).pnt1x - m
		copoints(9).pnt1y = copoints(2).pnt1y - l
		copoints(9).pnt2x = copoints(3).pnt2x
		copoints(9).pnt2y = copoints(3).pnt2y
		copoints(10).pnt1x = sidcopoints(3).pnt2x
		copoints(10).pnt1y = sidcopoints(3).pnt2y
		copoints(10).pnt2x = copoints(4).pnt1x
		copoints(10).pnt2y = copoints(4).pnt1y
		copoints(11).pnt1x = sidcopoints(3).pnt1x
		copoints(11).pnt1y = sidcopoints(3).pnt1y
		copoints(11).pnt2x = copoints(4).pnt2x
		copoints(11).pnt2y = copoints(4).pnt2y
		copoints(12).pnt1x = copoints(4).pnt2x - n
		copoints(12).pnt1y = copoints(4).pnt2y - k
		copoints(12).pnt2x = copoints(5).pnt1x
		copoints(12).pnt2y = copoints(5).pnt1y
		copoints(13).pnt1x = copoints(4).pnt1x - n
		copoints(13).pnt1y = copoints(4).pnt1y - k
		copoints(13).pnt2x = copoints(5).pnt2x
		copoints(13).pnt2y = copoints(5).pnt2y
		'calculs equations
        '----------------
		For b = 1 To nblq
			d = axb(b, g, h) 'g=a;h=b
			If d = 1 Then
				copoints(b).coefa = g
				copoints(b).coefb = h
                copoints(b).equation = "y=" & CStr(g) & "* x + " & CStr(h)
            Else
                copoints(b).equation = "indéterminé/undefined"
            End If
			copoints(b).Length = linlength(copoints(b).pnt1x, copoints(b).pnt1y, copoints(b).pnt2x, copoints(b).pnt2y)
			If b <= 3 Or (b >= 6 And b <= 9) Then copoints(b).tag = "top" Else copoints(b).tag = "side"
		Next b
		e = 20
		Call displayz.drz_cls(11, 0)
		Call displayz.drz_print(11, 0, MESSAGIZ.mess(1416, 0), 0, 0)
		Call displayz.drz_print(11, 0, MESSAGIZ.mess(1404, 0) & " : " & empatx, 0, 0)
		Call displayz.drz_print(11, 0, MESSAGIZ.mess(1405, 0) & " : " & empaty, 0, 0)
		Call displayz.drz_print(11, 0, MESSAGIZ.mess(1406, 0) & " : " & balgfmt(censectlentopfrm, 5), 0, 0)
		Call displayz.drz_print(11, 0, MESSAGIZ.mess(1407, 0) & " : " & balgfmt(censectlensidfrm, 5), 0, 0)
        Call displayz.drz_print(11, 0, MESSAGIZ.mess(1408, 0) & " : " & balgfmt(cornlentopfrm, 5), 0, 0)
		Call displayz.drz_print(11, 0, MESSAGIZ.mess(1410, 0) & " : " & balgfmt(alphax, 5), 0, 0)
		Call displayz.drz_print(11, 0, MESSAGIZ.mess(1411, 0) & " : " & balgfmt(alphay, 5), 0, 0)
        Call displayz.drz_print(11, 0, "", 0, 0)
		Call displayz.drz_print(11, 0, MESSAGIZ.mess(1417, 0), 0, 0)
		Call displayz.drz_print(11, 0, "", 0, 0)
		a = a + 11
		If Not cpequ(cornlentop, cornlensid) Then
			For b = 1 To nbmq
				f = copoints(b).Length - cornlensidfrm
				If cpequ(copoints(b).Length, cornlensidfrm) Then
					Call displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
                    Call displayz.drz_print(11, 0, MESSAGIZ.mess(1418, 1) & f, 0, 0)
				Else
					Call displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
					Call displayz.drz_print(11, 0, MESSAGIZ.mess(1418, 1) & f, 0, 0)
				End If
				Call displayz.drz_forecolor(11, 0, 0)
				a = a + 1
                a = a + 2
				Call displayz.drz_print(11, 0, "", 0, 0)
			Next b
		End If
		If cpequ(cornlentop, cornlensid) Or ks Then
            For b = 1 To nblq
                Call displayz.drz_print(11, 0, MESSAGIZ.mess(1420, 0) & CStr(b) & ", " & balgfmt(copoints(b).pnt1x, 4) & " , " & balgfmt(copoints(b).pnt1y, 4) & " ; " & balgfmt(copoints(b).pnt2x, 4) & " , " & balgfmt(copoints(b).pnt2y, 4), 0, 0)
				Call displayz.drz_print(11, 0, MESSAGIZ.mess(295, 0) & " of line : " & CStr(b) & " ; " & copoints(b).equation, 0, 0)
				If b <= nbmq Then 'bords verticaux avant et arriere
					If copoints(b).tag = "top" Then
						f = copoints(b).Length - cornlentop
					Else
						f = copoints(b).Length - cornlensid
					End If
					If cpequ(f, 0.0#) Then
						Call displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
						If copoints(b).tag = "top" Then
                            Call displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " top : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(cornlentop, 4), 0, 0)
                        Else
                            Call displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " side : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(cornlensid, 4), 0, 0)
                        End If
					Else
                        Call displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
						If copoints(b).tag = "top" Then
                            Call displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " top : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(cornlentop, 4), 0, 0)
                        Else
                            Call displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " side : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(cornlensid, 4), 0, 0)
                        End If
					End If
					Call displayz.drz_forecolor(11, 0, 0)
					Dim ul As Boolean = False
					a = a + 1
                Else 'bords verticaux cadres
                    If Not PRINCIPZ.ispair(b) Then
                        If copoints(b).tag = "top" Then
                            i = copoints(b).Length - wffxex
                        Else
                            i = copoints(b).Length - wffyex
                        End If
                        If cpequ(i, 0#) Then
                            Call displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
                            If copoints(b).tag = "top" Then
                                Call displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " top : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(wffxex, 4), 0, 0)
                            Else
                                Call displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " side : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(wffyex, 4), 0, 0)
                            End If
                        Else
                            Call displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
                            If copoints(b).tag = "top" Then
                                Call displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " top : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(wffxex, 4), 0, 0)
                            Else
                                Call displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " side : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(wffyex, 4), 0, 0)
                            End If
                        End If
                        Dim sil As Boolean = False
                        Call displayz.drz_forecolor(11, 0, 0)
                    Else
                        If copoints(b).tag = "top" Then
                            i = copoints(b).Length - wrf
                        Else
                            i = copoints(b).Length - hrf
                        End If
                        If cpequ(i, 0.0#) Then
                            Call displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
                            If copoints(b).tag = "top" Then
                                Call displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " top : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(wrf, 4), 0, 0)
                            Else
                                Call displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " side : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(hrf, 4), 0, 0)
                            End If
                        Else
                            Call displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
                            If copoints(b).tag = "top" Then
                                Call displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " top : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(wrf, 4), 0, 0)
                            Else
                                Call displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " side : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(hrf, 4), 0, 0)
                            End If
                        End If
                        Call displayz.drz_forecolor(11, 0, 0)
                        Dim nexw As Boolean = False
                    End If
                End If
                a = a + 2
				Call displayz.drz_print(11, 0, "", 0, 0)
				j = Space(20) & MESSAGIZ.mess(1417, 0)
				a = MODIFZ.checkl(a, e, j)
				If PRINCIPZ.testkit(1) Then
					Call PRINCIPZ.sortie2()
					Exit Sub
				End If
				a = a + 1
			Next b
		End If
		Dim cx As Boolean = False
		comment(1) = "**"
		comment(2) = "* From : IIax-Tracer"
		comment(3) = "* created on : " & CStr(Today) & " ; " & CStr(TimeOfDay)
		comment(4) = "* (ne pas modifier ce fichier/do not edit this file)"
		comment(5) = "* (séparateur de points = & )"
		comment(6) = "* " & descrip & " : forme compacte cadres AV/AR"
		comment(7) = "* (Fichier à utiliser avec le module equation-->calculer (pnt->fonction)-->cas soufflet)"
		comment(8) = "**"
		Dim db As Boolean = True
		j = "-frm"
        For b = 1 To nblq
            If b <= nbmq Then
                comlin(b) = "*line " & CStr(b) & j
            Else
                Select Case b
                    Case 6 : comlin(b) = "*line 1-2o" & j
                    Case 7 : comlin(b) = "*line 1-2c" & j
                    Case 8 : comlin(b) = "*line 2-3o" & j
                    Case 9 : comlin(b) = "*line 2-3c" & j
                    Case 10 : comlin(b) = "*line 3-4o" & j
                    Case 11 : comlin(b) = "*line 3-4c" & j
                    Case 12 : comlin(b) = "*line 4-5o" & j
                    Case 13 : comlin(b) = "*line 4-5c" & j
                End Select
            End If
            cordlin(b) = balgfmt(copoints(b).pnt1x, 4) & ":" & balgfmt(copoints(b).pnt1y, 4) & "&" & balgfmt(copoints(b).pnt2x, 4) & ":" & balgfmt(copoints(b).pnt2y, 4)
        Next b
		Dim dn As Boolean = False
		Dim dr As Boolean = True
        '--------ecriture
		PrintLine(ntf, "**") 'com1
        PrintLine(ntf, "* " & MESSAGIZ.mess(1427, 0))
        PrintLine(ntf, "$$color2")
        PrintLine(ntf, "**")
        For b = 1 To nblq
            PrintLine(ntf, comlin(b))
            If b <= nbmq And 0 <> 0 Then
                If b = 1 Then PrintLine(ntf, cordlin(b) & " <bordsup>")
                If b = nbmq Then PrintLine(ntf, cordlin(b) & " <bordinf>")
                If b > 1 And b < nbmq Then PrintLine(ntf, cordlin(b) & " <bord>")
            Else
                PrintLine(ntf, cordlin(b))
            End If
        Next b
		Call PRINCIPZ.pclose(ntf)
		d = PRINCIPZ.showmess(0, MESSAGIZ.mess(1413, 0) & ofile3 & PRINCIPZ.q & MESSAGIZ.mess(1414, 0), 64, "information")
	End Sub
End Module
