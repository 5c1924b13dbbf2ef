' Fits a least-squares line y = a + b·x to one or more point series and reports its statistics,
' plots, confidence intervals and predictions. regression gathers each series from the open data
' channels or from keyboard entry into tableau. It calls calculus, which fills the module-level
' sums (sva, svb, svac2, pvacvbc, slit, coefdir, cst, t1, t2, eta, etb), and then draws the points
' and the fitted line. tabstat loads Student, chi-square and optionally Fisher critical values
' into stuapx, kieapx and fisapx. interval and then previsions read those tables together with the
' sums, so tabstat and calculus must both run before them for the same series. printseri1 prints
' the seri1 summary record to output channel 10.
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module REGRESSI

    ''' <summary>
    ''' Summary record of one fitted series, read only by printseri1. The label codes printed there
    ''' (a1, c3, c4, d2...) name these fields, so covarxy is xeyesum / nvalue and lincoef is xeyesum
    ''' / xexesum.
    ''' </summary>
    Structure serie

        Public lincst As Double
        Public lincoef As Double
        Public nvalue As Integer
        Public xsum As Double
        Public xmean As Double
        Public ysum As Double
        Public ymean As Double
        Public xysum As Double
        Public xxsum As Double
        Public yysum As Double
        Public xesum As Double
        Public yesum As Double
        Public xeyesum As Double
        Public xexesum As Double
        Public yeyesum As Double
        Public sce As Double
        Public sct As Double
        Public scr As Double
        Public covarxy As Double
        Public varx As Double
        Public vary As Double
        Public etx As Double
        Public ety As Double
        Public coefcor As Double
        Public etu As Double
        Public t1echant As Double
        Public t2echant As Double
        Public eta As Double
        Public etb As Double
        ''' <summary>
        ''' printseri1 treats a zero stud95 as "no Student value available" and skips the whole
        ''' significance section.
        ''' </summary>
        Public stud95 As Single

    End Structure

    ''' <summary>
    ''' Fixed-length record of the Fisher table file: two degrees-of-freedom fields and the critical
    ''' value. That is 2 + 2 + 4 = 8 bytes, which is the divisor tabstat uses in LOF(1) / 8 to reach
    ''' the last record.
    ''' </summary>
    Public Structure type1
        Dim dl1 As Short
        Dim dl2 As Short
        Dim valeur As Single
    End Structure
    ''' <summary>
    ''' Student table record: degrees of freedom plus value, 2 + 4 = 6 bytes, hence LOF(2) / 6 in
    ''' tabstat.
    ''' </summary>
    Public Structure type2
        Dim dL As Short
        Dim valeur As Single
    End Structure
    ''' <summary>
    ''' Chi-square table record with two values per degrees-of-freedom row, 2 + 4 + 4 = 10 bytes,
    ''' hence LOF(3) / 10 in tabstat.
    ''' </summary>
    Public Structure type3
        Dim dL As Short
        Dim value1 As Single
        Dim value2 As Single
    End Structure


    ''' <summary>
    ''' Read buffers that FileGet fills on channels 1, 2 and 3 in tabstat. Their sizes are also
    ''' passed to popen as record lengths.
    ''' </summary>
    Dim fiche14 As type1, fiche15 As type2, fiche16 As type3
    ''' <summary>
    ''' tably and tably2 hold each point's fitted y and its square, filled by calculus. preg, mi,
    ''' ma, ampli, mie and mae are per-forecast results of previsions: the prediction, the bounds
    ''' for a single new value, the width of those bounds, and the bounds for the mean response.
    ''' </summary>
    Public tably(), tably2(), v2(), preg(), mi(), ma(), ampli(), mie(), mae() As Double
    Public corbi As Short
    ''' <summary>
    ''' Raw-sum accumulators shared between calculus, fnpta, fncstb, interval and previsions: sva
    ''' Σx, svb Σy, pvavb Σxy, sva2 Σx², svb2 Σy². coefdir and cst are the slope and intercept, slit
    ''' the residual standard error, t1 the slope t ratio, and indf the F ratio.
    ''' </summary>
    Public svb2, coefcor, coefdir, svb, sva, pvavb, cst, sva2, slit, etb, indf As Double, t1 As Double
    ''' <summary>
    ''' Centred sums from calculus: svac Σ(x−x̄), svac2 Σ(x−x̄)², svbc2 Σ(y−ȳ)², pvacvbc
    ''' Σ(x−x̄)(y−ȳ). t2 is the intercept and eta its standard error, which interval divides to get
    ''' the intercept's t ratio.
    ''' </summary>
    Public svac2, svac, svbc, svbc2, t2, eta, pvacvbc As Double
    Dim seri1 As serie
    ''' <summary>
    ''' tn receives the Student critical value for n − 2 degrees of freedom in interval, and
    ''' previsions reuses it as the multiplier of every prediction half-width.
    ''' </summary>
    Public kin1, tn As Single ' = X_khi2
    Public fe As Single, kin2 As Single ' = G_student
    ''' <summary>
    ''' These markers are set to "n/a" when the matching statistic cannot be computed, and the later
    ''' tests compare against that exact text.
    ''' </summary>
    Public indfalt, t1alt, t2alt As String
    Public openstat As String, debogview As Short
    ''' <summary>
    ''' Table file names, appended to statpath when tabstat opens channels 1, 2 and 3.
    ''' </summary>
    Public Const fisher95 As String = "fisher95"
    Public Const student95 As String = "studnt95"
    Public Const ki295 As String = "ki295"
    ''' <summary>
    ''' nt1 is the number of series being processed, read from the series-count record or set to 1
    ''' for keyboard entry.
    ''' </summary>
    Public prfm, nt1 As Short
    Public coefdir2, cst2, cst3, tlit, ry2bis, ry1, ry2, ry3bis, coefdir3, tbis As Double
    Public ry2bisalt As String
    Public tnb As Single
    Public svac4, sva4, sva3, pvacvbc2, sbis, pvavb2, svb3, svb4, svbc4 As Double
    Public nt2 As Integer ' nb de points abscisses utilisés pour la régression de Y2
    Public eta2, etb2 As Double
    Public tbisalt As String, coefdir2alt As String
    ''' <summary>
    ''' Ends with a backslash so the table names above can be concatenated directly onto it.
    ''' </summary>
    Public statpath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\"
    Public anoabs, condsiz As String
    Public coefdiralt, coefdir3alt, tlitalt As String, vv(,) As Single

    ''' <summary>
    ''' Computes the regression for tableau(1..ns1): column 1 is x, column 2 is y. Example (1,2),
    ''' (2,4), (3,5): Sxy = 3, Sxx = 2, slope 1.5, intercept (11 − 9) / 3 ≈ 0.667. Then SCT ≈ 4.667,
    ''' SCE = 4.5, SCR ≈ 0.167, s ≈ 0.408, t1 ≈ 5.196 and F = 27 (= t1²).
    ''' </summary>
    Public Sub calculus()
        '2600:
        '2605:
        modulo = "calculs"
        ' Any runtime error in the computation jumps to L1, where the user can resume at the next
        ' statement or abandon.
        On Error GoTo L1
        '2625:
        sva = 0 : svb = 0 : pvavb = 0 : coefdiralt = ""
        ' The sums are module-level and persist across series, so they are reset on every call.
        ' svbc is declared locally on the next line, so the module-level svbc is not touched here.
        sva2 = 0 : svb2 = 0 : svac = 0
        Dim svbc As Double = 0 : svac2 = 0 : svbc2 = 0 : pvacvbc = 0
        Dim msg As String, rep As Short
        Dim m As Integer
        '2630:
        For m = 1 To ns1
            '2640:
            tabl1(m, 1) = tableau(m, 1) * tableau(m, 2)
            '2650:
            tabl1(m, 2) = tableau(m, 1) * tableau(m, 1)
            '2660:
            tabl1(m, 3) = tableau(m, 2) * tableau(m, 2)
            '2670:
            sva = sva + tableau(m, 1)
            '2680:
            svb = svb + tableau(m, 2)
            '2690:
            pvavb = pvavb + tabl1(m, 1)
            '2700:
            sva2 = sva2 + tabl1(m, 2)
            '2710:
            svb2 = svb2 + tabl1(m, 3)
            '2720:
        Next m
        ' Σx² and Σx are both zero only when every x is zero. The routine then stops before
        ' dividing, flags varquit and bumps repet.
        If sva2 = 0 And sva = 0 Then
            msg = mess(246, 0)
            rep = showmess(0, msg, 16, mess(285, 0))
            varquit = "O"
            repet = repet + 1
            Exit Sub
        End If
        '2730:
        For m = 1 To ns1
            '2740:
            tabl1(m, 4) = tableau(m, 1) - (sva / ns1)
            '2750:
            tabl1(m, 5) = tableau(m, 2) - (svb / ns1)
            '2760:
            tabl1(m, 6) = tabl1(m, 4) * tabl1(m, 5)
            '2770:
            tabl1(m, 7) = tabl1(m, 4) ^ 2
            '2780:
            tabl1(m, 8) = tabl1(m, 5) ^ 2
            '2790:
            svac = svac + tabl1(m, 4)
            '2800:
            svbc = svbc + tabl1(m, 5)
            '2810:
            pvacvbc = pvacvbc + tabl1(m, 6)
            '2820:
            svac2 = svac2 + tabl1(m, 7)
            '2830:
            svbc2 = svbc2 + tabl1(m, 8)
            '2840:
        Next m
        '2845:
        If svac2 <> 0 Then
            ' Slope as Σ(x−x̄)(y−ȳ) / Σ(x−x̄)². Centring first keeps it equal to fnpta's raw-sum
            ' formula, with less cancellation.
            coefdir = pvacvbc / svac2
        Else
            ' svac2 = 0 means all x are equal, so no slope exists. The fitted-value loop is
            ' skipped, tably keeps whatever it held before, and the "n/a" marker suppresses the t
            ' tests and the second plot.
            coefdir = 0
            coefdiralt = "n/a"
            GoTo 2864 'sortie5
        End If
        ' Intercept (Σy − b·Σx) / n, i.e. ȳ − b·x̄. In the example, (11 − 1.5·6) / 3 ≈ 0.667.
        cst = (svb - coefdir * sva) / ns1 '2848
        ' The loop below stores each fitted value a + b·x in tably, which the second plot in
        ' regression uses for the fitted points.
        Dim svtably As Double, svtably2 As Double
        Dim retour As Short = 0
        '2850:

        For m = 1 To ns1
            '2852:
            Dim resultz As Double = fncourbe(tableau(m, 1), coefdir, cst)
            '2854:
            tably(m) = resultz
            '2856:
            tably2(m) = resultz ^ 2
            '2858:
            svtably = svtably + tably(m)
            '2860:
            svtably2 = svtably2 + tably2(m)
            '2862:
        Next m

