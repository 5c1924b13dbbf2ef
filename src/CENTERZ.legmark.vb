' Draws point-marker symbols at the current pen position and the slanted, hatched strips that give
' axes a 3D look. Each does this once on screen through the drz_ routines, called with 191 and the
' current instance, and once for printing through the prz_ routines. Marker and strip routines
' read shared settings from PRINCIPZ (ptmark, couleur, axe, polar), and the markers draw relative
' to the current position, so callers must place it first. liminbc builds the PRINCIPZ.tf curve
' index table and sets limnbc. line3e and line3pe carry state between calls in the module fields
' and in the counters PRINCIPZ.ax and PRINCIPZ.bx2.
Option Strict Off
Option Explicit On
Imports System.Math
Partial Module CENTERZ

    ''' <summary>
    ''' bn, bo, bp and bq hold y1, x1, x2 and y2 of the segment passed on the call where line3e
    ''' raises PRINCIPZ.ax to 1. line3e redraws that segment when axe is "x".
    ''' </summary>
    Private bn As Single
    Private bo As Single
    Private bp As Single
    Private bq As Single
    ''' <summary>
    ''' br is the strip colour line3pe picks when PRINCIPZ.bx2 reaches 1. Being a module field, it
    ''' keeps that value for later calls.
    ''' </summary>
    Private br As Integer

    Sub legmark()
        ' Errors jump to label 9, which lets the user either resume after the failing statement or
        ' end the run through label 29.
        On Error GoTo 9

        Dim ptx As Single
        Dim pty As Single
        Dim ncoul As Integer
        ' A colour within 1000 of &HC0C0C0 is drawn with 0 instead, so the marker uses colour 0
        ' rather than that shade.
        If Abs(PRINCIPZ.couleur - &HC0C0C0) < 1000 Then
            ncoul = 0
        Else
            ncoul = PRINCIPZ.couleur
        End If
        drz_forecolor(191, PRINCIPZ.inst, ncoul)
        ptx = drs_currentx(191, PRINCIPZ.inst)
        pty = drs_currenty(191, PRINCIPZ.inst)
        ' Cases 1 to 3 are centred 10 units from the current y, while case 4 is a single point at
        ' the current position itself. Any other ptmark draws nothing.
        Select Case PRINCIPZ.ptmark
            Case 1
                ' When starto and fino are closer than 0.01 a full circle is drawn; otherwise they
                ' are passed on as arc limits.
                If Abs(PRINCIPZ.starto - PRINCIPZ.fino) < 0.01 Then
                    drz_circle(191, PRINCIPZ.inst, ptx, pty + 10, 3, ncoul, 0, 0, 0, 2)
                Else
                    drz_circle(191, PRINCIPZ.inst, ptx, pty + 10, 3, ncoul, PRINCIPZ.starto, PRINCIPZ.fino, 0, 0)
                End If
            Case 2
                ' Draws a 4 by 4 box ("B") centred at (ptx, pty + 10).
                drz_line(191, PRINCIPZ.inst, ptx - 2, pty + 10 - 2, ptx + 2, pty + 10 + 2, 0, 0, ncoul, "B")
            Case 3
                drz_circle(191, PRINCIPZ.inst, ptx, pty + 10, 3, ncoul, 0, 0, 0, 2)
            Case 4
                drz_pset(191, PRINCIPZ.inst, ptx, pty, 1, 1, ncoul)
        End Select

        Exit Sub
9:
        PRINCIPZ.errorplus()
        ' If showmess returns 6, Resume Next continues after the statement that failed. Any other
        ' answer resumes at label 29.
        If PRINCIPZ.showmess(1, ErrorToString() & Space(1) & PRINCIPZ.msgplus & ". " & MESSAGIZ.mess(698, 0), 20, MESSAGIZ.mess(98, 0)) = 6 Then
19:
            Resume Next
        End If
        Resume 29
