' Computes the vertical plotting scale for all curves. It widens the caller's infy and supy to the
' weighted extremes of every filtered point, keeps each curve's own minimum and maximum in yy1 and
' yy2, and decides whether the Y axis should be semilog. Y data already stored as logs is first
' turned back into linear values, the range checks run on those, and only after the user's choice
' is the data logged again, so the unlog and log passes must stay in step. The result is the
' factor ey, copied to ey1 and eyy2, plus a set of globals saved at the end for later drawing.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.PowerPacks
Partial Module CENTERZ
    Public Sub echelley2(ByRef infy As Double, ByRef supy As Double)
        Dim a, j, limba As Short 'repertoire courbe,limite,debug-i, al
        Dim m, n As Short
        Dim ipt, k As Integer

        Dim quel, choix As Short
        Dim subtext, futur, semilogx, reponse2 As String
        Dim ponderf As Single
        Dim logscalvtemp As Short
        Dim logscalvinvtemp As Single

        ' A zero logscalv means no ratio limit was set, so 1000 and its inverse 0.001 are used.
        ' These bound how far apart two curves' extremes may be before semilog is proposed.
        If logscalv = 0 Then
            logscalvtemp = 1000
            logscalvinvtemp = 0.001
        Else
            logscalvtemp = logscalv
            logscalvinvtemp = logscalvinv
        End If

        reponse2 = ""
        futur = ""
        semilogx = ""

        infoprogresf = "calcul échelles"
        infoprogresa = "scales reckoning"

        '------------------------base axX-------------------------
        signy1 = 0
        signy2 = 0
        quel = testvu(0)
        pnbycb((quel))
        ' When testvu(0) is 1, every curve gets weight 1; otherwise each curve takes its pond
        ' value.
        For f = 1 To nbc
            If quel = 1 Then
                ponder(f) = 1
            Else
                ponder(f) = pond(f)
            End If
        Next f

        ' Data stored for a semilog axis holds the log of magnitudes with sign -1 marking
        ' negatives and sign 1 marking a value of 1 (log 0); this restores linear values so the
        ' ranges and ratio test below work on real magnitudes. Unmarked zeros were never logged
        ' and stay zero.
        If echelle = "semilog" Then
            signy1 = 0
            signy2 = 0
            For f = 1 To nbc
                limi1 = 1
                ' Points past 32766 are addressed as a block limi1 plus an offset ijl obtained
                ' from modnlg. Below that limit the point index is used directly as ijl in block
                ' 1. The same addressing is used in every point loop here.
                For ipt = 1 To fil(f) - varlim
                    If ipt > 32766 Then
                        limi1 = modnlg(limi1, ipt, ijl)
                    Else
                        ijl = ipt
                    End If
                    If coord(f, limi1, ijl, 2) <> 0 Or sign(f, limi1, ijl) <> 0 Then
                        If sign(f, limi1, ijl) <> -1 Then
                            coord(f, limi1, ijl, 2) = System.Math.Exp(coord(f, limi1, ijl, 2))
                            sign(f, limi1, ijl) = 0
                        Else
                            coord(f, limi1, ijl, 2) = -(System.Math.Exp(coord(f, limi1, ijl, 2)))
                            sign(f, limi1, ijl) = 0
                        End If
                    End If
                Next ipt
            Next f
            semilogx = ""
        End If

        ' Each curve's yy1 and yy2 start at the opposite Single limits so the first filtered point
        ' sets both; a curve with no point passing filterz keeps those limits. infy and supy are
        ' only widened, never reset, so the caller's starting values form a minimum range.
        For f = 1 To nbc
            yy2(f) = -3.402823E+38
            yy1(f) = 3.402823E+38
            limi1 = 1
            limita = fil(f) - varlim
            k = 0
            For ipt = 1 To fil(f) - varlim
                k = k + 1
                ' Progress is reported only for curves longer than 10000 points.
                If fil(f) - varlim > 10000 Then
                    ifprgri(limita, ipt, k, f)
                End If

                ' On a stop the data has already been returned to linear values, so clearing the
                ' semilog flag keeps echelle consistent with it.
                If testkit(1) Then
                    If echelle = "semilog" Then echelle = ""
                    Exit Sub
                End If

                If ipt > 32766 Then
                    limi1 = modnlg(limi1, ipt, ijl)
                Else
                    ijl = ipt
                End If
                ' Every comparison below uses the Y value multiplied by the factor wfepnd gives
                ' for this curve and point.
                ponderf = wfepnd(f, ipt)
                ' oldy1 and oldy2 hold the bounds from before this point, so a sudden jump caused
                ' by this point can be detected.
                oldy2 = supy
                oldy1 = infy
                If filterz(f, limi1, ijl) = 1 Then
                    If coord(f, limi1, ijl, 2) * ponderf > yy2(f) Then
                        yy2(f) = coord(f, limi1, ijl, 2) * ponderf

                    End If
                    If coord(f, limi1, ijl, 2) * ponderf < yy1(f) Then
                        yy1(f) = coord(f, limi1, ijl, 2) * ponderf
                    End If
                    If coord(f, limi1, ijl, 2) * ponderf < infy Then
                        infy = coord(f, limi1, ijl, 2) * ponderf
                    End If
                    If coord(f, limi1, ijl, 2) * ponderf > supy Then
                        supy = coord(f, limi1, ijl, 2) * ponderf
                    End If

                    ' Jump warnings apply only when nopsum exceeds 2000. A new maximum more than
                    ' ten times the old one is appended to futur with the curve number and the
                    ' absolute point number (limi1 - 1) * 32766 + ijl. For example, an old maximum
                    ' of 50 and a new one of 600 give a ratio of 12. A new minimum below a tenth
                    ' of the old one is reported the same way.
                    If nopsum > 2000 Then
                        ' A zero old bound would divide by zero, so it skips the ratio test; a
                        ' nonzero checksngbnd result skips it too.
                        If oldy2 = 0 Or checksngbnd(oldy2) <> 0 Then GoTo next1
                        If supy / oldy2 > 10 Then
                            futur = futur & q & mess(920, 0) & mess(925, 0) & Space(1) & mess(577, 0) & CStr(f) & " point : " & CStr((limi1 - 1) * 32766 + ijl) _
                            & Space(1) & mess(922, 0) & Space(1) & CStr(supy) & " ; " & CStr(oldy2)
                            reponse2 = "o"
                        End If