2864:    'sortie5
        '2864:

        Dim varx As Double = (svac2 / ns1)
        ' Variances and covariance divide by n, not n − 1, and are only displayed in the summary
        ' message.
        Dim vary As Double = (svbc2 / ns1)
        Dim covarxy As Double = pvacvbc / ns1
        '2940:
        Dim sct As Double = svbc2
        '2945:
        Dim sce As Double
        '2950:
        If svac2 <> 0 Then
            ' Explained sum of squares Sxy² / Sxx, equal to b·Sxy. The residual sum SCR is SCT
            ' minus this.
            sce = (pvacvbc) ^ 2 / svac2
        Else
            sce = 0
        End If
        '2960:
        Dim scr As Double = sct - sce
        '2970:
        slit = ((scr / (ns1 - 2)) ^ (0.5))
        ' slit is √(SCR / (n − 2)). regression never calls calculus with fewer than 3 points, so
        ' the divisor is at least 1. t1 = b / (s / √Sxx); in the example, 1.5 / (0.408 / 1.414) ≈
        ' 5.196. A perfect fit gives s = 0 and t1 is reported as "n/a".
        If slit <> 0 And coefdiralt <> "n/a" Then
            '2980:
            t1 = coefdir / (slit / (svac2 ^ 0.5))
        Else
            t1 = 0
            t1alt = "n/a"
        End If
        If coefdiralt <> "n/a" Then
            ' t2 is ȳ − b·x̄, the same value as cst. interval tests it against its standard error
            ' eta.
            t2 = svb / ns1 - coefdir * (sva / ns1)
        Else
            t2 = 0
            t2alt = "n/a"
        End If
        ' F = SCE / (SCR / (n − 2)) with one regression degree of freedom. When both are defined
        ' it equals t1²; in the example, 4.5 / 0.1667 = 27.
        If scr <> 0 Then
            '2981:
            indf = (sce / 1) / (scr / (ns1 - 2))
        Else
            indf = 0
            indfalt = "n/a"
        End If
        '2990:
        If svac2 <> 0 Then
            ' svac is a sum of centred x values and is therefore about zero, so etb reduces to s /
            ' √Sxx (≈ 0.289 in the example). eta is s·√(1/n + x̄²/Sxx) ≈ 0.408·√(1/3 + 4/2) ≈
            ' 0.624.
            etb = slit / ((svac2 - (1 / ns1 * svac) ^ 2) ^ 0.5)
            eta = slit * ((1 / ns1 + ((sva / ns1) ^ 2) / (svac2 - ((svac / ns1) ^ 2))) ^ 0.5)
        Else
            etb = 0
            eta = 0
        End If
        '3000:
        Dim msg2 As String
        ' The sum-of-squares part is appended only when a slope exists, because SCE and SCR are
        ' meaningless without one.
        If coefdiralt <> "n/a" Then
            msg2 = "Variance x= " & VB6.Format(varx, "0.###") & "; variance y= " & VB6.Format(vary, "0.###") & "; covariance x,y= " & VB6.Format(covarxy, "0.###") & "; " & mess(790, 0) & VB6.Format(slit, "0.###") & "; " & q & mess(786, 0) & VB6.Format(sct, "0.###") & "; " & q & mess(787, 0) & VB6.Format(sce, "0.###") & "; " & q & mess(788, 0) & VB6.Format(scr, "0.###")
        Else
            msg2 = "Variance x= " & VB6.Format(varx, "0.###") & "; variance y= " & VB6.Format(vary, "0.###") & "; covariance x,y= " & VB6.Format(covarxy, "0.###")
        End If
        ' The title carries the series index over the series count, the first five characters of
        ' its name, and its point count.
        msg = mess(789, 0) & mess(577, 0) & corbi & " / " & nt1 & " ;" & Left(nom(corbi), 5) & Space(1) & mess(662, 0) & nop(corbi)
        rep = showmess(0, msg2, 64, msg)
        If Feuille3.Visible Then Call frm_ausladen(3)

        Call drz_mousepointer(0, 0, 0)

        Exit Sub
' Error handler: errorplus prepares msgplus. A reply of 6 resumes at the statement after the
' failing one; anything else flags varquit, bumps repet and calls sortie.
L1:     '3500:

        Call errorplus()
        rep = showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0))
        If rep = 6 Then '3510:
            Resume Next
        End If
        Resume L2
L2:     '3530:
        repet = repet + 1
        varquit = "O"
        Call sortie()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Evaluates the fitted line coef·x + kst. The ByRef arguments are only read.
    ''' </summary>
    Public Function fncourbe(ByRef x As Double, ByRef coef As Double, ByRef kst As Double) As Double

        fncourbe = coef * x + kst

    End Function
    ''' <summary>
    ''' Returns (Σy − b·Σx) / n with b taken from the module-level coefdir; the coef argument is not
    ''' read. The result therefore follows whatever slope calculus or fnpta last stored.
    ''' </summary>
    Public Function fncstb(ByRef sva As Double, ByRef svb As Double, ByRef ns1 As Integer, ByRef coef As Double) As Double

        fncstb = (svb - coefdir * sva) / ns1
    End Function

    ''' <summary>
    ''' Slope from raw sums, (Σxy − ΣxΣy/n) / (Σx² − (Σx)²/n), reading Σx² from the module-level
    ''' sva2. Example: (25 − 66/3) / (14 − 36/3) = 3/2 = 1.5. It also writes coefdir as a side
    ''' effect.
    ''' </summary>
    Public Function fnpta(ByRef sva As Double, ByRef svb As Double, ByRef ns1 As Integer, ByRef pvavb As Double) As Double

        'methode des moindres carrés
        If sva2 - (1 / ns1 * sva * sva) <> 0 Then
            ' The denominator is zero exactly when all x are equal. The Else branch then reports
            ' it, sets the slope to 0 and marks coefdiralt "n/a".
            coefdir = (pvavb - ((1 / ns1) * sva * svb)) / (sva2 - (1 / ns1 * sva * sva))
        Else
            Dim rep As Short = showmess(0, mess(784, 0) & Space(1) & mess(577, 0) & Space(1) & corbi & "/" & nt1, vbExclamation, mess(37, 0))
            coefdir = 0
            coefdiralt = "n/a"
        End If
        fnpta = coefdir
        Exit Function
    End Function
    ''' <summary>
    ''' Correlation magnitude √(Sxy² / (Sxx·Syy)) taken from the module's centred sums; the
    ''' parameters are not read. Squaring Sxy drops the sign, so the result is never negative. In
    ''' the example it is √(9 / (2·4.667)) ≈ 0.982.
    ''' </summary>
    Public Function fnrco(ByRef sva As Double, ByRef svb As Double, ByRef sva2 As Double, ByRef svb2 As Double, ByRef ns1 As Integer, ByRef pvavb As Double) As Double

        ' A zero product (constant x or constant y) returns 0, which regression displays as a
        ' message instead of a number.
        If (svac2 * svbc2) <> 0 Then
            coefcor = (((((pvacvbc ^ 2) / (svac2 * svbc2)))) ^ (0.5))
        Else
            coefcor = 0
        End If

        fnrco = coefcor
    End Function
    ''' <summary>
    ''' Prints confidence intervals for slope, intercept and residual variance, plus significance
    ''' verdicts, using tables indexed by n − 2 degrees of freedom. It then hands over to
    ''' previsions.
    ''' </summary>
    Public Sub interval()
        '5000:
        On Error GoTo L0
        '5010:
        Dim msg As String = mess(251, 0)
        Dim msg2 As String = mess(533, 0)
        Dim entree As String = "5"
        ' The dialog is pre-filled with "5". An empty reply leads to the confirmation below.
        Dim LiNV As String = dinputbox(msg, msg2, entree, 0, 0)
        If testkit(3) Then Exit Sub

        ' On an empty entry, reply 6 goes on with the computation; any other reply sets the quit
        ' flags and leaves.
        If LiNV = "" Then
            Dim rep As Short = showmess(1, mess(97, 0), 36, mess(99, 0))
            If rep = 6 Then
            Else
                repet = repet + 1
                varquit = "O"
                Exit Sub
            End If
        End If
        '5014:
        Call drz_cls(11, 0)
        '5015:
        Call drz_print(11, 0, mess(253, 0), 0, 0)
        LiNV = 5
        '5020:
        tn = stuapx(ns1 - 2, 2)
        '5025:
        kin1 = kieapx(ns1 - 2, 2)
        ' Tables are indexed by n − 2, so tabstat must have loaded at least that many rows.
        ' Otherwise the subscript error (9) lands in L0. stuapx column 2 is the Student value, and
        ' kieapx columns 2 and 3 are the two chi-square bounds.
        kin2 = kieapx(ns1 - 2, 3)
        '5040:
        Dim ha As Double = tn * slit * ((1 / ns1 + ((sva / ns1) ^ 2) / (svac2 - ((svac / ns1) ^ 2))) ^ (0.5))
        '5050:
        Dim minps As Double = cst - ha
        '5060:
        Dim maxps As Double = cst + ha
        ' Slope half-width tn·s/√Sxx, since the centred svac term is about zero. The intercept
        ' half-width ha above uses eta's formula times tn.
        Dim hpvb As Double = tn * slit / ((svac2 - ((1 / ns1 * svac) ^ 2)) ^ (0.5))
        '5070:
        Dim minpente As Double = coefdir - hpvb
        '5080:
        Dim maxpente As Double = coefdir + hpvb
        '5090:
        Dim kiinf1 As Double = (slit ^ 2) * (ns1 - 2) / kin2
        '5100:
        Dim kisup1 As Double = (slit ^ 2) * (ns1 - 2) / kin1

        ' kiinf1 and kisup1 give the residual-variance interval s²·(n−2)/χ², dividing by the
        ' larger chi-square value for the lower bound and by the smaller one for the upper bound.
        Call drz_cls(11, 0)
        ' The current colour is saved so it can be restored after the green or red verdict lines.
        Dim couleurancienne As Integer = drs_forecolor(11, 0)
        Call drz_print(11, 0, "", 0, 0)
        '5104:
        Call drz_print(11, 0, mess(534, 0), 0, 0)
        Call drz_print(11, 0, "", 0, 0)
        '5110:
        Call drz_print(11, 0, mess(535, 0) & Space(1) & VB6.Format(minpente, "0.####"), 0, 0)
        '5115:
        Call drz_print(11, 0, mess(536, 0) & Space(1) & VB6.Format((minpente + maxpente) / 2, "0.####"), 0, 0)
        '5120:
        Call drz_print(11, 0, mess(537, 0) & Space(1) & VB6.Format(maxpente, "0.####"), 0, 0)
        Call drz_print(11, 0, "", 0, 0)
        '5128:
        Call drz_print(11, 0, mess(538, 0) & Space(1) & VB6.Format(t1, "0.####"), 0, 0)
        '5131:
        Call drz_print(11, 0, mess(539, 0) & Space(1) & CStr(tn), 0, 0)
        Call drz_print(11, 0, mess(540, 0), 0, 0)
        Call drz_print(11, 0, mess(541, 0), 0, 0)
        Call drz_print(11, 0, "", 0, 0)
        Call drz_forecolor(11, 0, QBColor(12))
        ' A zero s means a perfect fit and gets its own message. Otherwise the slope is judged
        ' significant when |t1| exceeds the critical tn, shown in QBColor(10), else in
        ' QBColor(12).
        If slit = 0 Then
            Call drz_print(11, 0, mess(542, 0), 0, 0)
        Else
            If Math.Abs(t1) > tn Then
                Call drz_forecolor(11, 0, QBColor(10))
                Call drz_print(11, 0, mess(543, 0), 0, 0)
            Else
                Call drz_forecolor(11, 0, QBColor(12))
                Call drz_print(11, 0, mess(544, 0), 0, 0)
            End If
        End If

        Call drz_forecolor(11, 0, couleurancienne)
        '5139:
        Call drz_print(11, 0, "", 0, 0)
        '5140:
        Call drz_print(11, 0, mess(545, 0) & Space(1) & VB6.Format(minps, "0.####"), 0, 0)
        '5145:
        Call drz_print(11, 0, mess(546, 0) & Space(1) & VB6.Format((minps + maxps) / 2, "0.####"), 0, 0)
        '5155:
        Call drz_print(11, 0, mess(547, 0) & Space(1) & VB6.Format(maxps, "0.####"), 0, 0)
        Call drz_print(11, 0, "", 0, 0)
        '5158:
        If eta <> 0 Then
            ' Prints the intercept's t ratio t2 / eta. In the example, 0.667 / 0.624 ≈ 1.07.
            Call drz_print(11, 0, mess(548, 0) & Space(1) & VB6.Format(t2 / eta, "0.####"), 0, 0)
        Else
            Call drz_print(11, 0, mess(549, 0), 0, 0)
        End If
        '5160:
        Call drz_print(11, 0, mess(550, 0) & Space(1) & CStr(tn), 0, 0)
        Call drz_print(11, 0, "", 0, 0)
        Call drz_print(11, 0, mess(551, 0), 0, 0)
        Call drz_print(11, 0, mess(552, 0), 0, 0)
        Call drz_print(11, 0, "", 0, 0)
        Call drz_forecolor(11, 0, QBColor(12))
        ' Same test as for the slope, applied to |t2 / eta| against tn. A zero eta gets its own
        ' message to avoid dividing by zero.
        If eta = 0 Then
            Call drz_print(11, 0, mess(553, 0), 0, 0)
        Else
            If Math.Abs(t2 / eta) > tn Then
                Call drz_forecolor(11, 0, QBColor(10))
                Call drz_print(11, 0, mess(554, 0), 0, 0)
            Else
                Call drz_forecolor(11, 0, QBColor(12))
                Call drz_print(11, 0, mess(555, 0), 0, 0)
            End If
        End If
        Call drz_forecolor(11, 0, couleurancienne)
        '5163:
        Call drz_print(11, 0, "", 0, 0)
        '5165:
        Call drz_print(11, 0, mess(556, 0) & Space(1) & VB6.Format(kiinf1, "0.####"), 0, 0)
        '5175:
        Call drz_print(11, 0, mess(557, 0) & Space(1) & VB6.Format(kisup1, "0.####"), 0, 0)
        '5180:
        Feuille1.Hide()
        ' The results stay on screen in a modal window before previsions starts.
        keyp = "ena"
        Call drz_showmodal(1, 0, 0)

        If testkit(2) Then Exit Sub
        Call previsions()
        Exit Sub
