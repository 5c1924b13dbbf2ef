' Draws every series of one chart document on screen and, when llcimp is positive, repeats the
' drawing for the printer. If the pixel-table mode is on, it hands the work to dmandel, selmod and
' lastlin and stops. Otherwise a first loop over the series sets colours, fill styles, legend
' data, titles and regression lines. A second loop draws each curve on screen through courbe2 or
' courbe3, then walks its points to print markers, segments, histogram bars, surface polygons and
' thick or hatched strokes. Module-level flags and arrays carry all the state between these steps.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Partial Module CENTERZ
	
	''' <summary>
	''' snst selects the document and indexes doc, cmylen, limnbc, spelh3d and pvee. disp = 1
	''' enables the screen title. prit is passed to lloptim, lastlin, colora and the curve routines.
	''' </summary>
	Public Sub courbes(ByRef snst As Short, ByVal disp As Short, ByVal prit As Short)
        Dim unst, yyy As Single
        Dim untieres, oldhp, oldhpp, adicol As Single
        Dim sang2, sang2p As Short
        Dim pisurb, angrad2, Cosfi2, Sinfi2, incre As Single
        Dim xbfix, ybfix As Single
        Dim aa As Short
        Dim jjj, ainc, oincre, rrz As Short
        Dim ipt As Integer
        Dim motif2 As String
        Dim debu, sfa, duration As Double
        Dim msgbox As Short
        Dim color1, color3 As DECLIZ.gcolors
        ' ax/bb hold the screen ends of each series' regression line and ay/bc the printer ends;
        ' index 1 and 2 are the two ends. They are only dimensioned when regres = "o", and only
        ' read under that same flag.
        Dim ax(,), ay(,), bb(,), bc(,) As Single
113500: On Error GoTo errok
        program = "center"
        mmodulo = "courbes"
        lloptim(prit)
        ' Pixel-table path. It does nothing when preview contains "o". Otherwise it redraws the
        ' document and, if printing, does it again for the printer. It warns when this took over
        ' 30 s: ToOADate counts days, so 0.0005 days * 86400 = 43.2 s triggers the message.
        If dpixtab = "O" And way = "vb" Then
            If InStr(preview, "o") > 0 Then Exit Sub
            displayz.drz_autoredraw(191, snst, -1)
            pixwycur = "o"
            doc(snst).Show()
            debu = Now.ToOADate
            dmandel(snst)
            selmod(snst)
            lastlin(snst, disp, prit)
            If llcimp > 0 Then
                dmandelp(snst)
                selmod(snst)
            End If
            sfa = Now.ToOADate
            duration = sfa - debu
            If duration * 86400 > 30 Then msgbox = showmess(0, mess(1063, 0) & VB6.Format(duration, "h:mm:ss"), 64, "information")
            appel = f
            Exit Sub
        End If
        ' unst stays -0.5 unless x2 <= 0, in which case it becomes cblanc. The same value goes to
        ' gtitre, curtitre and curtitrep.
        unst = -0.5
113510: If x2 <= 0 Then unst = cblanc
113530: If dpixtab <> "O" Then gtitre(snst, unst, disp, prit)
        ' Grows cmylen without losing other documents' totals so index snst exists, then restarts
        ' this document's total, which the first loop adds trimmed name lengths to.
        If cmylen Is Nothing OrElse UBound(cmylen) < snst Then ReDim Preserve cmylen(snst)
        preservadimcolem(snst)
        cmylen(snst) = 0
113570: For f = 1 To nbc
            col(f) = checkcol(f)