next1:
                        If oldy1 = 0 Or checksngbnd(oldy1) <> 0 Then GoTo next2
                        If infy / oldy1 < 0.1 Then
                            futur = futur & q & mess(921, 0) & mess(925, 0) & Space(1) & mess(577, 0) & CStr(f) & " point : " & CStr((limi1 - 1) * 32766 + ijl) _
                            & Space(1) & mess(922, 0) & Space(1) & CStr(infy) & " ; " & CStr(oldy1)
                            reponse2 = "o"
                        End If
                    End If

                End If
next2:
            Next ipt
        Next f

        ' All collected warnings are shown together in one message after the scan, not one per
        ' point.
        If reponse2 = "o" Then choix = showmess(0, futur, 64, mess(11, 0))

        ' minord and maxord keep the linear bounds from before any log transform below.
        minord = infy
        maxord = supy

        ' Every pair of non-empty curves is compared. The first ratio of extremes outside the
        ' limits marks semilog and leaves both loops. With the default limits, a curve peaking at
        ' 5000 against one peaking at 2 gives 2500 > 1000, so semilog is proposed. Where one
        ' curve's extreme is zero, the other's extreme is compared against 1 instead.
        For a = 1 To nbc
            If fil(a) = 0 Then GoTo next3
            For j = 1 To nbc
                If fil(j) = 0 Then GoTo next4
                If yy2(j) > 0 And yy2(a) <> 0 Then
                    If System.Math.Abs(yy2(a) / yy2(j)) < logscalvinvtemp Or System.Math.Abs(yy2(a) / yy2(j)) > logscalvtemp Then semilogx = "semilog" : GoTo go1
                Else
                    If yy1(j) <> 0 And yy1(a) <> 0 Then

                        If System.Math.Abs(yy1(a) / yy1(j)) < logscalvinvtemp Or System.Math.Abs(yy1(a) / yy1(j)) > logscalvtemp Then semilogx = "semilog" : GoTo go1
                    End If
                End If

                If yy1(j) < 0 And yy2(a) <> 0 Then
                    If System.Math.Abs(yy2(a) / yy1(j)) < logscalvinvtemp Or System.Math.Abs(yy2(a) / yy1(j)) > logscalvtemp Then semilogx = "semilog" : GoTo go1
                Else
                    If yy1(j) <> 0 And yy2(a) <> 0 Then
                        If System.Math.Abs(yy2(a) / yy1(j)) < logscalvinvtemp Or System.Math.Abs(yy2(a) / yy1(j)) > logscalvtemp Then semilogx = "semilog" : GoTo go1
                    End If
                End If

                If yy1(j) = 0 And yy2(a) <> 0 Then
                    If System.Math.Abs(yy2(a) / 1) < logscalvinvtemp Or System.Math.Abs(yy2(a) / 1) > logscalvtemp Then semilogx = "semilog" : GoTo go1
                End If

                If yy2(j) = 0 And yy1(a) <> 0 Then
                    If System.Math.Abs(yy1(a) / 1) < logscalvinvtemp Or System.Math.Abs(yy1(a) / 1) > logscalvtemp Then semilogx = "semilog" : GoTo go1
                End If

                If yy1(j) = 0 And yy1(a) <> 0 Then
                    If System.Math.Abs(yy1(a) / 1) < logscalvinvtemp Or System.Math.Abs(yy1(a) / 1) > logscalvtemp Then semilogx = "semilog" : GoTo go1
                End If

                If yy2(j) = 0 And yy2(a) <> 0 Then
                    If System.Math.Abs(yy2(a) / 1) < logscalvinvtemp Or System.Math.Abs(yy2(a) / 1) > logscalvtemp Then semilogx = "semilog" : GoTo go1
                End If