L0:     '5500:
        ' Errors 6 (overflow) and 9 (subscript out of range) get their own message. For any other
        ' error, a reply other than 6 ends the program outright.
        If Err.Number = 6 Or Err.Number = 9 Then
            Dim rep As Short = showmess(1, mess(256, 0), 36, mess(37, 0))
            If rep = 6 Then Resume Next
        Else
            Dim rep As Short = showmess(1, mess(257, 0), 36, mess(37, 0))
            If rep = 6 Then Resume Next
            End
        End If
    End Sub
    ''' <summary>
    ''' Interactive forecast menu. Choices 1 and 2 compute predictions and intervals for x values
    ''' typed by the user; choice 3 tests typed (x, y) pairs against the prediction interval. It
    ''' relies on tn, slit and the sums left by interval and calculus.
    ''' </summary>
    Public Sub previsions()

        On Error GoTo L7
        Dim msg, msg2, entree As String
        Dim iindx As Short
        Dim nchoix As Short
L0:     '6000:
        Call drz_cls(11, 0)
        '6001:
        Dim rep As Short = showmess(1, mess(258, 0), 36, mess(259, 0))
        ' A reply of 7 to the opening question leaves without forecasting.
        If rep = 7 Then
            repet = repet + 1
            Exit Sub
        End If
        ' ip counts printed lines: each forecast adds 6 and each checked pair adds 2. Once it
        ' reaches 25, the surface is cleared before each pause.
        Dim ip As Short = 1
L1:     '6010:
        msg = mess(260, 0)
        msg2 = mess(259, 0)
        entree = ""
        Dim numespond As String = dinputbox(msg, msg2, entree, 0, 0)
        If testkit(3) Then Exit Sub
        If numespond = "" Then
            rep = showmess(1, mess(97, 0), 36, mess(99, 0))
            If rep = 6 Then GoTo L1 Else repet = repet + 1 : Exit Sub

        End If

        ' Anything other than 1, 2 or 3: reply 6 falls back to choice 1, otherwise the choice is
        ' asked again.
        If numespond <> "1" And numespond <> "2" And numespond <> "3" Then
            rep = showmess(1, mess(261, 0), 36, mess(98, 0))
            If rep = 6 Then
                nchoix = 1 : GoTo L2
            Else
                GoTo L1
            End If
        End If
        ' The text is converted through CSng first, so an entry such as "2.0" also yields choice
        ' 2.
        nchoix = CShort(CSng(numespond))
L2:     '6040:
        ' Choices 1 and 2 follow exactly the same path.
        If nchoix = 1 Or nchoix = 2 Then
L4:         '6050:
            msg = mess(262, 0)
            msg2 = mess(330, 0)
            entree = ""
            Dim tabn As String = dinputbox(msg, msg2, entree, 0, 0)
            If testkit(3) Then Exit Sub
            If tabn = "" Then
                rep = showmess(1, mess(97, 0), 36, mess(259, 0))
                If rep = 6 Then
                    GoTo L4
                Else
                    GoTo L0
                End If
            End If

            ' The number of values must be an integer from 1 to 32767 per chekinteger. A reply of
            ' 7 abandons and anything else re-asks.
            If chekinteger(tabn, 1, 32767) <> "ok" Then
                rep = showmess(1, mess(337, 0), 36, mess(98, 0))
                If rep = 7 Then
                    repet = repet + 1
                    Exit Sub
                Else
                    GoTo L4
                End If
            End If
            Dim nre As Short = CShort(tabn)
            '6055:
            Dim nreg() As Single
            ' Arrays are sized nre, so index 0 exists but is unused; every loop starts at 1.
            ReDim nreg(nre)
            ReDim preg(nre), mi(nre), ma(nre), ampli(nre), mie(nre), mae(nre)
            '6060:
            For iindx = 1 To nre
L5:             '6070:
                msg = mess(558, 0) & Space(1) & iindx & Space(1) & mess(559, 0)
                msg2 = ""
                entree = ""
                Dim tabv As String = dinputbox(msg, msg2, entree, 0, 0)
                If testkit(3) Then Exit Sub
                If tabv = "" Then
                    rep = showmess(1, mess(97, 0), 36, mess(259, 0))
                    If rep = 6 Then
                        GoTo L5
                    Else
                        GoTo L4
                    End If
                End If
                ' Values failing isi13numerik are re-asked without leaving the loop.
                If isi13numerik(tabv) = False Then
                    rep = showmess(0, mess(97, 0), 32, mess(259, 0))
                    GoTo L5
                End If
                nreg(iindx) = CSng(tabv)
                '6080:
            Next iindx
            '6090:
            For iindx = 1 To nre
L6:             '6100:
                ' Prediction ŷ = a + b·x0. fnpta recomputes the slope from raw sums on each call
                ' and rewrites coefdir. mi/ma use tn·s·√(1 + 1/n + (x0−x̄)²/Sxx), and mie/mae drop
                ' the 1 for the mean response. In the example at x0 = 2, the half-widths are
                ' 0.471·tn and 0.236·tn.
                preg(iindx) = fncstb(sva, svb, ns1, coefdir) + fnpta(sva, svb, ns1, pvavb) * nreg(iindx)
                '6110:
                mi(iindx) = fncstb(sva, svb, ns1, coefdir) + fnpta(sva, svb, ns1, pvavb) * nreg(iindx) - tn * slit * ((1 + 1 / ns1 + ((nreg(iindx) - ((sva / ns1))) ^ 2) / svac2) ^ (0.5))
                '6120:
                ma(iindx) = fncstb(sva, svb, ns1, coefdir) + fnpta(sva, svb, ns1, pvavb) * nreg(iindx) + tn * slit * ((1 + 1 / ns1 + ((nreg(iindx) - ((sva / ns1))) ^ 2) / svac2) ^ (0.5))
                '6125:
                ampli(iindx) = ma(iindx) - mi(iindx)
                '6130:
                mie(iindx) = fncstb(sva, svb, ns1, coefdir) + fnpta(sva, svb, ns1, pvavb) * nreg(iindx) - tn * slit * ((1 / ns1 + ((nreg(iindx) - ((sva / ns1))) ^ 2) / svac2) ^ (0.5))
                '6140:
                mae(iindx) = fncstb(sva, svb, ns1, coefdir) + fnpta(sva, svb, ns1, pvavb) * nreg(iindx) + tn * slit * ((1 / ns1 + ((nreg(iindx) - ((sva / ns1))) ^ 2) / svac2) ^ (0.5))

                '6141:
                Call drz_print(11, 0, mess(560, 0) & Space(1) & nreg(iindx), 0, 0)
                ' Each forecast prints the x value, the prediction, both pairs of bounds and the
                ' width, i.e. the six lines counted in ip.
                Call drz_print(11, 0, mess(561, 0) & Space(1) & VB6.Format(preg(iindx), "0.####"), 0, 0)
                Call drz_print(11, 0, mess(562, 0) & Space(1) & VB6.Format(mi(iindx), "0.####"), 0, 0)
                Call drz_print(11, 0, mess(563, 0) & Space(1) & VB6.Format(ma(iindx), "0.####"), 0, 0)
                Call drz_print(11, 0, mess(564, 0) & Space(1) & VB6.Format(ampli(iindx), "0.####"), 0, 0)
                Call drz_print(11, 0, mess(565, 0) & Space(1) & VB6.Format(mie(iindx), "0.####") & Space(4) & VB6.Format(mae(iindx), "0.####"), 0, 0)
                ip = ip + 6
                ' The modal pause happens in both branches; the only difference is that the
                ' surface is cleared once the page is full.
                If ip < 25 Then
                    keyp = "ena"
                    Call drz_showmodal(1, 0, 0)
                Else
                    Call drz_cls(11, 0)
                    keyp = "ena"
                    Call drz_showmodal(1, 0, 0)
                End If
                If testkit(2) Then Exit Sub
                '6145:
            Next iindx
            '6146:
        End If

        '6150:
        If nchoix = 3 Then
L10:        '6160:
            msg = mess(262, 0)
            msg2 = mess(330, 0)
            entree = ""
            Dim tabn As String = dinputbox(msg, msg2, entree, 0, 0)
            If testkit(3) Then Exit Sub
            If tabn = "" Then
                rep = showmess(1, mess(97, 0), 36, mess(259, 0))
                If rep = 6 Then
                    GoTo L10
                Else
                    GoTo L0
                End If
            End If

            If chekinteger(tabn, 1, 32767) <> "ok" Then
                rep = showmess(1, mess(337, 0), 36, mess(98, 0))
                If rep = 7 Then
                    repet = repet + 1
                    Exit Sub
                Else
                    GoTo L10
                End If
            End If
            Dim nre As Short = CShort(tabn)
            ' Column 1 of vv holds x and column 2 the observed y. A pair is reported outside when
            ' y lies strictly below mi or above ma, where those are ŷ ± tn·s·√(1 + 1/n +
            ' (x−x̄)²/Sxx). In the example, (2, 4) is inside because |4 − 3.667| ≤ 0.471·tn
            ' whenever tn ≥ 0.71.
            ReDim vv(nre, 2), preg(nre), mi(nre), ma(nre)
            '6170:
            For iindx = 1 To nre
L11:            '6180:
                msg = mess(558, 0) & Space(1) & iindx & Space(1) & mess(566, 0)
                msg2 = mess(330, 0)
                entree = ""
                Dim tabv As String = dinputbox(msg, msg2, entree, 0, 0)
                If testkit(3) Then Exit Sub
                If tabv = "" Then
                    rep = showmess(1, mess(97, 0), 36, mess(259, 0))
                    If rep = 6 Then
                        GoTo L11
                    Else
                        GoTo L10
                    End If
                End If

                ' Accepts any value within the Single range; anything else is re-asked or, on
                ' reply 7, abandons.
                If cheksingle(tabv, -3.402823E+38, 3.402823E+38) <> "ok" Then
                    rep = showmess(1, mess(337, 0), 36, mess(98, 0))
                    If rep = 7 Then
                        repet = repet + 1
                        Exit Sub
                    Else
                        GoTo L11
                    End If
                End If
                ' Stored as Single, so the x value is rounded to single precision before the
                ' interval test.
                vv(iindx, 1) = CSng(tabv)

                Dim tabve As String
L9:             '6185:
                msg = mess(558, 0) & Space(1) & iindx & Space(1) & mess(567, 0)
                msg2 = mess(330, 0)
                entree = ""
                tabve = dinputbox(msg, msg2, entree, 0, 0)
                If testkit(3) Then Exit Sub
                If tabve = "" Then
                    rep = showmess(1, mess(97, 0), 36, mess(259, 0))
                    If rep = 6 Then
                        GoTo L9
                    Else
                        GoTo L10
                    End If
                End If
                If cheksingle(tabve, -3.402823E+38, 3.402823E+38) <> "ok" Then
                    rep = showmess(1, mess(337, 0), 36, mess(98, 0))
                    If rep = 7 Then
                        repet = repet + 1
                        Exit Sub
                    Else
                        GoTo L9
                    End If
                End If
                ' An empty y entry re-asks on reply 6, or restarts the count prompt at L10 on any
                ' other reply.
                vv(iindx, 2) = CSng(tabve)
                '6190:
            Next iindx
            '6200:
            For iindx = 1 To nre
                '6210:
                preg(iindx) = fncstb(sva, svb, ns1, coefdir) + fnpta(sva, svb, ns1, pvavb) * vv(iindx, 1)
                '6220:
                mi(iindx) = fncstb(sva, svb, ns1, coefdir) + fnpta(sva, svb, ns1, pvavb) * vv(iindx, 1) - tn * slit * ((1 + 1 / ns1 + ((vv(iindx, 1) - (sva / ns1)) ^ 2) / svac2) ^ (0.5))
                '6230:
                ma(iindx) = fncstb(sva, svb, ns1, coefdir) + fnpta(sva, svb, ns1, pvavb) * vv(iindx, 1) + tn * slit * ((1 + 1 / ns1 + ((vv(iindx, 1) - (sva / ns1)) ^ 2) / svac2) ^ (0.5))

                '6270:
                If vv(iindx, 2) < mi(iindx) Or vv(iindx, 2) > ma(iindx) Then
                    '6280:
                    Call drz_print(11, 0, mess(568, 0) & Space(1) & vv(iindx, 1) & Space(3) & vv(iindx, 2) & Space(1) & mess(569, 0), 0, 0)
                    '6290:
                Else
                    '6300:
                    Call drz_print(11, 0, mess(568, 0) & Space(1) & vv(iindx, 1) & Space(3) & vv(iindx, 2) & Space(1) & mess(570, 0), 0, 0)
                    '6310:
                End If
                ' Each checked pair takes one printed line, plus the spacing counted here.
                ip = ip + 2
                If ip < 25 Then
                    keyp = "ena"
                    Call drz_showmodal(1, 0, 0)
                Else
                    Call drz_cls(11, 0)
                    keyp = "ena"
                    Call drz_showmodal(1, 0, 0)
                End If
                If testkit(2) Then Exit Sub
                '6320:
            Next iindx
            '6321:
        Else
            '6325:
        End If
        ' A reply of 6 returns to the choice prompt at L1, so several forecast rounds can follow
        ' one another.
        rep = showmess(1, mess(263, 0), 36, mess(259, 0))
        If rep = 6 Then
            GoTo L1
        End If
        '6330:
        rep = showmess(0, mess(264, 0), 64, "information")
        repet = repet + 1
        ' Error trapping is switched off before the normal exit, so a later error is not routed to
        ' L7.
        On Error GoTo 0
        Exit Sub
' Error handler: a reply of 6 resumes at the next statement; any other reply flags varquit and
' calls sortie.
L7:     '6350:
        Call errorplus()
        rep = showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0))
        If rep = 6 Then '6360:
            Resume Next
        End If
        Resume L8
L8:     '6370:
        varquit = "O"
        Call sortie()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Entry point. Loads the series, computes and plots each fit, then calls interval. Series come
    ''' either from data channels 1–3 (origin "grille", or the user opens a file) or from keyboard
    ''' entry of ns1 points with two variables each.
    ''' </summary>
    Public Sub regression()
        Dim pcAcco, msg, msg2, entree, msg3 As String
        Dim m, n, s As Integer
        Dim k As Short
        Dim ap, ax, ay, ax3, ay3 As Single
        '10:
        modulo = "regression"
        ' "statistic0" makes tabstat skip the Fisher file; only "statistic2", "statistic3" and
        ' "tabstatwi" read it.
        short3 = "o"
        program = "statistic0"
        Call drz_autoredraw(11, 0, -1)

        Call choofont1(3, 1)
        f1imag2.curtarget = 0
        f1imag2.ivisible(0, 0)
        Feuille1.Commande1.Visible = True
        Feuille1.Commande1.Enabled = True
        VB6.SetDefault(Feuille1.Commande1, True)
        Feuille1.Commande1.Height = (Feuille1.Commande1.Height / 2)
        Feuille1.Commande1.Width = (Feuille1.Commande1.Width / 2)
        '5:
        Dim rep As Short = showmess(0, mess(886, 0), vbOKOnly Or vbInformation, mess(37, 0))
        Dim choix2 As String = ""
        ' With origin "grille" the files are already chosen. Otherwise reply 6 opens a file
        ' through L4 and any other reply goes to keyboard entry at label 2.
        If origin = "grille" Then

            GoTo L1
        Else
            rep = showmess(1, mess(103, 0), 36, mess(506, 0))
            If rep = 6 Then
                choix2 = "o"
            Else
                GoTo 2
            End If
        End If