113670: Next f
        modcol = "cust"
        liminbc()
        ' Regression is kept only if drregression leaves regress = 1. It is never attempted with
        ' visuvar = "o" or polar mode. Any other outcome sets regres to "n", so the endpoint
        ' blocks in both loops are skipped.
        If regres = "o" Then
            ReDim ax(nbc, 2) ' extremités des droites de régression
            ReDim bb(nbc, 2)
            ReDim ay(nbc, 2) ' extremités droites de régression (impr)
            ReDim bc(nbc, 2)
            If visuvar <> "o" And cpolar <> "O" Then
                drregression()
                If regress = 1 Then
                    regres = "o"
                Else : regres = "n"
                End If
            Else : regres = "n"
            End If
        End If
        oldhp = cores
        oldhpp = cores
        ' Title line steps: 8 units scaled per device, e.g. screenv2 = 2 and rscr = 4 give yyy =
        ' 4.
        yyy = 8 * screenv2 / rscr
        untieres = 8 * printerv2 / rptr
        ' When the minumi result exceeds 15, the legend image is placed at 2.5% of the scale width
        ' and at (hliu + 2) * 16 * cores vertically. Otherwise it is switched off with iapply(0).
        If minumi(nbcp1, limnbc(snst)) > 15 Then
            f1imag2.iapply(-1)
            tabpts.x = displayz.drs_scalewidth(191, snst) * 0.025
            tabpts.y = ((hliu + 2) * 16) * oldhpp
            f1imag2.center(tabpts.x, tabpts.y)
            f1imag2.curshape = 2
            f1imag2.display_img(191, snst)
        Else : f1imag2.iapply(0)
        End If
        ' syc is reallocated without Preserve, so cumulative values start from zero on every call.
        If cumul_y = "O" Then
            ReDim syc(nbc, 1, maxpt)
        End If

113680: For f = 1 To limnbc(snst)
            couleur = colfix(checkcol(f))
            If filterco = "o" Then
                If filterc(f) = 0 Then GoTo 114141
            End If
            If llcsurf = "O" Or cpolar = "O" Then col3(snst, f) = couleur
113690:     If f = 1 Then adicol = 1000
113700:     If f < 19 And f > 1 Then adicol = f Else adicol = f Mod 18
            If adicol = 1 Or adicol = 0 Then adicol = 1000
            color1.front = 0
            color1.back = couleur
            displayz.drz_fillcolor(191, snst, color1)
            If llcimp > 0 Then printz.prz_fillcolor(color1)
            ' Legend data (colour, name length, running total) is only recorded when more than 15
            ' series are shown, matching the legend-image threshold above.
            If limnbc(snst) > 15 Then
                mycols(f, snst) = couleur
                mylenames(f, snst) = Len(Trim(nom(f)))
                cmylen(snst) = cmylen(snst) + Len(Trim(nom(f)))
            End If
            ' Arc bounds around -π/2 spread by π/adicol. For f = 2 (adicol 2) starto = 0 and fino
            ' = -π; with adicol 1000 both sit almost at -π/2.
            starto = -(1.5707964F - 3.1415927F / adicol)
            fino = -(1.5707964F + 3.1415927F / adicol)
113710:     If f / 2 = Int(f / 2) Then
113720:         displayz.drz_fillstyle(191, snst, 0, 0)
113730:         If r = "O" And llcimp > 0 Then
                    printz.prz_fillstyle(0, 0)
                    printz.prz_fillcolor(color1)
                End If
113740:     Else
113750:         displayz.drz_fillstyle(191, snst, 1, 0)
113760:         If r = "O" And llcimp > 0 Then
                    printz.prz_fillstyle(1, 0)
                End If
113770:     End If

            '***************************************************************************************
114102:     If dpixtab <> "O" Then
                ' The screen title is drawn only for disp = 1; the printer title only when
                ' printing.
                If disp = 1 Then curtitre(unst, oldhp, yyy)
                If llcimp > 0 Then curtitrep(unst, oldhpp, untieres)
            End If
            limi1 = 1
            If regres = "o" Then
                If fil(f) > 0 Then
                    ' x = offset + (dr + delta) * ex. For example ph1 = 100, dr = 2, delta = 0 and
                    ' ex = 10 give 120. The printer uses ph2 as offset but the same y formula as
                    ' the screen.
                    ax(f, 1) = ph1 + (dr(f, 1, 1) + delta) * ex
                    ax(f, 2) = ph1 + (dr(f, 2, 1) + delta) * ex
                    If llcimp > 0 Then
                        ay(f, 1) = ph2 + (dr(f, 1, 1) + delta) * ex
                        ay(f, 2) = ph2 + (dr(f, 2, 1) + delta) * ex
                    End If
                    bb(f, 1) = pve + 0 - (dr(f, 1, 2) + epsilon) * ponder(f) * ey
                    bb(f, 2) = pve + 0 - (dr(f, 2, 2) + epsilon) * ponder(f) * ey
                    If llcimp > 0 Then
                        bc(f, 1) = pve + 0 - (dr(f, 1, 2) + epsilon) * ponder(f) * ey
                        bc(f, 2) = pve + 0 - (dr(f, 2, 2) + epsilon) * ponder(f) * ey
                    End If
                    ' A line whose ends share the same x is not drawn on screen.
                    If ax(f, 1) <> ax(f, 2) Then
                        displayz.drz_line(191, snst, ax(f, 1), bb(f, 1), ax(f, 2), bb(f, 2), 0, 0, couleur, "")
                    End If
                End If
            End If
            If llcimp > 0 Then printz.prz_drawwidth(tuncur)
            ' Both strings are cleared per series. enchainp collects one direction digit per thick
            ' segment in the second loop.
            enchain = ""
            enchainp = ""
            If llcsurf = "O" Or cpolar = "O" Then
                displayz.drz_fillstyle(191, snst, motiv, 0)
                ' Series with more than 10000 points (fil - varlim) are not filled as polygons.
                ' For example 10005 points set surfaca = "N", so the printer draws drop lines
                ' instead.
                If fil(f) - varlim > 10000 Then surfaca = "N" Else surfaca = "O"
            End If