next4:
            Next j
next3:
        Next a

go1:
        ' A proposed log scale is dropped as soon as any nonzero value with magnitude below 1 is
        ' found. msg987 keeps message 987 from being shown more than once.
        If semilogx = "semilog" Then
            For a = 1 To nbc
                limi1 = 1
                For ipt = 1 To fil(a) - varlim
                    If ipt > 32766 Then
                        limi1 = modnlg(limi1, ipt, ijl)
                    Else
                        ijl = ipt
                    End If
                    If System.Math.Abs(coord(a, limi1, ijl, 2)) < 1 And coord(a, limi1, ijl, 2) <> 0 Then
                        semilogx = ""
                        If msg987 <> "o" Then choix = showmess(0, mess(987, 0), 64, "information") : msg987 = "o"
                        GoTo go2
                    End If
                Next ipt
            Next a
        End If
go2:
        ' The user is asked only while shosel4 is "n"; setting it to "o" afterwards stops the
        ' question being repeated. showsel4 returns 0 for linear, which reloads sigy from record 1
        ' of file 3; 1 to accept semilog; or 9 to quit with varquit set. Data is still linear at
        ' that point, so clearing echelle on quit matches it.
        If semilogx = "semilog" And shosel4 = "n" Then
            sigy = 8
            If testvu(0) = 0 Or shoseen <> "o" Then
                selwnd = showsel(lev, ascp(langue), resoh, 1, hd2)
            End If

            Select Case showsel4(0, 0)


                Case 0
                    echelle = ""
                    FileGet(3, fiche3, 1)
                    sigy = fiche3.sigyi
                Case 1
                    echelle = semilogx
                Case 9
                    varquit = "O"
                    If echelle = "semilog" Then echelle = ""
                    Exit Sub
            End Select

            shosel4 = "o"
        End If

        selwnd = showsel(lev, ascp(langue), resoh, 0, hd2)

        shoseen = "n"

        ' Must mirror the undo step above: magnitudes are logged, negatives flagged with sign -1,
        ' a log of 0 from a value of 1 with sign 1, zeros left as they are.
        If echelle = "semilog" Then
            For a = 1 To nbc
                limi1 = 1
                For ipt = 1 To fil(a) - varlim
                    If ipt > 32766 Then
                        limi1 = modnlg(limi1, ipt, ijl)
                    Else
                        ijl = ipt
                    End If
                    If coord(a, limi1, ijl, 2) <> 0 Then
                        If coord(a, limi1, ijl, 2) > 0 Then
                            coord(a, limi1, ijl, 2) = System.Math.Log(coord(a, limi1, ijl, 2))
                            If coord(a, limi1, ijl, 2) = 0 Then sign(a, limi1, ijl) = 1
                        Else
                            coord(a, limi1, ijl, 2) = System.Math.Log((System.Math.Abs(coord(a, limi1, ijl, 2))))
                            sign(a, limi1, ijl) = -1
                        End If
                    End If
                Next ipt

            Next a
            ' The bounds are logged the same way. A negative bound becomes the log of its
            ' magnitude, with signy1 or signy2 set to -1, and a zero bound is left as it is. A
            ' positive supy jumps to cont2, which skips the all-zero check and the default margin.
            If infy > 0 Then



                infy = System.Math.Log(infy)

            Else
                If infy < 0 Then
                    infy = System.Math.Log(System.Math.Abs(infy))
                    signy1 = -1
                End If
            End If
            If supy > 0 Then
                supy = System.Math.Log(supy)
                GoTo cont2
            End If
            If supy < 0 Then supy = System.Math.Log(System.Math.Abs(supy)) : signy2 = -1

        End If

        ' With both bounds at zero no span exists, so ey and eyy2 fall back to 1 and the routine
        ' ends.
        If infy = 0 And supy = 0 Then
            choix = showmess(0, mess(210, 0), 48, mess(37, 0))
            ey = 1 : eyy2 = 1 : Exit Sub
        End If
        margey = defmargey(16)