L4:     '8:
        Call mnufileopen3()
        If testkit(1) Then Exit Sub
L1:     '9:
        Dim rep3 As Short
        ' FreeFile returning 1 means no file number is in use yet, so the three data channels are
        ' opened first. Otherwise they are assumed to be open already.
        If FreeFile() = 1 Then
            rep = popena(0, "111000", 0)
            If testkit(4) Then Exit Sub
        End If
        ' Record 1 of channel 3 holds the series count. Channel 2 has one record per series with
        ' its point count and name, and channel 1 holds the points themselves.
        FileGet(3, fiche3, 1)
        nt1 = fiche3.nbci
        maxpt = 0
        nbc = nt1
        ReDim nop(nt1), nom(nt1)
        For corbi = 1 To nt1
            FileGet(2, fiche2, corbi)
            nop(corbi) = fiche2.nopi
            nom(corbi) = fiche2.nomi
            If nop(corbi) > maxpt Then maxpt = nop(corbi)
        Next corbi
        ' The point store is sized to the largest series, so shorter series leave trailing cells
        ' unused.
        ReDim tableau2(nt1, maxpt, 2)
        ' numpo is a running point index across all series, which calcnumpos1 maps to a record
        ' number on channel 1.
        numpo = 0
        For k = 1 To nt1
            ' A series with fewer than 3 points is skipped, because n − 2 must leave
            ' at least one degree of freedom. Only a lone single series offers to open another
            ' file.
            If nop(k) < 3 Then
                rep = showmess(0, mess(571, 0) & " : " & k & " / " & nt1, 16, mess(98, 0))
                If k = nt1 And nt1 = 1 Then
                    rep = showmess(1, mess(572, 0), 36, mess(573, 0))
                    If rep = 6 Then
                        GoTo L4
                    Else
                        repet = repet + 1
                        Exit Sub
                    End If
                End If
                ' A skipped series still advances numpo by its point count, so the records of the
                ' following series stay aligned.
                numpo = numpo + nop(k)
                Continue For
            End If
            '9:
            limita = nop(k)
            m = 0
            For s = 1 To nop(k)
                m = m + 1
                If nop(k) > 10000 Then
                    Call ENTRYZ.ifprgri(limita, s, m, k)
                End If
                If testkit(1) Then Exit Sub

                numpo = numpo + 1

                n = calcnumpos1(nbc, numpo)
                FileGet(1, fiche, n)
                tableau2(k, s, 1) = fiche.absc
                tableau2(k, s, 2) = fiche.ordo
            Next s
        Next k
        Call drz_mousepointer(0, 0, 0)
        If Feuille3.Visible Then Call frm_ausladen(3)
        Call pclose(0)
        ' File data is complete; the jump bypasses keyboard entry and goes to the table loading at
        ' label 1.
        GoTo 1
2:      rep = showmess(1, mess(267, 0), 36, mess(37, 0))
        If rep = 7 Then
            repet = repet + 1
            Exit Sub
        End If
        choix2 = "n"
3:      '10:
        pcAcco = mess(574, 0)
        msg = mess(330, 0)
        entree = ""
        Dim rep2 As String = dinputbox(pcAcco, msg, entree, 0, 0)
        If testkit(3) Then Exit Sub
        If rep2 = "" Then
            rep = showmess(1, mess(97, 0), 36, mess(99, 0))
            If rep = 6 Then GoTo 3

            repet = repet + 1
            Exit Sub
        End If
        ' At least 3 points are required so that n − 2 leaves a degree of freedom.
        If chekinteger(rep2, 3, Short.MaxValue) <> "ok" Then
            rep = showmess(1, mess(337, 0), 36, mess(98, 0))
            If rep = 7 Then
                repet = repet + 1
                Exit Sub
            Else
                GoTo 3
            End If
        End If
        ns1 = CShort(rep2)
        '72:
        ReDim tableau(ns1, 2), tabl1(ns1, 8), tably(ns1), tably2(ns1), nop(1), nom(1)
        ' Keyboard data forms a single series whose point count is ns1.
        nop(1) = ns1
        '250:
        For m = 1 To ns1
            '260:
            k = 1
7:          '270:
            ' k is 1 for x and 2 for y. After a valid y the jump to 9 moves to the next point; an
            ' invalid value re-asks the same variable.
            msg2 = mess(575, 0) & Space(1) & m & Space(1) & "variable" & Space(1) & k
            msg = "entrée des données"
            entree = ""

            rep2 = dinputbox(msg2, msg, entree, 0, 0)
            If testkit(3) Then Exit Sub
            If rep2 = "" Then
                rep = showmess(1, mess(97, 0), 36, mess(99, 0))
                If rep = 6 Then GoTo 7
                repet = repet + 1
                Exit Sub
            End If

            If cheksingle(rep2, -3.402823E+38, 3.402823E+38) <> "ok" Then
                rep = showmess(1, mess(337, 0), 36, mess(98, 0))
                If rep = 7 Then
                    repet = repet + 1
                    Exit Sub
                End If
                GoTo 7
            Else
                tableau(m, k) = CSng(rep2)
                '280:
                k = k + 1
                If k > 2 Then GoTo 9 Else GoTo 7
            End If