114141: Next f
        ' The routine name is set again before the drawing loop.
        mmodulo = "courbes"
        ' Second loop: screen drawing per series, then a printer pass point by point. dwart and
        ' wart with nopsum run between series, from the second one on.
        For f = 1 To limnbc(snst)
            If f > 1 Then
                dwart(nopsum)
                wart(nopsum, f)
            End If
            If filterco = "o" Then
                If filterc(f) = 0 Then GoTo 114170
            End If
            colora(prit)
            ' A spelh3d code starting with "P" selects courbe3; everything else uses courbe2.
            If Mid$(spelh3d(snst), 1, 1) = "P" Then
                courbe3(snst, prit)
            Else
                courbe2(snst, disp, prit)
            End If
114151:     If llcimp > 0 Then
                ' Printer lines are black unless printcol = "O".
                If printcol <> "O" Then
                    printz.prz_forecolor(QBColor(0))
                Else
                    printz.prz_forecolor(couleur)
                End If
                '******************
                limi1 = 1
                ' Points are stored in blocks of 32766. Up to that count limi1 stays 1 and ijl =
                ' ipt; beyond it modnlg derives the block limi1 and the in-block index ijl from
                ' ipt.
                For ipt = 1 To (fil(f) - varlim)
                    If ipt > 32766 Then
                        limi1 = modnlg(limi1, ipt, ijl)
                    Else
                        ijl = ipt
                    End If
                    If filterxy2 = "o" And filterxy1 = "o" Then
                        If filterz(f, limi1, ijl) = 0 Then GoTo 114164
                    End If
                    ' Previous point: at the start of a later block it is slot 32766 of the block
                    ' before. For example limi1 = 2 and ijl = 1 give limi2 = 1 and ijl2 = 32766;
                    ' otherwise it is ijl - 1 in the same block. For ipt = 1, ijl2 is 0.
                    If ijl = 1 And limi1 > 1 Then
                        ijl2 = 32766
                        limi2 = limi1 - 1
                    Else
                        ijl2 = ijl - 1
                        limi2 = limi1
                    End If
                    ' nerst is only refreshed when both xy filters are on, a previous point exists
                    ' and llcnu is not "O".
                    If filterxy2 = "o" And filterxy1 = "o" And ijl2 > 0 And llcnu <> "O" Then
                        If recpreced(ipt, limi2, ijl2) = 1 Then nerst = "o" Else nerst = "n"
                    End If
                    ' Without colour printing the stroke pattern alternates by series. CShort
                    ' rounds half to even, so f = 3 gives 2 ≠ 1.5 and lateral lines, while f = 4
                    ' gives longitudinal lines.
                    If printcol = "N" Then
                        If CShort(f / 2) = f / 2 Then
                            motif2 = "longitudinal lines"
                        Else
                            motif2 = "lateral side lines"
                        End If
                    Else
                        motif2 = motif
                    End If
                    '******************
114152:             GoTo 114153
114153:             couleur2 = colfix(checkcol(f))
                    color3.front = 0
                    color3.back = couleur2
                    If printcol <> "O" Then couleur2 = 0
                    If llcsurf = "O" Or cpolar = "O" Then
                        printz.prz_fillcolor(color3)
                        ' color1p gets the colour only for fill patterns other than 0 and 1;
                        ' color2p always gets it.
                        If motiv <> 0 And motiv <> 1 Then
                            color1p = couleur2
                        Else : color1p = 0
                        End If
                        color2p = couleur2
                    End If
                    If regres = "o" Then
                        printz.prz_line(ay(f, 1), bc(f, 1), ay(f, 2), bc(f, 2), 0, 0, couleur2, "", "droite regression")
                    End If
                    If llchist <> "O" And llcemphist <> "O" Then