29:

        ' Counts the failure in repet, sets varquit to "O" and calls sortie to leave.
        PRINCIPZ.repet = PRINCIPZ.repet + 1
        PRINCIPZ.varquit = "O"
        PRINCIPZ.sortie()
    End Sub

    Sub legmarkp()
        Dim ptx As Single
        Dim pty As Single
        Dim rad As Single
        prz_forecolor(PRINCIPZ.couleur)
        ptx = prs_currentx(printz.pzcase)
        pty = prs_currenty(printz.pzcase)
        ' With polar "O", the radius and vertical offset are scaled by factorx and factory.
        ' Otherwise they stay at 3 and 11 units.
        If PRINCIPZ.polar = "O" Then rad = 3 * PRINCIPZ.factorx Else rad = 3
        Dim ptup As Single
        If PRINCIPZ.polar = "O" Then ptup = 11 * PRINCIPZ.factory Else ptup = 11
        Dim x2, x1, y2, y1 As Single
        Select Case PRINCIPZ.ptmark
            Case 1
                If Abs(PRINCIPZ.starto - PRINCIPZ.fino) < 0.01 Then
                    y1 = pty + ptup - PRINCIPZ.adj0yp
                    ' 6.283 is about 2π, so the arc covers the full circle.
                    prz_circle(ptx, y1, rad, PRINCIPZ.couleur, 0.0!, 6.283!, 1, 2)
                Else
                    y2 = pty + ptup - PRINCIPZ.adj0yp
                    prz_circle(ptx, y2, rad, PRINCIPZ.couleur, PRINCIPZ.starto, PRINCIPZ.fino & Space(1), 1, 0)
                End If
            Case 2
                ' The box spans rad on each side of the marker centre, so an unscaled box is 6 by
                ' 6.
                x1 = ptx - rad
                y1 = pty + ptup - rad - PRINCIPZ.adj0yp
                x2 = ptx + rad
                y2 = pty + ptup + rad - PRINCIPZ.adj0yp
                prz_line(x1, y1, x2, y2, 0, 0, PRINCIPZ.couleur, "B", "legmarkp")
            Case 3
                y2 = pty + ptup - PRINCIPZ.adj0yp
                prz_circle(ptx, y2, rad, PRINCIPZ.couleur, 0.0!, 6.283!, 1, 2)
            Case 4
                prz_pset(ptx, pty, PRINCIPZ.couleur)
        End Select

    End Sub


    Sub liminbc()
        ' limite du nombre de courbes
        Dim valeur As Short, i As Short
        ' With a positive minumi result, tf(1..filternbc) receives the indices of the curves whose
        ' filterc is 1, in order. Example: nbc = 5, filterc = 1,0,1,1,0 and filternbc = 3 give
        ' tf(1..3) = 1,3,4.
        If minumi(PRINCIPZ.filternbc, PRINCIPZ.nbc) > 0 Then
            PRINCIPZ.nbcp1 = PRINCIPZ.filternbc
            i = 1
            ReDim PRINCIPZ.tf(PRINCIPZ.nbcp1)
            ' PRINCIPZ.f serves as the loop counter, so its shared value ends at nbc + 1.
            For PRINCIPZ.f = 1 To PRINCIPZ.nbc
                If PRINCIPZ.filterc(PRINCIPZ.f) = 1 Then
                    PRINCIPZ.tf(i) = PRINCIPZ.f
                    i = i + 1
                End If
            Next PRINCIPZ.f
        Else
            ' Without a filter, tf is the identity map 1..nbc.
            PRINCIPZ.nbcp1 = PRINCIPZ.nbc
            ReDim PRINCIPZ.tf(PRINCIPZ.nbcp1)
            For PRINCIPZ.f = 1 To PRINCIPZ.nbc
                PRINCIPZ.tf(PRINCIPZ.f) = PRINCIPZ.f
            Next PRINCIPZ.f
        End If

        ' limnbc keeps the full nbc when calvers() is 1 or when at most 3 curves are selected.
        ' Otherwise it is capped at 3 and message 208 is shown.
        If PRINCIPZ.calvers() = 1 Then PRINCIPZ.limnbc(PRINCIPZ.inst) = PRINCIPZ.nbc : Exit Sub
        If PRINCIPZ.nbcp1 <= 3 Then PRINCIPZ.limnbc(PRINCIPZ.inst) = PRINCIPZ.nbc : Exit Sub
        PRINCIPZ.limnbc(PRINCIPZ.inst) = 3
        valeur = PRINCIPZ.showmess(0, MESSAGIZ.mess(208, 0), 64, MESSAGIZ.mess(11, 0))
        Exit Sub

    End Sub

    Sub line3d(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef alfap As Single, ByRef lengst As Short, ByRef couleur As Integer)
        ' trace une ligne pour determiner l'axe hors affichage permanent

        Dim j As Short
        Dim xx1, xx2 As Single
        Dim yy1, yy2 As Single
        ' The base segment is drawn 2 wide, then the width is set back to 1 for the side edges and
        ' the fill.
        drz_drawwidth(191, PRINCIPZ.inst, 2)
        drz_line(191, PRINCIPZ.inst, x1, y1, x2, y2, 0, 0, couleur, "")
        drz_drawwidth(191, PRINCIPZ.inst, 1)
        ' Each end is offset by (cos(alfap)·d, −sin(alfap)·d). Example: alfap = 0 and lengst = 3
        ' put the side edges 3 units along x.
        xx1 = x1 + Cos(alfap) * lengst
        yy1 = y1 - Sin(alfap) * lengst
        drz_line(191, PRINCIPZ.inst, x1, y1, xx1, yy1, 0, 0, couleur, "")
        xx2 = x2 + Cos(alfap) * lengst
        yy2 = y2 - Sin(alfap) * lengst
        drz_line(191, PRINCIPZ.inst, x2, y2, xx2, yy2, 0, 0, couleur, "")

        drz_drawwidth(191, PRINCIPZ.inst, 1)
        ' Filling lines are drawn one unit apart for offsets 1 to lengst, so the strip between the
        ' base segment and its shifted copy is solid.
        For j = 1 To lengst
            drz_line(191, PRINCIPZ.inst, x1 + Cos(alfap) * j, y1 - Sin(alfap) * j, x2 + Cos(alfap) * j, y2 - Sin(alfap) * j, 0, 0, couleur, "")
        Next j

    End Sub

    Sub line3e(ByRef snst As Short, ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef alp As Single, ByRef lengst As Short, ByRef couleur As Integer)
        ' trace une ligne pour determiner l'axe hors affichage permanent

        Dim proj, j As Short
        Dim alfa As Single
        Dim nst As Short
        Dim lengst2 As Short
        Dim px2, px1, py2, py1 As Single

        ' PRINCIPZ.ax counts calls, and only the call that makes it 1 stores its endpoints in bo,
        ' bp, bn and bq.
        PRINCIPZ.ax = PRINCIPZ.ax + 1
        If PRINCIPZ.ax = 1 Then
            bo = x1
            bp = x2
            bn = y1
            bq = y2
        End If

        Dim ix As Short
        lengst2 = lengst * 2
        drz_drawwidth(191, snst, 2)
        ' The base segment is drawn only for colour QBColor(0). Only QBColor(0) and QBColor(7)
        ' draw side edges or hatching, in &HFFFF and &HE6E6E6 respectively.
        If couleur = QBColor(0) Then drz_line(191, snst, x1, y1, x2, y2, 0, 0, QBColor(0), "")

        drz_drawwidth(191, snst, 1)
        ' The angle 0.785375 is about π/4, so the strip runs at 45 degrees with twice the lengst
        ' length, ignoring alp.
        px1 = x1 + Cos(0.785375!) * lengst2
        py1 = y1 - Sin(0.785375!) * lengst2
        If couleur = QBColor(0) Then drz_line(191, snst, x1, y1, px1, py1, 0, 0, &HFFFF, "")
        If couleur = QBColor(7) Then drz_line(191, snst, x1, y1, px1, py1, 0, 0, &HE6E6E6, "")
        px2 = x2 + Cos(0.785375!) * lengst2
        py2 = y2 - Sin(0.785375!) * lengst2
        If couleur = QBColor(0) Then drz_line(191, snst, x2, y2, px2, py2, 0, 0, &HFFFF, "")
        If couleur = QBColor(7) Then drz_line(191, snst, x2, y2, px2, py2, 0, 0, &HE6E6E6, "")
        drz_drawwidth(191, snst, 1)
        If PRINCIPZ.axe = "y" Or PRINCIPZ.axe = "y/x" Then
            proj = 1
            If PRINCIPZ.axe = "y" Then ix = 3 Else ix = 3
        Else
            proj = 2
            ix = 3
        End If
        ' Hatch lines are 3 apart, starting at offset 1 for axe "y" or "y/x" and at 2 otherwise.
        For j = proj To lengst2 Step ix
            px1 = x1 + Cos(0.785375!) * j
            py1 = y1 - Sin(0.785375!) * j
            px2 = x2 + Cos(0.785375!) * j
            py2 = y2 - Sin(0.785375!) * j
            If couleur = QBColor(0) Then drz_line(191, snst, px1, py1, px2, py2, 0, 0, &HFFFF, "")
            If couleur = QBColor(7) Then drz_line(191, snst, px1, py1, px2, py2, 0, 0, &HE6E6E6, "")
        Next j
        If PRINCIPZ.axe = "x" And j > lengst2 Then
            drz_drawwidth(191, snst, 2)
            ' For axe "x", the first stored segment is redrawn 2 wide in colour 0. The pen is then
            ' moved to cx3, cy3 before prog2prity is called with snst.
            drz_line(191, snst, bo, bn, bp, bq, 0, 0, 0, "")
            drz_drawwidth(191, snst, 1)
            drz_currentx(191, snst, PRINCIPZ.cx3, 0, 1)
            drz_currenty(191, snst, PRINCIPZ.cy3, 0, 1)
            nst = snst : prog2prity(nst)
        End If


    End Sub

    Sub line3pd(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef alfap As Single, ByRef lengst As Short, ByRef couleur As Integer)
        ' trace une ligne pour determiner l'axe hors affichage permanent

        Dim j As Short
        Dim xx1, xx2 As Single
        Dim yy1, yy2 As Single

        prz_drawwidth((2))
        ' The base segment and side edges use colour −1, and only the filling lines use couleur.
        prz_line(x1, y1, x2, y2, (0), (0), (-1), "", "line3pd")
        prz_drawwidth((1))
        xx1 = x1 + Cos(alfap) * lengst
        yy1 = y1 - Sin(alfap) * lengst
        prz_line(x1, y1, xx1, yy1, (0), (0), (-1), "", "line3pd")
        xx2 = x2 + Cos(alfap) * lengst
        yy2 = y2 - Sin(alfap) * lengst
        prz_line(x2, y2, xx2, yy2, (0), (0), (-1), "", "line3pd")

        prz_drawwidth((1))
        For j = 1 To lengst
            prz_line(x1 + Cos(alfap) * j, y1 - Sin(alfap) * j, x2 + Cos(alfap) * j, y2 - Sin(alfap) * j, (0), (0), couleur, "", "line3pd")
        Next j

    End Sub

    Sub line3pe(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal alp As Single, ByVal lengst As Short, ByVal couleur As Integer, ByVal prit As Short)
        ' trace une ligne pour determiner l'axe hors affichage permanent

        Dim proj, j, nst As Short
        Dim alfa As Single
        Dim lengst2 As Short
        Dim px2, px1, py2, py1 As Single
        Dim mess As String
        ' Nothing is printed when imprimif gives zero or less for the case number obtained from
        ' prit.
        nst = printz.detcca(prit)

        If imprimif(nst) <= 0 Then Exit Sub
        PRINCIPZ.bx2 = PRINCIPZ.bx2 + 1
        Dim valeur As Short
        ' Only the first call, when bx2 becomes 1, asks for colour choice 1 to 4. Empty or other
        ' input shows message 849 and uses QBColor(15). If testkit(3) is true, the routine
        ' returns, and br keeps whatever it held before.
        If PRINCIPZ.bx2 = 1 Then
            mess = MESSAGIZ.mess(847, 0)
            Dim titre, defaut As String
            titre = MESSAGIZ.mess(848, 0)
            defaut = "1"
            Dim xa, ya As Single
            xa = 0
            ya = 0
            mess = MESSAGIZ.dinputbox(mess, titre, defaut, xa, ya)
            If PRINCIPZ.testkit(3) = True Then Exit Sub
            If mess = "" Then
                valeur = PRINCIPZ.showmess(0, MESSAGIZ.mess(849, 0), 64, MESSAGIZ.mess(37, 0))
                br = QBColor(15)
            ElseIf mess <> "1" And mess <> "2" And mess <> "3" And mess <> "4" Then
                valeur = PRINCIPZ.showmess(0, MESSAGIZ.mess(849, 0), 64, MESSAGIZ.mess(37, 0))
                br = QBColor(15)
            Else
                If mess = "1" Then br = &HEFEFEF
                If mess = "2" Then br = &H808080
                If mess = "3" Then br = &HB3CA62
                If mess = "4" Then br = &HFFFF
            End If
        End If
        lengst2 = lengst * 2

        prz_drawwidth((2))
        ' For QBColor(0), the base line is drawn and the edges and hatching use br. For other
        ' colours, the edges use QBColor(8) and only QBColor(7) or QBColor(8) get hatching.
        If couleur = QBColor(0) Then prz_line(x1, y1, x2, y2, (0), (0), (QBColor(0)), "", "line3pe")

        prz_drawwidth((1))
        px1 = x1 + Cos(alp) * lengst2
        py1 = y1 - Sin(alp) * lengst2
        If couleur = QBColor(0) Then prz_line(x1, y1, px1, py1, (0), (0), br, "", "line3pe")
        If couleur <> QBColor(0) Then prz_line(x1, y1, px1, py1, (0), (0), QBColor(8), "", "line3pe")
        px2 = x2 + Cos(alp) * lengst2
        py2 = y2 - Sin(alp) * lengst2
        If couleur = QBColor(0) Then prz_line(x2, y2, px2, py2, (0), (0), br, "", "line3pe")
        If couleur <> QBColor(0) Then prz_line(x2, y2, px2, py2, (0), (0), QBColor(8), "", "line3pe")
        prz_drawwidth((1))
        If PRINCIPZ.axe = "y" Or PRINCIPZ.axe = "y/x" Then proj = 1 Else proj = 2
        Dim ix As Short
        For ix = proj To lengst2 Step 3
            px1 = x1 + Cos(alp) * ix
            py1 = y1 - Sin(alp) * ix
            px2 = x2 + Cos(alp) * ix
            py2 = y2 - Sin(alp) * ix
            If couleur = QBColor(0) Then prz_line(px1, py1, px2, py2, (0), (0), br, "", "line3pe")
            If couleur = QBColor(7) Then prz_line(px1, py1, px2, py2, (0), (0), QBColor(8), "", "line3pe")
            If couleur = QBColor(8) Then prz_line(px1, py1, px2, py2, (0), (0), QBColor(8), "", "line3pe")
        Next ix
        ' After the loop, ix is the first value past lengst2, so it equals lengst2 + 3 only when
        ' the last hatch landed on lengst2. Example for axe "x" (proj 2): lengst = 4 gives 2, 5, 8
        ' and then ix = 11, which matches; lengst = 5 gives 2, 5, 8 and then ix = 11, which does
        ' not match 13.
        If PRINCIPZ.axe = "x" And ix = lengst2 + 3 Then
            prz_currentx((0), (1), (0))
            prz_currenty((0), (1), (0))
            prog3prity(prit)
        End If
    End Sub

End Module