9:          '290:
        Next m
        ' Keyboard entry always gives exactly one series.
        nt1 = 1
1:      For corbi = 1 To nt1
            If nop(corbi) <= 1000 Then
                tabstat()
                rep2 = "o"
                Exit For
            End If
            rep2 = "n"
            '12:
        Next
        If rep2 = "n" Then
            rep = showmess(0, mess(785, 0), 64, mess(37, 0))
        End If
        ' stattab "echec" means a table was missing or abandoned. A reply of 6 carries on without
        ' intervals (usetab "n"); any other reply ends the run.
        If stattab = "echec" Then
            msg3 = mess(270, 0)
            rep = showmess(1, msg3, 36, mess(271, 0))
            If rep = 6 Then
                usetab = "n"
                '15:
            Else
                repet = repet + 1
                Call sortie()
                Exit Sub
            End If
        End If
        For corbi = 1 To nt1
            ' Only file-based series are copied from tableau2 into the working arrays; keyboard
            ' data is already in tableau.
            If choix2 = "o" Or origin = "grille" Then
                ns1 = nop(corbi)
                ' Series with fewer than 3 points are skipped, as in the loading loop.
                If ns1 < 3 Then
                    GoTo L7
                End If

                ReDim tableau(ns1, 2), tabl1(ns1, 8), tably(ns1), tably2(ns1)
                limita = nop(corbi)
                m = 0
                For n = 1 To nop(corbi)
                    m = m + 1
                    If nop(corbi) > 10000 Then
                        ENTRYZ.ifprgri(limita, n, m, corbi)
                    End If
                    If testkit(1) Then Exit Sub
                    '20:
                    tableau(n, 1) = tableau2(corbi, n, 1)
                    '25:
                    tableau(n, 2) = tableau2(corbi, n, 2)
                Next n
            End If
            '300:
            Call calculus()
            ' The Else belongs to the inner If. When testkit(1) is true and more series remain,
            ' varquit is cleared and the loop goes to the next series. On the last series, repet
            ' is bumped, sortie is called and the routine leaves.
            If testkit(1) Then If corbi < nt1 Then varquit = "n" : GoTo L7 Else repet = repet + 1 : Call sortie() : Exit Sub

            ' The plotting code gets its own handler, L5. It is armed only after calculus, which
            ' has its own handler.
            On Error GoTo L5
            modulo = "regression"
            '310:
            Call drz_cls(11, 0)
            '320:
            hecr = resov
            ' Plot height and width in drawing units come from the screen resolution values.
            lecr = resoh
            '330:
            '340:
            Dim minx As Double = tableau(1, 1)
            ' minx/maxx track the x extremes, and mim/map their point indices, which later give
            ' the end points of the fitted line.
            Dim maxx As Double = tableau(1, 1)
            ' y1 and y2 become the smallest and largest y, used for vertical scaling.
            y1 = tableau(1, 2)
            y2 = tableau(1, 2)
            Dim mim, map As Integer
            '345:
            mim = 1
            map = 1
            '350:
            Dim ix As Short
            ix = 1
            limita = ns1
            m = 0
            '360:
            For n = 1 To ns1

                m = m + 1
                If ns1 > 10000 Then
                    Call ifprgri(limita, n, m, corbi)
                End If
                If testkit(1) Then Exit Sub

                '370:
                If tableau(n, ix) < minx Then
                    minx = tableau(n, ix)
                    mim = n
                End If
                '380:
                If tableau(n, ix) > maxx Then
                    maxx = tableau(n, ix)
                    map = n
                End If
                '390:
            Next n
            '400:
            For n = 1 To ns1
                '420:
                If tableau(n, 2) <= y1 Then
                    y1 = tableau(n, 2)
                End If
                '430:
                If tableau(n, 2) >= y2 Then
                    y2 = tableau(n, 2)
                End If
                '445:
            Next n

            Dim radical, minx2 As Double
            ' When all x are far from zero compared with their spread, radical is half the range
            ' and the axis is offset so the data fill the width. Example: x from 100 to 110 gives
            ' radical 5, minx2 = 95 and ex = (lecr − 100) / 15. And binds tighter than Or here.
            If minx > 0 And Math.Abs(minx) > Math.Abs(maxx - minx) Or maxx < 0 And Math.Abs(maxx) > Math.Abs(maxx - minx) And maxx - minx <> 0 Then
                radical = (maxx - minx) / 2
            Else
                radical = 0
            End If

            ' Without an offset, x is scaled from zero, dividing the width by maxx for
            ' non-negative data or by |minx| for non-positive data.
            If radical = 0 Then
                '450:
                If minx >= 0 Then ex = (lecr - 40) / (maxx - 0)
                '452:
                If maxx <= 0 Then
                    ex = (lecr - 40) / Math.Abs(minx)
                End If
                minx2 = 0
            Else
                '455:
                If minx >= 0 Then
                    ' Offset positive data: x = minx plots at ap + radical·ex, leaving half the
                    ' range as margin on the left.
                    ex = (lecr - 100) / (maxx - minx + radical)
                    minx2 = minx - radical
                End If
                '460:
                If maxx <= 0 Then
                    ' Offset negative data: with x from −110 to −100, minx2 = −95, so points lie
                    ' 5·ex to 15·ex to the left of the axis at lecr − 30.
                    ex = (lecr - 100) / (maxx - minx + radical)
                    minx2 = maxx + radical
                End If
            End If
            '470:
            If minx < 0 And maxx > 0 Then
                ' Mixed-sign x is scaled over |minx| + |maxx| so both sides fit.
                ex = (lecr - 100) * 1 / (Math.Abs(minx) + Math.Abs(maxx))
            End If
            '480:
            If y1 >= 0 Then
                ' Vertical scale follows the same three sign cases over y1 and y2, without any
                ' offset.
                ey = (hecr - 200) / y2
            End If
            '490:
            If y2 <= 0 Then
                ey = (hecr - 200) / Math.Abs(y1)
            End If
            '500:
            If y1 < 0 And y2 > 0 Then
                ey = (hecr - 200) * 1 / (Math.Abs(y1) + Math.Abs(y2))
            End If
            '580:

            '590:
            Call drz_cls(11, 0)
            Call scalemodef(3)
            Call drz_drawwidth(11, 0, 1)

            Call scaleheightef(resov + 20)
            Call scalewidthef(resoh + 25)
            '600:
            If minx >= 0 Then
                ' The y axis is at 15 for non-negative x and at lecr − 30 for non-positive x. For
                ' mixed signs it sits at the proportional position; with x from −5 to 15, that is
                ' lecr / 4 + 15. ap keeps this origin for the point conversion.
                Call drz_line(11, 0, 15, 1, 15, hecr, 0, 0, 0, "")
                ap = 15
            End If
            '610:
            If maxx <= 0 Then
                Call drz_line(11, 0, lecr - 30, 1, lecr - 30, hecr, 0, 0, 0, "")
                ap = lecr - 30
            End If
            '620:
            If minx < 0 And maxx > 0 Then
                '630:
                Call drz_line(11, 0, lecr * 1 / ((Math.Abs(minx) + Math.Abs(maxx)) / (Math.Abs(minx))) + 15, 1, lecr * 1 / ((Math.Abs(minx) + Math.Abs(maxx)) / (Math.Abs(minx))) + 15, hecr, 0, 0, 0, "")
                '640:
                ap = lecr * 1 / ((Math.Abs(minx) + Math.Abs(maxx)) / (Math.Abs(minx))) + 15
                '650:
            Else
                '660:
            End If
            '670:

            '680:
            If y1 >= 0 Then
                ' The x axis (pve) is at hecr − 100 for non-negative y, at 15 for non-positive y,
                ' or proportionally between them. Screen y grows downward, hence pve − y·ey.
                Call drz_line(11, 0, 1, hecr - 100, lecr - 25, hecr - 100, 0, 0, 0, "")
                pve = hecr - 100
            End If
            '690:
            If y2 <= 0 Then
                Call drz_line(11, 0, 1, 15, lecr - 25, 15, 0, 0, 0, "")
                pve = 15
            End If
            '700:
            If y1 < 0 And y2 > 0 Then
                '710:
                Call drz_line(11, 0, 1, hecr - 100 - (hecr - 100) * 1 / ((Math.Abs(y1) + Math.Abs(y2)) / (Math.Abs(y1))), lecr - 25, hecr - 100 - (hecr - 100) * 1 / ((Math.Abs(y1) + Math.Abs(y2)) / (Math.Abs(y1))), 0, 0, 0, "")
                '720:
                pve = hecr - 100 - (hecr - 100) * 1 / ((Math.Abs(y1) + Math.Abs(y2)) / (Math.Abs(y1)))
                '730:
            Else
                '740:
            End If
            '1500:

            '1501:
            Call drz_drawwidth(11, 0, 3)
            ' The current colour is saved so labels can be drawn in grey and the colour restored
            ' after each one.
            Dim couleur1 As Integer = drs_forecolor(11, 0)
            Dim abscxmin As Single = 16
            Dim ok As String = "n"
            ' Row for the point labels along the bottom; abscxlos gives the row used later for the
            ' coefficients.
            Dim yoohx As Single = resov - wxi(0, 4, 3, "")
            Dim yohx As Single = hecr - 80
            Dim abscxlos As Single = resov - wxi(0, 3, 3, "")
            '1550:
            For m = 1 To ns1
                '1560:
                ax = ap + ((tableau(m, 1) - minx2) * ex)
                '1570:
                ay = pve - (tableau(m, 2) * ey)
                '1600:
                Call drz_pset(11, 0, ax, ay, m, ns1, QBColor(4))
                Call drz_forecolor(11, 0, &HC0C0C0)

                ' Labels "x,y -" are written side by side while the estimated width still fits.
                ' Once it does not, ok becomes "o" and every remaining point prints "..." instead.
                If abscxmin <= resoh - ((Len(tableau(m, 1)) + Len(tableau(m, 2))) * 8 + 24) And ok <> "o" Then
                    Call drz_currentx(11, 0, abscxmin, 0, 0)
                    Call drz_currenty(11, 0, yoohx, 0, 0)
                    Call drz_print(11, 0, VB6.Format(tableau(m, 1), "#####0") & "," & VB6.Format(tableau(m, 2), "#####0") & " -" & Space(1), 1, 0)
                Else
                    Call drz_currentx(11, 0, 16 + abscxmin, 0, 0)
                    Call drz_currenty(11, 0, yoohx, 0, 0)
                    Call drz_print(11, 0, "...", 0, 0)
                    ok = "o"
                End If

                Call drz_forecolor(11, 0, couleur1)
                ' The next label starts 12 units after where the previous print left the cursor.
                abscxmin = drs_currentx(11, 0) + 12
                '1615:
            Next m
            Call drz_currentx(11, 0, 200, 0, 0)
            Call drz_currenty(11, 0, hecr - 80, 0, 0)
            Call drz_print(11, 0, mess(576, 0), 0, 0)
            Call drz_currentx(11, 0, 450, 0, 0)
            Call drz_currenty(11, 0, hecr - 80, 0, 0)
            Call drz_print(11, 0, "(" & mess(577, 0) & corbi & "/" & nbc & Space(2) & nom(corbi) & ")", 0, 0)
            ' The command button sits 35 units above the bottom when there is that much room below
            ' the x axis; otherwise it goes just above the axis.
            If drs_scaleheight(1, 0) - pve > 35 Then
                Feuille1.Commande1.Top = (drs_scaleheight(1, 0) - (35 + Feuille1.Commande1.Height))
            Else
                Feuille1.Commande1.Top = (pve - (Feuille1.Commande1.Height + 5))
            End If
            ' The button is placed at 80% of the screen width.
            Feuille1.Commande1.Left = (resoh * 0.8)

            If Feuille3.Visible Then Call frm_ausladen(3)

            Call drz_mousepointer(0, 0, 0)
            Feuille1.Hide()
            keyp = "ena"
            Call drz_showmodal(1, 0, 0)
            If testkit(2) Then Exit Sub
            '3700:
            If coefdiralt <> "n/a" Then
                ' The second plot (fitted line) is drawn only when a slope exists.
                Call drz_cls(11, 0)
                Call scalemodef(3)
                Call drz_drawwidth(11, 0, 1)
                Call scaleheightef(resov + 20)
                Call scalewidthef(resoh + 25)
                abscxmin = 16
                ok = "n"
                Dim ar As Double, ar2 As Double, minpveb As Double, minpve As Double
                Dim fmin, fmax, radicali, radicali2 As Double
                '3820:
                For m = 1 To ns1
                    ' On the first point, the vertical range is widened to include the fitted
                    ' values at minx and maxx, and ey, pve and both axes are redrawn. Example:
                    ' data y 2..5 with fits 2.167 and 5.167 give a range of 2..5.167.
                    If m = 1 Then
                        '3880:
                        fmin = fncourbe(minx, coefdir, cst)
                        '3890:
                        fmax = fncourbe(maxx, coefdir, cst)
                        If fmin <= y1 Then
                            radicali = fmin
                        Else
                            radicali = y1
                        End If
                        If fmax >= y2 Then
                            radicali2 = fmax
                        Else
                            radicali2 = y2
                        End If
                        If radicali >= 0 Then ey = (hecr - 200) / radicali2
                        If radicali2 <= 0 Then
                            ey = (hecr - 200) / Math.Abs(radicali)
                        End If
                        If radicali < 0 And radicali2 > 0 Then
                            ey = (hecr - 200) * 1 / (Math.Abs(radicali) + Math.Abs(radicali2))
                        End If
                        If radicali >= 0 Then
                            Call drz_line(11, 0, 1, hecr - 100, lecr - 25, hecr - 100, 0, 0, 0, "")
                            pve = hecr - 100
                        End If
                        If radicali2 <= 0 Then
                            Call drz_line(11, 0, 1, 15, lecr - 25, 15, 0, 0, 0, "")
                            pve = 15
                        End If
                        If radicali < 0 And radicali2 > 0 Then
                            Call drz_line(11, 0, 1, hecr - 100 - (hecr - 100) * 1 / ((Math.Abs(radicali) + Math.Abs(radicali2)) / (Math.Abs(radicali))), lecr - 25, hecr - 100 - (hecr - 100) * 1 / ((Math.Abs(radicali) + Math.Abs(radicali2)) / (Math.Abs(radicali))), 0, 0, 0, "")
                            pve = hecr - 100 - (hecr - 100) * 1 / ((Math.Abs(radicali) + Math.Abs(radicali2)) / (Math.Abs(radicali)))
                        Else
                        End If
                        If minx >= 0 Then
                            Call drz_line(11, 0, 15, 1, 15, hecr, 0, 0, 0, "")
                            ap = 15
                        End If
                        If maxx <= 0 Then
                            Call drz_line(11, 0, lecr - 30, 1, lecr - 30, hecr, 0, 0, 0, "")
                            ap = lecr - 30
                        End If
                        If minx < 0 And maxx > 0 Then
                            '3870:
                            Call drz_line(11, 0, lecr * 1 / ((Math.Abs(minx) + Math.Abs(maxx)) / (Math.Abs(minx))) + 15, 1, lecr * 1 / ((Math.Abs(minx) + Math.Abs(maxx)) / (Math.Abs(minx))) + 15, hecr, 0, 0, 0, "")
                            ap = lecr * 1 / ((Math.Abs(minx) + Math.Abs(maxx)) / (Math.Abs(minx))) + 15
                        Else

                        End If
                        ' End points of the fitted line, at the points with the smallest and
                        ' largest x. The line between them is drawn once after the loop.
                        ar = ap + ((tableau(mim, 1) - minx2) * ex)
                        ar2 = ap + ((tableau(map, 1) - minx2) * ex)
                        minpveb = pve - (fmin * ey)
                        minpve = pve - (fmax * ey)
                    End If
                    Call drz_forecolor(11, 0, &HC0C0C0)
                    If abscxmin <= resoh - ((Len(tableau(m, 1)) + Len(tableau(m, 2))) * 8 + 24) And ok <> "o" Then
                        Call drz_currentx(11, 0, abscxmin, 0, 0)
                        '3900:
                        Call drz_currenty(11, 0, yoohx, 0, 0)
                        Call drz_print(11, 0, VB6.Format(tableau(m, 1), "#####0") & "," & VB6.Format(tableau(m, 2), "#####0") & " -" & Space(1), 1, 0)
                    Else
                        Call drz_currentx(11, 0, 16 + abscxmin, 0, 0)
                        Call drz_currenty(11, 0, yoohx, 0, 0)
                        Call drz_print(11, 0, "...", 0, 0)
                        ok = "o"
                    End If
                    Call drz_forecolor(11, 0, couleur1)
                    abscxmin = drs_currentx(11, 0) + 12
                    '3916:
                    ax3 = ap + ((tableau(m, 1) - minx2) * ex)
                    '3918:
                    ay3 = pve - (tably(m) * ey)
                    ' Each fitted point (tably) is drawn thin in the saved colour and each
                    ' observed point thick in QBColor(4), so the residuals show as gaps.
                    ax = ap + ((tableau(m, 1) - minx2) * ex)
                    ay = pve - (tableau(m, 2) * ey)
                    '3920:
                    Call drz_pset(11, 0, ax3, ay3, m, ns1, couleur1)
                    Call drz_drawwidth(11, 0, 3)
                    Call drz_pset(11, 0, ax, ay, m, ns1, QBColor(4))
                    '3940:
                    Call drz_drawwidth(11, 0, 1)
                    '3950:
                Next m
                '3960:
                Call drz_line(11, 0, ar, minpveb, ar2, minpve, 0, 0, 0, "")
                Call drz_drawwidth(11, 0, 2)
                Call drz_currentx(11, 0, 200, 0, 0)
                Call drz_currenty(11, 0, yohx, 0, 0)
                Call drz_print(11, 0, mess(576, 0) & Space(1) & mess(774, 0), 0, 0)
                Call drz_currentx(11, 0, 450, 0, 0)
                Call drz_currenty(11, 0, yohx, 0, 0)
                Call drz_print(11, 0, "(" & mess(577, 0) & corbi & "/" & nbc & Space(2) & nom(corbi) & ")", 0, 0)
                Call scalemodef(4)
                Call scalef(0, 0, resoh / 8, resov / 16)
                Call drz_forecolor(11, 0, QBColor(12))
                '3970:
                Call scalemodef(3)
                yoohx = wxi(0, 2, 3, "")
                Call drz_currentx(11, 0, yoohx, 0, 0)
                Call drz_currenty(11, 0, abscxlos, 0, 0)
                ' The slope is recomputed by fnpta from raw sums, and the intercept comes from
                ' fncstb using that coefdir. Both are printed to three decimals.
                If coefdiralt <> "n/a" Then
                    '3980:
                    Call drz_print(11, 0, mess(578, 0) & Space(1) & VB6.Format(fnpta(sva, svb, ns1, pvavb), "0.000"), 0, 0)
                    yoohx = wxi(0, 27, 3, "")
                    Call drz_currentx(11, 0, yoohx, 0, 0)
                    Call drz_currenty(11, 0, abscxlos, 0, 0)

                    '3990:
                    Call drz_print(11, 0, mess(579, 0) & Space(1) & VB6.Format(fncstb(sva, svb, ns1, coefdir), "0.000"), 0, 0)
                    yoohx = wxi(0, 52, 3, "")
                    Call drz_currentx(11, 0, yoohx, 0, 0)
                    Call drz_currenty(11, 0, abscxlos, 0, 0)
                End If
                ' A zero correlation (constant x or y) prints a message instead of the number.
                Dim coefcor863 As Double = fnrco(sva, svb, sva2, svb2, ns1, pvavb)
                If coefcor863 = 0 Then

                    Call drz_print(11, 0, mess(580, 0) & Space(1) & mess(581, 0), 0, 0)
                Else
                    '4000:
                    Call drz_print(11, 0, mess(580, 0) & Space(1) & VB6.Format(coefcor863, "0.#####"), 0, 0)
                End If
                Call scalemodef(3)
                If drs_scaleheight(1, 0) - pve > 35 Then
                    Feuille1.Commande1.Top = (drs_scaleheight(1, 0) - (35 + Feuille1.Commande1.Height))
                Else
                    Feuille1.Commande1.Top = (pve - (Feuille1.Commande1.Height + 5))
                End If
                If Feuille3.Visible Then Call frm_ausladen(3)
                Call drz_mousepointer(0, 0, 0)
                Feuille1.Hide()
                keyp = "ena"
                Call drz_showmodal(1, 0, 0)
                If testkit(2) Then Exit Sub

                Call drz_forecolor(11, 0, couleur1)
                ' Intervals need usable tables: usetab must not be "n", and tabstat must have run
                ' (rep2 "o").
                If usetab <> "n" And rep2 <> "n" Then Call interval()
            End If
            ' When testkit(1) is set and more series remain, a reply of 6 ends the whole run
            ' instead of going on.
            If testkit(1) = True And corbi < nt1 Then
                rep3 = showmess(1, mess(582, 0), 36, "confirmation")
                If rep3 = 6 Then Call sortie() : Exit Sub
            End If
