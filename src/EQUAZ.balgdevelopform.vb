Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Module EQUAZ
	
	Public Sub balgdevelopform(ByVal nbmq As Short, ByVal nblq As Short, ByRef retval As Short)

        Dim la As Boolean
        Dim a, b As Single
        Dim code As Short
        Dim i, j, t As Short
        Dim x As Short
        Dim chain As String
        Dim comful As String
        Dim a1, a2, a3, a4 As Boolean
        Dim tmid As Single

		
		ReDim copoints(nblq)
		ReDim comment(18)
		ReDim comlin(nblq)
		ReDim cordlin(nblq)
		
		copoints(1).pnt1x = 0 : copoints(1).pnt1y = 0
		copoints(1).pnt2x = cornlentop : copoints(1).pnt2y = 0
		
		copoints(2).pnt1x = -(wffxex) * Math.Sin(alphax) : copoints(2).pnt1y = (wffxex) * Math.Cos(alphax)
		copoints(2).pnt2x = (censectlentop / Math.Cos(alphax)) - ((wrf) * Math.Sin(alphax)) : copoints(2).pnt2y = (wrf) * Math.Cos(alphax)
		copoints(3).pnt1x = copoints(2).pnt1x - ((wffyex) * Math.Sin(alphay + (2 * alphax))) : copoints(3).pnt1y = copoints(2).pnt1y + ((wffyex) * Math.Cos(alphay + (2 * alphax)))
		copoints(3).pnt2x = copoints(2).pnt2x - ((hrf) * Math.Sin(alphay + (2 * alphax))) : copoints(3).pnt2y = copoints(2).pnt2y + ((hrf) * Math.Cos(alphay + (2 * alphax)))
		copoints(4).pnt1x = copoints(3).pnt1x - ((wffxex) * Math.Sin((3 * alphax) + (2 * alphay))) : copoints(4).pnt1y = copoints(3).pnt1y + ((wffxex) * Math.Cos((3 * alphax) + (2 * alphay)))
		copoints(4).pnt2x = copoints(3).pnt2x - ((wrf) * Math.Sin((3 * alphax) + (2 * alphay))) : copoints(4).pnt2y = copoints(3).pnt2y + ((wrf) * Math.Cos((3 * alphax) + (2 * alphay)))
		copoints(5).pnt1x = copoints(4).pnt1x - ((wffyex) * Math.Sin((4 * alphax) + (3 * alphay))) : copoints(5).pnt1y = copoints(4).pnt1y + ((wffyex) * Math.Cos((4 * alphax) + (3 * alphay)))
		copoints(5).pnt2x = copoints(4).pnt2x - ((hrf) * Math.Sin((4 * alphax) + (3 * alphay))) : copoints(5).pnt2y = copoints(4).pnt2y + ((hrf) * Math.Cos((4 * alphax) + (3 * alphay)))

        copoints(6).pnt1x = copoints(1).pnt1x : copoints(6).pnt1y = copoints(1).pnt1y
        copoints(6).pnt2x = copoints(2).pnt1x : copoints(6).pnt2y = copoints(2).pnt1y
        copoints(6).tag = "top"
        copoints(7).pnt1x = copoints(1).pnt2x : copoints(7).pnt1y = copoints(1).pnt2y
        copoints(7).pnt2x = copoints(2).pnt2x : copoints(7).pnt2y = copoints(2).pnt2y
        copoints(7).tag = "top"
        copoints(8).pnt1x = copoints(2).pnt1x : copoints(8).pnt1y = copoints(2).pnt1y
        copoints(8).pnt2x = copoints(3).pnt1x : copoints(8).pnt2y = copoints(3).pnt1y
        copoints(8).tag = "side"
        copoints(9).pnt1x = copoints(2).pnt2x : copoints(9).pnt1y = copoints(2).pnt2y
        copoints(9).pnt2x = copoints(3).pnt2x : copoints(9).pnt2y = copoints(3).pnt2y
        copoints(9).tag = "side"
        copoints(10).pnt1x = copoints(3).pnt1x : copoints(10).pnt1y = copoints(3).pnt1y
        copoints(10).pnt2x = copoints(4).pnt1x : copoints(10).pnt2y = copoints(4).pnt1y
        copoints(10).tag = "top"
        copoints(11).pnt1x = copoints(3).pnt2x : copoints(11).pnt1y = copoints(3).pnt2y
        copoints(11).pnt2x = copoints(4).pnt2x : copoints(11).pnt2y = copoints(4).pnt2y
        copoints(11).tag = "top"
        copoints(12).pnt1x = copoints(4).pnt1x : copoints(12).pnt1y = copoints(4).pnt1y
        copoints(12).pnt2x = copoints(5).pnt1x : copoints(12).pnt2y = copoints(5).pnt1y
        copoints(12).tag = "side"
        copoints(13).pnt1x = copoints(4).pnt2x : copoints(13).pnt1y = copoints(4).pnt2y
        copoints(13).pnt2x = copoints(5).pnt2x : copoints(13).pnt2y = copoints(5).pnt2y
        copoints(13).tag = "side"
		
		For i = 1 To nblq
            code = axb(i, a, b)
            If code = 1 Then
                copoints(i).coefa = a : copoints(i).coefb = b
                copoints(i).equation = "y=" & a & "* x + " & b
            Else
                copoints(i).equation = "indéterminé/undefined"
            End If
            copoints(i).Length = linlength(copoints(i).pnt1x, copoints(i).pnt1y, copoints(i).pnt2x, copoints(i).pnt2y)
        Next i

        t = 20
        Call drz_cls((11), (0))
        Call drz_print((11), (0), mess(1416, 0) & " -- " & mess(1428, 0), 0, 0)
        Call drz_print((11), (0), mess(1404, 0) & " : " & empatx, 0, 0)
        Call drz_print((11), (0), mess(1405, 0) & " : " & empaty, 0, 0)
        Call drz_print((11), (0), mess(1406, 0) & " : " & balgfmt(censectlentop, 5), 0, 0)
        Call drz_print((11), (0), mess(1407, 0) & " : " & balgfmt(censectlensid, 5), 0, 0)
        Call drz_print((11), (0), mess(1408, 0) & " : " & balgfmt(cornlentop, 5), 0, 0)
        Call drz_print((11), (0), mess(1410, 0) & " : " & alphax, 0, 0)
        Call drz_print((11), (0), mess(1411, 0) & " : " & alphay, 0, 0)
        Call drz_print((11), (0), "", 0, 0)
        Call drz_print((11), (0), mess(1417, 0), 0, 0)
        Call drz_print((11), (0), "", 0, 0)

        j = j + 11
        If Not cpequ(cornlentop, cornlensid) Then
            la = False
            For i = 1 To nbmq

                Call drz_print((11), (0), mess(1420, 0) & CStr(i) & ", *** " & balgfmt(copoints(i).pnt1x, 4) & " , " & balgfmt(copoints(i).pnt1y, 4) & " ; " & balgfmt(copoints(i).pnt2x, 4) & " , " & balgfmt(copoints(i).pnt2y, 4), 0, 0)
                Call drz_print((11), (0), mess(295, 0) & " of line : " & CStr(i) & " ; *** " & copoints(i).equation, 0, 0)

                tmid = (copoints(i).Length - cornlensid)
                If cpequ(copoints(i).Length, cornlensid) Then
                    Call drz_forecolor((11), (0), ColorTranslator.ToOle(Color.Blue))
                    Call drz_print((11), (0), mess(1418, 1) & balgfmt(tmid, 4), 0, 0)
                Else
                    Call drz_forecolor((11), (0), ColorTranslator.ToOle(Color.Red))
                    Call drz_print((11), (0), mess(1418, 1) & balgfmt(tmid, 4), 0, 0)
                End If

                Call drz_forecolor((11), (0), (0))
                j = j + 2 : Call drz_print((11), (0), "", 0, 0) : chain = Space(20) & mess(1417, 0) : j = checkl(j, t, chain)
                If testkit(1) Then
                    Call sortie2()
                    retval = 9 : Exit Sub
                End If

                j = j + 1
            Next i

        End If

        If cpequ(cornlentop, cornlensid) Or la Then
            For i = 1 To nblq

                Call drz_print((11), (0), mess(1420, 0) & CStr(i) & ", *** " & balgfmt(copoints(i).pnt1x, 4) & " , " & balgfmt(copoints(i).pnt1y, 4) & " ; " & balgfmt(copoints(i).pnt2x, 4) & " , " & balgfmt(copoints(i).pnt2y, 4), 0, 0)
                Call drz_print((11), (0), mess(295, 0) & " of line : " & CStr(i) & " ; *** " & copoints(i).equation, 0, 0)
                If i <= nbmq Then
                    If copoints(i).tag = "top" Then
                        tmid = (copoints(i).Length - cornlentop)
                    Else
                        tmid = (copoints(i).Length - cornlensid)
                    End If
                    If cpequ(tmid, 0) Then
                        Call drz_forecolor((11), (0), ColorTranslator.ToOle(Color.Blue))
                        If copoints(i).tag = "top" Then
                            Call drz_print((11), (0), mess(1421, 1) & " top : " & balgfmt(copoints(i).Length, 4) & " ; " & balgfmt(cornlentop, 4), 0, 0)
                        Else
                            Call drz_print((11), (0), mess(1421, 1) & " side : " & balgfmt(copoints(i).Length, 4) & " ; " & balgfmt(cornlensid, 4), 0, 0)
                        End If
                    Else
                        Call drz_forecolor((11), (0), ColorTranslator.ToOle(Color.Red))
                        If copoints(i).tag = "top" Then
                            Call drz_print((11), (0), mess(1421, 1) & " top : " & balgfmt(copoints(i).Length, 4) & " ; " & balgfmt(cornlentop, 4), 0, 0)
                        Else
                            Call drz_print((11), (0), mess(1421, 1) & " side : " & balgfmt(copoints(i).Length, 4) & " ; " & balgfmt(cornlensid, 4), 0, 0)
                        End If
                    End If

                    Call drz_forecolor((11), (0), (0))
                    a1 = False : j = j + 1

                Else
                    If ispair(i) Then

                        If copoints(i).tag = "top" Then
                            tmid = (copoints(i).Length - wffxex)
                        Else
                            tmid = (copoints(i).Length - wffyex)
                        End If

                        If cpequ(tmid, 0) Then
                            Call drz_forecolor((11), (0), ColorTranslator.ToOle(Color.Blue))
                            If copoints(i).tag = "top" Then
                                Call drz_print((11), (0), mess(1421, 1) & " top : " & balgfmt(copoints(i).Length, 4) & " ; " & balgfmt(wffxex, 4), 0, 0)
                            Else
                                Call drz_print((11), (0), mess(1421, 1) & " side : " & balgfmt(copoints(i).Length, 4) & " ; " & balgfmt(wffyex, 4), 0, 0)
                            End If
                        Else
                            Call drz_forecolor((11), (0), ColorTranslator.ToOle(Color.Red))
                            If copoints(i).tag = "top" Then
                                Call drz_print((11), (0), mess(1421, 1) & " top : " & balgfmt(copoints(i).Length, 4) & " ; " & balgfmt(wffxex, 4), 0, 0)
                            Else
                                Call drz_print((11), (0), mess(1421, 1) & " side : " & balgfmt(copoints(i).Length, 4) & " ; " & balgfmt(wffyex, 4), 0, 0)
                            End If
                        End If
                        a2 = False
                        Call drz_forecolor((11), (0), (0))

                    Else
                        If copoints(i).tag = "top" Then
                            tmid = (copoints(i).Length - wrf)
                        Else
                            tmid = (copoints(i).Length - hrf)
                        End If
                        If cpequ(tmid, 0) Then
                            Call drz_forecolor((11), (0), ColorTranslator.ToOle(Color.Blue))
                            If copoints(i).tag = "top" Then
                                Call drz_print((11), (0), mess(1421, 1) & " top : " & balgfmt(copoints(i).Length, 4) & " ; " & balgfmt(wrf, 4), 0, 0)
                            Else
                                Call drz_print((11), (0), mess(1421, 1) & " side : " & balgfmt(copoints(i).Length, 4) & " ; " & balgfmt(hrf, 4), 0, 0)
                            End If
                        Else
                            Call drz_forecolor((11), (0), ColorTranslator.ToOle(Color.Red))
                            If copoints(i).tag = "top" Then
                                Call drz_print((11), (0), mess(1421, 1) & " top : " & balgfmt(copoints(i).Length, 4) & " ; " & balgfmt(wrf, 4), 0, 0)
                            Else
                                Call drz_print((11), (0), mess(1421, 1) & " side : " & balgfmt(copoints(i).Length, 4) & " ; " & balgfmt(hrf, 4), 0, 0)
                            End If
                        End If
                        Call drz_forecolor((11), (0), (0))
                        a3 = False
                    End If

                    j = j + 1

                End If

                j = j + 2 : Call drz_print((11), (0), "", 0, 0) : chain = Space(20) & mess(1417, 0) : j = checkl(j, t, chain)
                If testkit(1) Then
                    Call sortie2()
                    retval = 9 : Exit Sub
                End If

                j = j + 1
            Next i
        End If
	
		udrzload()
		Texte1 = concatext(1, mess(1415, 0))
		antwort = "n"
		Feuille3.Commande2.Enabled = False
		Call evalutext()
		If testkit(1) Then
			repet = repet + 1
			Call sortie() : retval = 9 : Exit Sub
		End If
		
		If intermed = "annul" Then
			x = showmess((0), mess(21, 0), (64), mess(99, 0))
			retval = 1508 : Exit Sub
		End If
        a4 = False : ftitl = Trim(descrip) & "dev-form-coord-shifting.txt"
        ofile3 = outputfile("belines", ftitl, repinit & "\bellows_lines")

        If testkit(1) Or ofile3 = "" Then
            repet = repet + 1
            Call sortie()
            retval = 9 : Exit Sub
        End If
        ntf = FreeFile()

        resof = popen((0), ofile3, ntf, "o", (0), 1)

        comment(1) = "**"
        comment(2) = "* From : IIax-Tracer"
        comment(3) = "* created on : " & Today & " ; " & VB.TimeOfDay
        comment(4) = "* (ne pas modifier ce fichier/do not edit this file)"
        comment(5) = "* (séparateur de points = & )"
        comment(6) = "* " & descrip & " : forme développée"
        comment(7) = "* (Fichier à utiliser avec le module equation-->calculer (pnt->fonction)-->cas soufflet)"
        comment(8) = "* width at front frame = " & wff & " ; width/height at rear frame = " & wrf & "/" & hrf
        comment(9) = "* median length top/side = " & censectlentop & "/" & censectlensid
        comment(10) = "* corner length top/side (frame to frame) = " & cornlentopfrm & "/" & cornlensidfrm
        comment(11) = "**"
        comment(12) = "Unit=mm"
        comment(13) = "Nblines=26"
        comment(14) = "Diagonal=" & hypodiag & " ; " & strait

        comment(15) = "Model=develop"
        comment(16) = "Type=lines"
        comment(17) = "Camera=" & descrip

        a1 = True : comful = "-spt"

        For i = 1 To nblq
            If i <= nbmq Then
                comlin(i) = "*line " & CStr(i) & comful
            Else
                Select Case i
                    Case 6
                        comlin(i) = "*line 1-2o" & comful
                    Case 7
                        comlin(i) = "*line 1-2c" & comful
                    Case 8
                        comlin(i) = "*line 2-3o" & comful
                    Case 9
                        comlin(i) = "*line 2-3c" & comful
                    Case 10
                        comlin(i) = "*line 3-4o" & comful
                    Case 11
                        comlin(i) = "*line 3-4c" & comful
                    Case 12
                        comlin(i) = "*line 4-5o" & comful
                    Case 13
                        comlin(i) = "*line 4-5c" & comful
                End Select
            End If
            cordlin(i) = balgfmt(copoints(i).pnt1x, 4) & ":" & balgfmt(copoints(i).pnt1y, 4) & "&" & balgfmt(copoints(i).pnt2x, 4) & ":" & balgfmt(copoints(i).pnt2y, 4)

        Next i

        For i = 1 To 18
            PrintLine(ntf, comment(i))
        Next i
        a1 = True
        PrintLine(ntf, "**")
        PrintLine(ntf, "* " & mess(1428, 0))
        PrintLine(ntf, "$$color1")
        PrintLine(ntf, "**")
        For i = 1 To (nblq)
            PrintLine(ntf, comlin(i))
            If i <= (nbmq) Then
                If i = 1 Then PrintLine(ntf, cordlin(i) & " <bordsup>")
                If i = nbmq Then PrintLine(ntf, cordlin(i) & " <bordinf>")
                If i > 1 And i < (nbmq) Then PrintLine(ntf, cordlin(i) & " <bord>")
            Else
                PrintLine(ntf, cordlin(i))
            End If

        Next i
        a4 = False

    End Sub

End Module