cont2:


        ' Three cases set ey, the pixels per Y unit: data all non-negative, all non-positive, or
        ' spanning zero. Each case overwrites ey, so the last one that matches decides. With
        ' chvary "O", epsilon makes the span start at the near bound instead of zero. Without
        ' axes, 95% of hecr is used; for example, infy 0, supy 100 and hecr 400 give ey = 380 /
        ' 100 = 3.8.
        If infy >= 0 And signy1 <> -1 Then
            If chvary = "O" Then epsilon = -infy Else epsilon = 0
            ' A zero span would divide by zero. Answering 6 (Yes) to the prompt quits and adds one
            ' to repet.
            If supy + epsilon = 0 Then
                subtext = mess(211, 0)
                choix = showmess(1, subtext, 52, "traçage/plotting")
                If choix = 6 Then varquit = "O" : repet = repet + 1 : Exit Sub
            End If
            margey = defmargey(16)
            If echelle <> "semilog" Then
                If showax = "O" Then
                    ey = (hecr - margey - margeyo) / (supy - System.Math.Abs(epsilon))
                Else
                    ey = hecr * 0.95 / (supy - System.Math.Abs(epsilon))
                End If
                ey1 = ey : eyy2 = ey
            Else
                If showax = "O" Then
                    ' In semilog the span is the log of the difference between the exponentials of
                    ' the stored logs.
                    ey = (hecr - margey - margeyo) / System.Math.Log((System.Math.Exp(supy) - System.Math.Exp(System.Math.Abs(epsilon))))
                Else
                    ey = hecr * 0.95 / System.Math.Log((System.Math.Exp(supy) - System.Math.Exp(System.Math.Abs(epsilon))))
                End If
                ey1 = ey : eyy2 = ey

            End If
        End If
        ' This is the mirror case for data at or below zero. The span is measured from the
        ' magnitude of infy, and epsilon, when used, comes from supy.
        If supy <= 0 Or signy2 = -1 Then
            If chvary = "O" Then epsilon = -supy Else epsilon = 0
            If System.Math.Abs(infy) - epsilon = 0 Then
                subtext = mess(211, 0)
                choix = showmess(1, subtext, 52, "traçage/plotting")
                If choix = 6 Then varquit = "O" : repet = repet + 1 : Exit Sub
            End If
            margey = defmargey(16)
            If echelle <> "semilog" Then
                If showax = "O" Then
                    ey = (hecr - margey - margeyo) / (System.Math.Abs(infy) - System.Math.Abs(epsilon))
                Else
                    ey = hecr * 0.95 / (System.Math.Abs(infy) - System.Math.Abs(epsilon))
                End If
                ey1 = ey : eyy2 = ey
            Else
                If showax = "O" Then
                    ey = (hecr - margey - margeyo) / System.Math.Log((System.Math.Exp(System.Math.Abs(infy)) - System.Math.Exp(System.Math.Abs(epsilon))))
                Else
                    ey = hecr * 0.95 / System.Math.Log((System.Math.Exp(System.Math.Abs(infy)) - System.Math.Exp(System.Math.Abs(epsilon))))
                End If
                ey1 = ey : eyy2 = ey
            End If

        End If
        ' When the data spans zero, the span is the sum of both magnitudes and the wider margin
        ' defmargey(24) is used. For example, infy -20, supy 80 and hecr 400 without axes give ey
        ' = 380 / 100 = 3.8. In semilog, Log(Exp(x)) returns x, so the span is the sum of the two
        ' logged magnitudes.
        If (infy < 0 Or signy1 = -1) And (supy > 0 And Not signy2 = -1) Then
            margey = defmargey(24)
            If echelle <> "semilog" Then
                If showax = "O" Then
                    ey = (hecr - margey - margeyo) / (System.Math.Abs(infy) + System.Math.Abs(supy))
                Else
                    ey = hecr * 0.95 / (System.Math.Abs(infy) + System.Math.Abs(supy))
                End If
                ey1 = ey : eyy2 = ey

            Else
                If showax = "O" Then
                    ey = (hecr - margey - margeyo) / (System.Math.Log((System.Math.Exp(System.Math.Abs(infy)))) + System.Math.Log((System.Math.Exp(System.Math.Abs(supy)))))
                Else
                    ey = hecr * 0.95 / (System.Math.Log((System.Math.Exp(System.Math.Abs(infy)))) + System.Math.Log((System.Math.Exp(System.Math.Abs(supy)))))
                End If
                ey1 = ey : eyy2 = ey
            End If
        End If
        ' ryy2 is the magnitude of supy divided by ynumi, or that magnitude alone when ynumi is
        ' zero.
        If ynomu = "O" And yaxo = "Y" Then
            If ynumi <> 0 Then
                ryy2 = System.Math.Abs(supy) / ynumi
            Else
                ryy2 = System.Math.Abs(supy)
            End If
        End If
        ' The scale settings are copied into the globals ending in 2 for later use, with chvarx
        ' and chvary stored in upper case.
        epslon2 = epsilon
        y22a2 = supy
        ynomaa2 = ynomu
        yaxa2 = yaxo
        lecra2 = lecr
        hecra2 = hecr
        margeya2 = margey
        chvrx2 = UCase(chvarx)
        chvry2 = UCase(chvary)
        drz_mousepointer(0, 0, 0)


    End Sub
End Module