114154:                 If cpolar <> "O" Then
                            pointsetp(optnu, 0, sx2(f, limi1, ijl), sy2(f, limi1, ijl), couleur2)
                            If cumul_y = "O" And tcuf(f) = 1 Then
                                pointsetp(optnu, 0, sx2(f, limi1, ijl), syc(f, limi1, ijl), couleur2)
                            End If
                        Else
                            pointsetp(optnu, 0, pc1p / factorx + sx2(f, limi1, ijl), pc2p / factory + sy2(f, limi1, ijl) * (factorx / factory), couleur2)
                        End If
                        ' Drop line from the point to the document baseline pvee(snst).
                        If llclinhist = "O" And nodick = "O" Then
                            printz.prz_line(sx2(f, limi1, ijl), sy2(f, limi1, ijl), sx2(f, limi1, ijl), pvee(snst), 0, 0, couleur2, "", "ligne histogramme")
                        End If
                    Else 'llchist="o" or llcemphist="o"
                        ' Histogram bars are vertical for "histvert" and horizontal for any other
                        ' hstori value.
                        If hstori = "histvert" Then
                            hystovp2(f, limi1, ijl)
                        Else : hystohp2(f, limi1, ijl)
                        End If
                    End If
                    ' Markers are printed only for small charts (under 100 points, dicval under 3)
                    ' outside 3D, emphasized-histogram and surface modes.
                    If maxpt < 100 And dicval < 3 And llc3d <> "O" And llcemphist <> "O" And llcsurf <> "O" Then marquesp()
                    If cpolar = "O" Then
                        ' pas de barre dessinee
                    Else
                        ' Segments from the previous point are only drawn when bofirst(ipt) = 1;
                        ' the cumulative curve joins the syc values.
                        If cumul_y = "O" And bofirst(ipt) = 1 And tcuf(f) = 1 Then
                            printz.prz_line(sx2(f, limi2, ijl2), syc(f, limi2, ijl2), sx2(f, limi1, ijl), syc(f, limi1, ijl), 0, 0, couleur2, "", "")
                        End If
                        If llcnu = "N" Then
