Option Strict Off
Option Explicit On
Imports System.Math
Partial Module EQUAZ
    Public Sub balgcompactform(ByVal nbmq As Short, ByVal nblq As Short, ByRef retval As Short)
        Dim ky As Boolean
        Dim nbli As Short
        Dim f As Short, l As Short
        Dim valt As Single, slope As Single, intercept As Single
        Dim string5 As String
        Dim jj As Short
        Dim fterm As String
        Dim flag As Boolean, flag2 As Boolean, flag3 As Boolean, flag4 As Boolean

        'design compact-form
        flag4 = False
        ReDim copoints(nblq)
        ReDim comment(18)
        ReDim comlin(nblq)
        ReDim cordlin(nblq)
        'details of "copoints" array is presented in the dynamic-shape library(DECLIZ)
        copoints(1).pnt1x = 0
        copoints(1).pnt1y = 0
        copoints(1).pnt2x = cornlentop
        copoints(1).pnt2y = 0

        copoints(2).pnt1x = -wffxex * Sin(alphax)
        copoints(2).pnt1y = wffxex * Cos(alphax)
        copoints(2).pnt2x = censectlentop / Cos(alphax) - wrf * Sin(alphax)
        copoints(2).pnt2y = wrf * Cos(alphax)

        copoints(3).pnt2x = copoints(2).pnt1x - wrf * Sin(alphax)
        copoints(3).pnt2y = copoints(2).pnt1y + wrf * Cos(alphax)
        copoints(3).pnt1x = copoints(2).pnt2x - wffxex * Sin(alphax)
        copoints(3).pnt1y = copoints(2).pnt2y + wffxex * Cos(alphax)

        copoints(4).pnt1x = copoints(3).pnt2x - wffyex * Sin(alphay)
        copoints(4).pnt1y = copoints(3).pnt2y + wffyex * Cos(alphay)
        copoints(4).pnt2x = copoints(3).pnt1x - hrf * Sin(alphay)
        copoints(4).pnt2y = copoints(3).pnt1y + hrf * Cos(alphay)

        copoints(5).pnt2x = copoints(4).pnt1x - hrf * Sin(alphay)
        copoints(5).pnt2y = copoints(4).pnt1y + hrf * Cos(alphay)
        copoints(5).pnt1x = copoints(4).pnt2x - wffyex * Sin(alphay)
        copoints(5).pnt1y = copoints(4).pnt2y + wffyex * Cos(alphay)

        copoints(6).pnt1x = copoints(1).pnt1x
        copoints(6).pnt1y = copoints(1).pnt1y
        copoints(6).pnt2x = copoints(2).pnt1x
        copoints(6).pnt2y = copoints(2).pnt1y

        copoints(7).pnt1x = copoints(1).pnt2x
        copoints(7).pnt1y = copoints(1).pnt2y
        copoints(7).pnt2x = copoints(2).pnt2x
        copoints(7).pnt2y = copoints(2).pnt2y

        copoints(8).pnt1x = copoints(2).pnt2x
        copoints(8).pnt1y = copoints(2).pnt2y
        copoints(8).pnt2x = copoints(3).pnt1x
        copoints(8).pnt2y = copoints(3).pnt1y

        copoints(9).pnt1x = copoints(2).pnt1x
        copoints(9).pnt1y = copoints(2).pnt1y
        copoints(9).pnt2x = copoints(3).pnt2x
        copoints(9).pnt2y = copoints(3).pnt2y

        copoints(10).pnt1x = copoints(3).pnt2x
        copoints(10).pnt1y = copoints(3).pnt2y
        copoints(10).pnt2x = copoints(4).pnt1x
        copoints(10).pnt2y = copoints(4).pnt1y

        copoints(11).pnt1x = copoints(3).pnt1x
        copoints(11).pnt1y = copoints(3).pnt1y
        copoints(11).pnt2x = copoints(4).pnt2x
        copoints(11).pnt2y = copoints(4).pnt2y

        copoints(12).pnt1x = copoints(4).pnt2x
        copoints(12).pnt1y = copoints(4).pnt2y
        copoints(12).pnt2x = copoints(5).pnt1x
        copoints(12).pnt2y = copoints(5).pnt1y

        copoints(13).pnt1x = copoints(4).pnt1x
        copoints(13).pnt1y = copoints(4).pnt1y
        copoints(13).pnt2x = copoints(5).pnt2x
        copoints(13).pnt2y = copoints(5).pnt2y

        'equations
        For jj = 1 To nblq
            f = axb(jj, slope, intercept)
            If f = 1 Then
                copoints(jj).coefa = slope
                copoints(jj).coefb = intercept
                copoints(jj).equation = "y=" & slope & "* x + " & intercept
            Else
                copoints(jj).equation = "indéterminé/undefined"
            End If
            copoints(jj).Length = linlength(copoints(jj).pnt1x, copoints(jj).pnt1y, copoints(jj).pnt2x, copoints(jj).pnt2y)
            If jj <= 3 Or (jj >= 6 And jj <= 9) Then copoints(jj).tag = "top"
        Next jj
        'description
        l = 20
        drz_cls(11, 0)
        drz_print(11, 0, mess(1416, 0), 0, 0)
        drz_print(11, 0, mess(1404, 0) & " : " & empatx, 0, 0)
        drz_print(11, 0, mess(1405, 0) & " : " & empaty, 0, 0)
        drz_print(11, 0, mess(1406, 0) & " : " & balgfmt(censectlentop, 4), 0, 0)
        drz_print(11, 0, mess(1407, 0) & " : " & balgfmt(censectlensid, 4), 0, 0)
        drz_print(11, 0, mess(1408, 0) & " : " & balgfmt(cornlentop, 4), 0, 0)
        drz_print(11, 0, mess(1410, 0) & " : " & alphax, 0, 0)
        drz_print(11, 0, mess(1411, 0) & " : " & alphay, 0, 0)
        drz_print(11, 0, "", 0, 0)
        drz_print(11, 0, mess(1417, 0), 0, 0)
        drz_print(11, 0, "", 0, 0)
        nbli = nbli + 11
        'The user should verify if corner top-length equals to corner side length
        'the program accept only the point lines before corner
        If Not cpequ(cornlentop, cornlensid) And 1 Then
            For jj = 1 To nbmq
                valt = copoints(jj).Length - cornlensid
                If cpequ(copoints(jj).Length, cornlensid) Then
                    drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
                    drz_print(11, 0, mess(1418, 1) & balgfmt(valt, 4), 0, 0)
                Else
                    drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
                    drz_print(11, 0, mess(1418, 1) & balgfmt(valt, 4), 0, 0)
                End If
                drz_forecolor(11, 0, 0)
                nbli = nbli + 1
                nbli = nbli + 2
                drz_print(11, 0, "", 0, 0)
            Next jj
        End If
        'The screen-dialog for data entry concerning discontinuities that require new lines
        If cpequ(cornlentop, cornlensid) Or flag4 Then
            For jj = 1 To nblq
                drz_print(11, 0, mess(1420, 0) & jj & ", " & balgfmt(copoints(jj).pnt1x, 4) & " , " & balgfmt(copoints(jj).pnt1y, 4) & " ; " & balgfmt(copoints(jj).pnt2x, 4) & " , " & balgfmt(copoints(jj).pnt2y, 4), 0, 0)
                drz_print(11, 0, mess(295, 0) & " of line : " & jj & " ; " & copoints(jj).equation, 0, 0)
                'existing lines
                If jj <= nbmq Then
                    If copoints(jj).tag = "top" Then
                        valt = copoints(jj).Length - cornlentop
                    Else
                        valt = copoints(jj).Length - cornlensid
                    End If
                    If cpequ(valt, 0) Then
                        drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
                        If copoints(jj).tag = "top" Then
                            drz_print(11, 0, mess(1421, 1) & " top : " & balgfmt(copoints(jj).Length, 4) & " ; " & balgfmt(cornlentop, 4), 0, 0)
                        Else
                            drz_print(11, 0, mess(1421, 1) & " side : " & balgfmt(copoints(jj).Length, 4) & " ; " & balgfmt(cornlensid, 4), 0, 0)
                        End If
                    Else
                        drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
                        If copoints(jj).tag = "top" Then
                            drz_print(11, 0, mess(1421, 1) & " top : " & balgfmt(copoints(jj).Length, 4) & " ; " & balgfmt(cornlentop, 4), 0, 0)
                        Else
                            drz_print(11, 0, mess(1421, 1) & " side : " & balgfmt(copoints(jj).Length, 4) & " ; " & balgfmt(cornlensid, 4), 0, 0)
                        End If
                    End If
                    drz_forecolor(11, 0, 0)
                    flag = False
                    nbli = nbli + 1
                Else
                    'new lines
                    'length comparisons
                    If Not ispair(jj) Then
                        If copoints(jj).tag = "top" Then
                            valt = copoints(jj).Length - wffxex
                        Else
                            valt = copoints(jj).Length - wffyex
                        End If
                        If cpequ(valt, 0) Then
                            drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
                            If copoints(jj).tag = "top" Then
                                drz_print(11, 0, mess(1421, 1) & " top : " & balgfmt(copoints(jj).Length, 4) & " ; " & balgfmt(wffxex, 4), 0, 0)
                            Else
                                drz_print(11, 0, mess(1421, 1) & " side : " & balgfmt(copoints(jj).Length, 4) & " ; " & balgfmt(wffyex, 4), 0, 0)
                            End If
                        Else
                            drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
                            If copoints(jj).tag = "top" Then
                                drz_print(11, 0, mess(1421, 1) & " top : " & balgfmt(copoints(jj).Length, 4) & " ; " & balgfmt(wffxex, 4), 0, 0)
                            Else
                                drz_print(11, 0, mess(1421, 1) & " side : " & balgfmt(copoints(jj).Length, 4) & " ; " & balgfmt(wffyex, 4), 0, 0)
                            End If
                        End If
                        flag2 = False
                        drz_forecolor(11, 0, 0)
                    Else
                        If copoints(jj).tag = "top" Then
                            valt = copoints(jj).Length - wrf
                        Else
                            valt = copoints(jj).Length - hrf
                        End If
                        If cpequ(valt, 0) Then
                            drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
                            If copoints(jj).tag = "top" Then
                                drz_print(11, 0, mess(1421, 1) & " top : " & balgfmt(copoints(jj).Length, 4) & " ; " & balgfmt(wrf, 4), 0, 0)
                            Else
                                drz_print(11, 0, mess(1421, 1) & " side : " & balgfmt(copoints(jj).Length, 4) & " ; " & balgfmt(hrf, 4), 0, 0)
                            End If
                        Else
                            drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
                            If copoints(jj).tag = "top" Then
                                drz_print(11, 0, mess(1421, 1) & " top : " & balgfmt(copoints(jj).Length, 4) & " ; " & balgfmt(wrf, 4), 0, 0)
                            Else
                                drz_print(11, 0, mess(1421, 1) & " side : " & balgfmt(copoints(jj).Length, 4) & " ; " & balgfmt(hrf, 4), 0, 0)
                            End If
                        End If
                        drz_forecolor(11, 0, 0)
                        flag3 = False
                    End If
                End If
                nbli = nbli + 2
                drz_print(11, 0, "", 0, 0)
                string5 = Space(20) & mess(1417, 0)
                nbli = checkl(nbli, l, string5)
                If testkit(1) Then
                    sortie2()
                    Exit Sub
                Else
                    nbli = nbli + 1
                End If
            Next jj
        End If
        'Screen for data entry
        udrzload()
        Texte1 = concatext(1, mess(1415, 0))
        antwort = "n"
        Feuille3.Commande2.Enabled = False
        evalutext()
        If testkit(1) Then
            repet = repet + 1
            retval = 9
            sortie()
            Exit Sub
        Else
            If intermed = "annul" Then
                f = showmess(0, mess(21, 0), MsgBoxStyle.Information, mess(99, 0))
                retval = 1508
                Exit Sub
            End If
        End If
        ky = False
        ftitl = Trim(descrip) & "compact-form-coord-shifting.txt"
        ofile3 = outputfile("belines", ftitl, repinit)
        If testkit(1) Or ofile3 = "" Then
            repet = repet + 1
            retval = 9
            sortie()
            Exit Sub
        End If
        ntf = FreeFile()
        resof = popen(0, ofile3, ntf, "o", 0, 1)
        comment(1) = "**"
        comment(2) = "* From : IIax-Tracer"
        comment(3) = "* created on : " & Today & " ; " & TimeOfDay
        comment(4) = "* (ne pas modifier ce fichier/do not edit this file)"
        comment(5) = "* (séparateur de points = & )"
        comment(6) = "* " & descrip & " : forme compacte"
        comment(7) = "* (Fichier à utiliser avec le module equation-->calculer (pnt->fonction)-->cas soufflet)"
        comment(8) = "* width at front frame = " & wff & " ; width/height at rear frame = " & wrf & "/" & hrf
        comment(9) = "* median length top/side = " & censectlentop & "/" & censectlensid
        comment(10) = "* corner length top/side (frame to frame) = " & cornlentopfrm & "/" & cornlensidfrm
        comment(11) = "**"
        comment(12) = "Unit=mm"
        comment(13) = "Nblines=26"
        comment(14) = "Diagonal=" & hypodiag & " ; " & strait
        comment(15) = "Model=compact"
        comment(16) = "Type=lines"
        comment(17) = "Camera=" & descrip
        flag = True
        fterm = "-spt"
        For jj = 1 To nblq
            If jj <= nbmq Then
                comlin(jj) = "*line " & jj & fterm
            Else
                Select Case jj
                    Case 6
                        comlin(jj) = "*line 1-2o" & fterm
                    Case 7
                        comlin(jj) = "*line 1-2c" & fterm
                    Case 8
                        comlin(jj) = "*line 2-3o" & fterm
                    Case 9
                        comlin(jj) = "*line 2-3c" & fterm
                    Case 10
                        comlin(jj) = "*line 3-4o" & fterm
                    Case 11
                        comlin(jj) = "*line 3-4c" & fterm
                    Case 12
                        comlin(jj) = "*line 4-5o" & fterm
                    Case 13
                        comlin(jj) = "*line 4-5c" & fterm
                End Select
            End If
            cordlin(jj) = balgfmt(copoints(jj).pnt1x, 4) & ":" & balgfmt(copoints(jj).pnt1y, 4) & "&" & balgfmt(copoints(jj).pnt2x, 4) & ":" & balgfmt(copoints(jj).pnt2y, 4)
        Next jj
        For jj = 1 To 18
            PrintLine(ntf, comment(jj))
        Next jj
        flag2 = True
        PrintLine(ntf, "**")
        PrintLine(ntf, "* " & mess(1428, 0))
        PrintLine(ntf, "$$color1")
        PrintLine(ntf, "**")
        For jj = 1 To nblq
            PrintLine(ntf, comlin(jj))
            If jj <= nbmq And 1 Then
                If jj = 1 Then PrintLine(ntf, cordlin(jj) & " <bordsup>")
                If jj = nbmq Then PrintLine(ntf, cordlin(jj) & " <bordinf>")
                If jj > 1 And jj < nbmq Then PrintLine(ntf, cordlin(jj) & " <bord>")
            Else
                PrintLine(ntf, cordlin(jj))
            End If
        Next jj
        flag4 = False
    End Sub
End Module
