' Computes the vertical plotting scale for curves cb1 to cb2 and finishes print jobs. echelley3
' finds the weighted y extremes of each curve and of all curves, reports sudden jumps, and
' proposes a semilog scale when curve magnitudes differ too much. It then takes logs of the
' coordinates if semilog is chosen and derives ey from the screen height and the y range. All data
' and results live in module-wide state such as coord, sign, y1, y2, ey and the per-instance
' arrays indexed by inst. eshfix reads ex and ey, so it is meaningful only after both scales
' exist.
Option Strict Off
Option Explicit On

Partial Module CENTERZ
	
    ''' <summary>
    ''' cb1 and cb2 bound the curve indices scanned for extremes; every per-curve loop below runs
    ''' from cb1 to cb2 inclusive.
    ''' </summary>
    Public Sub echelley3(ByRef cb1 As Short, ByRef cb2 As Short)
        Dim ki, nb As Integer
        Dim i, j, k As Short
        Dim ut As Short
        Dim diff As Single

        '*******************************************************************************************

        Dim logscli As Single
        Dim logscal As Short
        ' A zero logscalv falls back to a ratio of 1000 and its inverse 0.001; later, two curve
        ' extremes whose ratio lies outside that band trigger the semilog proposal, e.g. 5000
        ' against 2 gives 2500, above 1000.
        If logscalv = 0 Then
            logscal = 1000
            logscli = 0.001
        Else
            logscal = logscalv
            logscli = logscalvinv
        End If

        Dim ud As Short
        Dim histo2 As String
        Dim ttl As String
        Dim chline As String
        Dim msg211 As String

        histo2 = ""
        chline = ""
        ttl = ""
        '*********************************************************************                    
        infoprogresf = "calcul échelles"
        infoprogresa = "scales reckoning"
        '*********************************************************************
        signy1 = 0
        signy2 = 0
        ' For a horizontal histogram the top margin grows with the curve count; both branches of
        ' the inner If give ut = nbc, so dicval 10 with nbc 3 gives 30.
        If histo = "O" And hstori = "histhori" Then
            If nbc > 1 Then ut = nbc Else ut = nbc
            margeyo = dicval * ut
        Else
            margeyo = dicval
        End If

        ' The parentheses in the pnbycb call pass a copy of ud, so the call cannot change it; when
        ' ud is 1 every curve weight becomes 1, otherwise pond is copied.
        ud = testvu(0)

        Call pnbycb((ud))
        For f = cb1 To cb2
            If ud = 1 Then
                ponder(f) = 1
            Else
                ponder(f) = pond(f)
            End If
        Next
        ' Stored values are logs while semilog is active, so they are turned back into plain
        ' values before the extremes are searched. A point marked -1 comes back negative and its
        ' mark is cleared. Unmarked zeros are skipped both here and at 215, so a zero stays zero.
        If echelle = "semilog" Then '*** côté
            signy1 = 0 : signy2 = 0
            For f = cb1 To cb2
                limi1 = 1
                For ki = 1 To fil(f) - varlim
                    ' Point ki is addressed as block limi1 and offset ijl: up to 32766 the block
                    ' stays 1 and the offset equals ki, and past that modnlg supplies both.
                    If ki > 32766 Then limi1 = modnlg(limi1, ki, ijl) Else ijl = ki
                    If coord(f, limi1, ijl, 2) <> 0 Or sign(f, limi1, ijl) <> 0 Then
                        If sign(f, limi1, ijl) <> -1 Then
                            coord(f, limi1, ijl, 2) = Math.Exp(coord(f, limi1, ijl, 2))
                            sign(f, limi1, ijl) = 0
                        Else
                            coord(f, limi1, ijl, 2) = -Math.Exp(coord(f, limi1, ijl, 2))
                            sign(f, limi1, ijl) = 0
                        End If
                    End If
                Next
            Next
            chline = ""
        End If
        ' The running extremes start at the largest Single magnitudes so the first weighted value
        ' replaces them; yy1/yy2 hold the same extremes per curve for the ratio test below.
        y1 = 3.402823E+38
        y2 = -3.402823E+38
        ttl = mess(919, 0)
        histo2 = ""
        For f = cb1 To cb2
            yy2(f) = -3.402823E+38
            yy1(f) = 3.402823E+38
            limi1 = 1
            limita = fil(f) - varlim
            nb = 0
            For ki = 1 To fil(f) - varlim
                nb = nb + 1
                If fil(f) - varlim > 10000 Then Call ifprgri(limita, ki, nb, f)
                ' On abort, echelle is cleared because the coordinates were already turned back
                ' into plain values above and are not logged again.
                If testkit(1) Then
                    If echelle = "semilog" Then echelle = ""
                    Exit Sub
                End If
                If ki > 32766 Then limi1 = modnlg(limi1, ki, ijl) Else ijl = ki
                oldy2 = y2
                oldy1 = y1
                'Multiplication de la coordonnée courante par le poids associé
                'pour prendre en compte l'effet de la moyenne
                diff = wfepnd(f, ki)
                If (coord(f, limi1, ijl, 2) * diff) > yy2(f) Then yy2(f) = coord(f, limi1, ijl, 2) * diff
                If (coord(f, limi1, ijl, 2) * diff) < yy1(f) Then yy1(f) = coord(f, limi1, ijl, 2) * diff
                If (coord(f, limi1, ijl, 2) * diff) < y1 Then y1 = coord(f, limi1, ijl, 2) * diff
                If (coord(f, limi1, ijl, 2) * diff) > y2 Then y2 = coord(f, limi1, ijl, 2) * diff
                ' The search for suspect jumps runs only when nopsum exceeds 2000.
                If nopsum <= 2000 Then GoTo suite
                'recherche valeurs suspectes redondantes
                'haut
                If oldy2 <> 0 And checksngbnd(oldy2) = 0 Then
                    ' A point is flagged when it lifts the running maximum more than tenfold, e.g.
                    ' oldy2 = 3 and y2 = 40 gives 13.3; the text is accumulated in ttl and shown
                    ' once after the loops.
                    If y2 / oldy2 > 10 Then
                        ttl = ttl + q + mess(920, 0) + mess(925, 0) + Space(1) + mess(577, 0) + CStr(f) + " point : " + CStr((limi1 - 1) * 32766 + ijl) + Space(1) + mess(922, 0) + Space(1) + CStr(y2) + " ; " + CStr(oldy2)
                        histo2 = "o"
                    End If
                End If
                'bas
                If oldy1 <> 0 And checksngbnd(oldy1) = 0 Then
                    ' Likewise a running minimum that falls below a tenth of its previous value is
                    ' flagged, e.g. oldy1 = 5 and y1 = 0.2 gives 0.04.
                    If y1 / oldy1 < 0.1 Then
                        ttl = ttl + q + mess(921, 0) + mess(925, 0) + Space(1) + mess(577, 0) + CStr(f) + " point : " + CStr((limi1 - 1) * 32766 + ijl) + Space(1) + mess(922, 0) + Space(1) + CStr(y1) + " ; " + CStr(oldy1)
                        histo2 = "o"
                    End If
                End If
