' Builds and reads the line-drawing data kept by the EQUAZ module. lines12 turns the point pairs
' in copoints, fcopoints, gcopoints, hcopoints, ecopoints, icopoints and jcopoints into curves. It
' writes point records to file 1 and curve headers to file 2 under one running curve number, in
' this order: main lines, edge-1, edge-2 and median offsets, links, then diagonals.
' loadheaderlines parses the key=value header of an input file and sets optunit, optdiago,
' optshapeline, optmodel, opttype and optcamera. It then checks the bit sum of the keys it found
' against the sum the chosen model expects.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Imports System.math
Partial Module EQUAZ
    ''' <summary>
    ''' Accepted shape names after " ; " on the diagonal= header line. shapstrait is also the
    ''' default when the shape is missing or empty.
    ''' </summary>
    Private Const shapstrait As String = "cut-off"
    Private Const shappoint As String = "shaped"
    ''' <summary>
    ''' Any calvers() result other than 1 gives the smaller limit.
    ''' </summary>
    Function limnum() As Integer
        If calvers() = 1 Then
            limnum = 20000
        Else
            limnum = 2000
        End If
    End Function
    ''' <summary>
    ''' Returns the number of curves actually written, ncurv. Every curve has two points except
    ''' diagonals, which chain the points of consecutive links. Point positions in file 1 come from
    ''' calcnumpos1 using nbc, so nbc must be fully counted before the first FilePut. Curve headers
    ''' go to file 2 at their curve number.
    ''' </summary>
    Function lines12(ByVal lnm As String, ByVal c1 As Short, ByVal c2 As Short, ByVal marg As Single) As Short
        ' c1 is the number of first and last segments (start and end of lines)
        ' marg (margin percent)
        Dim nbcol, ncurv, ilin, ipt, ix As Short
        Dim nblin, nblink, kadd, kcurv, kdiag As Short
        Dim npos, npnt, colval As Integer
        Dim sname As String
        nblin = c1
        nblink = c2
        ' nbc is not declared here. It carries the predicted curve count into calcnumpos1 for
        ' every point position.
        nbc = nblin + nblink
        If marg > 0.0# Then
            For ix = 1 To nblin
                If copoints(ix).type >= 1 Then
                    ' With modbord 2, a line on the lower or upper border gets one edge and any
                    ' other line gets two. Each type 1 line after the first also gets a median,
                    ' counted below.
                    If modbord = 2 Then
                        If testbordurinf(ix, 1) Then
                            nbc = nbc + 1
                        Else
                            If testbordursup(ix, nbmain) Then
                                nbc = nbc + 1
                            Else
                                nbc = nbc + 2
                            End If
                        End If
                    End If
                    If modbord = 1 Then
                        ' With modbord 1 this line's extra curves are counted by testedgynbc
                        ' rather than here.
                        testedgynbc(CObj(ix))
                    End If
                    If modbord = 2 And ix > 1 And copoints(ix).type = 1 Then
                        nbc = nbc + 1
                    End If
                End If
            Next
        End If
        npnt = 1
        ' The result of detercol selects the colour table: above 16, coulfix prepares colfix,
        ' otherwise fewcoulfix prepares fewcolfix.
        nbcol = detercol(nblin)
        If nbcol > 16 Then
            coulfix()
        Else
            fewcoulfix()
        End If
500:
        ' Main lines occupy curves 1 to nblin. npnt numbers points across all curves, so each
        ' curve's two points follow those of the previous curve.
        For ilin = 1 To nblin
            For ipt = 1 To 2
                If ipt = 1 Then
                    fiche.absc = copoints(ilin).pnt1x
                    fiche.ordo = copoints(ilin).pnt1y
                End If
                If ipt = 2 Then
                    fiche.absc = copoints(ilin).pnt2x
                    fiche.ordo = copoints(ilin).pnt2y
                End If
                fiche.ordcorb = ilin
                fiche.ordpnt = npnt
                npos = calcnumpos1(nbc, npnt)
                FilePut(1, fiche, npos)
                npnt = npnt + 1
            Next ipt
700:
            fiche2.nopi = 2
            fiche2.pondi = 1.0#
            sname = equac(ilin)
800:
            fiche2.nomi = sname
            ' coli becomes the index of the first diflincol entry equal to the line's colour, or 0
            ' when none matches.
            If nbcol > 0 Then
                For ix = 1 To nbcol
                    If nbcol > 16 Then
                        colval = colfix(ix)
                    Else
                        colval = fewcolfix(ix)
                    End If
                    If copoints(ilin).color = diflincol(ix) Then
                        fiche2.coli = ix
                        Exit For
                    Else
                        fiche2.coli = 0
                    End If
                Next ix
            End If
900:
            FilePut(2, fiche2, ilin)
1000:
        Next ilin
        ' kcurv counts the curves already written. Each later group puts its headers at kcurv plus
        ' its own counter kadd, and kcurv is advanced once the group is done.
        kcurv = nblin
        If marg > 0.0# Then
            kadd = 0
1500:
            For ilin = 1 To nblin
                If copoints(ilin).type >= 1 Then
                    ' And binds tighter than Or, so this reads (modbord 2 and not on the lower
                    ' border) or (modbord 1 and type not 2). Neither operator short-circuits, so
                    ' testbordurinf is called in both modes.
                    If modbord = 2 And Not testbordurinf(ilin, 1) Or modbord = 1 And copoints(ilin).type <> 2 Then
                        kadd = kadd + 1
                        For ipt = 1 To 2
                            If ipt = 1 Then
                                fiche.absc = fcopoints(ilin).pnt1x
                                fiche.ordo = fcopoints(ilin).pnt1y
                            End If
                            If ipt = 2 Then
                                fiche.absc = fcopoints(ilin).pnt2x
                                fiche.ordo = fcopoints(ilin).pnt2y
                            End If
                            fiche.ordcorb = kadd + kcurv
                            fiche.ordpnt = npnt + 2 * kcurv
                            npos = calcnumpos1(nbc, npnt)
                            FilePut(1, fiche, npos)
                            npnt = npnt + 1
                        Next ipt
                        fiche2.nopi = 2
                        fiche2.pondi = 1.0#
                        sname = equac(ilin) & "_edge-1"
                        fiche2.nomi = sname
                        ' Edge-1 headers directly follow the main lines, at nblin + kadd.
                        FilePut(2, fiche2, nblin + kadd)
                    End If
                End If
            Next ilin
            kcurv = kcurv + kadd
            kadd = 0
1600:
            For ilin = 1 To nblin
                If copoints(ilin).type >= 1 Then
                    ' Mirror of the edge-1 test: with modbord 2 a line on the upper border gets no
                    ' edge-2 curve, and with modbord 1 a type 3 line is skipped.
                    If modbord = 2 And Not testbordursup(ilin, nbmain) Or modbord = 1 And copoints(ilin).type <> 3 Then
                        kadd = kadd + 1
                        For ipt = 1 To 2
                            If ipt = 1 Then
                                fiche.absc = gcopoints(ilin).pnt1x
                                fiche.ordo = gcopoints(ilin).pnt1y
                            End If
                            If ipt = 2 Then
                                fiche.absc = gcopoints(ilin).pnt2x
                                fiche.ordo = gcopoints(ilin).pnt2y
                            End If
                            fiche.ordcorb = kadd + kcurv
                            fiche.ordpnt = npnt + 2 * kcurv
                            npos = calcnumpos1(nbc, npnt)
                            FilePut(1, fiche, npos)
                            npnt = npnt + 1
                        Next ipt
                        fiche2.nopi = 2
                        fiche2.pondi = 1.0#
                        sname = equac(ilin) & "_edge-2"
                        fiche2.nomi = sname
                        FilePut(2, fiche2, kcurv + kadd)
                    End If
                End If
            Next ilin
            kcurv = kcurv + kadd
            kadd = 0
1700:
            If modbord = 2 Then
1701:
                For ilin = 2 To nblin
                    If copoints(ilin).type = 1 Then
                        kadd = kadd + 1
                        For ipt = 1 To 2
                            If ipt = 1 Then
                                fiche.absc = hcopoints(ilin).pnt1x
                                fiche.ordo = hcopoints(ilin).pnt1y
                            End If
                            If ipt = 2 Then
                                fiche.absc = hcopoints(ilin).pnt2x
                                fiche.ordo = hcopoints(ilin).pnt2y
                            End If
                            fiche.ordcorb = kadd + kcurv
                            fiche.ordpnt = npnt + 2 * kcurv
                            npos = calcnumpos1(nbc, npnt)
                            FilePut(1, fiche, npos)
                            npnt = npnt + 1
                        Next ipt
                        fiche2.nopi = 2
                        fiche2.pondi = 1.0#
                        sname = equac(ilin) & "median"
                        fiche2.nomi = sname
                        FilePut(2, fiche2, kcurv + kadd)
                    End If
                Next ilin
                kcurv = kcurv + kadd
            End If
        End If
2000:
        ' Links come after all main and offset curves. Their names join lnm, "link", a space and
        ' the number, e.g. lnm "a" and link 3 give "alink 3".
        For ilin = 1 To nblink
            For ipt = 1 To 2
                If ipt = 1 Then
                    fiche.absc = ecopoints(ilin).pnt1x
                    fiche.ordo = ecopoints(ilin).pnt1y
                End If
                If ipt = 2 Then
                    fiche.absc = ecopoints(ilin).pnt2x
                    fiche.ordo = ecopoints(ilin).pnt2y
                End If
                fiche.ordcorb = ilin + kcurv
                fiche.ordpnt = npnt + 2 * kcurv
                npos = calcnumpos1(nbc, npnt)
                FilePut(1, fiche, npos)
                npnt = npnt + 1
            Next ipt
2100:
            fiche2.nopi = 2
            fiche2.pondi = 1.0#
            ' Links get colour 0 only when a colour table exists; with nbcol 0, coli is not set
            ' here.
            If nbcol > 0 Then
                fiche2.coli = 0
            End If
            sname = lnm & "link" & Space(1) & CStr(ilin)
2200:
            fiche2.nomi = sname
2300:
            FilePut(2, fiche2, kcurv + ilin)
2400:
        Next ilin
2450:
        kcurv = kcurv + nblink
        kadd = 0
        ' ncurv takes over as the curve counter because a diagonal can hold any even number of
        ' points.
        ncurv = kcurv
        ' Each pass walks the links in order. A link whose colinks nn is 1 or more appends its two
        ' points to the open diagonal, curve ncurv + 1. A link with nn below 1 closes that
        ' diagonal with nopi set to the points gathered, and Exit For leaves only the point loop.
        ' Example: nn = 1, 1, 0, 1 gives diagonal 1 with 4 points, closed at link 3, then diagonal
        ' 2 with link 4's 2 points, closed after the loop. Two low links in a row write a header
        ' with nopi 0.
        If addDiagonals = 1 Then
2500:
            For ilin = 1 To nblink
                For ipt = 1 To 2
                    If colinks(ilin).nn >= 1 Then
                        kadd = kadd + 1
                        If ipt = 1 Then
                            fiche.absc = icopoints(ilin).pnt1x
                            fiche.ordo = icopoints(ilin).pnt1y
                        End If
                        If ipt = 2 Then
                            fiche.absc = icopoints(ilin).pnt2x
                            fiche.ordo = icopoints(ilin).pnt2y
                        End If
                        fiche.ordcorb = ncurv + 1
                        fiche.ordpnt = npnt + 2 * kcurv
                        npos = calcnumpos1(nbc, npnt)
                        FilePut(1, fiche, npos)
                        npnt = npnt + 1
                    Else
                        If ilin > 1 Then
                            ncurv = ncurv + 1
                            kdiag = kdiag + 1
                            fiche2.nopi = kadd
                            fiche2.pondi = 1.0#
                            fiche2.coli = 0
                            sname = "diagonal" & CStr(kdiag)
                            fiche2.nomi = sname
                            FilePut(2, fiche2, ncurv)
                            kadd = 0
                            Exit For
                        End If
                    End If
                Next ipt
            Next ilin
            ' The last open diagonal is closed unconditionally, even when kadd is 0. kdiag starts
            ' at 0 because VB initialises locals.
            ncurv = ncurv + 1
            kdiag = kdiag + 1
            fiche2.nopi = kadd
            fiche2.pondi = 1.0#
            fiche2.coli = 0
            sname = "diagonal" & CStr(kdiag)
            fiche2.nomi = sname
            FilePut(2, fiche2, ncurv)
2950:
            ' The second pass repeats the chaining with jcopoints, and kdiag keeps counting, so
            ' its names continue from the first pass.
            kadd = 0
3000:
            For ilin = 1 To nblink
                For ipt = 1 To 2
                    If colinks(ilin).nn >= 1 Then
                        kadd = kadd + 1
                        If ipt = 1 Then
                            fiche.absc = jcopoints(ilin).pnt1x
                            fiche.ordo = jcopoints(ilin).pnt1y
                        End If
                        If ipt = 2 Then
                            fiche.absc = jcopoints(ilin).pnt2x
                            fiche.ordo = jcopoints(ilin).pnt2y
                        End If
                        fiche.ordcorb = ncurv + 1
                        fiche.ordpnt = npnt + 2 * kcurv
                        npos = calcnumpos1(nbc, npnt)
                        FilePut(1, fiche, npos)
                        npnt = npnt + 1
                    Else
                        If ilin > 1 Then
                            ncurv = ncurv + 1
                            kdiag = kdiag + 1
                            fiche2.nopi = kadd
                            fiche2.pondi = 1.0#
                            fiche2.coli = 0
                            sname = "diagonal" & CStr(kdiag)
                            fiche2.nomi = sname
                            FilePut(2, fiche2, ncurv)
                            kadd = 0
                            Exit For
                        End If
                    End If
                Next ipt
            Next ilin
            ncurv = ncurv + 1
            kdiag = kdiag + 1
            fiche2.nopi = kadd
            fiche2.pondi = 1.0#
            fiche2.coli = 0
            sname = "diagonal" & CStr(kdiag)
            fiche2.nomi = sname
            FilePut(2, fiche2, ncurv)
        End If
        ' A mismatch between the predicted nbc and the written ncurv only shows a message; ncurv
        ' is returned either way.
        If nbc <> ncurv Then
            showmess(0, mess(1401, 0), 64, mess(98, 0))
        Else
            lines12 = nbc
        End If
        lines12 = ncurv
        ef_update(2, -1)
    End Function
    ''' <summary>
    ''' Euclidean distance, e.g. (0,0) and (3,4) give 5.
    ''' </summary>
    Function linlength(ByVal ptax As Double, ByVal ptay As Double, ByVal ptbx As Double, ByVal ptby As Double) As Double
        linlength = ((ptbx - ptax) ^ 2 + (ptby - ptay) ^ 2) ^ 0.5
    End Function
    ''' <summary>
    ''' Each recognised key adds a bit to resu: unit 1, nblines 2, diagonal 4, shape 8, model 16,
    ''' type 32, camera 64, "**" 128. The bits are added to the value passed in, and a key seen
    ''' twice adds its bit twice. On success the nblines value is returned. Abort paths set resu to
    ''' -1.
    ''' </summary>
    Function loadheaderlines(ByVal ntfp As Short, ByRef resu As Short) As Short
        Dim valunit, res As Short
        Dim optshema, ka, kb, kz As Short
        Dim kpos, kend, kmsg As Short
        Dim sbuff1, sbuff5, sbuff6 As String
        Dim valmax As Single
        ' get initial cartouche from header of file:
        On Error GoTo L5
        kz = 0
        ' Blank lines do not use one of the 18 slots. Lines matching no key use a slot only for
        ' the first 11 such lines; later ones are skipped without counting.
        For kb = 1 To 18
            res = 0
            sbuff1 = LineInput(ntfp)
            If sbuff1 = "" Then
                kb = kb - 1
            Else
                ' Lowercasing makes keys and values case-insensitive, so "Unit=MM" is read as mm.
                sbuff1 = LCase(sbuff1)