114155:                     If bofirst(ipt) = 1 And nodick = "O" Then ' l'extremité de la ligne n'a pas atteint la colonne suivante
                                If llchist <> "O" And llcemphist <> "O" Then
                                    If llc3d <> "O" Then
                                        ' Plain segment for thin lines (nodick = "O"). In 3D mode
                                        ' line3pd draws the side instead.
                                        printz.prz_line(sx2(f, limi2, ijl2), sy2(f, limi2, ijl2), sx2(f, limi1, ijl), sy2(f, limi1, ijl), 0, 0, couleur2, "", "")
                                        If llcsurf = "O" And surfaca = "O" Then
                                            ' Builds a closed polygon: previous point, current
                                            ' point, foot of the current x on the baseline, then
                                            ' foot of the first point's x. Values are rounded with
                                            ' CShort, then scaled by nlpt2/lpt and nhpt2/hpt.
                                            tabpntp(f, ipt - 1, 0) = (CShort(sx2(f, limi2, ijl2)) * nlpt2 / lpt)
                                            tabpntp(f, ipt - 1, 1) = (CShort(sy2(f, limi2, ijl2)) * nhpt2 / hpt)
                                            tabpntp(f, ipt, 0) = (CShort(sx2(f, limi1, ijl)) * nlpt2 / lpt)
                                            tabpntp(f, ipt, 1) = (CShort(sy2(f, limi1, ijl)) * nhpt2 / hpt)
                                            ' on remonte colonne à gauche
                                            tabpntp(f, ipt + 1, 0) = (CShort(sx2(f, limi1, ijl)) * nlpt2 / lpt)
                                            tabpntp(f, ipt + 1, 1) = (pvee(snst) * nhpt2 / hpt)
                                            tabpntp(f, ipt + 2, 0) = (CShort(sx2(f, 1, 1)) * nlpt2 / lpt)
                                            tabpntp(f, ipt + 2, 1) = (pvee(snst) * nhpt2 / hpt)
                                            ' mypoints lists the same vertices one slot lower and
                                            ' closes on mypoints(f, 0). Each later point
                                            ' overwrites the two closing slots, so the outline
                                            ' stays closed: ipt = 3 writes slots 1..5, and ipt = 4
                                            ' rewrites 4 and 5.
                                            mypoints(f, ipt - 2).X = tabpntp(f, ipt - 1, 0)
                                            mypoints(f, ipt - 2).Y = tabpntp(f, ipt - 1, 1)
                                            mypoints(f, ipt - 1).X = tabpntp(f, ipt, 0)
                                            mypoints(f, ipt - 1).Y = tabpntp(f, ipt, 1)
                                            mypoints(f, ipt).X = tabpntp(f, ipt + 1, 0)
                                            mypoints(f, ipt).Y = tabpntp(f, ipt + 1, 1)
                                            mypoints(f, ipt + 1).X = tabpntp(f, ipt + 2, 0)
                                            mypoints(f, ipt + 1).Y = tabpntp(f, ipt + 2, 1)
                                            mypoints(f, ipt + 2).X = (mypoints(f, 0).X)
                                            mypoints(f, ipt + 2).Y = (mypoints(f, 0).Y)
                                        End If
                                        If llcsurf = "O" And surfaca = "N" Then
                                            printz.prz_line(sx2(f, limi1, ijl), sy2(f, limi1, ijl), sx2(f, limi1, ijl), pvee(snst), 0, 0, couleur2, "", "")
                                        End If
                                    Else 'llc3d="O"
                                        ' cote de l'histogr
                                        line3pd(sx2(f, limi2, ijl2), sy2(f, limi2, ijl2), sx2(f, limi1, ijl), sy2(f, limi1, ijl), 0.785375F, 10, couleur2)
                                    End If
                                End If 'histogr
                            End If 'bofirst
                            ' Thick-line path. First the segment direction is found. y is negated
                            ' because screen y grows downward. A direction digit is appended to
                            ' enchainp for each segment.
                            If bofirst(ipt) = 1 And dick = "O" And llchist <> "O" And llcemphist <> "O" Then
                                '************************** début zone peut-être inútile ***********************************************
                                ' les lignes suivantes semblent donner une plus grande homogénieté à la ligne en pointillés.
                                xbfix = sx2(f, limi1, ijl) - sx2(f, limi2, ijl2)
                                ybfix = -(sy2(f, limi1, ijl) - sy2(f, limi2, ijl2))
                                If xbfix <> 0 Then
                                    pisurb = ybfix / xbfix
                                Else
                                    ' A vertical segment uses ±1.57 rad directly. A zero-length
                                    ' segment records a digit and skips the point.
                                    If ybfix > 0 Then sang2 = 90 : angrad2 = 1.57 : enchainp = enchainp & "1" : GoTo 114161
                                    If ybfix < 0 Then sang2 = 270 : angrad2 = -1.57 : enchainp = enchainp & "4" : GoTo 114161
                                    If ybfix = 0 Then
                                        If sx2(f, limi1, ijl) >= sx2(f, limi2, ijl2) Then enchainp = enchainp & "1" Else enchainp = enchainp & "2"
                                        GoTo 114164
                                    End If
                                End If
                                ' Atan gives -90..90 degrees, and the quadrant tests below move
                                ' sang2 into place. For dx = 10 and screen dy = -10, pisurb = 1
                                ' and sang2 = 45, which is not above 45, so digit "0".
                                angrad2 = Atan(pisurb)
                                sang2 = CShort(angrad2 * 180 / 3.141593)
                                sang2p = sang2
                                If sx2(f, limi1, ijl) >= sx2(f, limi2, ijl2) And sy2(f, limi1, ijl) <= sy2(f, limi2, ijl2) Then
                                    ' on ne change rien
                                    If sang2 > 45 Then
                                        enchainp = enchainp & "1"
                                    Else
                                        enchainp = enchainp & "0"
                                    End If
                                End If
                                If sx2(f, limi1, ijl) <= sx2(f, limi2, ijl2) And sy2(f, limi1, ijl) <= sy2(f, limi2, ijl2) Then
                                    sang2 = 180 - sang2
                                    enchainp = enchainp & "2"
                                End If
                                ' Rightward and downward: +360 brings sang2 into 270..360, with
                                ' digit "4" below 315 and "0" otherwise.
                                If sx2(f, limi1, ijl) >= sx2(f, limi2, ijl2) And sy2(f, limi1, ijl) > sy2(f, limi2, ijl2) Then
                                    sang2 = sang2 + 360
                                    If sang2 < 315 Then
                                        enchainp = enchainp & "4"
                                    Else
                                        enchainp = enchainp & "0"
                                    End If
                                End If
                                If sx2(f, limi1, ijl) < sx2(f, limi2, ijl2) And sy2(f, limi1, ijl) > sy2(f, limi2, ijl2) Then sang2 = sang2 + 180 : enchainp = enchainp & "3"
                                '**************************** fin zone peut être inutile ***********************************************
