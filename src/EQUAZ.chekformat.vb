' Validates and parses text input lines and returns short status strings ("ok", "oksec", "com",
' "leer", "bad…") that tell the caller how to treat each line. chekformat1b reads two-point
' segment lines, colour lines, section headers and edge tags, keeping running counters in module
' fields that are cleared only when statinit1 is 0. chekformat1c reads g00/g01 point lines, and
' chekformat2 and chekformat3 check parameter lines against the count nbq. chekformat3 keeps
' attribute tags in its own fields, which are reset when reset_Renamed is 1. Line order matters: a
' colour line sets curcol and a header sets nmm, and both apply to the segment lines that follow.
' compatim sizes pa and pb from nbc, while cpdif and cpequ compare numbers against the tolerance
' nodif.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Module EQUAZ
    ''' <summary>
    ''' Index of the current section group in numcb, nm1, nop and the second dimension of
    ''' poordx/poordy; 0 means no header has been seen since the last reset.
    ''' </summary>
    Dim nmm As Short
    ''' <summary>
    ''' Count of segment lines actually stored in copoints; passed back to the caller through n3.
    ''' </summary>
    Dim numinsert As Short
    ''' <summary>
    ''' Count of every segment line parsed, including those beyond capacity n1; it is also the
    ''' copoints and edgy index for the stored ones.
    ''' </summary>
    Dim numsect As Short
    ''' <summary>
    ''' Count of segment lines that arrived after copoints was full; passed back through n2.
    ''' </summary>
    Dim numcol As Short
    ''' <summary>
    ''' Number taken from the most recent "[n:name]" header, so a repeated header can skip the group
    ''' search.
    ''' </summary>
    Dim numcb1 As Short
    ''' <summary>
    ''' Number of distinct colour names kept in diflincol, indexed from 1. The statinit1 reset does
    ''' not clear it.
    ''' </summary>
    Dim numdifcol As Short
    ''' <summary>
    ''' Holds "o" once message 1069 has been shown, so it appears only once per reset.
    ''' </summary>
    Dim omem1 As String
    ''' <summary>
    ''' Classifies and parses one line. "*…" returns "com", empty returns "leer", "$$name" returns
    ''' "col", "[n:name]" returns "oksec", and "x1:y1&amp;x2:y2" with an optional "&lt;tag&gt;"
    ''' returns "ok". Segment coordinates go to copoints while fewer than n1 have been stored, and
    ''' the remainder are only counted in n2.
    ''' </summary>
    Public Function chekformat1b(ByVal formatex As String, ByVal n1 As Short, ByRef n2 As Short, ByRef n3 As Short) As String
        ' Any runtime error, including a negative Mid length from badly ordered separators, jumps
        ' to fin.
        On Error GoTo fin
        Dim icol, d, e, f, g, h As Short
        Dim eqx1s, eqx4s, eqy1s, eqy4s, temp2 As String
        Dim i As Short
        Dim x2, xn, y1, yn As Short
        Dim j, k As Short
        Dim flag As Short
        Dim nbc2 As Short
        Dim bordo As Boolean
        Dim signedge As String
        Dim tst1, tst2 As String
        Dim gcode As String
        ' A statinit1 of 0 marks the start of a new pass, so the per-pass counters and the
        ' shown-message flag start over.
        If statinit1 = 0 Then
            numsect = 0
            numcol = 0
            numinsert = 0
            numcb1 = 0
            nmm = 0
            omem1 = ""
        End If
        If Microsoft.VisualBasic.Left(formatex, 1) = "*" Then
            chekformat1b = "com" : Exit Function
        ElseIf Len(formatex) = 0 Then
            chekformat1b = "leer" : Exit Function
        End If
        ' A colour line such as "$$red" sets curcol for the segment lines that follow it and adds
        ' the name to diflincol if it is new.
        If Microsoft.VisualBasic.Left(formatex, 2) = "$$" Then
            chekformat1b = "col"
            curcol = Microsoft.VisualBasic.Mid(formatex, 3, Len(formatex) - 2)
            If curcol <> "" Then
                If numdifcol >= 1 Then
                    flag = 0
                    ' The search runs from the newest colour backwards. flag stays 0 when the list
                    ' is empty, so the first colour is always added.
                    For j = numdifcol To 1 Step -1
                        If curcol = diflincol(j) Then
                            flag = 1
                            Exit For
                        End If
                    Next j
                End If
                If flag = 0 Then
                    numdifcol += 1
                    ' frmcol is set to 1 only when the very first distinct colour is recorded.
                    If numdifcol = 1 Then frmcol = 1
                    ReDim Preserve diflincol(numdifcol)
                    diflincol(numdifcol) = curcol
                End If
            End If
            Exit Function
        End If
        gcode = ""
        ' These positions are taken once here and reused below. x2/xn are the first "[" and last
        ' "]", and y1/yn are the first "<" and last ">".
        icol = InStr(formatex, ":")
        x2 = InStr(formatex, "[")
        xn = InStrRev(formatex, "]")
        y1 = InStr(formatex, "<")
        yn = InStrRev(formatex, ">")
        bordo = False
        ' A "<…>" tag counts as an edge marker only when its first four characters equal bsignat.
        ' The full text inside the brackets is then kept in signedge and nbedge is increased.
        If y1 > 0 And yn > 0 And y1 < yn Then
            If Mid(formatex, y1 + 1, 4) = bsignat Then
                bordo = True
                nbedge = nbedge + 1
                signedge = Mid(formatex, y1 + 1, yn - y1 - 1)
            End If
        End If
        ' Section headers are recognised only when calvers() is 1. Otherwise an information
        ' message is shown once and the line is parsed as a segment.
        If calvers() = 1 Then
            If x2 > 0 And xn > x2 Then
                ' A header needs a ":" between "[" and "]"; the number before the colon must be an
                ' integer from 1 to 15.
                If icol > x2 And icol < xn Then
                    tst1 = Mid(formatex, x2 + 1, icol - x2 - 1)
                    tst2 = chekinteger(tst1, 1, 15)
                    If tst2 <> "ok" Then chekformat1b = "bad" : Exit Function
                    nbc2 = CShort(tst1)
                    ' The first header of a pass rebuilds the group arrays with one group.
                    ' poordx/poordy get 1000 rows per group, filled two per segment.
                    If numcb1 = 0 Then
                        numcb1 = nbc2
                        nbc = 1
                        ReDim numcb(1)
                        ReDim nm1(1)
                        ReDim nop(1)
                        dimnumcb = 1
                        gcode = "o"
                        numcb(1) = nbc2
                        nmm = 1
                        ReDim poordx(1000, nbc)
                        ReDim poordy(1000, nbc)
                    Else
                        ' A header number different from the last one is looked up in numcb. A
                        ' known number reselects its group, and an unknown one appends a new
                        ' group, growing every per-group array to nbc.
                        If nbc2 <> numcb1 Then
                            flag = 0
                            For k = 1 To UBound(numcb)
                                If nbc2 = numcb(k) Then
                                    numcb1 = nbc2
                                    flag = 1
                                    nmm = k
                                    Exit For
                                End If
                            Next k
                            If flag = 0 Then
                                nbc += 1
                                numcb1 = nbc2
                                ReDim Preserve numcb(nbc)
                                dimnumcb = nbc
                                ReDim Preserve nm1(nbc)
                                ReDim Preserve nop(nbc)
                                ' ReDim Preserve may only change the last dimension, which is why
                                ' the group index is the second subscript of poordx/poordy.
                                ReDim Preserve poordx(1000, nbc)
                                ReDim Preserve poordy(1000, nbc)
                                numcb(nbc) = nbc2
                                nmm = nbc
                            End If
                        End If
                    End If
                    ' The text between the colon and the last "]" becomes the name of the selected
                    ' group. For "[3:left]" the name is "left".
                    nm1(nmm) = Mid(formatex, icol + 1, xn - icol - 1)
                    chekformat1b = "oksec" : Exit Function
                End If
            End If
        Else
            If omem1 <> "o" Then
                i = showmess(0, mess(1069, 0), vbInformation, "information")
                omem1 = "o"
            End If
        End If
        ' A segment line needs an "&" and two distinct ":" characters; each of the four values
        ' passes through decin and must be a valid Single. Example: "1.5:2&3:4" gives icol=4, d=6,
        ' e=8, so x1="1.5", y1="2", x2="3", y2="4".
        d = InStr(formatex, "&")
        If d = 0 Then chekformat1b = "bad" : Exit Function
        icol = InStr(formatex, ":")
        If icol = 0 Then chekformat1b = "bad" : Exit Function
        e = InStrRev(formatex, ":")
        If e = 0 Or e = icol Then chekformat1b = "bad" : Exit Function
        eqx1s = Microsoft.VisualBasic.Left(formatex, icol - 1)
        eqx1s = decin(eqx1s)
        temp2 = cheksingle(eqx1s, -3.402823E+38F, 3.402823E+38F)
        If temp2 <> "ok" Then chekformat1b = "badstx1" : Exit Function
        eqx1 = CSng(eqx1s)
        eqy1s = Mid(formatex, icol + 1, d - icol - 1)
        eqy1s = decin(eqy1s)
        temp2 = cheksingle(eqy1s, -3.402823E+38F, 3.402823E+38F)
        If temp2 <> "ok" Then chekformat1b = "badsty1" : Exit Function
        eqy1 = CSng(eqy1s)
        eqx4s = Mid(formatex, d + 1, e - d - 1)
        eqx4s = decin(eqx4s)
        temp2 = cheksingle(eqx4s, -3.402823E+38F, 3.402823E+38F)
        If temp2 <> "ok" Then chekformat1b = "badstx2" : Exit Function
        eqx2 = CSng(eqx4s)
        ' With an edge tag, the last value stops just before "<" instead of running to the end of
        ' the line.
        If bordo = False Then
            eqy4s = Microsoft.VisualBasic.Right(formatex, Len(formatex) - e)
        Else
            eqy4s = Mid(formatex, e + 1, y1 - e - 1)
        End If
        eqy4s = decin(eqy4s)
        temp2 = cheksingle(eqy4s, -3.402823E+38F, 3.402823E+38F)
        If temp2 <> "ok" Then chekformat1b = "badsty2" : Exit Function
        eqy2 = CSng(eqy4s)
        numsect = numsect + 1
        ' A line is stored only while numsect fits within n1. Later lines increase numcol instead,
        ' so n3 + n2 equals numsect.
        If numsect <= n1 Then
            copoints(numsect).pnt1x = eqx1
            copoints(numsect).pnt1y = eqy1
            copoints(numsect).pnt2x = eqx2
            copoints(numsect).pnt2y = eqy2
            ' An empty curcol leaves the colour already in that copoints slot unchanged.
            If curcol <> "" Then copoints(numsect).color = curcol
            If bordo = True Then
                ' The tag text maps to an edge code: bsignat gives 1, "bordsup" gives 2 and
                ' "bordinf" gives 3. The code is copied into copoints().type, and untagged lines
                ' get 0.
                If signedge = bsignat Then edgy(numsect) = 1
                If signedge = "bordsup" Then edgy(numsect) = 2
                If signedge = "bordinf" Then edgy(numsect) = 3
                copoints(numsect).type = edgy(numsect)
            Else
                edgy(numsect) = 0
            End If
            numinsert = numinsert + 1
            n3 = numinsert
        Else
            numcol = numcol + 1
            n2 = numcol
        End If
        If calvers() = 1 Then
            ' Both endpoints are appended to the current group. For example, if nop(nmm) was 4, it
            ' becomes 6, and the points go to rows 5 and 6.
            If gcode = "o" Or nmm > 0 Then
                nop(nmm) = nop(nmm) + 2
                g = nop(nmm) - 1
                h = nop(nmm)
                poordx(g, nmm) = eqx1
                poordx(h, nmm) = eqx2
                poordy(g, nmm) = eqy1
                poordy(h, nmm) = eqy2
            End If
        End If
        chekformat1b = "ok"
        Exit Function
' errorplus runs before the message is built, and msgplus is appended to the error text. Resume
' clears the error, and varquit is then set to "O".
fin:
        errorplus()
        i = showmess(0, ErrorToString() & msgplus, vbCritical, mess(98, 0))
        Resume suite
suite:
        varquit = "O"
    End Function
    ''' <summary>
    ''' Reads one g00/g01 line such as "g01 x1.5 y2;". It returns "n/a" when neither code is present
    ''' and "oksec" when the coordinates parse. In 2-D mode with calvers() = 1 the point is also
    ''' recorded in group 1.
    ''' </summary>
    Public Function chekformat1c(ByVal formatex As String, ByRef n3 As Short) As String
        Dim i As Short
        Dim eqx1s, eqy1s, eqz1s, temp2, temp4, temp2t As String
        Dim d, e, f As Short
        Dim str1 As String
        Dim pa1, pa2, pb1, pb2, pa3, pb3, pa4, pb4 As String
        Dim yc, xc, c, zc, pointv, linev As String
        Dim pointg As Short
        Dim nrb, nre As Short
        Dim dimens As String
        xc = "x"
        yc = "y"
        zc = "z"
        c = ";"
        pa2 = " "
        linev = "g01"
        pointv = "g00"
        eqx1s = ""
        eqy1s = ""
        eqz1s = ""
        dimens = ""
        nrb = 1
        ' Every call forces a single group. Preserve keeps nop(1), so the running point count
        ' carries over between calls.
        ReDim Preserve nop(1)
        ReDim Preserve nm1(1)
        dimnumcb = 1
        nbc = 1
        If InStr(formatex, linev) > 0 Or InStr(formatex, pointv) > 0 Then
            ' The coordinates must end at the last ";". The positions found by kinstrev for "x"
            ' and "y" must lie before it, with "y" not before "x".
            nre = InStrRev(formatex, c)
            If nre = 0 Then chekformat1c = "bad" : Exit Function
            f = kinstrev(formatex, xc)
            If f = 0 Or f > nre Then chekformat1c = "bad" : Exit Function
            i = kinstrev(formatex, yc)
            If i = 0 Or i > nre Then chekformat1c = "bad" : Exit Function
            If i < f Then chekformat1c = "bad" : Exit Function
            ' str1 runs from the "x" up to but not including the ";". For "g01 x1.5 y2;" it is
            ' "x1.5 y2".
            str1 = Microsoft.VisualBasic.Mid(formatex, f, nre - f)
            d = InStr(str1, pa2)
            If d = 0 Then chekformat1c = "bad" : Exit Function
            ' The x value lies between the leading letter and the first space: "1.5" in the
            ' example above, where d=5.
            temp2 = Microsoft.VisualBasic.Mid(str1, 2, d - 2)
            temp4 = decin(temp2)
            temp2t = cheksingle(temp4, -3.402823E+38F, 3.402823E+38F)
            If temp2t <> "ok" Then chekformat1c = "badstx" : Exit Function
            eqx1 = CSng(temp4)
            eqx1s = "ok"
            ' A second, distinct space means a z value follows, so the line is treated as 3-D;
            ' otherwise it is 2-D.
            e = InStrRev(str1, pa2)
            If e = 0 Or e = d Then
                dimens = "2d"
            Else
                dimens = "3d"
            End If
            If dimens = "3d" Then
                ' The y text starts two characters after the first space, which skips the letter.
                ' The z text is everything after the last space and its letter.
                temp2 = Microsoft.VisualBasic.Mid(str1, d + 2, e - d - 1)
                temp4 = decin(temp2)
                temp2t = cheksingle(temp4, -3.402823E+38F, 3.402823E+38F)
                If temp2t <> "ok" Then chekformat1c = "badsty" : Exit Function
                eqy1 = CSng(temp4)
                eqy1s = "ok"
                temp2 = Microsoft.VisualBasic.Right(str1, Len(str1) - e - 1)
                temp4 = decin(temp2)
                temp2t = cheksingle(temp4, -3.402823E+38F, 3.402823E+38F)
                If temp2t <> "ok" Then chekformat1c = "badstz" : Exit Function
                eqz1 = CSng(temp4)
                eqz1s = "ok"
                If eqx1s = "ok" And eqy1s = "ok" And eqz1s = "ok" Then
                    chekformat1c = "oksec"
                Else
                    chekformat1c = "badst"
                End If
            Else
                ' 2-D y value: for "x1.5 y2", d=5, so Mid(str1, 7, 1) gives "2".
                temp2 = Mid(str1, d + 2, Len(str1) - d - 1)
                temp4 = decin(temp2)
                temp2t = cheksingle(temp4, -3.402823E+38F, 3.402823E+38F)
                If temp2t <> "ok" Then chekformat1c = "badsty" : Exit Function
                eqy1 = CSng(temp4)
                eqy1s = "ok"
                eqz1s = "n/a"
                If eqx1s = "ok" And eqy1s = "ok" Then
                    chekformat1c = "oksec"
                    If calvers() = 1 Then
                        ' Each 2-D point increases nop(1) and is stored in column pointg of
                        ' doordx/doordy. ispair(pointg) decides whether it becomes the end or the
                        ' start point of copoints(1).
                        nop(nrb) = nop(nrb) + 1
                        pointg = nop(nrb)
                        doordx(0, pointg) = eqx1
                        doordy(0, pointg) = eqy1
                        If ispair(pointg) Then
                            copoints(1).pnt2x = eqx1
                            copoints(1).pnt2y = eqy1
                        Else
                            copoints(1).pnt1x = eqx1
                            copoints(1).pnt1y = eqy1
                        End If
                    End If
                Else
                    chekformat1c = "badst"
                End If
            End If
        Else
            chekformat1c = "n/a"
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Checks a "p:a:b" line: p must be a Single from 0 to 100, and a and b must be integers from 1
    ''' to nbq. Example: "25.5:1:3" gives p="25.5", a="1", b="3". On any failure the user is asked
    ''' whether to retry: Yes returns "redo" and No returns "quit".
    ''' </summary>
    Public Function chekformat2(ByRef formatex As String, ByRef nbq As Short) As String
        Dim x1, x2, x3, temp As String
        Dim x2c, x3c As Short
        Dim x1s As Single
        Dim icol, icol2, i As Short
        icol = InStr(formatex, ":")
        If icol = 0 Then
            i = showmess(1, mess(1185, 0), vbExclamation + vbYesNo + vbDefaultButton1, mess(98, 0))
            If i = vbYes Then chekformat2 = "redo" : Exit Function Else chekformat2 = "quit" : Exit Function

        End If
        ' The middle field is whatever lies between the first and last ":", so the line needs two
        ' distinct colons.
        icol2 = InStrRev(formatex, ":")
        If icol2 = 0 Or icol2 = icol Then
            i = showmess(1, mess(1185, 0), vbExclamation + vbYesNo + vbDefaultButton1, mess(98, 0))
            If i = vbYes Then chekformat2 = "redo" : Exit Function Else chekformat2 = "quit" : Exit Function
        End If
        x1 = Microsoft.VisualBasic.Left(formatex, icol - 1)
        temp = cheksingle(x1, 0.0#, 100.0#)
        If temp <> "ok" Then
            i = showmess(1, mess(337, 0), vbQuestion + vbYesNo + vbDefaultButton1, mess(98, 0))
            If i = vbYes Then chekformat2 = "redo" : Exit Function Else chekformat2 = "quit" : Exit Function
        Else
            x1s = CSng(x1)
        End If
        x2 = Mid(formatex, icol + 1, icol2 - icol - 1)
        temp = chekinteger(x2, 1, nbq)
        If temp <> "ok" Then
            i = showmess(1, mess(337, 0), vbQuestion + vbYesNo + vbDefaultButton1, mess(98, 0))
            If i = vbYes Then chekformat2 = "redo" : Exit Function Else chekformat2 = "quit" : Exit Function
        Else
            x2c = CShort(x2)
        End If
        x3 = Microsoft.VisualBasic.Right(formatex, Len(formatex) - icol2)
        temp = chekinteger(x3, 1, nbq)
        If temp <> "ok" Then
            i = showmess(1, mess(337, 0), vbQuestion + vbYesNo + vbDefaultButton1, mess(98, 0))
            If i = vbYes Then chekformat2 = "redo" : Exit Function Else chekformat2 = "quit" : Exit Function
        Else
            x3c = CShort(x3)
        End If
        chekformat2 = "ok"
    End Function
    Dim sectot3 As String
    Dim sectot3old As String
    Dim attrc2 As Short

    ''' <summary>
    ''' Parses a parameter line after removing tabs and splitting off an optional "&lt;attr&gt;"
    ''' tag. "[c1:c2]" selects two indices and returns "oksec". Lines without ":" need an earlier
    ''' selection in c1/c2 and return "ok1" or "ok2". "e:c1:c2" returns "ok3" and "e:c1-e2:c2"
    ''' returns "ok4". Fractions must lie from 0 to 1 and indices from 1 to nbq.
    ''' </summary>
    Public Function chekformat3(ByVal reset_Renamed As Short, ByVal formatex As String, ByVal nbq As Short, ByRef sect As String, ByRef c1 As Short, ByRef c2 As Short, ByRef inattr As Short) As String
        Dim icol As Short
        Dim rep As Short
        Dim chk As String
        Dim x1s, x2s As String
        Dim x1, x2, xn, x3 As Short
        Dim tempc2 As String
        Dim e As Single
        Dim m As Short
        Dim paffi2b As String
        Dim nrb2, nre2 As Short
        On Error GoTo fin
        ' A reset clears the attribute history; without it, tag counting continues from the
        ' previous call.
        If reset_Renamed = 1 Then
            sectot3old = ""
            attrc2 = 0
            sectot3 = ""
        End If
        If Microsoft.VisualBasic.Left(formatex, 1) = "*" Then
            chekformat3 = "com" : Exit Function
        ElseIf Len(formatex) = 0 Then
            chekformat3 = "leer" : Exit Function
        End If
        ' Every tab is removed, one per pass, until none remain.
        Do
            m = InStr(formatex, vbTab)
            If m > 0 Then
                formatex = Microsoft.VisualBasic.Left(formatex, m - 1) & Microsoft.VisualBasic.Right(formatex, Len(formatex) - m)
            Else
                Exit Do
            End If
        Loop
        If Trim(formatex) = "0" Then
            chekformat3 = "nul" : Exit Function
        End If
        ' The tag is the text between the first "<" and the first ">", cut to 15 characters.
        nrb2 = InStr(formatex, "<")
        nre2 = InStr(formatex, ">")
        If nre2 > 0 And nrb2 > 0 And nre2 > nrb2 Then
            paffi2b = Mid(formatex, nrb2 + 1, nre2 - nrb2 - 1)
            If Len(paffi2b) > 15 Then paffi2b = Microsoft.VisualBasic.Left(paffi2b, 15)
            ' Only a tag that differs from the previous one is counted, so a run of lines sharing
            ' one tag adds a single tabattr entry.
            If paffi2b = sectot3old Then

            Else
                sectot3old = paffi2b
                attrc2 = attrc2 + 1
                ' tabattr holds at most 100 tags. Past that, each tagged line shows message 1321
                ' and inattr is set to 0.
                If attrc2 <= 100 Then
                    tabattr(attrc2) = paffi2b
                End If
            End If
            If attrc2 > 0 Then inattr = 1
            If attrc2 > 100 Then
                rep = showmess(0, mess(1321, 0), vbInformation, "information")
                inattr = 0
            End If
            ' Only the text before "<" is parsed further.
            sectot3 = Microsoft.VisualBasic.Left(formatex, nrb2 - 1)
        Else
            sectot3 = formatex
        End If
        ' x2 is the first "-", which separates a second fraction. icol and x3 are the first and
        ' last ":".
        x2 = InStr(sectot3, "-")
        icol = InStr(sectot3, ":")
        x1 = InStr(sectot3, "[")
        xn = InStrRev(sectot3, "]")
        ' Example: "[2:5]" sets c1=2 and c2=5, and sect keeps the whole text so the caller can
        ' reuse it.
        If x1 > 0 And xn > x1 Then
            If icol > x1 And icol < xn Then
                tempc2 = Mid(sectot3, x1 + 1, icol - x1 - 1)
                chk = chekinteger(tempc2, 1, nbq)
                If chk <> "ok" Then chekformat3 = "bad" : Exit Function
                c1 = CShort(tempc2)
                tempc2 = Mid(sectot3, icol + 1, xn - icol - 1)
                chk = chekinteger(tempc2, 1, nbq)
                If chk <> "ok" Then chekformat3 = "bad" : Exit Function
                c2 = CShort(tempc2)
                sect = sectot3
                chekformat3 = "oksec" : Exit Function
            End If
        End If
        ' A line without ":" applies to the indices chosen earlier. c1 and c2 are ByRef, so their
        ' earlier values come from the caller, and zero in either gives "badmsg".
        If icol = 0 Then
            If c1 > 0 And c2 > 0 Then
                If x2 = 0 Then
                    x2s = sectot3
                    x2s = decin(x2s)
                    chk = cheksingle(x2s, 0.0#, 1.0#)
                    If chk <> "ok" Then
                        chekformat3 = "bad" : Exit Function
                    Else
                        e = CSng(x2s)
                        chekformat3 = "ok1" : Exit Function
                    End If
                Else
                    ' Two fractions: "0.2-0.8" gives x1s="0.2" and x2s="0.8", and both must lie
                    ' from 0 to 1.
                    x1s = Microsoft.VisualBasic.Left(sectot3, x2 - 1)
                    x1s = decin(x1s)
                    x2s = Microsoft.VisualBasic.Right(sectot3, Len(sectot3) - x2)
                    x2s = decin(x2s)
                    If cheksingle(x1s, 0.0#, 1.0#) = "ok" And cheksingle(x2s, 0.0#, 1.0#) = "ok" Then
                        chekformat3 = "ok2" : Exit Function
                    Else
                        chekformat3 = "bad" : Exit Function
                    End If
                End If
            Else
                chekformat3 = "badmsg" : Exit Function
            End If
        End If
        x3 = InStrRev(sectot3, ":")
        ' A "-" placed after the last ":" is rejected, as is a line with only one ":".
        If x3 = 0 Or x3 = icol Or x3 < x2 Then chekformat3 = "bad" : Exit Function
        ' Example: "0.5:2:3" gives e=0.5, c1=2, c2=3, returning "ok3".
        If x2 = 0 Then
            x1s = Microsoft.VisualBasic.Left(sectot3, icol - 1)
            x1s = decin(x1s)
            chk = cheksingle(x1s, 0.0#, 1.0#)
            If chk <> "ok" Then chekformat3 = "bad" : Exit Function
            e = CSng(x1s)
            tempc2 = Mid(sectot3, icol + 1, x3 - icol - 1)
            chk = chekinteger(tempc2, 1, nbq)
            If chk <> "ok" Then chekformat3 = "bad" : Exit Function
            c1 = CShort(tempc2)
            x2s = Microsoft.VisualBasic.Right(sectot3, Len(sectot3) - x3)
            chk = chekinteger(x2s, 1, nbq)
            If chk <> "ok" Then chekformat3 = "bad" : Exit Function
            c2 = CShort(x2s)
            chekformat3 = "ok3" : Exit Function
        Else
            ' Example: "0.5:2-0.7:3" has icol=4, x2=6 and x3=10, giving c1=2, a second fraction of
            ' 0.7 and c2=3, returning "ok4".
            x1s = Microsoft.VisualBasic.Left(sectot3, icol - 1)
            x1s = decin(x1s)
            chk = cheksingle(x1s, 0.0#, 1.0#)
            If chk <> "ok" Then chekformat3 = "bad" : Exit Function
            e = CSng(x1s)
            tempc2 = Mid(sectot3, icol + 1, x2 - icol - 1)
            chk = chekinteger(tempc2, 1, nbq)
            If chk <> "ok" Then chekformat3 = "bad" : Exit Function
            c1 = CShort(tempc2)
            x2s = Mid(sectot3, x2 + 1, x3 - x2 - 1)
            x2s = decin(x2s)
            chk = cheksingle(x2s, 0.0#, 1.0#)
            If chk <> "ok" Then chekformat3 = "bad" : Exit Function
            e = CSng(x2s)
            x2s = Microsoft.VisualBasic.Right(sectot3, Len(sectot3) - x3)
            chk = chekinteger(x2s, 1, nbq)
            If chk <> "ok" Then chekformat3 = "bad" : Exit Function
            c2 = CShort(x2s)
            chekformat3 = "ok4" : Exit Function
        End If
' On a runtime error the user chooses: No returns "errx" and Yes returns "err".
fin:
        rep = showmess(1, mess(257, 0), vbYesNo + vbCritical, "information")
        If rep = vbNo Then chekformat3 = "errx" Else chekformat3 = "err"
        Resume suite
suite:
        Exit Function
    End Function
    ''' <summary>
    ''' Sets cpapb to 16383 and sizes pa and pb with nbc rows and an upper column bound of 16383 +
    ''' 16383 = 32766.
    ''' </summary>
    Private Sub compatim()
        Dim coordpop As Short
        Dim coordpo2 As Short
        coordpop = -16383
        coordpo2 = 16383
        If coordpop <> 0 Then cpapb = -coordpop
        ReDim pa(nbc, coordpo2 + cpapb)
        ReDim pb(nbc, coordpo2 + cpapb)
    End Sub
    ''' <summary>
    ''' Returns True when the two values differ by at least nodif.
    ''' </summary>
    Public Function cpdif(ByRef nb1 As Single, ByRef nb2 As Single) As Boolean
        If Abs(nb1 - nb2) < nodif Then
            cpdif = False
        Else
            cpdif = True
        End If
    End Function
    ''' <summary>
    ''' The opposite test to cpdif, done in Double: True when the values differ by less than nodif.
    ''' Identical values are therefore equal only when nodif is positive.
    ''' </summary>
    Public Function cpequ(ByVal nb1 As Double, ByVal nb2 As Double) As Boolean
        Dim nod As Double
        nod = nodif
        If Abs(nb1 - nb2) < nod Then
            cpequ = True
        Else
            cpequ = False
        End If
    End Function
End Module