suite:
            Next
        Next
        If histo2 = "o" Then k = showmess(0, ttl, 64, mess(11, 0))
        minord = y1 : maxord = y2
        'test pour voir si les ordonnees Y sont tres proches ou depassent
        'niveau log ou semilog
        For i = cb1 To cb2
            If fil(i) = 0 Then GoTo suiv
            For j = 1 To nbc
                If fil(j) = 0 Then GoTo suiv2
                If yy2(j) > 0 And yy2(i) <> 0 Then
                    If Math.Abs(yy2(i) / yy2(j)) < logscli Or Math.Abs(yy2(i) / yy2(j)) > logscal Then
                        chline = "semilog" : GoTo sp
                    End If
                Else
                    If yy1(j) <> 0 And yy1(i) <> 0 Then
                        If Math.Abs(yy1(i) / yy1(j)) < logscli Or Math.Abs(yy1(i) / yy1(j)) > logscal Then
                            chline = "semilog" : GoTo sp
                        End If
                    End If
                End If
                If yy1(j) < 0 And yy2(i) <> 0 Then
                    If Math.Abs(yy2(i) / yy1(j)) < logscli Or Math.Abs(yy2(i) / yy1(j)) > logscal Then
                        chline = "semilog" : GoTo sp
                    End If
                Else
                    If yy1(j) <> 0 And yy2(i) <> 0 Then
                        If Math.Abs(yy2(i) / yy1(j)) < logscli Or Math.Abs(yy2(i) / yy1(j)) > logscal Then
                            chline = "semilog" : GoTo sp
                        End If
                    End If
                End If
                If yy1(j) = 0 And yy2(i) <> 0 Then
                    If Math.Abs(yy2(i) / 1) < logscli Or Math.Abs(yy2(i) / 1) > logscal Then
                        chline = "semilog" : GoTo sp
                    End If
                End If
                If yy2(j) = 0 And yy1(i) <> 0 Then
                    If Math.Abs(yy1(i) / 1) < logscli Or Math.Abs(yy1(i) / 1) > logscal Then
                        chline = "semilog" : GoTo sp
                    End If
                End If
                If yy1(j) = 0 And yy1(i) <> 0 Then
                    If Math.Abs(yy1(i) / 1) < logscli Or Math.Abs(yy1(i) / 1) > logscal Then
                        chline = "semilog" : GoTo sp
                    End If
                End If
                If yy2(j) = 0 And yy2(i) <> 0 Then
                    If Math.Abs(yy2(i) / 1) < logscli Or Math.Abs(yy2(i) / 1) > logscal Then
                        chline = "semilog" : GoTo sp
                    End If
                End If