L7:         '4010:
        Next
        ' The scale mode is restored before leaving.
        Call scalemodef(1)

        '4025:
        Call sortie()
        Call frm_ausladen(1)
        Exit Sub

' Plot error handler: a reply of 6 resumes at the next statement; otherwise it flags varquit,
' bumps repet and calls sortie.
L5:     '6500:
        Call errorplus()
        rep = showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0))
        If rep = 6 Then '6510:
            Resume Next

        End If
        Resume L6
L6:     '6530:
        repet = repet + 1
        varquit = "O"
        Call sortie()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Loads the Student (channel 2) and chi-square (channel 3) tables, plus Fisher (channel 1) for
    ''' "statistic2", "statistic3" and "tabstatwi". hl and hm are Static, so loaded row counts carry over to the
    ''' next call and allow the reload to be skipped.
    ''' </summary>
    Public Sub tabstat()
        ' hl is the number of degrees-of-freedom rows loaded into the Student and chi-square
        ' tables, and hm the number of Fisher rows. Both are 0 before the first load.
        Static hl As Short
        Static hm As Short
        Dim rep, rep0, rep2, rep3 As Short
        Dim msg2, msg As String
        Dim entree As String
        Dim msg3 As String = ""
        Dim voustr As String = ""
        Dim bisa As String
        Dim dl1, dl2, dL, dLk, ip As Short
        Dim n, m, i As Integer
        Dim ichoix, stry, strxy, strx, ipr As String
        Dim i5, i6, i4, varpl, inty, intxy, intx As Short
        Dim reelfis, reels As Single
        If Left(program, 9) = "statistic" Then

            ' A reply of 6 keeps the rows already loaded and leaves at once.
            If program <> "statistic2" And hl > 0 Then
                rep = showmess(1, mess(710, 0) & hl & mess(1468, 0), 36, "confirmation")
                If rep = 6 Then Exit Sub
            Else

            End If
            ' Yes keeps the Student and chi-square rows and then asks about Fisher: Yes there exits.
            ' A No reloads the tables below, asking their sizes again.
            If program = "statistic2" And hl > 0 And hm > 0 Then
                rep = showmess(1, mess(710, 0) & hl & mess(1468, 0), 36, "confirmation")
                If rep = 6 Then rep = showmess(1, mess(711, 0) & hm & mess(1468, 0), 36, "confirmation")
                If rep = 6 Then Exit Sub
            End If
        Else
            ' Yes goes straight to the lookup dialog; No reloads the tables below, asking their sizes again.
            If program = "tabstatwi" And hl > 0 And hm > 0 Then
                rep = showmess(1, mess(710, 0) & hl & " ; " & mess(711, 0) & hm & mess(1469, 0), 36, "confirmation")
                If rep <> 7 Then GoTo 300
            End If
        End If
        ' Error trapping starts after the reuse questions. Every open failure goes to L2, which
        ' handles both runtime errors and nonzero popen results.
        rep = showmess(0, mess(709, 0), 32, mess(37, 0))
        On Error GoTo L2

        ' The Fisher table is read only for these three callers; regression's "statistic0" skips
        ' it, leaving dl1 at 0.
        If program = "statistic2" Or program = "statistic3" Or program = "tabstatwi" Then
            '90:
L11:        msg3 = "Fisher"
            ' rep3 records the check label to return to if L2 chooses to retry after a generic
            ' error.
            rep3 = 92
            Dim file951 As String = statpath & fisher95
            ' popen's nonzero result is handled in L2 like an error number.
            rep0 = popen(1, file951, 1, "r", Len(fiche14), 0)
92:         If testkit(4) Then Exit Sub
            If rep0 <> 0 Then
                GoTo L2
            End If

            ' An empty table file: reply 2 (Cancel) closes every channel, marks stattab "echec"
            ' and leaves. Otherwise the empty file is deleted and the user picks the table file in
            ' a dialog, which is opened on the same channel.
            If LOF(1) = 0 Then
                rep = showmess(1, mess(583, 0) & fisher95 & mess(584, 0), vbOKCancel Or vbQuestion, mess(58, 0) & " : FISHER95")
                If rep = 2 Then
                    Call pclose(0)
                    stattab = "echec"
                    Exit Sub
                End If

                Call pclose(1)
                Kill(statpath & fisher95)
                dialoc = "o"
                Dim filt As String = "all files (*.*)|*.*|text files (*.txt)|*.txt|data files (*)|*"
                Call dialog_fileaction(1, 0, "", "", filt, 0, "", "c:\")
                Dim fichier1 As String = restab(1)
                dialoc = "n"
                rep3 = 94
                rep0 = popen(1, fichier1, 1, "r", Len(fiche14), 0)
94:             If testkit(4) Then Exit Sub
                If rep0 <> 0 Then GoTo L2
            End If
            ' LOF / 8 is the record count, so this reads the last record. Its dl1 and dl2 are
            ' taken as the table's extents; dl2 is also the row stride for the reads below.
            FileGet(1, fiche14, LOF(1) / 8)
            dl1 = fiche14.dl1
            dl2 = fiche14.dl2
        End If

100:    msg3 = "Student"
        ' The Student table follows the same open, empty-check and dialog pattern on channel 2.
        rep3 = 102
        Dim file952 As String = statpath & student95
        rep0 = popen(1, file952, 2, "r", Len(fiche15), 0)
102:    If testkit(4) Then Exit Sub
        If rep0 <> 0 Then GoTo L2
        If LOF(2) = 0 Then
            rep = showmess(1, mess(583, 0) & student95 & mess(584, 0), vbOKCancel Or vbQuestion, mess(58, 0) & " : STUDNT95")
            If rep = 2 Then
                Call pclose(0)
                stattab = "echec"
                Exit Sub
            End If

            Call pclose(2)
            Kill(statpath & student95)
            dialoc = "o"
            Dim filt As String = "all files (*.*)|*.*|text files (*.txt)|*.txt|data files (*)|*"
            Call dialog_fileaction(1, 0, "", "", filt, 0, "", CurDir())
            Dim fichier2 As String = restab(1)
            dialoc = "n"
            rep3 = 108
            rep0 = popen(1, fichier2, 2, "r", Len(fiche15), 0)
108:        If testkit(4) Then Exit Sub
            If rep0 <> 0 Then GoTo L2
        End If
        ' Last 6-byte record; its dL is the largest Student degrees of freedom.
        FileGet(2, fiche15, LOF(2) / 6)
        dL = fiche15.dL
110:    msg3 = "Kie2"
        rep3 = 112
        Dim file952a As String = statpath & ki295
        rep0 = popen(1, file952a, 3, "r", Len(fiche16), 0)
112:    If testkit(4) Then Exit Sub
        If rep0 <> 0 Then GoTo L2
        ' The chi-square table repeats the pattern on channel 3, with its own rep3 labels.
        If LOF(3) = 0 Then
            rep = showmess(1, mess(583, 0) & ki295 & mess(584, 0), vbOKCancel Or vbQuestion, mess(58, 0) & " : KI295")
            If rep = 2 Then
                Call pclose(0)
                stattab = "echec"
                Exit Sub
            End If

            Call pclose(3)
            Kill(statpath & ki295)
            dialoc = "o"
            Dim filt As String = "all files (*.*)|*.*|text files (*.txt)|*.txt|data files (*)|*"
            Call dialog_fileaction(1, 0, "", "", filt, 0, "", CurDir())
            Dim fichier3 As String = restab(1)
            dialoc = "n"
            rep3 = 114
            rep0 = popen(1, fichier3, 3, "r", Len(fiche16), 0)
114:        If testkit(4) Then Exit Sub
            If rep0 <> 0 Then GoTo L2
        End If
        ' Last 10-byte record; its dL bounds the chi-square degrees of freedom.
        FileGet(3, fiche16, LOF(3) / 10)
        dLk = fiche16.dL
        '115:
        If dl1 < 1000 Then
            ' The suggested row count is the smallest of dl1, 1000, dL and dLk. Example: dl1 = 30,
            ' dL = 120, dLk = 100 gives 30.
            ip = dl1
        Else
            ip = 1000
        End If
        If dL < ip Then
            ip = dL
        End If
        If dLk < ip Then
            ip = dLk
        End If
        rep = showmess(0, mess(585, 0), 64, mess(37, 0))
L19:    '116:
        msg = mess(586, 0) & ip & " ) ?"
        msg2 = mess(587, 0)
        entree = "100"
        Dim ns As String = dinputbox(msg, msg2, entree, 0, 0)
        ' An empty reply offers retry (reply 1); anything else abandons through sortie5.
        If ns = "" Then
            rep = showmess(1, mess(588, 0), 17, mess(118, 0))
            If rep = 1 Then GoTo L19
            Call sortie5()
            Exit Sub
        End If

        ' The row count must be 1 to 1000; a reply of 7 abandons and anything else re-asks.
        If chekinteger(ns, 1, 1000) <> "ok" Then
            rep = showmess(1, mess(337, 0), 36, mess(98, 0))
            If rep = 7 Then
                Call sortie5()
                Exit Sub

            End If
            GoTo L19
        End If
        hl = CShort(ns)
        ' Only these callers ask for the Fisher row count; statistic3 reads a single Fisher row
        ' per column (hm = 1).
        If program = "statistic2" Or program = "tabstatwi" Then
L20:        '118:
            msg = mess(590, 0) & dl1 & " ) ?"
            msg2 = mess(587, 0)
            entree = "100"
            Dim formm As String = dinputbox(msg, msg2, entree, 0, 0)
            If formm = "" Then
                rep = showmess(1, mess(588, 0), 17, mess(118, 0))
                If rep = 1 Then GoTo L20
                Call sortie5()
                Exit Sub

            End If

            If chekinteger(formm, 1, 1000) <> "ok" Then
                rep = showmess(1, mess(337, 0), 36, mess(98, 0))
                If rep = 7 Then
                    Call sortie5()
                    Exit Sub
                Else
                    GoTo L20
                End If
            End If
            hm = CShort(formm)
        Else

            hm = 1

        End If
        Dim variab As Short = dl2
        ' stuapx column 1 is degrees of freedom and column 2 the value. kieapx uses columns 1–3,
        ' and fisapx is indexed (Fisher row, degrees-of-freedom row).
        ReDim stuapx(hl, 2), kieapx(hl, 3), fisapx(hm, hl)
        Dim xser, yser As Short
        xser = hl
        yser = hm
        '120:
        For n = 1 To xser
            If program = "statistic2" Or program = "statistic3" Or program = "tabstatwi" Then
                For m = 1 To yser
                    ' The Fisher file is read in rows of dl2 records. Example: dl2 = 100, n = 3, m
                    ' = 5 reads record 205 into fisapx(5, 3).
                    i = (n - 1) * variab + m
                    '130:
                    FileGet(1, fiche14, i)
                    fisapx(m, n) = fiche14.valeur

                Next m
            End If

        Next n
        For n = 1 To hl
            '150:
            FileGet(2, fiche15, n)
            ' Student and chi-square records are read straight by row number n, so row n holds
            ' n-th degrees of freedom only if the files are stored in that order.
            stuapx(n, 1) = fiche15.dL
            stuapx(n, 2) = fiche15.valeur
            '160:
            FileGet(3, fiche16, n)
            kieapx(n, 1) = fiche16.dL
            kieapx(n, 2) = fiche16.value1
            kieapx(n, 3) = fiche16.value2
            '180:
        Next n
        '200:
        Call pclose(1)
        ' All three table channels are closed, so the data channels can be reopened with the same
        ' numbers.
        Call pclose(2)
        Call pclose(3)
        ' c:/ of the Windows edition: the working folder.
        ChDir(director)
        ' The dialog's file name is cleared so the next file dialog does not start with the table
        ' file.
        Feuille6.Dialogue1Open.FileName = ""
        If program = "tabstatwi" Then
300:        Call MESSAGIZ.udrzload()
            Texte1 = concatext(1, mess(1460, 1))
            Texte1 = concatext(1, q & mess(1461, 1))
            antwort = "o"
            multilin = "o"
            Call evalutext()
            If testkit(1) Then Exit Sub

            If intermed = "annul" Then
                Call ENTRYZ.sortie3()
                Exit Sub
            End If
            ichoix = UCase(Mid(intermed, 1, 1))
            i5 = InStr(intermed, "(")
            i6 = InStr(intermed, ")")
            i4 = InStr(intermed, ",")
            ' varpl is the minimum gap between the parentheses, 3 for F (room for "a,b") and 1
            ' otherwise; any other letter leaves it 0 and is rejected further down.
            If ichoix = "F" Then varpl = 3
            If ichoix = "S" Or ichoix = "K" Then varpl = 1

            ' Rejected unless both parentheses exist and are far enough apart, and no comma
            ' follows ")". For F the comma must also come after "(". Example: "F(3,10)" gives i5 =
            ' 2, i4 = 4, i6 = 7.
            If i5 > 0 And i6 > 0 And i6 >= i5 + varpl And Not (ichoix = "F" And i4 < i5 Or i4 > i6) Then
            Else
                rep = showmess(1, mess(1463, 0) & ". " & mess(1467, 0), 19, mess(37, 0))
                If rep = 6 Then
                    GoTo 300
                Else
                    Exit Sub
                End If

            End If

            ' The original entry is kept for echoing with the result.
            voustr = intermed
            If ichoix = "F" Then
                ' For "F(3,10)" stry becomes "3" and strxy "10". The first is checked against hm
                ' and the second against hl, so the lookup reads fisapx(3, 10).
                stry = Mid(intermed, i5 + 1, i4 - i5 - 1)
                strxy = Mid(intermed, i4 + 1, i6 - i4 - 1)
                If chekinteger(stry, 1, hm) <> "ok" Then
                    rep = showmess(1, mess(42, 0), 36, mess(98, 0))
                    If rep = 7 Then
                        Exit Sub
                    End If
                    GoTo 300
                End If
                If chekinteger(strxy, 1, hl) <> "ok" Then
                    rep = showmess(1, mess(42, 0), 36, mess(98, 0))
                    If rep = 7 Then
                        Exit Sub
                    End If
                    GoTo 300
                End If
                inty = CShort(stry)
                intxy = CShort(strxy)
                reelfis = fisapx(inty, intxy)
                bisa = Str(reelfis)

            ElseIf ichoix = "S" Then
                strx = Mid(intermed, i5 + 1, i6 - i5 - 1)
                If chekinteger(strx, 1, hl) <> "ok" Then
                    rep = showmess(1, mess(42, 0), 36, mess(98, 0))
                    If rep = 7 Then
                        Exit Sub
                    End If
                    GoTo 300
                End If
                intx = CShort(strx)
                ' S(n) returns the Student value at row n.
                reels = stuapx(intx, 2)
                bisa = Str(reels)

            ElseIf ichoix = "K" Then
                strx = Mid(intermed, i5 + 1, i6 - i5 - 1)
                If chekinteger(strx, 1, hl) <> "ok" Then
                    rep = showmess(1, mess(42, 0), 36, mess(98, 0))
                    If rep = 7 Then
                        Exit Sub
                    End If
                    GoTo 300
                End If
                intx = CShort(strx)
                ' K(n) returns both chi-square values of row n, joined by ";".
                bisa = kieapx(intx, 2) & ";" & kieapx(intx, 3)
            Else
                rep = showmess(1, mess(1462, 0) & ". " & mess(1467, 0), 19, mess(37, 0))
                If rep = 6 Then
                    GoTo 300
                Else
                    Exit Sub
                End If
            End If

            Call MESSAGIZ.udrzload()
            ' The result is shown in blue next to the user's entry, followed by a question about
            ' another lookup.
            Texte1 = concatext(1, mess(1464, 1) & voustr & " : " & infarb(bisa, ColorTranslator.ToOle(Color.Blue), 1))
            Texte1 = concatext(1, q & mess(1465, 1) & q & mess(62, 0))
            antwort = "n"
            multilin = "o"
            Call evalutext()
            If testkit(1) Then Exit Sub

            If intermed = "annul" Then
                Call ENTRYZ.sortie3()
                Exit Sub
            End If

            ' Any answer that noyes does not turn into "N" loops back for another lookup.
            ipr = noyes(intermed, "non")
            If ipr <> "N" Then
                GoTo 300
            Else
                Exit Sub
            End If
        End If
        Exit Sub
' The popen code takes precedence over Err.Number, so a failed open and a runtime error share one
' dispatch.
L2:     '2010:
        Call errorplus()
        If rep0 <> 0 Then
            rep2 = rep0 : rep0 = 0
        Else
            rep2 = Err.Number
        End If
        Select Case rep2
            ' Error 76 (path not found) creates a folder and restarts at the Fisher step.
            Case 76
                ChDir("c:\")
                MkDir("c:\findvaly")
                GoTo L11
            ' Error 52 (bad file name or number) offers abort, retry or ignore for whichever table
            ' was being opened, as recorded in msg3.
            Case 52
                If msg3 = "Fisher" Then
                    rep = showmess(1, mess(724, 0), vbAbortRetryIgnore Or vbQuestion, mess(37, 0))
                    Select Case rep
                        ' Resume is allowed only while a runtime error is active. When the code
                        ' arrived here from a popen result, Err.Number is 0 and a plain GoTo is
                        ' used instead. The same pattern repeats below.
                        Case vbIgnore
                            If program = "statistic2" Then
                                usetab = "n" : Resume 2020
                            Else
                                If Err.Number <> 0 Then Resume 100
                                GoTo 100
                            End If
                        Case vbRetry
                            If Err.Number <> 0 Then Resume L11
                            GoTo L11
                        Case vbAbort
                            End
                    End Select
                ElseIf msg3 = "Student" Then
                    rep = showmess(1, mess(725, 0), vbAbortRetryIgnore Or vbQuestion, mess(37, 0))
                    Select Case rep
                        Case vbIgnore
                            usetab = "n"
                            If Err.Number <> 0 Then Resume 2020
                            GoTo 2020
                        Case vbRetry
                            If Err.Number <> 0 Then Resume 100
                            GoTo 100
                        Case vbAbort
                            End
                    End Select
                ElseIf msg3 = "Kie2" Then
                    rep = showmess(1, mess(726, 0), vbAbortRetryIgnore Or vbQuestion, mess(37, 0))
                    Select Case rep
                        Case vbIgnore
                            usetab = "n"
                            If Err.Number <> 0 Then Resume 2020
                            GoTo 2020
                        Case vbRetry
                            If Err.Number <> 0 Then Resume 110
                            GoTo 110
                        Case vbAbort
                            End
                    End Select
                End If
            ' Other errors: reply 6 resumes after a runtime error, or returns to the label stored
            ' in rep3 after a popen failure. Any other reply leaves through sortie3.
            Case Else
                Dim titi As String = mess(591, 0) & Space(2) & ErrorToString() & mess(592, 0)
                rep = showmess(1, titi, 36, mess(37, 0))
                If rep = 6 Then
                    If Err.Number <> 0 Then Resume Next
                    If rep3 = 92 Then GoTo 92
                    If rep3 = 94 Then GoTo 94
                    If rep3 = 102 Then GoTo 102
                    If rep3 = 108 Then GoTo 108
                    If rep3 = 112 Then GoTo 112
                    If rep3 = 114 Then GoTo 114
                Else
                    ENTRYZ.sortie3()
                    Exit Sub
                End If
        End Select
2020:   On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Abandons table loading: closes every channel and marks stattab "echec", which regression
    ''' checks right after its tabstat call.
    ''' </summary>
    Public Sub sortie5()
        repet = repet + 1
        Call pclose(0)
        stattab = "echec"

    End Sub

    ''' <summary>
    ''' Writes the seri1 record to output channel 10 in sections A to E. The codes in the labels
    ''' refer to the numbered lines printed earlier in the list.
    ''' </summary>
    Public Sub printseri1()
        With seri1
            Call newfprint(10, "A-PRINCIPALES VALEURS STATISTIQUES DE LA SERIE : ")
            Call newfprint(10, "A-1-nombre valeurs : " & .nvalue)
            Call newfprint(10, "A-2-covariance x,y  (c3/a1) : " & .covarxy)
            Call newfprint(10, "A-3-variance des valeurs x (c4/n) : " & .varx)
            Call newfprint(10, "A-4-variance des valeurs y (c5/n) : " & .vary)
            Call newfprint(10, "A-5-écart type des valeurs x  : " & .etx)
            Call newfprint(10, "A-6-écart type des valeurs y : " & .ety)
            Call newfprint(10, "*********************************")
            Call newfprint(10, "*********************************")
            Call newfprint(10, "B-VALEURS BRUTES : ")
            Call newfprint(10, "*********************************")
            Call newfprint(10, "B-1-somme des valeurs x brutes : " & .xsum)
            Call newfprint(10, "B-2-moyenne des valeurs x brutes : " & .xmean)
            Call newfprint(10, "B-3-somme des valeurs y brutes : " & .ysum)
            Call newfprint(10, "B-4-moyenne des valeurs y brutes : " & .ymean)
            Call newfprint(10, "*********************************")
            Call newfprint(10, "C-ECARTS AUX MOYENNES : ")
            Call newfprint(10, "*********************************")
            Call newfprint(10, "C-1-somme des valeurs x centrées  : " & .xesum)
            Call newfprint(10, "C-2-somme des valeurs y centrées  : " & .yesum)
            Call newfprint(10, "C-3-somme des produits des valeurs x,y centrées  : " & .xeyesum)
            Call newfprint(10, "C-4-somme des valeurs x² centrées  : " & .xexesum)
            Call newfprint(10, "C-5-somme des valeurs y² centrées  : " & .yeyesum)
            Call newfprint(10, "*********************************")
            Call newfprint(10, "D-MOINDRES CARRES : ")
            Call newfprint(10, "*********************************")
            Call newfprint(10, "D-2-coefdir droite regression (c3/c4) : " & .lincoef)
            Call newfprint(10, "D-1-cste droite regression (b4-d2*b2) : " & .lincst)
            Call newfprint(10, "D-3-coefficient de corrélation : " & .coefcor)
            Call newfprint(10, "(c3/a1*a5*a6 ou a2/a5*a6 ou d2*a5/a6 ou (d4/d5)^(1/2) ou 1-d6/d5)")
            Call newfprint(10, "D-4-somme des carrés expliqués (c3*d2 ou c3^2/c4) : " & .sce)
            Call newfprint(10, "D-5-somme des carrés totaux (c5) : " & .sct)
            Call newfprint(10, "D-6-somme des carrés résiduels (d5-d4) : " & .scr)
            Call newfprint(10, "*********************************")
            Call newfprint(10, "E-TEST DE SIGNIFICATION : ")
            Call newfprint(10, "*********************************")
            ' A zero table value skips the tests and prints that the data are unavailable.
            If .stud95 <> 0 Then
                Call newfprint(10, "Valeur de la table de Student à 95% : " & .stud95)
                Call newfprint(10, "")
                Call newfprint(10, "t échantillon pour constante signif. <> 0  :" & .t2echant)
                Call newfprint(10, "t échantillon pour coef. dir. signif. <> 0  :" & .t1echant)
                Call newfprint(10, "constante a : ")
                ' The constant is reported as not significant when lincst ± stud95·t2echant
                ' strictly straddles zero; t2echant is used here as the standard error.
                If .lincst - .stud95 * .t2echant < 0 And .lincst + .stud95 * .t2echant > 0 Then
                    Call newfprint(10, "constante a non significative à 95% : " & .lincst)
                Else
                    Call newfprint(10, "constante significative à 95% : " & .lincst)
                End If
                Call newfprint(10, "seuil minimum : " & (.lincst - .stud95 * .t2echant))
                Call newfprint(10, "seuil maximum : " & (.lincst + .stud95 * .t2echant))
                Call newfprint(10, "coefficient directeur b : ")
                ' Same rule for the slope. Example: lincoef 1.5 with stud95·t1echant = 2 gives
                ' −0.5 to 3.5, which straddles zero, so it is reported as not significant.
                If .lincoef - .stud95 * .t1echant < 0 And .lincoef + .stud95 * .t1echant > 0 Then
                    Call newfprint(10, "coefficient directeur b non significatif à 95% : " & .lincoef)
                Else
                    Call newfprint(10, "coefficient directeur significatif à 95% : " & .lincoef)
                End If
                Call newfprint(10, "seuil minimum : " & (.lincoef - .stud95 * .t1echant))
                Call newfprint(10, "seuil maximum : " & (.lincoef + .stud95 * .t1echant))
            Else
                Call newfprint(10, "Données indisponibles")
            End If
        End With
    End Sub

End Module
