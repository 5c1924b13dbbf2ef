' Runs the interactive filter command: it loads every contour's points from file numbers 1 to 3
' into memory, asks for an axis, a filter mode and a width or operator, and tags each matching
' point record with the filter number. Point records come from file 1, the per-contour point
' counts from file 2 and the shared header from record 1 of file 3. Coordinates are cached in
' coord by contour, chunk and slot, so the tagging passes can reread and rewrite file 1 in the
' same running order. Each prompt either asks again or counts a repetition and returns. The header
' is written back only at the end, after a final scan decides whether the filter matched anything.
Imports System.Runtime.InteropServices
Imports AxMSFlexGridLib
Imports Trace313.CENTERZ
Imports Trace313.DECLIZ
Imports Trace313.NODEP
Imports Trace313.PRINCIPZ
Imports Trace313.vbcompat
Partial Module ENTRYZ

#Region "Menu Filter"
    ''' <summary>
    ''' Results go to module-level state (fiche3, the records of file 1, repet, filcoment) rather
    ''' than a return value; repet is raised on every path that completes or that the user declines,
    ''' while the testkit exits leave it unchanged.
    ''' </summary>
    Public Sub progFilter()
        'v3.1.3.2
        On Error GoTo DEFAUT
        program = "filter"

        Dim c, d, e, fnum, l As Short
        Dim h, i, j As Integer
        Dim k As String
        Dim ks As Short
        Dim v1, v2 As Short
        Dim spen As String
        Dim qop As String = ""
        Dim side As String = ""
        Dim x As Single
        Dim specv As Single
        Dim xspec As String
        Dim y, z As Integer
        Dim pnt As Integer
        Dim ss, uu, nrm, ch1, ch2 As String
        Dim xi As Integer


        spen = ""

        '96560
        d = showmess(0, mess(344, 0), 64, mess(37, 0))
        '96590
L_90074:
        'v3.1.3.2
        mnufileopen3()
        ' A True testkit result ends the command here, before any record is read or written; later
        ' checks of the same kind can end it partway through.
        If (testkit(1)) Then Return
        '96591
L_90075:
        '96592
L_90076:
        '96593 '96630
L_90160:
        'fichier table
        fich = fichier
        '96640
L_90170:
        'fichier3
        fichier2 = Fichier1 & "2"
        fichier3 = Fichier1 & "3"
        fichier4 = Fichier1 & "4"
        '96650
        h = 0
        '96660
        'v3.1.3.2
L_90192:
L_90204:
        ' Channel 0 is closed before popena reopens with the record length of fiche4, and
        ' testkit(4) can end the command right after.
        pclose(0)
        '96800 '97000
L_90210:
        'fichier4
        e = popena(0, "111100", Len(fiche4))
        '100850
        If (testkit(4)) Then Return

        '101130
L_90240:
        ' Record 1 of file 3 is the header: it supplies the contour count and data flag here, is
        ' changed throughout, and is written back to the same record at the end.
        FileGet(3, fiche3, 1)
        With fiche3
            '101140
L_90250:
            'nbc=ncontour
            nbc = .nbci
            '101150
L_90260:
            'qdat
            qdat = .qdati
            '101160
L_90270:
            ' nop holds the point count of contour c at index c, taken from record c of file 2.
            ReDim nop(nbc)
            '101170
L_90280:
            ' Record numbers in file 2 are contour numbers, starting at 1.
            For c = 1 To nbc
                '101180
L_90290:
                FileGet(2, fiche2, c)
                '101190
L_90300:
                nop(c) = fiche2.nopi
                '101200
L_90310:
            Next c
            '101210
L_90320:
            ' Slot 0 is zeroed so it can seed the maximum search; real counts start at slot 1.
            nop(0) = 0
            '101220
L_90330:
            maxxpt = nop(0)
            '101230
L_90340:
            ' maxxpt ends as the largest point count of any contour, e.g. counts 5, 40000 and 12
            ' give 40000.
            For f = 1 To nbc
                '101240
L_90350:
                If nop(f) > maxxpt Then
                    '101250
L_90360:
                    maxxpt = nop(f)
                    '101260
                Else
                    '101270
L_90370:
                End If
                '101280
L_90380:
            Next f
            'ordinate
            limi = 1
            maxpt = maxxpt
L_90384:
            ' The largest count is split into chunks of 32766 slots: limi counts the chunks. For
            ' 70000 points the loop runs twice (70000, 37234, 4468), giving limi 3; for 20000 it
            ' does not run and limi stays 1 with maxpt 20000.
            While maxpt > 32766
                limi = limi + 1
                maxpt = maxpt - 32766
            End While
            ' With more than one chunk every chunk gets the full 32766 slots, since the remainder
            ' the loop leaves only fits the last one.
            If limi > 1 Then
                maxpt = 32766
            Else
                maxpt = maxxpt
            End If
            '141020
            filn(1) = 1
            ' filn is filled with 1, 2 and 4 just before filternum supplies fnum, the filter
            ' number used for every tag and for the final report.
            filn(2) = 2
            filn(3) = 4
            '141030
            fnum = filternum()
            '141040
            If (testkit(1)) Then Return
            '101290
L_90390:
            ' coord(contour, chunk, slot, 1 or 2) holds abscissa and ordinate; it is sized by the
            ' largest contour, so shorter contours leave trailing slots unused.
            ReDim coord(nbc, limi, maxpt, 2)
            '101300
            For f = 1 To nbc
                ' limi1 restarts at chunk 1 for each contour, limita carries the contour's count
                ' into ifprgri, and i counts points within the contour.
                limi1 = 1 : limita = nop(f)
                i = 0
                '101310
L_90400:
                For pnt = 1 To nop(f)
                    i = i + 1
                    '101320
L_90410:
                    ' Contours with more than 10000 points go through ifprgri with the point and
                    ' contour numbers, all others through wart with rajou; either runs once per
                    ' point before the testkit check.
                    If nop(f) > 10000 Then ifprgri(limita, pnt, i, f) Else wart(rajou, 0)
                    '180320
                    If (testkit(1)) Then Return
                    'v3.1.3.2
                    If pnt > 32766 Then limi1 = modnlg(limi1, pnt, ijl) Else ijl = pnt
                    '101330
L_90430:
                    ' h runs on across contours, so point p of contour f is running number
                    ' nop(1)+...+nop(f-1)+p; every tagging pass rebuilds the same number with y.
                    h = h + 1
                    '101340
L_90440:
                    ' calcnumpos1 turns the running number into the record position in file 1,
                    ' using nbc; later passes use the same call, so reads and writes hit the
                    ' matching record.
                    j = calcnumpos1(nbc, h)
                    FileGet(1, fiche, j)
                    '101350
L_90450:
                    ' Points up to 32766 sit in chunk 1 at their own index; beyond that the chunk
                    ' limi1 and slot ijl come from modnlg, and every later pass repeats the same
                    ' test.
                    coord(f, limi1, ijl, 1) = fiche.absc
                    coord(f, limi1, ijl, 2) = fiche.ordo
                Next pnt
            Next f
            '180320
            dwart(rajou)
            '101360
L_90470:
            ' The extremes are seeded from the first point of contour 1, so at least one contour
            ' with one point is needed; the pass below widens them to the overall abscissa range
            ' (mindat, maxdat) and ordinate range (minord, maxord).
            mindat = coord(1, 1, 1, 1)
            maxdat = coord(1, 1, 1, 1)
            minord = coord(1, 1, 1, 2)
            maxord = coord(1, 1, 1, 2)
            '101370
            For f = 1 To nbc
                limi1 = 1 : limita = nop(f)
                i = 0
                '101380
L_90490:
                ' This pass repeats the chunk mapping of the loading loop but reads only coord,
                ' not file 1.
                For pnt = 1 To nop(f)
                    i = i + 1
                    '101390
                    If nop(f) > 10000 Then ifprgri(limita, pnt, i, f) Else wart(rajou, 0)
                    '181160
                    If (testkit(1)) Then Return
                    'v3.1.3.2
                    If pnt > 32766 Then limi1 = modnlg(limi1, pnt, ijl) Else ijl = pnt
                    '101400
L_90500:
                    ' Abscissa and ordinate extremes are tracked independently, so they may come
                    ' from different points.
                    If coord(f, limi1, ijl, 1) < mindat Then
                        '101410
L_90510:
                        mindat = coord(f, limi1, ijl, 1)
                        '101420
                    End If
                    '101430
L_90520:
                    If coord(f, limi1, ijl, 1) > maxdat Then
                        '101440
L_90530:
                        maxdat = coord(f, limi1, ijl, 1)
                        '101450
                    End If
                    '101460
L_90540:
                    If coord(f, limi1, ijl, 2) < minord Then
                        '101470
L_90550:
                        minord = coord(f, limi1, ijl, 2)
                        '101480
                    End If
                    '101490
L_90560:
                    If coord(f, limi1, ijl, 2) > maxord Then
                        '101510
L_90580:
                        maxord = coord(f, limi1, ijl, 2)
                        '101520
                    End If
                Next pnt
            Next f
            displayz.drz_mousepointer(0, 0, 0)
            '101560
            dwart(rajou)
            '140470
            'v3.1.3.2
L_91090:
            ch1 = mess(172, 0)
            ch2 = mess(173, 0)
            ' The axis reply is kept as typed; every later test uppercases it, so 'x' and 'X' are
            ' both accepted, while the summary shows the raw text.
            axefil = dinputbox(ch1, ch2, "x", 0, 0)
            '140490
            If (testkit(3)) Then Return
            If axefil = "" Then
                ' On an empty reply a showmess result of 6 asks again; any other answer counts a
                ' repetition and leaves without touching file 1 or the header.
                If showmess(1, mess(9, 0), 36, mess(118, 0)) = 6 Then GoTo L_91090
                repet += 1
                Return
            End If
            If UCase(axefil) <> "X" And UCase(axefil) <> "Y" Then
                If showmess(1, mess(9, 0), 36, mess(118, 0)) = 6 Then GoTo L_91090
                repet += 1
                Return
            End If
            ' filcoment builds a readable summary of the choices, starting with the filter number
            ' and axis.
            filcoment = "filter : " & fnum & " ; axis : " & axefil

L_91100:
            'with what kind of filter identification?
            ch2 = mess(174, 0)
            ch1 = mess(175, 0)
            ' Mode 1 measures from the maximum, mode 2 from the minimum and mode 3 from a value
            ' given later; the passes below test the text k, while the numeric l drives
            ' validation, the summary and the operator check.
            k = dinputbox(ch2, ch1, "1", 0, 0)
            If (testkit(3)) Then Return
            If k = "" Then
                If showmess(1, mess(9, 0), 36, mess(118, 0)) = 6 Then GoTo L_91100
                repet += 1
                Return
            End If
            If isi13numerik(k) = False Then
                If showmess(1, mess(9, 0), 36, mess(118, 0)) = 6 Then GoTo L_91100
                repet += 1
                Return
            End If
            ' The text converts to a Short here; isi13numerik has already rejected non-numeric
            ' text.
            l = k
            If l <> 1 And l <> 2 And l <> 3 Then
                ' With style 20 the test is inverted: a result of 7 gives up, and any other answer
                ' asks again.
                If showmess(1, mess(9, 0), 20, mess(118, 0)) = 7 Then repet += 1 : Return
                GoTo L_91100
            End If
            If l = 1 Then filcoment = filcoment & " ; from : max. value"
            If l = 2 Then filcoment = filcoment & " ; from : min. value"

            ' For data flagged 'o' on the X axis the default width is 365 and the prompt is
            ' mess(176) alone; other cases show an 'xe+/-y' default and append mess(1081).
            If eqiva(qdat, "o") And UCase(axefil) = "X" Then
                ss = "365"
                nrm = mess(176, 0)
            Else
                ss = "xe+/-y"
                nrm = mess(176, 0) & q & mess(1081, 0)
            End If
L_91120:
            'Filter condition type?
            xspec = dinputbox(nrm, mess(177, 0), ss, 0, 0)
            '141060
            If (testkit(3)) Then Return
            ' From here the empty-reply message uses style 20 instead of 36, with the same test
            ' for 6.
            If xspec = "" Then
                If showmess(1, mess(9, 0), 20, mess(118, 0)) = 6 Then GoTo L_91120
                repet += 1
                Return
            End If
            ' Only the specified-value mode accepts an operator. Operator text longer than 3
            ' characters re-prompts without a message, while a numeric range of any length goes on
            ' to the checks below. ">"
            ' is tested first, so text holding both ">" and "<" counts as ">". With an operator, x
            ' keeps its value of 0 and the numeric checks are skipped.
            If l = 3 Then
                ' E.g. '>=' gives spen '>=', and '<5' gives spen '<' with the 5 ignored, since the
                ' comparison value is asked for separately; '>=10' asks again.
                If Len(xspec) > 3 And (InStr(xspec, ">") > 0 Or InStr(xspec, "<") > 0) Then GoTo L_91120
                If InStr(xspec, ">") > 0 Then
                    If InStr(xspec, "=") > 0 Then
                        spen = ">="
                    Else
                        spen = ">"
                    End If
                    qop = "o"
                    GoTo L_91124
                ElseIf InStr(xspec, "<") > 0 Then
                    If InStr(xspec, "=") > 0 Then
                        spen = "<="
                    Else
                        spen = "<"
                    End If
                    qop = "o"
                    GoTo L_91124
                End If
            End If
            '141190
            If iseforma(xspec) = 0 Then
                If showmess(1, mess(9, 0), 20, mess(118, 0)) = 6 Then GoTo L_91120
                repet += 1
                Return
            End If
            '141200
L_91121:
            If UCase(qdat) = "O" And UCase(axefil) = "X" Then
                'v3.1.3.2
                xi = xspec : x = xspec
                ' Data flagged 'O' on the X axis needs a whole-number width: xi and x take the
                ' same text and differ when it has a fraction, e.g. '2.5' becomes 2 in xi and 2.5
                ' in x, so it is asked again.
                If xi <> x Or xi > 2147483647 Or xi < -2147483647 Then
                    If showmess(1, mess(9, 0), 20, mess(118, 0)) = 6 Then GoTo L_91120
                    repet += 1
                    Return
                End If
            Else
                x = xspec
                ' x is a Single, so the width is bounded by the Single range; its sign is not
                ' checked here.
                If x > 3.402823E+38F Or x < -3.402823E+38F Then
                    If showmess(1, mess(9, 0), 20, mess(118, 0)) = 6 Then GoTo L_91120
                    repet += 1
                    Return
                End If
            End If
L_91122:
L_91123:
L_91124:
            ' The summary shows the operator in operator mode and the width otherwise; with an
            ' operator x stays 0.
            If qop = "o" Then
                filcoment = filcoment & " ; scope : " & spen
            Else
                filcoment = filcoment & " ; scope : " & x
            End If
            '141250
L_91125:
            ' The band side is only asked in mode 3; modes 1 and 2 measure from the extremes and
            ' need only the width.
            If k = "3" Then
L_91130:
                'is the specified value...
                uu = mess(178, 0)
                ch2 = mess(179, 0)
                xspec = dinputbox(uu, ch2, "0", 0, 0)
                '141260
                If (testkit(3)) Then Return
                If xspec = "" Then
                    If showmess(1, mess(9, 0), 20, mess(118, 0)) = 6 Then GoTo L_91130
                    repet += 1
                    Return
                End If
                If isi13numerik(xspec) = False Then
                    If showmess(1, mess(9, 0), 20, mess(118, 0)) = 6 Then GoTo L_91130
                    repet += 1
                    Return
                End If
                ' specv is the comparison value for mode 3: the reference of the band, or the
                ' threshold for an operator.
                specv = xspec
                filcoment = filcoment & " ; spec. val. : " & specv
                ' With an operator there is no band, so the side prompt and its summary text are
                ' skipped.
                If qop = "o" Then GoTo L_91550
                ' A width that does not raise specv fixes the side as '-' without asking, e.g. x 0
                ' (5 + 0 <= 5) or any negative x; the same happens when x is too small to change
                ' specv at Single precision.
                If (specv + x) <= specv Then
                    side = "-"
                ElseIf specv - x >= specv Then
                    side = "+"
                Else
L_91140:
                    'if inside or outside intervall max/min
                    uu = mess(180, 0)
                    ch2 = mess(181, 0)
                    ' '+', '-' and '*' select part of the band around specv; the exact ranges on
                    ' each axis are set in the tagging passes below.
                    side = dinputbox(uu, ch2, "+", 0, 0)
                    '141340
                    If (testkit(3)) Then Return
                    If side = "" Then
                        If showmess(1, mess(9, 0), 36, mess(118, 0)) = 6 Then GoTo L_91140
                        repet += 1
                        Return
                    End If

                    ' Any answer other than '+', '-' or '*' asks again, unless the reply to the
                    ' style-20 message is 7.
                    If side <> "+" And side <> "-" And side <> "*" Then
                        '141343
                        If showmess(1, mess(9, 0), 20, mess(118, 0)) = 7 Then repet += 1 : Return
                        GoTo L_91140
                    End If
                End If
                '141540
L_91540:
                If side = "+" Then filcoment = filcoment & " : bottom"
                If side = "-" Then filcoment = filcoment & " : top"
                If side = "*" Then filcoment = filcoment & " : center"
            End If
L_91550:
            ' filscopi stores the width x, or in operator mode a fixed negative code for each of
            ' the four operators in place of a width.
            If qop = "o" Then
                If spen = ">" Then fiche3.filscopi = -15
                If spen = ">=" Then fiche3.filscopi = -239
                If spen = "<" Then fiche3.filscopi = -14
                If spen = "<=" Then fiche3.filscopi = -222
            Else
                fiche3.filscopi = x
            End If
            ' On the Y axis each pass walks every point in loading order, reads its record from
            ' file 1, updates the Filter_Renamed text and writes the record back to the same
            ' position.
            If UCase(axefil) = "Y" Then
                '141540
L_91560:
                fiche3.axefili = "Y"
L_91570:
                ' Mode 1 tags points whose ordinate is within x of the top, e.g. maxord 100 and x
                ' 10 tag ordinates 90 to 100; a point that does not match is reset to '0' only
                ' when filsubst is 'o', and otherwise keeps its earlier filter text.
                If k = "1" Then
                    '141710
                    y = 1
L_91580:
                    For c = 1 To nbc
                        limi1 = 1 : limita = nop(c)
                        i = 0
                        '141730
L_91590:
                        For pnt = 1 To nop(c)
                            i = i + 1
                            If nop(c) > 10000 Then ifprgri(limita, pnt, i, c)
                            If (testkit(1)) Then Return
                            '141900
                            'v3.1.3.2
                            If pnt > 32766 Then limi1 = modnlg(limi1, pnt, ijl) Else ijl = pnt
                            ' y is the running point number, restarted at 1 in each pass, so
                            ' calcnumpos1 gives the record that belongs to coord(c, limi1, ijl).
                            j = calcnumpos1(nbc, y)
                            FileGet(1, fiche, j)
                            ss = fiche.Filter_Renamed
L_91600:
                            If coord(c, limi1, ijl, 2) >= maxord - x Then
                                ss = fiche.Filter_Renamed
                                '141910
L_91610:
                                fiche.Filter_Renamed = filteradd(ss, fnum)
                                '141930
                            Else
                                '141950
                                If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                '141990
                            End If
                            ' This Y-axis mode-1 pass is the only one that calls nomodmsg(992),
                            ' once per point while witnes is 1.
                            If witnes = 1 Then nomodmsg(992)
                            '142000
L_91650:
                            j = calcnumpos1(nbc, y)
                            ' Each record is written back at once, so an early return from a later
                            ' testkit check leaves the points already processed changed, while the
                            ' header record is not rewritten.
                            FilePut(1, fiche, j)
                            '142010
                            y = y + 1
                            '142020
                        Next pnt
                    Next c
                End If
                '142030
L_91700:
                If k = "2" Then
L_91710:
                    y = 1
L_91720:
                    '142060
                    For c = 1 To nbc
                        limi1 = 1 : limita = nop(c)
                        i = 0
                        '142110
L_91730:
                        For pnt = 1 To nop(c)
                            i = i + 1
                            If nop(c) > 10000 Then ifprgri(limita, pnt, i, c)
                            If (testkit(1)) Then Return
                            'v3.1.3.2
                            If pnt > 32766 Then limi1 = modnlg(limi1, pnt, ijl) Else ijl = pnt
                            '142150
                            j = calcnumpos1(nbc, y)
                            FileGet(1, fiche, j)
                            '142160
L_91740:
                            ' Mode 2 mirrors mode 1 from the bottom, e.g. minord 0 and x 10 tag
                            ' ordinates 0 to 10.
                            If coord(c, limi1, ijl, 2) <= minord + x Then
                                '142170
                                ss = fiche.Filter_Renamed
                                '142180
L_91750:
                                fiche.Filter_Renamed = filteradd(ss, fnum)
                                '142200
                            Else
                                '142210
                                If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                '142240
                            End If
                            '142250
L_91790:
                            j = calcnumpos1(nbc, y)
                            FilePut(1, fiche, j)
                            '142260
                            y = y + 1
                            '142270
                        Next pnt
                    Next c
                End If
                '142280
L_91900:
                ' Mode 3 compares each ordinate with specv, either by the chosen operator or by
                ' band: for specv 50 and x 5, '*' tags 45 to 55, '+' tags 50 to 55 and '-' tags 45
                ' to 50, all bounds inclusive.
                If k = "3" Then
L_91910:
                    y = 1
L_91920:
                    For c = 1 To nbc
                        limi1 = 1 : limita = nop(c)
                        i = 0
                        '142380
L_91930:
                        For pnt = 1 To nop(c)
                            i = i + 1
                            If nop(c) > 10000 Then ifprgri(limita, pnt, i, c)
                            If (testkit(1)) Then Return
                            'v3.1.3.2
                            If pnt > 32766 Then limi1 = modnlg(limi1, pnt, ijl) Else ijl = pnt
                            j = calcnumpos1(nbc, y)
                            FileGet(1, fiche, j)
                            '142430
                            If qop = "o" Then
                                '142440
                                'v3.1.3.2
                                If spen = ">" Then
                                    '142450
                                    If coord(c, limi1, ijl, 2) > specv Then
                                        ss = fiche.Filter_Renamed
                                        '142470
                                        fiche.Filter_Renamed = filteradd(ss, fnum)
                                        '142480
                                    Else
                                        '142490
                                        If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                        '142515
                                    End If
                                ElseIf spen = ">=" Then
                                    '142530
                                    If coord(c, limi1, ijl, 2) >= specv Then
                                        ss = fiche.Filter_Renamed
                                        '142520
                                        fiche.Filter_Renamed = filteradd(ss, fnum)
                                        '142540
                                    Else
                                        '142550
                                        If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                        '142560
                                    End If
                                ElseIf spen = "<" Then
                                    '142570
                                    If coord(c, limi1, ijl, 2) < specv Then
                                        ss = fiche.Filter_Renamed
                                        '142580
                                        fiche.Filter_Renamed = filteradd(ss, fnum)
                                        '142590
                                    Else
                                        '142595
                                        If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                        '142600
                                    End If
                                ElseIf spen = "<=" Then
                                    '142610
                                    If coord(c, limi1, ijl, 2) <= specv Then
                                        ss = fiche.Filter_Renamed
                                        '142620
                                        fiche.Filter_Renamed = filteradd(ss, fnum)
                                        '142640
                                    Else
                                        '142650
                                        If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                        '142660
                                    End If
                                End If
                            Else
                                '142930
                                If side = "*" Then
L_91940:
                                    If coord(c, limi1, ijl, 2) >= (specv - x) And coord(c, limi1, ijl, 2) <= (specv + x) Then
                                        ss = fiche.Filter_Renamed
                                        '142920
L_91942:
                                        fiche.Filter_Renamed = filteradd(ss, fnum)
                                        '142930
L_91944:
                                    Else
                                        '142940
L_91946:
                                        If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                        '142945
L_91948:
                                    End If
                                ElseIf side = "+" Then
L_91950:
                                    If coord(c, limi1, ijl, 2) <= (specv + x) And coord(c, limi1, ijl, 2) >= specv Then
                                        ss = fiche.Filter_Renamed
                                        '142950
L_91952:
                                        fiche.Filter_Renamed = filteradd(ss, fnum)
                                        '142960
L_91954:
                                    Else
                                        '142970
L_91956:
                                        If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                        '142980
L_91958:
                                    End If
                                ElseIf side = "-" Then
L_91960:
                                    If coord(c, limi1, ijl, 2) >= (specv - x) And coord(c, limi1, ijl, 2) <= specv Then
                                        ss = fiche.Filter_Renamed
                                        '142990
L_91962:
                                        fiche.Filter_Renamed = filteradd(ss, fnum)
                                        '143000
L_91964:
                                    Else
                                        '143010
L_91966:
                                        If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                        '143020
L_91968:
                                    End If
                                End If
                            End If
                            '143040
L_91990:
                            j = calcnumpos1(nbc, y)
                            FilePut(1, fiche, j)
                            '143050
                            y = y + 1
                            '143060
                        Next pnt
                    Next c
                End If
            End If
            '143530
L_92200:
            ' On the X axis the same three modes test the abscissa against maxdat, mindat or
            ' specv.
            If UCase(axefil) = "X" Then
L_92210:
                fiche3.axefili = "X"
L_92220:
                If k = "1" Then
                    '143570
L_92225:
                    y = 1
                    ' Only mode 1 stores maxdat in filpnti and passes the filter number to
                    ' majposi, before tagging.
                    fiche3.filpnti = maxdat
                    majposi(fnum)
                    '143580
L_92230:
                    For c = 1 To nbc
                        limi1 = 1 : limita = nop(c)
                        i = 0
                        '143600
L_92240:
                        For pnt = 1 To nop(c)
                            i = i + 1
                            If nop(c) > 10000 Then ifprgri(limita, pnt, i, c)
                            If (testkit(1)) Then Return
                            'v3.1.3.2
                            If pnt > 32766 Then limi1 = modnlg(limi1, pnt, ijl) Else ijl = pnt
                            '143630
                            j = calcnumpos1(nbc, y)
                            FileGet(1, fiche, j)
                            '143640
L_92250:
                            ' E.g. maxdat 365 and x 30 tag abscissas 335 to 365.
                            If coord(c, limi1, ijl, 1) >= maxdat - x Then
                                ss = fiche.Filter_Renamed
                                '143650
L_92260:
                                fiche.Filter_Renamed = filteradd(ss, fnum)
                                '143690
                            Else
                                '143700
L_92280:
                                If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                '143710
L_92290:
                            End If
                            '143720
L_92300:
                            j = calcnumpos1(nbc, y)
                            FilePut(1, fiche, j)
                            '143730
                            y = y + 1
                            '143740
                        Next pnt
                    Next c
                End If
                '143750
L_92400:
                If k = "2" Then
L_92410:
                    y = 1
L_92420:
                    '143790
                    For c = 1 To nbc
                        limi1 = 1 : limita = nop(c)
                        i = 0
                        '143810
L_92430:
                        For pnt = 1 To nop(c)
                            i = i + 1
                            If nop(c) > 10000 Then ifprgri(limita, pnt, i, c)
                            If (testkit(1)) Then Return
                            'v3.1.3.2
                            If pnt > 32766 Then limi1 = modnlg(limi1, pnt, ijl) Else ijl = pnt
                            '143830
                            j = calcnumpos1(nbc, y)
                            FileGet(1, fiche, j)
                            '143840
L_92440:
                            ' E.g. mindat 0 and x 30 tag abscissas 0 to 30.
                            If coord(c, limi1, ijl, 1) <= mindat + x Then
                                '143850
L_92450:
                                ss = fiche.Filter_Renamed
                                '143860
L_92460:
                                fiche.Filter_Renamed = filteradd(ss, fnum)
                                '143880
                            Else
                                '143890
L_92470:
                                If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                '143900
L_92480:
                            End If
                            '143910
L_92490:
                            j = calcnumpos1(nbc, y)
                            FilePut(1, fiche, j)
                            '143920
                            y = y + 1
                            '143930
                        Next pnt
                    Next c
                End If
                '143940
L_92600:
                ' Operators behave as on the Y axis, but the band sides are the other way round
                ' here: for specv 50 and x 5, '-' tags 50 to 55 and '+' tags 45 to 50, while '*'
                ' still tags 45 to 55.
                If k = "3" Then
L_92610:
                    y = 1
L_92620:
                    For c = 1 To nbc
                        limi1 = 1 : limita = nop(c)
                        i = 0
                        '144030
L_92630:
                        For pnt = 1 To nop(c)
                            i = i + 1
                            If nop(c) > 10000 Then ifprgri(limita, pnt, i, c)
                            If (testkit(1)) Then Return
                            'v3.1.3.2
                            If pnt > 32766 Then limi1 = modnlg(limi1, pnt, ijl) Else ijl = pnt
                            j = calcnumpos1(nbc, y)
                            FileGet(1, fiche, j)
                            '144060
                            If qop = "o" Then
                                '144070
                                'v3.1.3.2
                                If spen = ">" Then
                                    '144080
                                    If coord(c, limi1, ijl, 1) > specv Then
                                        ss = fiche.Filter_Renamed
                                        '144090
                                        fiche.Filter_Renamed = filteradd(ss, fnum)
                                        '144100
                                    Else
                                        '144110
                                        If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                        '144120
                                    End If
                                ElseIf spen = ">=" Then
                                    '144130
                                    If coord(c, limi1, ijl, 1) >= specv Then
                                        '144140
                                        ss = fiche.Filter_Renamed
                                        '144150
                                        fiche.Filter_Renamed = filteradd(ss, fnum)
                                        '144160
                                    Else
                                        '144170
                                        If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                        '144180
                                    End If
                                ElseIf spen = "<" Then
                                    '144190
                                    If coord(c, limi1, ijl, 1) < specv Then
                                        ss = fiche.Filter_Renamed
                                        '144200
                                        fiche.Filter_Renamed = filteradd(ss, fnum)
                                        '144210
                                    Else
                                        '144220
                                        If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                        '144230
                                    End If
                                ElseIf spen = "<=" Then
                                    '144240
                                    If coord(c, limi1, ijl, 1) <= specv Then
                                        ss = fiche.Filter_Renamed
                                        '144250
                                        fiche.Filter_Renamed = filteradd(ss, fnum)
                                        '144260
                                    Else
                                        '144270
                                        If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                        '144280
                                    End If
                                End If
                            Else
                                '144290
                                If side = "*" Then
L_92640:
                                    If coord(c, limi1, ijl, 1) >= specv - x And coord(c, limi1, ijl, 1) <= (specv + x) Then
                                        ss = fiche.Filter_Renamed
                                        '144300
L_92642:
                                        fiche.Filter_Renamed = filteradd(ss, fnum)
                                        '144310
L_92644:
                                    Else
                                        '144320
L_92646:
                                        If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                        '144325
L_92648:
                                    End If
                                ElseIf side = "-" Then
L_92650:
                                    If coord(c, limi1, ijl, 1) <= (specv + x) And coord(c, limi1, ijl, 1) >= specv Then
                                        ss = fiche.Filter_Renamed
                                        '144330
L_92652:
                                        fiche.Filter_Renamed = filteradd(ss, fnum)
                                        '144340
L_92654:
                                    Else
                                        '144350
L_92656:
                                        If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                        '144360
L_92658:
                                    End If
                                ElseIf side = "+" Then
L_92660:
                                    If coord(c, limi1, ijl, 1) >= specv - x And coord(c, limi1, ijl, 1) <= specv Then
                                        ss = fiche.Filter_Renamed
                                        '144370
L_92662:
                                        fiche.Filter_Renamed = filteradd(ss, fnum)
                                        '144380
L_92664:
                                    Else
                                        '144390
L_92666:
                                        If filsubst = "o" Then fiche.Filter_Renamed = "0"
                                        '144400
L_92668:
                                    End If
                                End If
                            End If
                            '144420
L_92690:
                            j = calcnumpos1(nbc, y)
                            FilePut(1, fiche, j)
                            '144430
                            y = y + 1
                            '144440
                        Next pnt
                    Next c '144445
                    '144450
                End If
            End If
            '144460   
            If fiche3.chvarxi <> "O" And UCase(axefil) = "X" Or _
                fiche3.chvaryi <> "O" And UCase(axefil) = "Y" Then
                '144470
L_92800:
                ' Reached when the flag of the chosen axis (chvarxi or chvaryi) is not 'O'; And
                ' binds tighter than Or, so each axis test pairs with its own flag. A reply of 6
                ' sets that flag to 'O', and any other sets it to 'n'.
                If showmess(1, mess(182, 0) & axefil & mess(183, 0), 68, mess(184, 0)) = 6 Then
                    '144480
L_92810:
                    If UCase(axefil) = "X" Then fiche3.chvarxi = "O"
                    '144490  
L_92820:
                    If UCase(axefil) = "Y" Then fiche3.chvaryi = "O"
                    '144500  
L_92830:
                Else
                    '144510
L_92840:
                    If UCase(axefil) = "X" Then fiche3.chvarxi = "n"
                    '144520
L_92850:
                    If UCase(axefil) = "Y" Then fiche3.chvaryi = "n"
                    '144530
L_92860:
                End If
            End If
L_92865:
            ' filtri starts at 'n', and the scan below rereads file 1 in the same running order,
            ' asking filterget for each record's filter number.
            fiche3.filtri = "n"
            h = 1
            '144540   
L_92870:
            For c = 1 To nbc
                limi1 = 1 : limita = nop(c)
                i = 0
                '144550 
L_92880:
                ' This scan builds the record number from h directly and skips the chunk mapping,
                ' since it needs only file 1.
                For z = 1 To nop(c)
                    i = i + 1
                    If nop(c) > 10000 Then ifprgri(limita, z, i, c)
                    If (testkit(1)) Then Return
                    j = calcnumpos1(nbc, h)
                    FileGet(1, fiche, j)
                    ss = fiche.Filter_Renamed
                    ' ks is compared with 0 and with fnum; the scan stops at the first record
                    ' whose filterget result equals fnum.
                    ks = filterget(ss)
                    '144590
L_92890:
                    If ks <> 0 Then
                        '144600
L_92900:
                        ' filtri keeps only the last character of ks, e.g. ks 12 gives '2'.
                        fiche3.filtri = Right(ks, 1)
                        '144601
                        h = h + 1
                        '144610
                        If ks = fnum Then GoTo L_92940
                    Else
                        h = h + 1
                        '144620    
L_92930:
                        fiche3.filtri = "n"
                    End If
                    '144630
L_92935:
                Next z
                '144640
L_92940:
                ' A match leaves the inner loop and lands here, and this test carries the exit out
                ' of the contour loop too. Without a match the scan runs to the end, so filtri
                ' reflects the last record only: 'n' if its filterget result is 0, otherwise the
                ' last digit of that result.
                If ks = fnum Then GoTo L_92950
            Next c
L_92950:
            displayz.drz_mousepointer(0, 0, 0)
            v1 = 3 : frm_ausladen(v1)
            ' The report and the filterec call depend only on filtri as the scan left it.
            If fiche3.filtri = "n" Then
                d = showmess(0, mess(187, 0), 64, mess(186, 0))
            Else
                d = showmess(0, mess(185, 0) & q & mess(994, 0), 64, mess(186, 0))
                v2 = fnum
                filterec(v2)
            End If

' The updated header (axis, width or operator code, axis flags, filtri) is saved to record 1 of
' file 3 only on this path, and ef_update then runs for file 3.
L_92990:
            ' v3.1.3.2
            FilePut(3, fiche3, 1)
            ef_update(3, -1)

            ' A completed run counts one repetition, like the declined prompts above.
            repet = repet + 1

        End With
        Return
DEFAUT:
L_93900:
        ' errorplus runs before the message so that msgplus can be appended to the error text.
        errorplus()
        d = showmess(0, ErrorToString() & msgplus, 16, mess(98, 0))
        ' Resume clears the active error before varquit is set to 'O' and sortie is called.
        Resume L_93910
L_93910:
        varquit = "O" : sortie()
    End Sub
#End Region

End Module