2911:
                ka = InStr(sbuff1, "unit=")
                If ka > 0 Then
                    res = 1
                    optunit = Mid(sbuff1, ka + 5, Len(sbuff1))
                    ' valmax becomes the upper bound given to cheksingle for the diagonal value.
                    ' If unit= has not been read before diagonal=, that bound is still 0.
                    Select Case optunit
                        Case "mm"
                            valmax = 20.0#
                        Case "cm"
                            valmax = 2.0#
                        Case "inch", "pouce"
                            valmax = 1.0#
                        Case Else
                            ' Error 13 reaches L5 with Erl 2911. If the user accepts, Resume Next
                            ' continues after End Select, so the unit bit is still added.
                            Error 13
                    End Select
                    resu = resu + 1
                End If
2912:
                ka = InStr(sbuff1, "nblines=")
                If ka > 0 Then
                    res = 1
                    sbuff5 = Mid(sbuff1, ka + 8, Len(sbuff1))
                    ' nblines must pass chekinteger with bounds 2 and 100. A failure under label
                    ' 2912 is fatal in the handler.
                    If chekinteger(sbuff5, 2, 100) = "ok" Then
                        valunit = sbuff5
                    Else
                        valunit = 0
                        Error 13
                    End If
                    resu = resu + 2
                End If