114161:                         Cosfi2 = Cos(angrad2)
                                Sinfi2 = Sin(angrad2)
                                If sang2 <= 90 And sang2 >= 0 Then Sinfi2 = -Sinfi2
                                If sang2 <= 270 And sang2 > 90 Then Cosfi2 = -Cosfi2
                                If sang2 <= 360 And sang2 > 270 Then Sinfi2 = -Sinfi2
                                If sang2 <= 180 And sang2 > 90 Then Sinfi2 = -Sinfi2
                                ' aa picks the side of the thickening. It becomes -1 after the
                                ' code pair "41" and then stays -1 while the last two codes match.
                                ' aa is not reset between points or series in one call.
                                If aa <> -1 Then
                                    If Right(enchainp, 2) = "41" Then
                                        aa = -1
                                    Else
                                        aa = 1
                                    End If
                                Else
                                    If Mid$(enchainp, Len(enchainp), 1) = Mid$(enchainp, Len(enchainp) - 1, 1) Then
                                        aa = -1
                                    Else
                                        aa = 1
                                    End If
                                End If
                                ' Solid: for each width step jjj the segment is drawn. Relative
                                ' moves (flags 1,1) then shift sideways by jjj, run back along the
                                ' segment and return.
                                If motif2 = "plein" Or motif2 = "solid" Then
                                    For jjj = 1 To dicval
                                        printz.prz_line(sx2(f, limi2, ijl2), sy2(f, limi2, ijl2), sx2(f, limi1, ijl), sy2(f, limi1, ijl), 0, 0, couleur2, "", "ligne épaisseur")
                                        printz.prz_line(0, 0, Sinfi2 * jjj * aa, CStr(-Cosfi2 * jjj * aa & Space(1)), 1, 1, couleur2, "", "ligne épaisseur")
                                        printz.prz_line(0, 0, -(sx2(f, limi1, ijl) - sx2(f, limi2, ijl2)), -(sy2(f, limi1, ijl) - sy2(f, limi2, ijl2)), 1, 1, couleur2, "", "ligne épaisseur")
                                        printz.prz_line(0, 0, -Sinfi2 * jjj * aa, Cosfi2 * jjj * aa, 1, 1, couleur2, "", "ligne épaisseur")
                                    Next jjj
                                End If
                                ' Longitudinal lines step by 2, or by 4 above dicval 15. The first
                                ' pass draws the base segment, and the loop variable is then
                                ' pulled back one. With dicval = 7 and step 2 the offsets are 2, 4
                                ' and 6.
                                If motif2 = "hachures longitudinales" Or motif2 = "longitudinal lines" Then
                                    If dicval > 15 Then
                                        ainc = 4
                                    Else
                                        ainc = 2
                                    End If
                                    For jjj = 1 To dicval Step ainc
                                        If jjj = 1 Then
                                            printz.prz_line(sx2(f, limi2, ijl2), sy2(f, limi2, ijl2), sx2(f, limi1, ijl), sy2(f, limi1, ijl), 0, 0, couleur2, "", "ligne épaisseur")
                                        Else
                                            If jjj = ainc + 1 Then jjj = jjj - 1
                                            printz.prz_line(sx2(f, limi1, ijl), sy2(f, limi1, ijl), sx2(f, limi1, ijl) + Sinfi2 * jjj * aa, sy2(f, limi1, ijl) - Cosfi2 * jjj * aa, 0, 0, couleur2, "", "ligne épaisseur")
                                            printz.prz_line(0, 0, -(sx2(f, limi1, ijl) - sx2(f, limi2, ijl2)), -(sy2(f, limi1, ijl) - sy2(f, limi2, ijl2)), 1, 1, couleur2, "", "ligne épaisseur")
                                            printz.prz_line(0, 0, -Sinfi2 * jjj * aa, Cosfi2 * jjj * aa, 1, 1, couleur2, "", "ligne épaisseur")
                                        End If
                                    Next jjj
                                End If
                                ' Lateral hatching: the base segment, then ticks of length dicval
                                ' every 3 units back from the current point. incre is the distance
                                ' along the direction and its sign sets the step, e.g. incre = 10
                                ' gives ticks at 3, 6 and 9. A closing tick and a parallel edge
                                ' finish the band.
                                If motif2 = "hachures latérales" Or motif2 = "lateral side lines" Then
                                    printz.prz_line(sx2(f, limi2, ijl2), sy2(f, limi2, ijl2), sx2(f, limi1, ijl), sy2(f, limi1, ijl), 0, 0, couleur2, "", "hachure latérale")
                                    printz.prz_line(0, 0, Sinfi2 * dicval * aa, -Cosfi2 * dicval * aa, 1, 1, couleur2, "", "hachure latérale")
                                    If Sinfi2 <> 0 Then
                                        incre = (sy2(f, limi1, ijl) - sy2(f, limi2, ijl2)) * 1 / Sinfi2
                                        If incre > 0 Then
                                            oincre = 3
                                        Else
                                            oincre = -3
                                        End If
                                    Else
                                        incre = Abs((sx2(f, limi1, ijl) - sx2(f, limi2, ijl2)))
                                        oincre = 3
                                    End If
                                    For rrz = oincre To incre Step oincre
                                        printz.prz_line(sx2(f, limi1, ijl) + Cosfi2 * (-rrz), sy2(f, limi1, ijl) + Sinfi2 * (-rrz), sx2(f, limi1, ijl) + Cosfi2 * (-rrz) + Sinfi2 * dicval * aa, sy2(f, limi1, ijl) + Sinfi2 * (-rrz) - Cosfi2 * dicval * aa, 0, 0, couleur2, "", "hachure latérale")
                                    Next rrz
                                    printz.prz_line(sx2(f, limi2, ijl2), sy2(f, limi2, ijl2), sx2(f, limi2, ijl2) + Sinfi2 * dicval * aa, sy2(f, limi2, ijl2) - Cosfi2 * dicval * aa, 0, 0, couleur2, "", "hachure latérale")
                                    printz.prz_line(sx2(f, limi2, ijl2) + Sinfi2 * dicval * aa, sy2(f, limi2, ijl2) - Cosfi2 * dicval * aa, sx2(f, limi1, ijl) + Sinfi2 * dicval * aa, sy2(f, limi1, ijl) - Cosfi2 * dicval * aa, 0, 0, couleur2, "", "hachure latérale")
                                End If
                            End If
                        End If
                        ' Only the last three codes are kept once the string passes 30 characters,
                        ' which is enough for the two-character tests above.
                        If Len(enchainp) > 30 Then enchainp = Right(enchainp, 3)
                    End If