suiv2:
            Next
suiv:
        Next
sp:
        'valeurs tres faibles
        If chline = "semilog" Then
            For i = cb1 To cb2
                limi1 = 1
                For ki = 1 To (fil(i) - varlim)
                    If ki > 32766 Then limi1 = modnlg(limi1, ki, ijl) Else ijl = ki
                    If Math.Abs(coord(i, limi1, ijl, 2)) < 1 And coord(i, limi1, ijl, 2) <> 0 Then
                        chline = ""
                        If msg987 <> "o" Then k = showmess(0, mess(987, 0), 64, "information") : msg987 = "o"
                        GoTo suid
                    End If
                Next
            Next
        End If
suid:
        ' The proposal is offered only while shosel4 is "n" and is marked "o" afterwards. Result 0
        ' clears echelle and restores sigy from record 1 of file 3, 1 adopts semilog, and 9 sets
        ' varquit and leaves.
        If chline = "semilog" And shosel4 = "n" Then
            sigy = 8
            If ud = 0 Or shoseen <> "o" Then selwnd = showsel(lev, ascp(langue), resoh, 1, hd2)
            Select Case showsel4(0, 0)
                Case 0 'Case vbCancel Dans les echelles
                    echelle = ""
                    FileGet(3, fiche3, 1)
                    sigy = fiche3.sigyi
                Case 1 ' OK Dans les echelles
                    echelle = chline
                Case 9
                    varquit = "O"
                    If echelle = "semilog" Then echelle = ""
                    Exit Sub
            End Select
            shosel4 = "o"
        End If
        selwnd = showsel(lev, ascp(langue), resoh, 0, hd2)
        shoseen = "n"
        ' Values become natural logs of their magnitudes, zeros are left as zero, and negatives
        ' get sign -1. A value of exactly 1 logs to 0, so sign 1 marks it, and the reverse pass
        ' near the top of this method still restores it.
        If echelle = "semilog" Then
            For i = cb1 To cb2
                limi1 = 1
                For ki = 1 To (fil(i) - varlim)
                    If ki > 32766 Then limi1 = modnlg(limi1, ki, ijl) Else ijl = ki
                    If coord(i, limi1, ijl, 2) = 0 Then GoTo suivi
                    If coord(i, limi1, ijl, 2) > 0 Then
                        coord(i, limi1, ijl, 2) = Math.Log(coord(i, limi1, ijl, 2))
                        If coord(i, limi1, ijl, 2) = 0 Then sign(i, limi1, ijl) = 1
                    Else
                        coord(i, limi1, ijl, 2) = Math.Log(Math.Abs(coord(i, limi1, ijl, 2)))
                        sign(i, limi1, ijl) = -1
                    End If