2913:
                ka = InStr(sbuff1, "diagonal=")
                If ka > 0 Then
                    res = 1
                    ' The value ends at " ; " when present, otherwise at the end of the line. For
                    ' example, "diagonal=5 ; shaped" gives the value "5" and the shape "shaped".
                    kpos = InStr(sbuff1, " ; ")
                    If kpos > 0 Then
                        kend = kpos
                    Else
                        kend = Len(sbuff1) + 1
                    End If
                    sbuff6 = Mid$(sbuff1, ka + 9, kend - (ka + 9))
                    If cheksingle(sbuff6, 0.0#, valmax) = "ok" Then
                        optdiago = CSng(sbuff6)
                        resu = resu + 4
                    Else
                        optdiago = 0.0#
                        Error 13
                    End If

                    ' An empty shape after " ; " defaults to cut-off and still earns bit 8. With
                    ' no " ; " at all, the default is set without bit 8, so resu can then match
                    ' 247 but not 255.
                    If kpos > 0 Then
                        optshapeline = Mid(sbuff1, kpos + 3, Len(sbuff1))

                        If optshapeline = "" Then
                            showmess(0, mess(1474, 0), 64, mess(37, 0))
                            optshapeline = shapstrait
                        End If

                        If optshapeline = shapstrait Or optshapeline = shappoint Then
                            resu = resu + 8
                        Else
                            optshapeline = ""
                            Error 13
                        End If
                    Else
                        showmess(0, mess(1474, 0), 64, mess(37, 0))   ' no new shape => generate cut-off shape
                        optshapeline = shapstrait
                    End If
                End If
2914:
                ka = InStr(sbuff1, "model=")
                If ka > 0 Then
                    res = 1
                    optmodel = Mid(sbuff1, ka + 6, Len(sbuff1))

                    ' overlap expects 247, which is 255 without bit 8, i.e. no shape given. The
                    ' other models expect all eight bits. Without a model= line, optshema stays 0.
                    If optmodel = "develop" Or optmodel = "compact" Or optmodel = "overlap" Then
                        resu = resu + 16
                    Else
                        Error 13
                    End If
                    If optmodel = "overlap" Then
                        optshema = 247
                    Else
                        optshema = 255
                    End If
                End If
2915:
                ' type= and camera= values are taken as read, with no check.
                ka = InStr(sbuff1, "type=")
                If ka > 0 Then
                    res = 1
                    opttype = Mid(sbuff1, ka + 5, Len(sbuff1))
                    resu = resu + 32
                End If
2916:
                ka = InStr(sbuff1, "camera=")
                If ka > 0 Then
                    res = 1
                    optcamera = Mid(sbuff1, ka + 7, Len(sbuff1))
                    resu = resu + 64
                End If
2917:
                ' The "**" marker is only looked for on the 18th counted line.
                If kb = 18 Then
                    ka = InStr(sbuff1, "**")
                    If ka > 0 Then
                        res = 1
                        resu = resu + 128
                    End If
                End If
2918:
                If res = 0 Then
                    If kz < 11 Then
                        kz = kz + 1
                    Else
                        kb = kb - 1
                    End If
                End If
            End If
        Next kb
2919:
        ' With resu of 128 or more, Error 13 lands under label 2919 and falls through to L6. Below
        ' 128 the user is told, resu becomes -1, and the nblines value is still returned.
        If resu <> optshema Then
            If resu >= 128 Then
                Error 13
            Else
                kmsg = showmess(1, mess(1441, 0), 16, mess(98, 0))
                repet = repet + 1 : varquit = "O"
                resu = -1
            End If
        End If
        loadheaderlines = valunit
        Exit Function
L5:
        ' Erl gives the last numbered label reached, which identifies the header key being parsed.
        Select Case Erl()
            Case 2911, 2913, 2914, 2915, 2916
                ' A result of 7 aborts through L6. Otherwise the default for that key is applied
                ' and execution resumes after the failing statement.
                kmsg = showmess(1, mess(1441, 0) & mess(1442, 0) & q & mess(101, 0), 20, mess(98, 0))
                If kmsg = 7 Then
                    repet = repet + 1 : varquit = "O"
                    Resume L6
                End If
                Select Case Erl()
                    Case 2911
                        optunit = "mm"
                        valmax = 20.0#
                    Case 2913
                        ' Only unset values are replaced, so a valid diagonal followed by a bad
                        ' shape keeps its value.
                        If optdiago = 0.0# Then optdiago = 10.0#
                        If optshapeline = "" Then optshapeline = shapstrait

                    Case 2914
                        optmodel = "develop"
                    Case 2915
                        typfile = "lines"
                    Case 2916
                        optcamera = "unknown"
                End Select
                Resume Next
            ' These labels are fatal, with no default offered. Labels not listed, such as 2919,
            ' also fall through to L6.
            Case 2912, 2917
                kmsg = showmess(1, mess(1441, 0), 16, mess(98, 0))
                repet = repet + 1 : varquit = "O"
                Resume L6
            Case 2919
        End Select
L6:
3000:
        ' Every abort path ends here with both resu and the result set to -1.
        resu = -1
3010:
        loadheaderlines = resu
        Exit Function
    End Function
End Module
