Imports System.IO
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Module EQUAZ

    Public Sub balgdevovformfrm(ByVal nbmq As Short, ByVal nblq As Short, ByRef retval As Short)

        'Inputs nbmq (numéro du dernier point menu), nblq (dernier numéro de ligne du menu)
        'affiche l'équation des lignes du gabarit, avec calcul de la longueur de chaque ligne et identification des points
        'de l'overlap (public dispz() )

        'print 'dev' format, but with form for editing.


        Dim a, b, d, e As Short
        Dim y0, ua, dx, u, yz, i As Single
        Dim s, t As String
        Dim uc, ud, ue, df, bool1, ch1 As Boolean
        bool1 = False 'bool1 = true if corner lengths are different

        ReDim copoints(nblq)
        ReDim comment(18)
        ReDim comlin(nblq)
        ReDim cordlin(nblq)
        ReDim topcopoints(nbmq)
        ReDim sidcopoints(nbmq)


        ua = alphay
        sidcopoints(1).pnt1x = extralensid
        sidcopoints(1).pnt1y = wff / 2

        sidcopoints(1).pnt2x = extralensid + censectlensidfrm
        sidcopoints(1).pnt2y = sidcopoints(1).pnt1y + censectlensidfrm * Tan(ua)

        topcopoints(1).pnt1x = extralentop
        topcopoints(1).pnt1y = wffdify / 2

        topcopoints(1).pnt2x = extralentop + censectlentopfrm
        topcopoints(1).pnt2y = topcopoints(1).pnt1y + censectlentopfrm * Tan(ua)

        copoints(1).pnt1x = sidcopoints(1).pnt1x
        copoints(1).pnt1y = sidcopoints(1).pnt1y
        copoints(1).pnt2x = sidcopoints(1).pnt2x
        copoints(1).pnt2y = sidcopoints(1).pnt2y


        sidcopoints(2).pnt1x = extralensid
        sidcopoints(2).pnt1y = -wff / 2

        sidcopoints(2).pnt2x = extralensid + censectlensidfrm
        sidcopoints(2).pnt2y = sidcopoints(2).pnt1y - censectlensidfrm * Tan(ua)

        topcopoints(2).pnt1x = extralentop
        topcopoints(2).pnt1y = -wffdify / 2

        topcopoints(2).pnt2x = extralentop + censectlentopfrm
        topcopoints(2).pnt2y = topcopoints(2).pnt1y - censectlentopfrm * Tan(ua)

        copoints(2).pnt1x = sidcopoints(2).pnt1x
        copoints(2).pnt1y = sidcopoints(2).pnt1y
        copoints(2).pnt2x = sidcopoints(2).pnt2x
        copoints(2).pnt2y = sidcopoints(2).pnt2y


        ua = ua + alphax

        sidcopoints(3).pnt1x = sidcopoints(1).pnt1x - wffdifx * Sin(ua)
        sidcopoints(3).pnt1y = sidcopoints(1).pnt1y + wffdifx * Cos(ua)
        sidcopoints(3).pnt2x = sidcopoints(1).pnt2x - wrf * Sin(ua)
        sidcopoints(3).pnt2y = sidcopoints(1).pnt2y + wrf * Cos(ua)

        topcopoints(3).pnt1x = topcopoints(1).pnt1x - wff * Sin(ua)
        topcopoints(3).pnt1y = topcopoints(1).pnt1y + wff * Cos(ua)
        topcopoints(3).pnt2x = topcopoints(1).pnt2x - wrf * Sin(ua)
        topcopoints(3).pnt2y = topcopoints(1).pnt2y + wrf * Cos(ua)

        copoints(3).pnt1x = topcopoints(3).pnt1x
        copoints(3).pnt1y = topcopoints(3).pnt1y
        copoints(3).pnt2x = topcopoints(3).pnt2x
        copoints(3).pnt2y = topcopoints(3).pnt2y
        copoints(3).tag = "top"

        sidcopoints(4).pnt1x = sidcopoints(2).pnt1x - wffdifx * Sin(ua)
        sidcopoints(4).pnt1y = sidcopoints(2).pnt1y - wffdifx * Cos(ua)
        sidcopoints(4).pnt2x = sidcopoints(2).pnt2x - wrf * Sin(ua)
        sidcopoints(4).pnt2y = sidcopoints(2).pnt2y - wrf * Cos(ua)

        topcopoints(4).pnt1x = topcopoints(2).pnt1x - wff * Sin(ua)
        topcopoints(4).pnt1y = topcopoints(2).pnt1y - wff * Cos(ua)
        topcopoints(4).pnt2x = topcopoints(2).pnt2x - wrf * Sin(ua)
        topcopoints(4).pnt2y = topcopoints(2).pnt2y - wrf * Cos(ua)

        copoints(4).pnt1x = topcopoints(4).pnt1x
        copoints(4).pnt1y = topcopoints(4).pnt1y
        copoints(4).pnt2x = topcopoints(4).pnt2x
        copoints(4).pnt2y = topcopoints(4).pnt2y
        copoints(4).tag = "top"

        ua = ua + alphax + alphay
        Dim ws1, wc1, hs1, hc1, ws2, wc2, hs2, hc2 As Double

        ws1 = wff * Sin(ua)
        wc1 = wff * Cos(ua)
        hs1 = hrfdif * Sin(ua)
        hc1 = hrfdif * Cos(ua)
        ws2 = wff * Sin(ua)
        wc2 = wff * Cos(ua)
        hs2 = hrfdif * Sin(ua)
        hc2 = hrfdif * Cos(ua)

        'identification of overlap corner points for top and side
        sidcopoints(5).pnt1x = sidcopoints(3).pnt1x - ws1 / 2
        sidcopoints(5).pnt1y = sidcopoints(3).pnt1y + wc1 / 2
        sidcopoints(5).pnt2x = sidcopoints(3).pnt2x - hs1 / 2
        sidcopoints(5).pnt2y = sidcopoints(3).pnt2y + hc1 / 2

        topcopoints(5).pnt1x = topcopoints(3).pnt1x - ws1 / 2
        topcopoints(5).pnt1y = topcopoints(3).pnt1y + wc1 / 2
        topcopoints(5).pnt2x = topcopoints(3).pnt2x - hs1 / 2
        topcopoints(5).pnt2y = topcopoints(3).pnt2y + hc1 / 2

        copoints(5).pnt1x = sidcopoints(5).pnt1x
        copoints(5).pnt1y = sidcopoints(5).pnt1y
        copoints(5).pnt2x = sidcopoints(5).pnt2x
        copoints(5).pnt2y = sidcopoints(5).pnt2y

        sidcopoints(6).pnt1x = sidcopoints(4).pnt1x - ws2 / 2
        sidcopoints(6).pnt1y = sidcopoints(4).pnt1y - wc2 / 2
        sidcopoints(6).pnt2x = sidcopoints(4).pnt2x - hs2 / 2
        sidcopoints(6).pnt2y = sidcopoints(4).pnt2y - hc2 / 2

        topcopoints(6).pnt1x = topcopoints(4).pnt1x - ws2 / 2
        topcopoints(6).pnt1y = topcopoints(4).pnt1y - wc2 / 2
        topcopoints(6).pnt2x = topcopoints(4).pnt2x - hs2 / 2
        topcopoints(6).pnt2y = topcopoints(4).pnt2y - hc2 / 2

        copoints(6).pnt1x = sidcopoints(6).pnt1x
        copoints(6).pnt1y = sidcopoints(6).pnt1y
        copoints(6).pnt2x = sidcopoints(6).pnt2x
        copoints(6).pnt2y = sidcopoints(6).pnt2y


        ua = 1.5707964F + ua

        copoints(7).pnt1x = copoints(5).pnt1x + overlap * Cos(ua)
        copoints(7).pnt1y = copoints(5).pnt1y + overlap * Sin(ua)
        copoints(7).pnt2x = copoints(5).pnt2x + overlap * Cos(ua)
        copoints(7).pnt2y = copoints(5).pnt2y + overlap * Sin(ua)

        copoints(8).pnt1x = copoints(6).pnt1x + overlap * Cos(ua)
        copoints(8).pnt1y = copoints(6).pnt1y - overlap * Sin(ua)
        copoints(8).pnt2x = copoints(6).pnt2x + overlap * Cos(ua)
        copoints(8).pnt2y = copoints(6).pnt2y - overlap * Sin(ua)

        'Now select overlap lines
        copoints(9).pnt1x = copoints(1).pnt1x
        copoints(9).pnt1y = copoints(1).pnt1y
        copoints(9).pnt2x = copoints(2).pnt1x
        copoints(9).pnt2y = copoints(2).pnt1y
        copoints(9).tag = "side"

        copoints(10).pnt1x = copoints(1).pnt2x
        copoints(10).pnt1y = copoints(1).pnt2y
        copoints(10).pnt2x = copoints(2).pnt2x
        copoints(10).pnt2y = copoints(2).pnt2y
        copoints(10).tag = "side"

        copoints(11).pnt1x = topcopoints(1).pnt1x
        copoints(11).pnt1y = topcopoints(1).pnt1y
        copoints(11).pnt2x = copoints(3).pnt1x
        copoints(11).pnt2y = copoints(3).pnt1y
        copoints(11).tag = "top"

        copoints(12).pnt1x = topcopoints(1).pnt2x
        copoints(12).pnt1y = topcopoints(1).pnt2y
        copoints(12).pnt2x = copoints(3).pnt2x
        copoints(12).pnt2y = copoints(3).pnt2y
        copoints(12).tag = "top"

        copoints(13).pnt1x = topcopoints(2).pnt1x
        copoints(13).pnt1y = topcopoints(2).pnt1y
        copoints(13).pnt2x = copoints(4).pnt1x
        copoints(13).pnt2y = copoints(4).pnt1y
        copoints(13).tag = "top"


        copoints(14).pnt1x = topcopoints(2).pnt2x
        copoints(14).pnt1y = topcopoints(2).pnt2y
        copoints(14).pnt2x = copoints(4).pnt2x
        copoints(14).pnt2y = copoints(4).pnt2y
        copoints(14).tag = "top"

        copoints(15).pnt1x = sidcopoints(3).pnt1x
        copoints(15).pnt1y = sidcopoints(3).pnt1y
        copoints(15).pnt2x = copoints(5).pnt1x
        copoints(15).pnt2y = copoints(5).pnt1y
        copoints(15).tag = "overl-side"

        copoints(16).pnt1x = sidcopoints(3).pnt2x
        copoints(16).pnt1y = sidcopoints(3).pnt2y
        copoints(16).pnt2x = copoints(5).pnt2x
        copoints(16).pnt2y = copoints(5).pnt2y
        copoints(16).tag = "overl-side"

        copoints(17).pnt1x = copoints(5).pnt1x
        copoints(17).pnt1y = copoints(5).pnt1y
        copoints(17).pnt2x = copoints(7).pnt1x
        copoints(17).pnt2y = copoints(7).pnt1y
        copoints(17).tag = "overl"

        copoints(18).pnt1x = copoints(5).pnt2x
        copoints(18).pnt1y = copoints(5).pnt2y
        copoints(18).pnt2x = copoints(7).pnt2x
        copoints(18).pnt2y = copoints(7).pnt2y
        copoints(18).tag = "overl"

        copoints(19).pnt1x = sidcopoints(4).pnt1x
        copoints(19).pnt1y = sidcopoints(4).pnt1y
        copoints(19).pnt2x = copoints(6).pnt1x
        copoints(19).pnt2y = copoints(6).pnt1y
        copoints(19).tag = "overl-side"

        copoints(20).pnt1x = sidcopoints(4).pnt2x
        copoints(20).pnt1y = sidcopoints(4).pnt2y
        copoints(20).pnt2x = copoints(6).pnt2x
        copoints(20).pnt2y = copoints(6).pnt2y
        copoints(20).tag = "overl-side"

        copoints(21).pnt1x = copoints(6).pnt1x
        copoints(21).pnt1y = copoints(6).pnt1y
        copoints(21).pnt2x = copoints(8).pnt1x
        copoints(21).pnt2y = copoints(8).pnt1y
        copoints(21).tag = "overl"


        copoints(22).pnt1x = copoints(6).pnt2x
        copoints(22).pnt1y = copoints(6).pnt2y
        copoints(22).pnt2x = copoints(8).pnt2x
        copoints(22).pnt2y = copoints(8).pnt2y
        copoints(22).tag = "overl"

        For b = 1 To nblq

            d = axb(b, dx, y0)

            If d = 1 Then
                copoints(b).coefa = (dx)
                copoints(b).coefb = y0
                copoints(b).equation = "y=" & (dx) & "* x + " & y0
            Else
                copoints(b).equation = "indéterminé/undefined"
            End If
            copoints(b).Length = linlength(copoints(b).pnt1x, copoints(b).pnt1y, copoints(b).pnt2x, copoints(b).pnt2y)

        Next

        e = 20

        displayz.drz_cls(11, 0)

        displayz.drz_print(11, 0, (mess(1416, 0)), 0, 0)
        displayz.drz_print(11, 0, mess(1404, 0) & " : " & empatx, 0, 0)
        displayz.drz_print(11, 0, mess(1405, 0) & " : " & empaty, 0, 0)
        displayz.drz_print(11, 0, mess(1406, 0) & " : " & balgfmt(censectlentopfrm, 5), 0, 0)
        displayz.drz_print(11, 0, mess(1407, 0) & " : " & balgfmt(censectlensidfrm, 5), 0, 0)
        displayz.drz_print(11, 0, mess(1408, 0) & " : " & balgfmt(cornlentopfrm, 5), 0, 0)
        displayz.drz_print(11, 0, mess(1410, 0) & " : " & balgfmt(alphax, 5), 0, 0)
        displayz.drz_print(11, 0, mess(1411, 0) & " : " & balgfmt(alphay, 5), 0, 0)
        displayz.drz_print(11, 0, "", 0, 0)
        displayz.drz_print(11, 0, mess(1417, 0), 0, 0)
        displayz.drz_print(11, 0, "", 0, 0)

        a = a + 11
        'test if cornlentopfrm and cornlensidfrm differ, in which case info is given to user
        If Not cpequ(cornlentopfrm, cornlensidfrm) Then

            For b = 1 To nbmq
                If b <= 4 Then
                    i = CSng(copoints(b).Length - cornlensid)
                    If cpequ(copoints(b).Length, cornlensid) Then
                        displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))

                        displayz.drz_print(11, 0, mess(1418, 1) & balgfmt(i, 4), 0, 0)

                    Else
                        displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
                        displayz.drz_print(11, 0, mess(1418, 1) & balgfmt(i, 4), 0, 0)
                    End If
                    displayz.drz_forecolor(11, 0, 0)
                    a = a + 1
                End If

                If b > 4 Then
                    i = CSng(copoints(b).Length - censectlensidfrm)
                    If cpequ(copoints(b).Length, censectlensidfrm) Then
                        displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
                        displayz.drz_print(11, 0, mess(1418, 1) & balgfmt(i, 4), 0, 0)
                    Else
                        displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))

                        displayz.drz_print(11, 0, mess(1418, 1) & balgfmt(i, 4), 0, 0)
                    End If
                    displayz.drz_forecolor(11, 0, 0)

                    a = a + 1
                End If
                a = a + 2
                displayz.drz_print(11, 0, "", 0, 0)
            Next
        End If

        'If cornlentopfrm = cornlensidfrm , display coordinates
        If cpequ(cornlentopfrm, cornlensidfrm) Or bool1 Then

            For b = 1 To nblq
                s = balgfmt(copoints(b).pnt1x, 4) & " , " & balgfmt(copoints(b).pnt1y, 4) & " ; " & balgfmt(copoints(b).pnt2x, 4) & " , " & balgfmt(copoints(b).pnt2y, 4)
                displayz.drz_print(11, 0, mess(1420, 0) & CStr(b) & ", " & s, 0, 0)
                displayz.drz_print(11, 0, mess(295, 0) & " of line : " & CStr(b) & " ; " & copoints(b).equation, 0, 0)

                If b <= 4 Then
                    If copoints(b).tag = "top" Then
                        i = CSng(copoints(b).Length - cornlentopfrm)
                    Else
                        i = CSng(copoints(b).Length - cornlensidfrm)
                    End If
                    If cpequ(i, 0) Then
                        displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
                        If copoints(b).tag = "top" Then displayz.drz_print(11, 0, mess(1421, 1) & " top : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(cornlentopfrm, 4), 0, 0) Else displayz.drz_print(11, 0, mess(1421, 1) & " side : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(cornlensidfrm, 4), 0, 0)
                    Else
                        displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
                        If copoints(b).tag = "top" Then displayz.drz_print(11, 0, mess(1421, 1) & " top : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(cornlentopfrm, 4), 0, 0) Else displayz.drz_print(11, 0, mess(1421, 1) & " side : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(cornlensidfrm, 4), 0, 0)
                    End If
                    displayz.drz_forecolor(11, 0, 0)
                    a = a + 1
                End If

                If b > 4 And b <= nbmq Then
                    i = CSng(copoints(b).Length - censectlensidfrm)
                    If cpequ(copoints(b).Length, censectlensidfrm) Then
                        displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))

                        displayz.drz_print(11, 0, mess(1418, 1) & balgfmt(i, 4), 0, 0)
                    Else
                        displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
                        displayz.drz_print(11, 0, mess(1418, 1) & balgfmt(i, 4), 0, 0)
                    End If
                    displayz.drz_forecolor(11, 0, 0)
                    a = a + 1
                End If

                'print overlap lines
                If b > nbmq And InStr(copoints(b).tag, "overl") = 0 Then

                    ' ispair is true if even parity (cadre droit)

                    If Not ispair(b) Then
                        yz = CSng(copoints(b).Length - wff)
                        If cpequ(yz, 0) Then
                            displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))

                            displayz.drz_print(11, 0, mess(1421, 1) & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(wff, 4), 0, 0)
                        Else
                            displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
                            displayz.drz_print(11, 0, mess(1421, 1) & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(wff, 4), 0, 0)
                        End If

                        displayz.drz_forecolor(11, 0, 0)
                    Else
                        If copoints(b).tag = "top" Then
                            yz = CSng(copoints(b).Length - wrf)
                        Else
                            yz = CSng(copoints(b).Length - hrf)
                        End If
                        If cpequ(yz, 0) Then
                            displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
                            If copoints(b).tag = "top" Then displayz.drz_print(11, 0, mess(1421, 1) & " top : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(wrf, 4), 0, 0) Else displayz.drz_print(11, 0, mess(1421, 1) & " side : " & balgfmt(copoints(b).Length, 4) & " ; " & balgfmt(hrf, 4), 0, 0)

                        Else
                            displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
                            If copoints(b).tag = "top" Then displayz.drz_print(11, 0, mess(1421, 1) & " top : " & balgfmt(copoints(b).Length, 4) & " ; " & " ; " & balgfmt(wrf, 4), 0, 0) Else displayz.drz_print(11, 0, mess(1421, 1) & " side : " & balgfmt(copoints(b).Length, 4) & " ; " & " ; " & balgfmt(hrf, 4), 0, 0)
                        End If
                        displayz.drz_forecolor(11, 0, 0)
                    End If
                    a = a + 1
                End If
                a = a + 2
                displayz.drz_print(11, 0, "", 0, 0)
                a = checkl(a, e, Space(20) & mess(1417, 0))
                If testkit(1) Then
                    sortie2()
                    Exit Sub
                End If
                a = a + 1
            Next
        End If

        df = False
        comment(1) = "**"
        comment(2) = "* From : IIax-Tracer"
        comment(3) = "* created on : " & Today & " ; " & TimeOfDay
        comment(4) = "* (ne pas modifier ce fichier/do not edit this file)"
        comment(5) = "* (séparateur de points = & )"
        comment(6) = "* " & descrip & " : forme développée overlap cadres AV/AR"
        comment(7) = "* (Fichier à utiliser avec le module equation-->calculer (pnt->fonction)-->cas soufflet)"
        comment(8) = "**"

        Dim form As Boolean = True

        t = "-frm"

        For b = 1 To nblq
            If b <= nbmq Then
                comlin(b) = "*line " & CStr(b) & t

            Else
                Select Case b
                Case 9 : comlin(b) = "*line 1-2o" & t
                Case 10 : comlin(b) = "*line 1-2c" & t
                Case 11 : comlin(b) = "*line 1-3o" & t
                Case 12 : comlin(b) = "*line 1-3c" & t
                Case 13 : comlin(b) = "*line 2-4o" & t
                Case 14 : comlin(b) = "*line 2-4c" & t
                Case 15 : comlin(b) = "*line 3-5o" & t
                Case 16 : comlin(b) = "*line 3-5c" & t
                Case 17 : comlin(b) = "*line 5-7o" & t
                Case 18 : comlin(b) = "*line 5-7c" & t
                Case 19 : comlin(b) = "*line 4-6o" & t
                Case 20 : comlin(b) = "*line 4-6c" & t
                Case 21 : comlin(b) = "*line 6-8o" & t
                Case 22 : comlin(b) = "*line 6-8c" & t
                End Select
            End If

            cordlin(b) = balgfmt(copoints(b).pnt1x, 4) & ":" & balgfmt(copoints(b).pnt1y, 4) & "&" & balgfmt(copoints(b).pnt2x, 4) & ":" & balgfmt(copoints(b).pnt2y, 4)
        Next

        ch1 = False
        Dim fich As Boolean = True
        PrintLine(ntf, "**")

        PrintLine(ntf, "* " & mess(1427, 0))
        PrintLine(ntf, "$$color2")
        PrintLine(ntf, "**")

        For b = 1 To nblq
            PrintLine(ntf, comlin(b))

            'print tags for developpé overlap forme (inutile ?)
            If b <= nbmq And 0 Then
                Select Case b
                Case 1, 2, 3, 4
                    PrintLine(ntf, cordlin(b) & " <bord>")
                Case 5, 6
                    PrintLine(ntf, cordlin(b) & " <bordinf>")
                Case 7, 8
                    PrintLine(ntf, cordlin(b))
                End Select

            Else
                PrintLine(ntf, cordlin(b))
            End If

        Next

        pclose(ntf)
        d = showmess(0, mess(1413, 0) & ofile3 & q & mess(1414, 0), vbInformation, "information")

    End Sub

End Module