suivi:
                Next
            Next
            ' The global extremes are logged the same way, with signy1/signy2 recording negative
            ' originals. A positive y2 jumps to suiy and bypasses the all-zero check.
            If y1 > 0 Then
                y1 = Math.Log(y1)
            Else
                If y1 < 0 Then
                    y1 = Math.Log(Math.Abs(y1))
                    signy1 = -1
                End If
            End If
            If y2 > 0 Then
                y2 = Math.Log(y2)
                GoTo suiy
            Else
                If y2 < 0 Then
                    y2 = Math.Log(Math.Abs(y2))
                    signy2 = -1
                End If
            End If
        End If
        ' With both extremes zero there is no range to divide by, so ey falls back to 1 after a
        ' warning.
        If y1 = 0 And y2 = 0 Then
            k = showmess(0, mess(210, 0), 48, mess(37, 0))
            ey = 1 : eyy(inst) = 1
            Exit Sub
        End If
        margey = defmargey(16)
suiy:
        ' Three cases set ey: all values nonnegative uses y2 minus the shift, all nonpositive uses
        ' |y1|, and mixed signs use |y1| + |y2| with the wider margin defmargey(24). With chvary
        ' "O", epsilon moves the origin to the first extreme, e.g. y1 = 20, y2 = 120 gives a range
        ' of 100. Without axes, screen height 600 and range 100 give ey = 570 / 100 = 5.7.
        If y1 >= 0 And signy1 <> -1 Then
            If chvary = "O" Then epsilon = -y1 Else epsilon = 0
            ' A zero range offers to quit; answering yes sets varquit and counts the retry in
            ' repet.
            If (y2 + epsilon) = 0 Then
                msg211 = mess(211, 0)
                k = showmess(1, msg211, 52, "traçage/plotting")
                If k = vbYes Then varquit = "O" : repet = repet + 1 : Exit Sub
            End If
            margey = defmargey(16)
            If echelle <> "semilog" Then
                If showax = "O" Then ey = (hecr - margey - margeyo) / (y2 - Math.Abs(epsilon)) Else ey = (hecr * 0.95) / (y2 - Math.Abs(epsilon))
                ey1 = ey
                eyy(inst) = ey
            Else
                ' In semilog the extremes are logs, so Exp restores the plain values, the shift is
                ' subtracted and the difference is logged again to get the range.
                If showax = "O" Then ey = (hecr - margey - margeyo) / Math.Log(Math.Exp(y2) - Math.Exp(Math.Abs(epsilon))) Else ey = (hecr * 0.95) / Math.Log(Math.Exp(y2) - Math.Exp(Math.Abs(epsilon)))
                ey1 = ey
                eyy(inst) = ey
            End If
        End If
        If y2 <= 0 Or signy2 = -1 Then
            If chvary = "O" Then epsilon = -y2 Else epsilon = 0
            If Math.Abs(y1) - epsilon = 0 Then
                msg211 = mess(211, 0)
                k = showmess(1, msg211, 52, "traçage/plotting")
                If k = vbYes Then varquit = "O" : repet = repet + 1 : Exit Sub
            End If
            margey = defmargey(16)
            If echelle <> "semilog" Then
                If showax = "O" Then ey = (hecr - margey - margeyo) / (Math.Abs(y1) - Math.Abs(epsilon)) Else ey = (hecr * 0.95) / (Math.Abs(y1) - Math.Abs(epsilon))
                ey1 = ey
                eyy(inst) = ey
            Else
                If showax = "O" Then ey = (hecr - margey - margeyo) / Math.Log(Math.Exp(Math.Abs(y1)) - Math.Exp(Math.Abs(epsilon))) Else ey = (hecr * 0.95) / Math.Log(Math.Exp(Math.Abs(y1)) - Math.Exp(Math.Abs(epsilon)))
                ey1 = ey
                eyy(inst) = ey
            End If
        End If
        ' The mixed case requires a true negative minimum and a true positive maximum, using the
        ' recorded signs when semilog logs hid them.
        If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
            margey = defmargey(24)
            If echelle <> "semilog" Then
                If showax = "O" Then ey = (hecr - margey - margeyo) / (Math.Abs(y1) + Math.Abs(y2)) Else ey = (hecr * 0.95) / (Math.Abs(y1) + Math.Abs(y2))
                ey1 = ey
                eyy(inst) = ey
            Else
                If showax = "O" Then ey = (hecr - margey - margeyo) / (Math.Log(Math.Exp(Math.Abs(y1))) + Math.Log(Math.Exp(Math.Abs(y2)))) Else ey = (hecr * 0.95) / (Math.Log(Math.Exp(Math.Abs(y1))) + Math.Log(Math.Exp(Math.Abs(y2))))
                ey1 = ey
                eyy(inst) = ey
            End If
        End If
        ' For a numbered y axis, ryy is the maximum magnitude divided by ynumi, or the magnitude
        ' itself when ynumi is zero.
        If ynomu = "O" And yaxo = "Y" Then
            If ynumi <> 0 Then ryy(inst) = Math.Abs(y2) / ynumi Else ryy(inst) = Math.Abs(y2)
        End If
        ' The scale inputs and results are stored under inst so each plot instance keeps its own
        ' settings.
        epslon(inst) = epsilon
        y22a(inst) = y2
        ynomaa(inst) = ynomu : yaxa(inst) = yaxo
        lecra(inst) = lecr : hecra(inst) = hecr
        margeya(inst) = margey
        chvrx(inst) = UCase(chvarx) : chvry(inst) = UCase(chvary)
        Call drz_mousepointer(0, 0, 0)

    End Sub
	
    ''' <summary>
    ''' Without an output file the printer document is ended only when imprimif(0) is odd; otherwise
    ''' endoco closes the device context held for pzcase.
    ''' </summary>
    Public Sub endoca()
        Dim a As Integer
        'diffusion en impression finale
        '-----seulement Windows XP ou NT: appel du driver d'impression
        'On insère ici les applications liés à l'ouverture du driver Windows
        If printfile = "" Then
            If imprimif(0) Mod 2 = 1 Then vbcompat.printer_enddoc()
        Else '                <-------- sortie spoule2
            a = endoco(prs_hdc(pzcase))
        End If
    End Sub
	
    ''' <summary>
    ''' Both scales take the smaller of ex and ey so x and y use one unit size, e.g. ex = 2 and ey =
    ''' 5 gives ey = 2; nothing changes while either is zero.
    ''' </summary>
    Public Sub eshfix()
        '***************************************************************************************
        If ex = 0 Or ey = 0 Then Exit Sub
        'traitement en cas de ey INFERIEUR à ex (pour variable et courbes)
        If ey > ex Then
            ey = ex
            eyy(inst) = ey
        Else
            ex = ey
            exx(inst) = ex
        End If
    End Sub
End Module
