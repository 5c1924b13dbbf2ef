' Prints the current data-option label, redraws a stored pixel grid, restores saved vertical and
' polynomial scale values, fits a least-squares line per series, warns on large point counts, and
' derives the horizontal drawing scale from the x range and screen width. All routines share state
' through PRINCIPZ fields rather than parameters, and drregression also uses the REGRESSI sums.
' drregression needs nbc, fil, coord and the filter flags set beforehand; it leaves line endpoints
' in dr, slope texts in progres and a success flag in regress. echellex leaves its scale in ex,
' ex1 and exx(inst).
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module CENTERZ
	
    ''' <summary>
    ''' Prints the selected data option; when modulo begins with "prog3" the print copies cdatp1 and
    ''' cdatp2 are first refreshed from cdat1 and cdat2, so later printing reads the current choice.
    ''' </summary>
    Sub datopt2p()

        'O --> datator[0], first axe = longitude ; (droite)
        'N --> datator[0], first axe = latitude ; (droite)
        'P --> datator[0], first axe = longitude ; (gauche)
        'M --> datator[0], first axe = latitude ; (gauche)

        'O --> dator[1], second axe = longitude ; (droite)
        'N --> dator[1], second axe = latitude ; (droite)
        'P --> dator[1], second axe = longitude ; (gauche)
        'M --> dator[1], second axe = latitude ; (gauche)

        If Left(PRINCIPZ.modulo, 5) = "prog3" Then
            PRINCIPZ.cdatp1 = PRINCIPZ.cdat1
            PRINCIPZ.cdatp2 = PRINCIPZ.cdat2
        End If

        ' Any opdato other than 2 prints two parts, the numeric value of cdatp2 and then the
        ' literal of cdatp1; opdato 2 prints only the literal.
        If PRINCIPZ.opdato <> 2 Then

            'choix CorP mais pas AorB

            printz.prz_print(VB6.Format(PRINCIPZ.cdatp2.numval, "##"), 1)
            printz.prz_print(VB6.Format(bldstr(PRINCIPZ.cdatp1.litval), "@&&&"), 0)
        Else
            'choix AorB mais pas CorP
            printz.prz_print(VB6.Format(bldstr(PRINCIPZ.cdatp1.litval), "&&&"), 0)

        End If
    End Sub
	''' <summary>
	''' Paints the colours held in pixel1 onto plane snst, walking x from indx to onfx and y from
	''' indy to onfy; cy and rcy are the grid column and row.
	''' </summary>
	Sub dmandel(ByRef snst As Short)

        Dim cy As Short
        Dim rcy As Short
        Dim ptx As Single
        Dim pty As Single
        Dim ptx2 As Single
        Dim pty2 As Single

        On Error GoTo error_Renamed

        frpic1(snst)

        cy = 0

        For ptx = PRINCIPZ.indx To PRINCIPZ.onfx Step PRINCIPZ.stepx
            rcy = 0
            ' cy stops at resoh, so extra x steps reuse the last column; with resoh 3 and five x
            ' steps cy runs 1, 2, 3, 3, 3. rcy is clamped to resov the same way and restarts at 0
            ' for each column.
            If cy < PRINCIPZ.resoh Then cy = cy + 1
            For pty = PRINCIPZ.indy To PRINCIPZ.onfy Step PRINCIPZ.stepy
                If rcy < PRINCIPZ.resov Then rcy = rcy + 1
                ptx2 = ptx
                ' With dcor "o", y is scaled by cores/cores1p before plotting; cores 2 and cores1p
                ' 4 put pty 10 at 5.
                If PRINCIPZ.dcor = "o" Then
                    pty2 = (pty * PRINCIPZ.cores / PRINCIPZ.cores1p)
                    ' pixel1's third index is snst - 1, so plane numbers start at 1 while that
                    ' dimension starts at 0.
                    displayz.drz_pset(191, snst, ptx2, pty2, 1, 1, PRINCIPZ.pixel1(cy, rcy, snst - 1))
                Else
                    pty2 = pty
                    displayz.drz_pset(191, snst, ptx2, pty2, 1, 1, PRINCIPZ.pixel1(cy, rcy, snst - 1))
                End If
            Next pty
            ' Events are pumped and the image refreshed after each column, so the picture appears
            ' column by column and the window stays responsive.
            System.Windows.Forms.Application.DoEvents()
            PRINCIPZ.doc(PRINCIPZ.inst).Image1.Refresh()
        Next ptx
        Exit Sub