114164:         Next ipt
            End If
114170: Next f
        ' When calvers returns 1, the xy filters are cleared after drawing.
        If calvers() = 1 Then
            filterxy1 = ""
            filterxy2 = ""
        End If
        dwart(nopsum)
        ' After the loop f is limnbc(snst) + 1, and that value goes into appel.
        If llcsurf = "O" Or cpolar = "O" Then
            displayz.drz_autoredraw(191, snst, 0)
            appel = f
        End If
114502: If llcimp > 0 Then printz.prz_drawwidth(1)

        ' Stops the normal path from running into the error handler.
        Exit Sub

' errorplus runs first. Overflow (error 6) continues silently when nomorovrcap = "o". For overflow
' and all other errors, showmess returning 6 resumes at the next statement; any other answer
' counts a repeat, sets varquit and calls sortie.
errok:
118600: errorplus()
        Select Case Err.Number
            Case 6
                If nomorovrcap <> "o" Then
                    If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
118610:                 Resume Next
                    End If
                    ' Resume to the label clears the error state before the quit steps run.
                    Resume Label21
Label21:
118630:             repet = repet + 1
                    varquit = "O"
                    sortie()
                    Exit Sub
                End If
                Resume Next
            Case Else
                If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
118710:             Resume Next
                End If
                Resume Label22
Label22:
118730:         repet = repet + 1
                varquit = "O"
                sortie()
        End Select
	End Sub
End Module
