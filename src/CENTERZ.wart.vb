' Holds four routines that work only through shared PRINCIPZ fields and their own arguments. wart
' raises a message once a running sum passes 2000. ynom sets the coin, loin and k4 factors from
' the margin and pixel-table flags. prefix1 draws the horizontal axis at pve and grey background
' bands on screen and printer, picking the layout from the signs of y1 and y2. dmandelp copies the
' stored pixel table point by point to the printer and lets the user go on or quit when an error
' is raised.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module CENTERZ
    ''' <summary>
    ''' Does nothing until sumpt exceeds 2000; the handle returned by DECLIZ.messagei is kept in
    ''' PRINCIPZ.frmwnd.
    ''' </summary>
    Public Sub wart(ByRef sumpt As Integer, ByRef v As Integer)

        If sumpt > 2000 Then

            Dim cum As Short
            ' cum is 65 when langue is "A" and 0 otherwise, so it is the only language-dependent
            ' value passed on.
            If PRINCIPZ.langue = "A" Then cum = 65 Else cum = 0
            ' Both tests are always evaluated because And does not short-circuit, but both
            ' operands are plain integers. With nbc = 3 and v = 2 the counts are passed on; with
            ' nbc = 1 or v = 0 the next branch runs.
            If PRINCIPZ.nbc > 1 And v > 0 Then
                PRINCIPZ.frmwnd = DECLIZ.messagei(cum, 1, v, PRINCIPZ.nbc, PRINCIPZ.hd1)
            Else
                ' Here cum goes as text with one trailing space ("65 " or "0 "), and both counts
                ' go as 0.
                PRINCIPZ.frmwnd = DECLIZ.messagei(CStr(cum) & Space(1), 1, 0, 0, PRINCIPZ.hd1)
            End If


        End If

    End Sub

    ''' <summary>
    ''' Sets the vertical factor coin and the flag loin: the full height (coin = 1) when ynomu is
    ''' not "O" or yaxo is "X", otherwise a fraction of hecr.
    ''' </summary>
    Public Sub ynom()
        'Aspect relatif d'une image prise en 800 x 600

        'marge double quand ynomu = "N"

        If PRINCIPZ.ynomu <> "O" Or PRINCIPZ.yaxo = "X" Then
            PRINCIPZ.coin = 1
            If PRINCIPZ.dpixtab = "O" Then PRINCIPZ.loin = 0 Else PRINCIPZ.loin = 1
        Else
            ' Example: hecr = 600, margey = 40 and maxumi returning 12 give (600 - 40 + 2 - 12) /
            ' 600 = 550 / 600, about 0.917.
            PRINCIPZ.coin = (PRINCIPZ.hecr - PRINCIPZ.margey + 2 - maxumi(2, PRINCIPZ.margeyo)) / PRINCIPZ.hecr
            PRINCIPZ.loin = 0
        End If

        ' k4 follows dpixtab alone, whichever branch ran above.
        If PRINCIPZ.dpixtab = "O" Then k4 = 0 Else k4 = 1

    End Sub

    ''' <summary>
    ''' Draws the horizontal axis at height pve on screen when disp = 1, and on the printer when
    ''' imprimif for the printer's detcca code is positive. Other disp values skip the screen
    ''' drawing here.
    ''' </summary>
    Public Sub prefix1(ByRef snst As Short, ByVal disp As Short, ByVal prit As Short)

        'disp: 1 affichage + dessin fond
        '      2 dessin fond seulement
        '      0 affichage seulement

        'prit : numero printer

        'note : snst = ecran ou npage

        Dim cca As Short = detcca(prit)

        ' First case: the y range is not negative. The second case is a y range that is not
        ' positive, and the last is a range that crosses zero.
        If PRINCIPZ.y1 >= 0 And PRINCIPZ.signy1 <> -1 Then

            'y1>=0 TRACE QUE POUR YN>0

            If imprimif(cca) > 0 Then prz_drawwidth(CShort(PRINCIPZ.tunax))

            ' Background bands are drawn only when x2 > 0; otherwise only the axis line is drawn.
            If PRINCIPZ.x2 > 0 Then

                If disp = 1 Then
                    If PRINCIPZ.t3d <> "O" Then

                        ' The grey bands are skipped when barpic is "o" or dpixtab is "O"; with
                        ' dpixtab "O" the next line fills the pve band in its own colour.
                        If PRINCIPZ.barpic <> "o" And PRINCIPZ.dpixtab <> "O" Then
                            drz_line(CShort(191), snst, 0, PRINCIPZ.pve + Int(0), PRINCIPZ.lecr, PRINCIPZ.resovs - PRINCIPZ.pve, 0, 1, 12632256, "BF")
                            drz_line(CShort(191), snst, 0, PRINCIPZ.margey, PRINCIPZ.lecr, -PRINCIPZ.margey, 0, 1, 12632256, "BF")
                        End If
                        If PRINCIPZ.dpixtab = "O" Then drz_line(CShort(191), snst, 0, PRINCIPZ.pve + Int(0), PRINCIPZ.lecr, PRINCIPZ.resovs - PRINCIPZ.pve, 0, 1, 12615935, "BF")

                        ' The axis comes after the fills, so the bands drawn on the same surface
                        ' do not cover it.
                        drz_line(CShort(191), snst, 1, PRINCIPZ.pve + Int(0), PRINCIPZ.lecr, PRINCIPZ.pve, False, False, PRINCIPZ.lncol, "")

                    Else

                        If PRINCIPZ.barpic <> "o" And PRINCIPZ.dpixtab <> "O" Then
                            drz_line(CShort(191), snst, 0, PRINCIPZ.pve + Int(0), PRINCIPZ.lecr, PRINCIPZ.resovs - PRINCIPZ.pve, 0, 1, 12632256, "BF")
                            drz_line(CShort(191), snst, 0, PRINCIPZ.margey, PRINCIPZ.lecr, -PRINCIPZ.margey, 0, 1, 12632256, "BF")
                        End If

                        ' In 3D the lines end at lcou2 * 8 instead of lecr.
                        line3e(snst, 1, PRINCIPZ.pve, PRINCIPZ.lcou2 * 8, PRINCIPZ.pve, 0.785375, 10, QBColor(0))
                        line3e(snst, 1, PRINCIPZ.margey, PRINCIPZ.lcou2 * 8, PRINCIPZ.margey, 0.785375, 10, QBColor(0))

                    End If
                End If

                'printer multipage: en mode frmatt pas de problemes
                If imprimif(cca) > 0 Then

                    If PRINCIPZ.t3d <> "O" Then
                        ' The printer draws only the axis, never the background bands.
                        prz_line(1, PRINCIPZ.pve, PRINCIPZ.lecr, PRINCIPZ.pve, 0, 0, -1, "", "prefix1-axe Ox")
                    Else
                        ' The 3D printer output draws the margey line as well as the pve line,
                        ' using lecr2 as the end x.
                        line3pe(1, PRINCIPZ.margey, PRINCIPZ.lecr2, PRINCIPZ.margey, 0.785375, 10, QBColor(0), prit)
                        line3pe(1, PRINCIPZ.pve, PRINCIPZ.lecr2, PRINCIPZ.pve, 0.785375, 10, QBColor(0), prit)

                    End If

                End If

            Else

                If disp = 1 Then
                    If PRINCIPZ.t3d <> "O" Then
                        ' The axis is drawn alone here, with the same extent as in the x2 > 0
                        ' branch.
                        drz_line(CShort(191), snst, 1, PRINCIPZ.pve + Int(0), PRINCIPZ.lecr, PRINCIPZ.pve + Int(0), False, False, PRINCIPZ.lncol, "")
                    Else
                        line3e(snst, 1, PRINCIPZ.pve, PRINCIPZ.lecr, PRINCIPZ.pve, 0.785375, 10, QBColor(0))
                    End If
                End If

                If imprimif(cca) > 0 Then

                    If PRINCIPZ.t3d <> "O" Then
                        prz_line(1, PRINCIPZ.pve, PRINCIPZ.lecr, PRINCIPZ.pve, 0, 0, -1, "", "prefix1")
                    Else
                        line3pe(1, PRINCIPZ.pve, PRINCIPZ.lecr2, PRINCIPZ.pve, 0.785375, 10, QBColor(0), prit)
                    End If

                End If
            End If

        ElseIf PRINCIPZ.y2 <= 0 Or PRINCIPZ.signy2 = -1 Then

            ' Second case: the bands lie above pve and below hecr + margey, the mirror image of
            ' the first case.
            If imprimif(cca) > 0 Then prz_drawwidth(CShort(PRINCIPZ.tunax))

            If PRINCIPZ.x2 > 0 Then

                If disp = 1 Then
                    If PRINCIPZ.t3d <> "O" Then
                        If PRINCIPZ.barpic <> "o" And PRINCIPZ.dpixtab <> "O" Then
                            drz_line(CShort(191), snst, 0, PRINCIPZ.pve + Int(0), PRINCIPZ.resohs, -PRINCIPZ.pve, 0, 1, 12632256, "BF")
                            ' The lower band starts at hecr + margey, and its extent is taken from
                            ' resovs minus that value.
                            drz_line(CShort(191), snst, 0, PRINCIPZ.hecr + PRINCIPZ.margey, PRINCIPZ.resohs, PRINCIPZ.resovs _
                                     - (PRINCIPZ.hecr + PRINCIPZ.margey), 0, 1, 12632256, "BF")
                        End If
                        If PRINCIPZ.dpixtab = "O" Then drz_line(CShort(191), snst, 0, PRINCIPZ.pve + Int(0), PRINCIPZ.resohs, -PRINCIPZ.pve, 0, 1, 12615935, "BF")

                        drz_line(CShort(191), snst, 1, PRINCIPZ.pve + Int(0), PRINCIPZ.lecr, PRINCIPZ.pve + Int(0), False, False, PRINCIPZ.lncol, "")

                    Else

                        If PRINCIPZ.barpic <> "o" And PRINCIPZ.dpixtab <> "O" Then
                            drz_line(CShort(191), snst, 0, PRINCIPZ.pve + Int(0), PRINCIPZ.resohs, -PRINCIPZ.pve, 0, 1, 12632256, "BF")
                            drz_line(CShort(191), snst, 0, PRINCIPZ.hecr + PRINCIPZ.margey, PRINCIPZ.resohs, PRINCIPZ.resovs _
                                     - (PRINCIPZ.hecr + PRINCIPZ.margey), 0, 1, 12632256, "BF")
                        End If

                        line3e(snst, 1, PRINCIPZ.pve, PRINCIPZ.lcou2 * 8, PRINCIPZ.pve, 0.785375, 10, QBColor(0))
                        line3e(snst, 1, PRINCIPZ.hecr + PRINCIPZ.margey, PRINCIPZ.lcou2 * 8, PRINCIPZ.hecr + PRINCIPZ.margey, 0.785375, 10, QBColor(0))


                    End If
                End If

                If imprimif(cca) > 0 Then

                    If PRINCIPZ.t3d <> "O" Then
                        prz_line(1, PRINCIPZ.pve + Int(0), PRINCIPZ.lecr, PRINCIPZ.pve + Int(0), 0, 0, -1, "", "prefix1")
                    Else
                        line3pe(1, PRINCIPZ.pve, PRINCIPZ.lecr2, PRINCIPZ.pve, 0.785375, 10, QBColor(0), prit)
                        line3pe(1, PRINCIPZ.hecr + PRINCIPZ.margey, PRINCIPZ.lecr2, PRINCIPZ.hecr + PRINCIPZ.margey, 0.785375, 10, QBColor(0), prit)
                    End If

                End If

            Else

                If disp = 1 Then
                    If PRINCIPZ.t3d <> "O" Then
                        ' Without bands, the axis is shifted right by cblanc * 8 at both ends, on
                        ' screen and on the printer alike.
                        drz_line(CShort(191), snst, 1 + PRINCIPZ.cblanc * 8, PRINCIPZ.pve + Int(0), PRINCIPZ.lecr + PRINCIPZ.cblanc * 8, PRINCIPZ.pve, 0, 0, PRINCIPZ.lncol, "")
                    Else
                        line3e(snst, 1 + PRINCIPZ.cblanc * 8, PRINCIPZ.pve, PRINCIPZ.lecr + PRINCIPZ.cblanc * 8, PRINCIPZ.pve, 0.785375, 10, QBColor(0))
                    End If
                End If


                If imprimif(cca) > 0 Then

                    If PRINCIPZ.t3d <> "O" Then
                        prz_line(1 + PRINCIPZ.cblanc * 8, PRINCIPZ.pve + Int(0), PRINCIPZ.lecr + PRINCIPZ.cblanc * 8, PRINCIPZ.pve + Int(0), 0, 0, -1, "", "prefix1")
                    Else
                        line3pe(1 + PRINCIPZ.cblanc * 8, PRINCIPZ.pve + Int(0), PRINCIPZ.lecr2 + PRINCIPZ.cblanc * 8, PRINCIPZ.pve + Int(0), 0.785375, 10, QBColor(0), prit)

                    End If

                End If

            End If

        ElseIf (PRINCIPZ.y1 < 0 Or PRINCIPZ.signy1 = -1) And (PRINCIPZ.y2 > 0 And PRINCIPZ.signy2 <> -1) Then

            ' Crossing case: the lower band starts at hliu * 16 * cores + margey. For hliu = 2,
            ' cores = 1 and margey = 40 it starts at 72.
            If imprimif(cca) > 0 Then prz_drawwidth(CShort(PRINCIPZ.tunax))

            If PRINCIPZ.x2 > 0 Then

                If disp = 1 Then
                    If PRINCIPZ.t3d <> "O" Then
                        If PRINCIPZ.barpic <> "o" And PRINCIPZ.dpixtab <> "O" Then
                            drz_line(CShort(191), snst, 0, (PRINCIPZ.hliu) * (16) * PRINCIPZ.cores + PRINCIPZ.margey, PRINCIPZ.resohs, PRINCIPZ.resovs _
                                     - (PRINCIPZ.hliu) * (16) * PRINCIPZ.cores - PRINCIPZ.margey, 0, 1, 12632256, "BF")
                            drz_line(CShort(191), snst, 0, (PRINCIPZ.margey), PRINCIPZ.lecr, (-PRINCIPZ.margey), 0, 1, 12632256, "BF")

                        End If
                        drz_line(CShort(191), snst, 1, PRINCIPZ.pve + Int(0), PRINCIPZ.lecr, PRINCIPZ.pve + Int(0), False, False, PRINCIPZ.lncol, "")

                    Else
                        If PRINCIPZ.barpic <> "o" And PRINCIPZ.dpixtab <> "O" Then
                            drz_line(CShort(191), snst, 0, (PRINCIPZ.hliu) * (16) * PRINCIPZ.cores + PRINCIPZ.margey, PRINCIPZ.resohs, PRINCIPZ.resovs _
                                     - (PRINCIPZ.hliu) * (16) * PRINCIPZ.cores - PRINCIPZ.margey, 0, 1, 12632256, "BF")
                        End If
                        ' Unlike the two cases above, the 3D crossing layout draws only the pve
                        ' line, with no second line at margey.
                        line3e(snst, 1, PRINCIPZ.pve, PRINCIPZ.lcou2 * 8, PRINCIPZ.pve, 0.785375, 10, QBColor(0))
                    End If
                End If

                If imprimif(cca) > 0 Then

                    If PRINCIPZ.t3d <> "O" Then
                        prz_line(1, PRINCIPZ.pve + Int(0), PRINCIPZ.lecr, PRINCIPZ.pve + Int(0), 0, 0, -1, "", "prefix1")
                    Else
                        line3pe(1, PRINCIPZ.pve, PRINCIPZ.lecr2, PRINCIPZ.pve, 0.785375, 10, QBColor(0), prit)
                    End If
                End If
            Else

                If disp = 1 Then
                    If PRINCIPZ.t3d <> "O" Then
                        drz_line(CShort(191), snst, 1, PRINCIPZ.pve + Int(0), PRINCIPZ.lecr, PRINCIPZ.pve + Int(0), False, False, PRINCIPZ.lncol, "")
                    Else
                        line3e(snst, 1, PRINCIPZ.pve, PRINCIPZ.lecr, PRINCIPZ.pve, 0.785375, 10, QBColor(0))
                    End If
                End If

                If imprimif(cca) > 0 Then

                    If PRINCIPZ.t3d <> "O" Then
                        prz_line(1, PRINCIPZ.pve + Int(0), PRINCIPZ.lecr, PRINCIPZ.pve + Int(0), 0, 0, -1, "", "prefix1")
                    Else
                        line3pe(1, PRINCIPZ.pve + Int(0), PRINCIPZ.lecr2, PRINCIPZ.pve + Int(0), 0.785375, 10, QBColor(0), prit)
                    End If

                End If
            End If

        End If


    End Sub

    ''' <summary>
    ''' Writes each stored pixel of page snst to the printer at world coordinates (l, k), stepping
    ''' through the x and y ranges.
    ''' </summary>
    Public Sub dmandelp(ByRef snst As Short)
        On Error GoTo bug
        ' frpic1p runs before any pixel is written.
        frpic1p()

        Dim m, q As Short
        Dim l, k As Single
        m = 0

        For l = PRINCIPZ.indx To PRINCIPZ.onfx Step PRINCIPZ.stepx
            q = 0
            ' m starts at 0 and is raised before use, so the first column reads index 1. Once m
            ' reaches resoh it stays there, so any further columns repeat the last stored column.
            If m < PRINCIPZ.resoh Then m += 1

            For k = PRINCIPZ.indy To PRINCIPZ.onfy Step PRINCIPZ.stepy
                ' q is reset for every column and capped at resov, in the same way as m.
                If q < PRINCIPZ.resov Then q += 1

                ' The page index is snst - 1, so page 1 reads slice 0 of pixel1.
                prz_pset(l, k, PRINCIPZ.pixel1(m, q, snst - 1))

            Next k
        Next l
        Exit Sub
bug:
20550:  errorplus()
        ' Shows the error text with msgplus appended. When showmess returns 6, Resume Next goes on
        ' with the statement after the one that failed, still inside the loops.
        If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
20560:      Resume Next
        End If
        ' Any other answer abandons the print: repet is counted, then the quit flag is set before
        ' sortie is called.
        Resume 20570
20570:  PRINCIPZ.repet += 1
        ' varquit "O" is left set for the code that runs after sortie.
        PRINCIPZ.varquit = "O"
        sortie()
    End Sub

End Module