error_Renamed: 
10550:  errorplus()
        ' Answering Yes resumes at the statement after the one that failed; any other answer
        ' continues at 10570, which counts the repeat, sets varquit to "O" and calls sortie.
        If showmess(1, ErrorToString() & PRINCIPZ.msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = MsgBoxResult.Yes Then
10560:      Resume Next
        End If
        Resume 10570
10570:  PRINCIPZ.repet = PRINCIPZ.repet + 1
        PRINCIPZ.varquit = "O"
        sortie()
    End Sub
	
    ''' <summary>
    ''' Restores the vertical scale fields from their saved copies, including this instance's eyy
    ''' entry and the margin, then clears inipol to "n".
    ''' </summary>
    Sub dnipoly()

        PRINCIPZ.cores = PRINCIPZ.cores1p
        PRINCIPZ.hecr = PRINCIPZ.hecr1
        PRINCIPZ.ey = PRINCIPZ.ey1
        PRINCIPZ.eyy(PRINCIPZ.inst) = PRINCIPZ.ey1
        nmargey = PRINCIPZ.margey
        PRINCIPZ.inipol = "n"

    End Sub
	
    Sub dnipolyp()

        Dim tableau As Short

        ' The x scale is brought back from the height nhpt to the nominal hpt, as nesp2 is.
        tableau = PRINCIPZ.hpt
        ' Worked case: ex2 10, hpt 400 and nhpt 500 give 8. hpt passes through a Short first, so a
        ' fractional hpt is rounded before the ratio.
        PRINCIPZ.ex2 = PRINCIPZ.ex2 * tableau / PRINCIPZ.nhpt
        PRINCIPZ.inipolp = "n"

    End Sub
	
    ''' <summary>
    ''' For each series f from 1 to nbc, fits y = ob*x + ocoeffic over its fil(f) points and stores
    ''' the line at the x extremes in dr(f, end, axis), end 1 = min and 2 = max, axis 1 = x and 2 =
    ''' y, plus a percentage slope text in progres(f).
    ''' </summary>
    Sub drregression()

        Dim i As Integer
        Dim sumx#
        Dim mx2p#
        Dim sumy#
        Dim coeffb1#
        Dim coefapb2p#
        Dim limii As Integer
        On Error GoTo ouch
        PRINCIPZ.modulo = "drregression"
        Dim imindat(PRINCIPZ.nbc) As Double
        Dim imaxdat(PRINCIPZ.nbc) As Double
        Dim imindord(PRINCIPZ.nbc) As Double
        Dim imaxord(PRINCIPZ.nbc) As Double
        Dim coorx(PRINCIPZ.limi, PRINCIPZ.maxpt, 2) As Double
        Dim x2(PRINCIPZ.nbc, PRINCIPZ.limi, PRINCIPZ.maxpt, 2) As Double
        Dim xy(PRINCIPZ.limi, PRINCIPZ.maxpt, 3) As Double
        Dim ocoeffic(PRINCIPZ.nbc) As Double
        Dim ob(PRINCIPZ.nbc) As Double
        Dim idraux(PRINCIPZ.nbc) As String
        Dim auxreprend(PRINCIPZ.nbc) As String
        ' ReDim without Preserve discards earlier endpoints and slope texts before any series is
        ' processed.
        ReDim PRINCIPZ.dr(PRINCIPZ.nbc, 2, 2)
        Dim tga(PRINCIPZ.nbc) As Double
        ReDim PRINCIPZ.progres(PRINCIPZ.nbc)

        REGRESSI.sva = 0
        REGRESSI.svb = 0

        For PRINCIPZ.f = 1 To PRINCIPZ.nbc
            ' Each minimum starts at the global maximum and each maximum at the global minimum, so
            ' the first counted point replaces both.
            imindat(PRINCIPZ.f) = PRINCIPZ.maxdat
            imaxdat(PRINCIPZ.f) = PRINCIPZ.mindat
            imindord(PRINCIPZ.f) = PRINCIPZ.maxord
            imaxord(PRINCIPZ.f) = PRINCIPZ.minord
        Next

68800:
        For PRINCIPZ.f = 1 To PRINCIPZ.nbc
            PRINCIPZ.limi1 = 1 'initialisation
            REGRESSI.sva = 0
            REGRESSI.svb = 0
68900:      limii = PRINCIPZ.fil(PRINCIPZ.f)
            For i = 1 To limii 'on parcourt 1 à nbpoint
                ' Up to 32766 points use block 1 at position i; beyond that modnlg supplies the
                ' block index limi1 from i and ijl.
                If i > 32766 Then
                    PRINCIPZ.limi1 = modnlg(PRINCIPZ.limi1, i, PRINCIPZ.ijl)
                Else
                    PRINCIPZ.ijl = i
                End If
                x2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 1) = PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 1)
                x2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2) = PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2)
                ' Every point enters the sums sva and svb, but when both filterxy flags are "o"
                ' only points whose filterz is 1 widen the x and y range; the fit uses all points
                ' and only the drawn ends follow the filter.
                REGRESSI.sva += x2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 1)
                REGRESSI.svb += x2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2)
                '-------------------
                If PRINCIPZ.filterxy2 = "o" And PRINCIPZ.filterxy1 = "o" Then
                    '-------------------
69100:              If PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 1) < imindat(PRINCIPZ.f) And PRINCIPZ.filterz(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl) = 1 Then imindat(PRINCIPZ.f) = PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 1)
69200:              If PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 1) > imaxdat(PRINCIPZ.f) And PRINCIPZ.filterz(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl) = 1 Then imaxdat(PRINCIPZ.f) = PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 1)
69400:              If PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2) < imindord(PRINCIPZ.f) And PRINCIPZ.filterz(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl) = 1 Then imindord(PRINCIPZ.f) = PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2)
69600:              If PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2) > imaxord(PRINCIPZ.f) And PRINCIPZ.filterz(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl) = 1 Then imaxord(PRINCIPZ.f) = PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2)
                    '-------------------
                Else
69101:              If PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 1) < imindat(PRINCIPZ.f) Then imindat(PRINCIPZ.f) = PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 1)
69201:              If PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 1) > imaxdat(PRINCIPZ.f) Then imaxdat(PRINCIPZ.f) = PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 1)
69401:              If PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2) < imindord(PRINCIPZ.f) Then imindord(PRINCIPZ.f) = PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2)
69601:              If PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2) > imaxord(PRINCIPZ.f) Then imaxord(PRINCIPZ.f) = PRINCIPZ.coord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2)
                End If
69800:
            Next
            ' ---------------------
            ' valeurs centrées
70000:      PRINCIPZ.limi1 = 1
            ' Second pass: each point is centred on the series means, and the products of the
            ' deviations are accumulated for the slope.
            REGRESSI.svac = 0
            sumx = 0
            mx2p = 0
            sumy = 0
            coeffb1 = 0
            coefapb2p = 0
            For i = 1 To PRINCIPZ.fil(PRINCIPZ.f)
                If i > 32766 Then
                    PRINCIPZ.limi1 = modnlg(PRINCIPZ.limi1, i, PRINCIPZ.ijl)
                Else
                    PRINCIPZ.ijl = i
                End If
                ' Example: points (1,2), (2,4), (3,6) give sva 6, svb 12 and fil 3, so the means
                ' are 2 and 4 and the centred points are (-1,-2), (0,0), (1,2).
                coorx(PRINCIPZ.limi1, PRINCIPZ.ijl, 1) = x2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 1) - REGRESSI.sva / PRINCIPZ.fil(PRINCIPZ.f)
                coorx(PRINCIPZ.limi1, PRINCIPZ.ijl, 2) = x2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2) - REGRESSI.svb / PRINCIPZ.fil(PRINCIPZ.f)
                REGRESSI.svac = coorx(PRINCIPZ.limi1, PRINCIPZ.ijl, 1) + REGRESSI.svac
                sumx = coorx(PRINCIPZ.limi1, PRINCIPZ.ijl, 2) + sumx
                '      ---------------------
264000:         xy(PRINCIPZ.limi1, PRINCIPZ.ijl, 1) = coorx(PRINCIPZ.limi1, PRINCIPZ.ijl, 1) * coorx(PRINCIPZ.limi1, PRINCIPZ.ijl, 2)
265000:         xy(PRINCIPZ.limi1, PRINCIPZ.ijl, 2) = coorx(PRINCIPZ.limi1, PRINCIPZ.ijl, 1) * coorx(PRINCIPZ.limi1, PRINCIPZ.ijl, 1)
266000:
269000:         mx2p = xy(PRINCIPZ.limi1, PRINCIPZ.ijl, 1) + mx2p
270000:         sumy = xy(PRINCIPZ.limi1, PRINCIPZ.ijl, 2) + sumy
271000:
            Next i
            ' ---------------------
            If PRINCIPZ.fil(PRINCIPZ.f) > 0 Then
                ' mx2p holds the sum of dx*dy and sumy the sum of dx*dx, despite their names; the
                ' example gives 4 and 2, so the slope below is 2.
                coeffb1 = mx2p
                coefapb2p = sumy
            Else
                ' A series with no points keeps its x extremes at their starting values, gets y 0
                ' at both ends and skips the fit; its progres entry keeps the value left by the
                ' ReDim.
                coeffb1 = 0
                coefapb2p = 0
                PRINCIPZ.dr(PRINCIPZ.f, 1, 1) = imindat(PRINCIPZ.f)
                PRINCIPZ.dr(PRINCIPZ.f, 2, 1) = imaxdat(PRINCIPZ.f)
                PRINCIPZ.dr(PRINCIPZ.f, 1, 2) = 0
                PRINCIPZ.dr(PRINCIPZ.f, 2, 2) = 0
                GoTo BYPASS
            End If
            ' ---------------------
            'pente de regression
            If coefapb2p <> 0 Then
273000:         ob(PRINCIPZ.f) = coeffb1 / coefapb2p
            Else
                ' A zero sum of squared x deviations (every x equal, e.g. one point) shows a
                ' message naming the series, sets the slope to 0 and marks the series "n/a".
                Dim zoptionn As Integer
                zoptionn = 0
                Dim zoptionz As Integer
                zoptionz = 48
                Dim zrep As Short
                zrep = showmess(zoptionn, mess(784, 0) & Space(1) & mess(577, 0) & Space(1) & CStr(PRINCIPZ.f) & "/" & CStr(PRINCIPZ.nbc), zoptionz, mess(37, 0))
                ob(PRINCIPZ.f) = 0
                idraux(PRINCIPZ.f) = "n/a"
            End If
            ' Intercept = (sum y - slope * sum x) / n; for the example (12 - 2*6)/3 = 0.
            If idraux(PRINCIPZ.f) <> "n/a" Then
                ' ---------------------
                'ordonnée à l'origine
274000:         ocoeffic(PRINCIPZ.f) = (REGRESSI.svb - ob(PRINCIPZ.f) * REGRESSI.sva) / PRINCIPZ.fil(PRINCIPZ.f)
            Else
                ocoeffic(PRINCIPZ.f) = 0
                auxreprend(PRINCIPZ.f) = "n/a"
            End If
            ' ---------------------
            ' coordinates of corner:
            PRINCIPZ.dr(PRINCIPZ.f, 1, 1) = imindat(PRINCIPZ.f)
            '    if n <> n/a :y(xmin)
            If idraux(PRINCIPZ.f) <> "n/a" Then
                ' The ends of the drawn line sit at the smallest and largest counted x; an "n/a"
                ' series instead gets y equal to x at both ends.
                PRINCIPZ.dr(PRINCIPZ.f, 1, 2) = imindat(PRINCIPZ.f) * ob(PRINCIPZ.f) + ocoeffic(PRINCIPZ.f)
            Else
                PRINCIPZ.dr(PRINCIPZ.f, 1, 2) = imindat(PRINCIPZ.f)
            End If
            PRINCIPZ.dr(PRINCIPZ.f, 2, 1) = imaxdat(PRINCIPZ.f)
            If idraux(PRINCIPZ.f) <> "n/a" Then
                PRINCIPZ.dr(PRINCIPZ.f, 2, 2) = imaxdat(PRINCIPZ.f) * ob(PRINCIPZ.f) + ocoeffic(PRINCIPZ.f)
            Else
                PRINCIPZ.dr(PRINCIPZ.f, 2, 2) = imaxdat(PRINCIPZ.f)
            End If
            ' calculation of % progress shown on the screen
            If eqiva(PRINCIPZ.qdat, "o") Then
                ' When eqiva matches qdat with "o", the rate is the relative change from the first
                ' end, scaled by 365 over the x span: y 100 to 110 across an x span of 730 gives
                ' 0.05, shown as "+5.00%". A zero start value or a zero span shows "n/d".
                If PRINCIPZ.dr(PRINCIPZ.f, 1, 2) <> 0 And PRINCIPZ.dr(PRINCIPZ.f, 2, 1) - PRINCIPZ.dr(PRINCIPZ.f, 1, 1) <> 0 Then
                    tga(PRINCIPZ.f) = ((PRINCIPZ.dr(PRINCIPZ.f, 2, 2) - PRINCIPZ.dr(PRINCIPZ.f, 1, 2)) / (PRINCIPZ.dr(PRINCIPZ.f, 1, 2))) * 365 / (PRINCIPZ.dr(PRINCIPZ.f, 2, 1) - PRINCIPZ.dr(PRINCIPZ.f, 1, 1))
                    If tga(PRINCIPZ.f) > 0 Then
                        PRINCIPZ.progres(PRINCIPZ.f) = "+" & VB6.Format(tga(PRINCIPZ.f) * 100, "0.00") & "%"
                    Else
                        PRINCIPZ.progres(PRINCIPZ.f) = VB6.Format(tga(PRINCIPZ.f) * 100, "0.00") & "%"
                    End If
                Else
                    PRINCIPZ.progres(PRINCIPZ.f) = "n/d"
                End If
            Else
                ' Otherwise the plain slope times 100 is shown: y rising 3 across an x span of 2
                ' gives "+150.00%". A slope of exactly 0 gets no sign.
                If PRINCIPZ.dr(PRINCIPZ.f, 2, 1) - PRINCIPZ.dr(PRINCIPZ.f, 1, 1) <> 0 Then
                    tga(PRINCIPZ.f) = (PRINCIPZ.dr(PRINCIPZ.f, 2, 2) - PRINCIPZ.dr(PRINCIPZ.f, 1, 2)) / (PRINCIPZ.dr(PRINCIPZ.f, 2, 1) - PRINCIPZ.dr(PRINCIPZ.f, 1, 1))
                    If tga(PRINCIPZ.f) > 0 Then
                        PRINCIPZ.progres(PRINCIPZ.f) = "+" & VB6.Format(tga(PRINCIPZ.f) * 100, "0.00") & "%"
                    Else
                        PRINCIPZ.progres(PRINCIPZ.f) = VB6.Format(tga(PRINCIPZ.f) * 100, "0.00") & "%"
                    End If
                Else
                    PRINCIPZ.progres(PRINCIPZ.f) = "n/d"
                End If
            End If
BYPASS: 
290000:
            ' ---------------------
        Next
        ' Reached only after every series has finished without an error; the handler below sets
        ' regress to 0 instead.
        PRINCIPZ.regress = 1
        Exit Sub
ouch: 
300000: errorplus()
        Dim errprg As String
        errprg = ErrorToString() & " ; " & mess(114, 0) & PRINCIPZ.msgplus & ". " & mess(835, 0)
        Dim rep As Short
        rep = showmess(0, errprg, 16, mess(11, 0))
        PRINCIPZ.regress = 0
        ' Resuming at the label after showing the error clears the error state and leaves the
        ' routine.
        Resume 300001
300001:
    End Sub
	
    ''' <summary>
    ''' When sumpt exceeds 2000, messagei is called with ipz, which is the code of "A" if langue is
    ''' "A" and 0 otherwise.
    ''' </summary>
    Sub dwart(ByRef sumpt As Integer)

        Dim ipz As Short
        Dim rep As Integer

        If PRINCIPZ.langue = "A" Then
            ipz = Asc("A")
        Else
            ipz = 0
        End If
        If sumpt > 2000 Then rep = messagei(ipz, 0, 0, 0, PRINCIPZ.hd1)

    End Sub
	
    ''' <summary>
    ''' Computes the horizontal scale ex, in screen units per data unit, from the width lecr and the
    ''' range x1..x2, in three cases: range at or above 0, at or below 0, or across 0. When x1 and
    ''' x2 are both 0 the first two cases both run, and the second one's result is kept.
    ''' </summary>
    Sub echellex(ByRef posh As Single)

        Dim incovisu As Short
        Dim c As Single
        Dim newx As Short

        PRINCIPZ.infoprogresf = "calcul échelles"
        PRINCIPZ.infoprogresa = "scales reckoning"

        ' A vertical histogram reserves dicval width per series: dicval 10 and nbc 3 reserve 30.
        ' Both branches of the nbc test give the same value. A dpixtab of "O" removes this
        ' reserve.
        If PRINCIPZ.histo = "O" And PRINCIPZ.hstori = "histvert" Then
            Dim testx As Short
            If PRINCIPZ.nbc > 1 Then
                testx = PRINCIPZ.nbc
            Else
                testx = PRINCIPZ.nbc
            End If
            incovisu = PRINCIPZ.dicval * testx
        Else
            incovisu = PRINCIPZ.dicval
        End If

        If PRINCIPZ.dpixtab = "O" Then incovisu = 0

        ' delta shifts the origin to x1 (chvarx0 "O") or to -delma, unless chvarx is not "O" in
        ' either case. Example: x1 100, x2 500, delta -100 give a span of 400; without axes, lecr
        ' 800 and marcof 0.9 give ex = 720/400 = 1.8.
        If PRINCIPZ.x1 >= 0 Then
            If PRINCIPZ.chvarx0 = "O" Then
                PRINCIPZ.delta = -PRINCIPZ.x1
            Else
                PRINCIPZ.delta = -PRINCIPZ.delma
            End If
            If UCase(PRINCIPZ.chvarx) <> "O" Then PRINCIPZ.delta = 0
            If PRINCIPZ.x2 + PRINCIPZ.delta <> 0 Then
                If PRINCIPZ.showax = "O" Then
                    If PRINCIPZ.dpixtab = "O" Then
                        If posh = 0 Then
                            ' With axes shown, the label margin (sigxy + 4.5) * screenv2 and the
                            ' histogram reserve are taken from the width first; with dpixtab "O",
                            ' a non-zero posh replaces that margin, giving (lecr - posh) / span.
                            PRINCIPZ.ex = (PRINCIPZ.lecr - ((PRINCIPZ.sigxy + 4.5) * PRINCIPZ.screenv2) - incovisu) / (PRINCIPZ.x2 + PRINCIPZ.delta)
                        Else
                            PRINCIPZ.ex = (PRINCIPZ.lecr - posh) / (PRINCIPZ.x2 + PRINCIPZ.delta)
                        End If
                    Else
                        PRINCIPZ.ex = (PRINCIPZ.lecr - ((PRINCIPZ.sigxy + 4.5) * PRINCIPZ.screenv2) - incovisu) / (PRINCIPZ.x2 + PRINCIPZ.delta)
                    End If
                Else
                    PRINCIPZ.ex = (PRINCIPZ.lecr * PRINCIPZ.marcof) / (PRINCIPZ.x2 + PRINCIPZ.delta)
                End If
                PRINCIPZ.ex1 = PRINCIPZ.ex
                PRINCIPZ.exx(PRINCIPZ.inst) = PRINCIPZ.ex
            Else
                ' A zero span calls ano752 and leaves, keeping the previous ex, ex1 and exx
                ' values.
                ano752()
                Exit Sub
            End If
        End If

        ' For an all-negative range the span is |x1| - delta; x1 -500 and x2 -100 with chvarx0 "O"
        ' give delta 100 and a span of 400.
        If PRINCIPZ.x2 <= 0 Then
            If PRINCIPZ.chvarx0 = "O" Then
                PRINCIPZ.delta = -PRINCIPZ.x2
            Else
                PRINCIPZ.delta = -PRINCIPZ.delma
            End If
            If UCase(PRINCIPZ.chvarx) <> "O" Then PRINCIPZ.delta = 0
            If Math.Abs(PRINCIPZ.x1) - PRINCIPZ.delta <> 0 Then
                If PRINCIPZ.showax = "O" Then
                    If PRINCIPZ.dpixtab = "O" Then
                        If posh = 0 Then
                            ' The margin here is 8 units per character for sigf(sigy) + 2
                            ' characters plus 13; in this case a non-zero posh is used directly as
                            ' the width, posh / span, not subtracted from lecr.
                            PRINCIPZ.ex = (PRINCIPZ.lecr - (sigf(PRINCIPZ.sigy) + 2) * 8 - 13 - incovisu) / (Math.Abs(PRINCIPZ.x1) - PRINCIPZ.delta)
                        Else
                            PRINCIPZ.ex = posh / (Math.Abs(PRINCIPZ.x1) - PRINCIPZ.delta)
                        End If
                    Else
                        PRINCIPZ.ex = (PRINCIPZ.lecr - ((sigf(PRINCIPZ.sigy) + 2) * 8) - 13 - incovisu) / (Math.Abs(PRINCIPZ.x1) - PRINCIPZ.delta)
                    End If
                Else
                    PRINCIPZ.ex = (PRINCIPZ.lecr * PRINCIPZ.marcof) / (Math.Abs(PRINCIPZ.x1) - PRINCIPZ.delta)
                End If
                PRINCIPZ.ex1 = PRINCIPZ.ex
                PRINCIPZ.exx(PRINCIPZ.inst) = PRINCIPZ.ex
            Else
                ano752()
                Exit Sub
            End If
        End If

        ' The range crosses zero, so no shift is applied and the span is |x1| + x2.
        If PRINCIPZ.x1 < 0 And PRINCIPZ.x2 > 0 Then

            PRINCIPZ.delta = 0

            If Math.Abs(PRINCIPZ.x1) <> 0 Then
                ' c is where zero falls across lecr - 16 units: lecr 816, x1 -200 and x2 600 give
                ' 800 * 200/800 = 200.
                c = (PRINCIPZ.lecr - 16) * 1 / ((Math.Abs(PRINCIPZ.x1) + Math.Abs(PRINCIPZ.x2)) / Math.Abs(PRINCIPZ.x1))
            Else
                ano752()
                Exit Sub
            End If

            newx = Int(c / 8)
            ' c is snapped down to a multiple of 8 plus 5 (200 becomes 205), then compared with
            ' the room left after the y labels to pick the margin formula.
            c = (newx * 8) + 5
            If c < PRINCIPZ.lecr - (8 * sigf(PRINCIPZ.sigy)) Then
                If Math.Abs(PRINCIPZ.x1) + PRINCIPZ.x2 <> 0 Then
                    If PRINCIPZ.showax = "O" Then
                        If PRINCIPZ.dpixtab = "O" Then
                            If posh = 0 Then
                                PRINCIPZ.ex = ((PRINCIPZ.lecr * PRINCIPZ.marcof) - incovisu) / (Math.Abs(PRINCIPZ.x1) + PRINCIPZ.x2)
                            Else
                                PRINCIPZ.ex = posh / (Math.Abs(PRINCIPZ.x1) + PRINCIPZ.x2)
                            End If
                        Else
                            PRINCIPZ.ex = (((PRINCIPZ.lecr - 29) * PRINCIPZ.marcof) - incovisu) / (Math.Abs(PRINCIPZ.x1) + PRINCIPZ.x2)
                        End If
                    Else
                        PRINCIPZ.ex = (PRINCIPZ.lecr * PRINCIPZ.marcof) / (Math.Abs(PRINCIPZ.x1) + PRINCIPZ.x2)
                    End If
                    PRINCIPZ.ex1 = PRINCIPZ.ex
                    PRINCIPZ.exx(PRINCIPZ.inst) = PRINCIPZ.ex
                Else
                    ano752()
                    Exit Sub
                End If
            Else
                ' When the zero position leaves no room for the y labels, a fixed 29 units plus 8
                ' per sigf(sigy) character and the histogram reserve are set aside.
                If Math.Abs(PRINCIPZ.x1) + PRINCIPZ.x2 <> 0 Then
                    If PRINCIPZ.showax = "O" Then
                        PRINCIPZ.ex = (PRINCIPZ.lecr - 29 - (8 * sigf(PRINCIPZ.sigy)) - incovisu) / (Math.Abs(PRINCIPZ.x1) + PRINCIPZ.x2)
                    Else
                        PRINCIPZ.ex = (PRINCIPZ.lecr * PRINCIPZ.marcof) / (Math.Abs(PRINCIPZ.x1) + PRINCIPZ.x2)
                    End If
                    PRINCIPZ.ex1 = PRINCIPZ.ex
                    PRINCIPZ.exx(PRINCIPZ.inst) = PRINCIPZ.ex
                Else
                    ano752()
                    Exit Sub
                End If
            End If
        End If
        ' The x maximum is recorded per instance; for ynomu "O" with yaxo "X", rxx(inst) = |x2| /
        ' ynumi (x2 -600 and ynumi 3 give 200), or |x2| itself when ynumi is 0.
        PRINCIPZ.x22a(PRINCIPZ.inst) = PRINCIPZ.x2
        If PRINCIPZ.ynomu = "O" And PRINCIPZ.yaxo = "X" Then
            If PRINCIPZ.ynumi <> 0 Then
                PRINCIPZ.rxx(PRINCIPZ.inst) = Math.Abs(PRINCIPZ.x2) / PRINCIPZ.ynumi
            Else
                PRINCIPZ.rxx(PRINCIPZ.inst) = Math.Abs(PRINCIPZ.x2)
            End If
        End If

    End Sub
End Module
