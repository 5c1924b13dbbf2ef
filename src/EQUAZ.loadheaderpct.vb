' Reads and checks the header and body lines of input files, and picks the name of export files,
' asking the user through showmess prompts when something is wrong. loadheaderpct scores the
' header keys as bit flags and returns -1 unless each key is found exactly once. parseadoc and
' parsedxf read the remaining lines through format checkers and store the accepted ones in the
' shared mnline array from index 1. Both signal a stop the user agreed to by setting retl to 500.
' Several abort paths increment the shared repet counter and set varquit to "O".
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Math
Imports System.IO
Imports System.Drawing.Printing

Partial Module EQUAZ

    'loadheaderpct: chargement des parametres du profil pct
    '*************

    Function loadheaderpct(ByVal ntfp As Short) As Short
        ' rep marks whether the current line held any known key.
        Dim rep As Short
        Dim noline, linenb, champb, mesage As Short
        Dim dataline As String

        ' Any run-time error jumps to chargErr, which chooses its action from Erl(), the last
        ' numbered line reached, so the numbered labels below mark the key blocks.
        On Error GoTo chargErr

        ' linenb counts header slots up to 13; noline counts lines carrying no known key, and only
        ' the first 8 of them use up a slot.
        noline = 0
        linenb = 1
        Do While linenb <= 13
            rep = 0
            dataline = LineInput(ntfp)
            If dataline = "" Then
                ' Blank lines take no slot, because this decrement cancels the increment at the
                ' end of the loop.
                linenb = linenb - 1
            Else
                ' Keys are matched in lower case, so "Model=" and "MODEL=" are both found; the
                ' values come out lowercased too.
                dataline = LCase(dataline)
                '****************************************************************************
                '   traitement inter-rib
                '*************************
                'décryptage du fichier
1911:           champb = InStr(dataline, "inter-rib=")
                If champb > 0 Then
                    rep = 1
                    ' The value is everything after the 10 characters of "inter-rib="; Mid given
                    ' the full line length simply runs to the end.
                    pctinterib = Mid(dataline, champb + 10, Len(dataline))
                    ' A value that cheksingle rejects raises error 13; the handler resumes after
                    ' the Error statement, so the +1 below is still added.
                    If cheksingle(pctinterib, 0, 10) = "ok" Then
                        pcsinterib = pctinterib
                    Else
                        pcsinterib = 0
                        Error 13
                    End If
                    ' Each key adds its own bit: inter-rib 1, model 2, type 4, shape 16, connexion
                    ' 32. A key seen twice adds its bit twice and spoils the total.
                    loadheaderpct = loadheaderpct + 1
                End If
                '*********************************************
                'model
                '*******
1912:           champb = InStr(dataline, "model=")
                If champb > 0 Then
                    rep = 1
                    pctmodel = Mid(dataline, champb + 6, Len(dataline))
                    ' Only develop or compact add the bit here; any other model raises error 13,
                    ' and the handler adds the bit instead.
                    If pctmodel = "develop" Or pctmodel = "compact" Then
                        loadheaderpct = loadheaderpct + 2
                    Else
                        Error 13
                    End If
                End If
                '**********************************************
                'Traitement type
                '****************
1913:           champb = InStr(dataline, "type=")
                If champb > 0 Then
                    rep = 1
                    ' The type value is kept as read, without any check.
                    typfile = Mid(dataline, champb + 5, Len(dataline))
                    loadheaderpct = loadheaderpct + 4
                End If

                '************************************************
                'Traitement shape
                '****************
1914:           champb = InStr(dataline, "shape=")
                If champb > 0 Then
                    rep = 1
                    optshapepct = Mid(dataline, champb + 6, Len(dataline))
                    ' shape must equal shapstrait or shappoint; otherwise the value is cleared and
                    ' error 13 lets the handler set a default.
                    If optshapepct = shapstrait Or optshapepct = shappoint Then
                        loadheaderpct = loadheaderpct + 16
                    Else
                        optshapepct = ""
                        Error 13
                    End If
                End If
1915:           If linenb = 13 Then
                    'Traitement connexion
                    '*********************
                    champb = InStr(dataline, "**")
                    ' The "**" marker is looked for only on the thirteenth slot, and it supplies
                    ' bit 32.
                    If champb > 0 Then
                        rep = 1
                        loadheaderpct = loadheaderpct + 32
                    End If
                End If
1916:           If rep = 0 Then
                    ' A line without a key uses a slot only while fewer than 8 such lines have
                    ' been seen; after that linenb is held, so the loop keeps reading until keyed
                    ' lines or the marker fill the slots.
                    If noline < 8 Then
                        noline = noline + 1
                    Else
                        linenb = linenb - 1
                    End If
                End If
            End If
            linenb = linenb + 1
        Loop

1919:   Select Case loadheaderpct
            ' 55 = 1+2+4+16+32 means every key was found once, and 55 is returned.
            Case 55
            ' Below 32 the "**" marker is missing, so the code warns, flags the abort and returns
            ' -1. For example inter-rib, model, type and shape alone give 23.
            Case Is < 32
                mesage = showmess(1, MESSAGIZ.mess(1440), 16, MESSAGIZ.mess(98))
                repet = repet + 1
                varquit = "O"
                loadheaderpct = -1
            Case Else
                ' Any other total, such as 51 when type= is missing or 59 when it appears twice,
                ' raises error 13; case 1919 does nothing, so control falls through to label 2000
                ' and -1 is returned.
                Error 13
        End Select
        Exit Function

chargErr:
        ' Erl() tells which block failed: 1911 to 1914 are the key values, 1915 is the marker
        ' check.
        Select Case Erl()
            Case 1911, 1912, 1913, 1914
                mesage = showmess(1, MESSAGIZ.mess(1440) & MESSAGIZ.mess(1442) & q & MESSAGIZ.mess(101), 20, MESSAGIZ.mess(98))
                ' A reply of 7 abandons the load with -1; any other reply sets a default below and
                ' resumes after the failing statement.
                If mesage = 7 Then
                    repet = repet + 1
                    varquit = "O"
                    Resume 2000
                End If
                Select Case Erl()
                    Case 1911
                        ' Default inter-rib is 1.5, stored both as text and as a number.
                        pctinterib = "1.5"
                        pcsinterib = 1.5
                    Case 1912
                        ' The model falls back to optmodel only when that is develop or compact,
                        ' but bit 2 is added either way.
                        If optmodel = "develop" Then
                            pctmodel = "develop"
                        End If
                        If optmodel = "compact" Then
                            pctmodel = "compact"
                        End If
                        loadheaderpct = loadheaderpct + 2
                    Case 1913
                        ' Type defaults to pct, and no bit is added here.
                        typfile = "pct"
                    Case 1914
                        ' Shape defaults to shapstrait, and bit 16 is added in place of the one
                        ' that Resume Next skips.
                        optshapepct = shapstrait
                        loadheaderpct = loadheaderpct + 16
                End Select
                Resume Next
            Case 1915
                ' A failure in the marker check aborts the load.
                mesage = showmess(1, MESSAGIZ.mess(1440), 16, MESSAGIZ.mess(98))
                repet = repet + 1
                varquit = "O"
                Resume 2000
            ' Error 13 from the final total check lands here and, like an error at any unlisted
            ' line, falls through to label 2000.
            Case 1919
        End Select

2000:   loadheaderpct = -1
2010:   Exit Function

    End Function
    ''' <summary>
    ''' Sets fiche3.revisi from spfm alone: "v6" when spfm is 0, otherwise the text "9".
    ''' </summary>
    Sub majrev()

        Dim okmaj As Boolean = False

        If spfm = 0 Then
            fiche3.revisi = "v6"
        Else
            fiche3.revisi = CStr(9)
        End If

    End Sub

    'OUput file subroutine: retourne le nom du fichier d'export

    Function outputfile(ByVal stage As String, ByRef titl As String, ByRef intd As String) As String


        ' Shows a save dialog in a stage-specific subfolder and returns the chosen path, or an
        ' empty result on abort; titl and intd are ByRef and come back holding the file title and
        ' the chosen folder.
        Dim fileouput As String
        Dim mesage As Short
        Dim errep As Short
        Dim dialog As String
        Dim fport As String
        Dim fi3t As String
        Dim filtre As String
        Dim rac As String
        Dim extofile As String
        Dim berecord As Boolean
        Dim argum1 As String
        Dim verfd As Boolean
        Dim npoin As Short
        Dim retStat As Short

        ' Any error goes to outputerr, which either aborts with an empty name or reopens the save
        ' dialog at label 130.
        On Error GoTo outputerr

110:    dialoc = "o"
        ' rac starts as the base folder derived from intd, and each stage below works in a
        ' subfolder of it.
        rac = deterepinit(intd)
        vbcompat.dialog_flags(6, 2, "save")
        verfd = True

        titl = trutitle(titl)

        Select Case stage

            Case "belines"
                berecord = True
                fport = rac & "\bellows_lines"
                ' Dir with the Directory attribute returns an empty string when the subfolder is
                ' missing, and only then is the subfolder created.
                fi3t = Dir(fport, FileAttribute.Directory)
                If fi3t = "" Then retStat = make_dir(rac & "\bellows_lines")
                filtre = "all files (*)|*.*|texte (*.txt)|*.txt"
                ' The suggested name is the title plus a stage letter: t for line files, s for
                ' pct, x for every other stage.
                argum1 = titl & "t"
                verfd = True
                extofile = rac & "\bellows_lines"

            Case "lines"
                berecord = True
                fport = rac & "\other_lines"
                fi3t = Dir(fport, FileAttribute.Directory)
                If fi3t = "" Then retStat = make_dir(rac & "\other_lines")
                filtre = "all files (*)|*.*|texte (*.txt)|*.txt"
                argum1 = titl & "t"
                verfd = True
                extofile = rac & "\other_lines"

            Case "pct"
                berecord = True
                fport = rac & "\pct_files"
                fi3t = Dir(fport, FileAttribute.Directory)
                If fi3t = "" Then retStat = make_dir(rac & "\pct_files")
                filtre = "pct (*.pct)|*.pct|texte (*.txt)|*.txt|all files (*)|*.*"
                argum1 = titl & "s"
                verfd = True
                extofile = rac & "\pct_files"

            Case "dao"
                berecord = True
                fport = rac & "\dao_scripts"
                fi3t = Dir(fport, FileAttribute.Directory)
                If fi3t = "" Then retStat = make_dir(rac & "\dao_scripts")
                filtre = "script qcad (*qs)|*.qs|texte (*.txt)|*.txt"
                argum1 = titl & "x"
                verfd = True
                extofile = rac & "\dao_scripts"

            Case "xy"
                berecord = True
                fport = rac & "\xy_files"
                fi3t = Dir(fport, FileAttribute.Directory)
                If fi3t = "" Then retStat = make_dir(rac & "\xy_files")
                filtre = "data file (*.xy)|*.xy"
                argum1 = titl & "x"
                verfd = True
                extofile = rac & "\xy_files"

            Case Else
                berecord = True
                fport = rac & "\other"
                fi3t = Dir(fport, FileAttribute.Directory)
                If fi3t = "" Then retStat = make_dir(rac & "\other")
                filtre = "all files (*)|*.*|texte (*.txt)|*.txt"
                argum1 = titl & "x"
                verfd = True
                extofile = rac & "\other"
        End Select

        mesage = 2
        vbcompat.dialog_cancelerror(6, True, "")

        ' Only xy, dao and pct give the dialog a default extension; other stages leave dialog
        ' unset.
        Select Case stage
            Case "xy"
                dialog = "xy"
            Case "dao"
                dialog = "qs"
            Case "pct"
                dialog = "pct"
        End Select

130:    vbcompat.dialog_fileaction(2, 2, "", argum1, filtre, mesage, dialog, extofile)
        ' The chosen path is read back from restab(1), and restab(2) supplies the title below.
        fileouput = restab(1)

        If stage = "dao" Then
            ' A dao name ending in _v3 plus a three-character extension loses that whole suffix
            ' and gets .qs. For example "frame_v3.qs" (length 11, _v3 at 6 = 11-5) becomes
            ' "frame.qs". InStr finds only the first _v3, so a name with an earlier _v3 is left
            ' unchanged.
            npoin = InStr(fileouput, "_v3")
            If npoin > 0 And npoin = Len(fileouput) - 5 Then
                fileouput = Mid(fileouput, 1, npoin - 1)
                fileouput = fileouput & ".qs"

                showmess(0, MESSAGIZ.mess(1445) & " : " & filetitle(fileouput), 64, MESSAGIZ.mess(11))

            End If

        End If


        intd = file_path(fileouput)
        ' rac is reused here to hold the bare file title.
        rac = file_title(restab(1))
        titl = restab(2)
        ' dialoc stays "o" from before the dialog until this line.
        dialoc = "n"

150:    Select Case fileouput
            Case ""
                ' An empty name triggers a second prompt: reply 6 reopens the dialog, and any
                ' other reply aborts, so the function ends without a name.
                If showmess(1, MESSAGIZ.mess(9), 36, MESSAGIZ.mess(118)) = 6 Then
                    GoTo 130
                Else
                    repet = repet + 1
                    sortie()
                    Exit Function
                End If
            Case Else
                ' Only xy and dao names are kept as chosen; every other stage, pct included, gets
                ' .txt unless the name already ends in .txt in any letter case.
                If stage <> "xy" And stage <> "dao" Then
                    If UCase(Right(fileouput, 4)) <> ".TXT" Then
                        fileouput = fileouput & ".txt"
                    End If
                End If
                ' The returned title is the file title of the chosen path, which replaces
                ' restab(2).
                titl = rac

        End Select
240:    Return fileouput

outputerr:
        errep = showmess(1, MESSAGIZ.mess(1303) & q & MESSAGIZ.mess(196), 20, MESSAGIZ.mess(98))
        ' Reply 7 abandons with an empty name; any other reply resumes at label 130 and shows the
        ' save dialog again.
        If errep = 7 Then
            repet = repet + 1
            varquit = "O"
            Resume 1000
        End If
        Resume 130

1000:   Return ""

    End Function
    ''' <summary>
    ''' Reads the body lines into mnline and types each segment in copoints when there are no edges,
    ''' then settles any problems with the user; retl is 500 on return only when the final decision
    ''' holds the value 6.
    ''' </summary>
    Sub parseadoc(ByVal ntfp As Short, ByVal nbeqp As Short, ByRef retl As Short)
        Dim rep As String
        Dim rdreponse As Short
        Dim sortieb As Short
        Dim champerr As Short
        Dim ordr As Short
        Dim rep1 As Short
        Dim arretcontrol As String
        Dim badone As String
        Dim dxfline As String
        Dim dxfdep As Short

        Dim stop1 As Short

        dxfdep = 0
        retl = 0

        ' Accepted lines go to mnline(1) onward, and index 0 stays unused. The array grows as needed.
        ReDim mnline(100)

        Do Until EOF(ntfp)

            dxfline = LineInput(ntfp)
            dxfline = LCase(dxfline)

            '*************************************************************
            rep = chekformat1b(dxfline, nbeqp, champerr, ordr)

            ' testkit(1) is polled for every line, and a true result calls sortie and leaves at
            ' once.
            statinit1 = 1
            If testkit(1) = True Then
                sortie()
                Exit Sub
            End If

            ' rep keeps the class of the last line read, and only that value is examined after the
            ' loop, so a bad line followed by good ones no longer counts as bad.
            Select Case rep
                Case "ok"
                    dxfdep = dxfdep + 1
                    ' Past the first 100 slots the array grows one slot at a time.
                    If dxfdep > UBound(mnline) Then ReDim Preserve mnline(dxfdep)

                    mnline(dxfdep) = dxfline

                Case Else
                    arretcontrol = MESSAGIZ.mess(1197)
                    Select Case rep
                        Case "badstx1"
                            badone = "coordonnée x1 out of range"
                            Exit Do
                        Case "badsty1"
                            badone = "coordonnée y1 out of range"
                            Exit Do
                        Case "badstx2"
                            badone = "coordonnée x2 out of range"
                            Exit Do
                        Case "badsty2"
                            badone = "coordonnée y2 out of range"
                            Exit Do
                        ' Comment, blank and col lines are accepted but not stored; rep becomes ok
                        ' so they leave no error behind.
                        Case "com", "leer", "col"
                            rep = "ok"
                        ' oksec lines are neither stored nor reported.
                        Case "oksec"

                        ' A bad line is noted, but reading goes on.
                        Case "bad"
                            badone = "format incorrect/invalid format"
                        ' Any unknown class stops reading and keeps what was already stored.
                        Case Else
                            Exit Do
                    End Select

            End Select

        Loop

        ' With nbedge at 0, modbord becomes 2, and each segment is typed by how many coordinates
        ' it shares with earlier segments.
        If nbedge = 0 Then
            modbord = 2
        Else
            modbord = 1
        End If

        If modbord = 2 Then

            Dim count As Short

            stop1 = 0
            Dim ii As Short
            Dim jj As Short
            count = 0
            For ii = 1 To nbeqp
                ' count is reset for each segment but not for each earlier segment, so it adds up
                ' matches over all earlier ones; for segment 1 the inner loop is empty and count
                ' stays 0.
                count = 0
                For jj = 1 To ii - 1
                    ' Each line scores one when an endpoint coordinate matches either endpoint of
                    ' segment jj according to cpequ; x and y score separately, so one shared
                    ' endpoint scores at least 2.
                    If cpequ(copoints(ii).pnt1x, copoints(jj).pnt1x) Or cpequ(copoints(ii).pnt1x, copoints(jj).pnt2x) Then count = count + 1
                    If cpequ(copoints(ii).pnt2x, copoints(jj).pnt1x) Or cpequ(copoints(ii).pnt2x, copoints(jj).pnt2x) Then count = count + 1
                    If cpequ(copoints(ii).pnt1y, copoints(jj).pnt1y) Or cpequ(copoints(ii).pnt1y, copoints(jj).pnt2y) Then count = count + 1
                    If cpequ(copoints(ii).pnt2y, copoints(jj).pnt1y) Or cpequ(copoints(ii).pnt2y, copoints(jj).pnt2y) Then count = count + 1
                    ' The scan stops early only when the running total is exactly 4.
                    If count = 4 Then Exit For
                Next jj

                ' Two or more matches make the segment type 0 and fewer make it type 1; once a
                ' type 0 has been seen, each later type 1 shows message 1402.
                If count >= 2 Then
                    copoints(ii).type = 0
                    stop1 = 1
                Else
                    copoints(ii).type = 1
                    If stop1 = 1 Then rdreponse = showmess(0, MESSAGIZ.mess(1402), 64, MESSAGIZ.mess(98))
                End If

            Next ii
        End If

        sortieb = 0
        ' This loop runs at most once; it lets each branch leave early with Exit Do, which keeps
        ' sortieb at 0.
        Do While sortieb = 0

            ' When no line was stored, the user is asked, and the reply decides between retl 500
            ' and aborting.
            If dxfdep = 0 Then
                rdreponse = showmess(1, MESSAGIZ.mess(1377) & MESSAGIZ.mess(196), 68, "information")
                Exit Do
            ElseIf Left(rep, 5) = "badst" Then
                rdreponse = showmess(0, arretcontrol & q & badone, 48, MESSAGIZ.mess(92))
                Exit Do
            ElseIf champerr > 0 And Left(rep, 3) = "bad" Then
                rdreponse = showmess(1, MESSAGIZ.mess(1300) & MESSAGIZ.mess(196), 68, "information")
                Exit Do
            ElseIf champerr > 0 And rep = "ok" Then
                rep1 = showmess(1, MESSAGIZ.mess(1300) & MESSAGIZ.mess(287), 68, "information")
                If rep1 = 6 Then
                    sortieb = 1
                Else
                    rdreponse = 6
                End If
                Exit Do
            ElseIf ordr < nbeqp Then
                rdreponse = showmess(1, MESSAGIZ.mess(1301) & MESSAGIZ.mess(101), 68, "information")
                If rdreponse = 6 Then
                    sortieb = 1
                Else
                    sortieb = 0
                    nbeqp = ordr
                    Exit Do
                End If
            End If

            sortieb = 1
        Loop

        ' sortieb 0 means a branch left early: a reply of 6 gives retl 500, and anything else
        ' aborts through sortie.
        If sortieb = 0 Then
            If rdreponse = 6 Then
                retl = 500
            Else
                repet = repet + 1
                varquit = "O"
                sortie()
            End If
        Else

        End If


    End Sub

    ''' <summary>
    ''' Keeps each line that chekformat1c marks oksec in mnline from index 1 and returns their
    ''' count, or 0 when reading was stopped or refused.
    ''' </summary>
    Function parsedxf(ByVal ntfp As Short, ByRef retl As Short) As Short
        Dim rep As String
        Dim rdreponse As Short
        Dim arretcontrol As String
        Dim dxfline As String
        Dim badone As String
        Dim dxfdep As Short

        Dim okdxf As Short
        Dim enw As Short


        dxfdep = 0
        retl = 0

        ' The arrays are sized to the Short maximum up front; doordx and doordy are cut back to
        ' the stored count at the end, while mnline keeps its full size.
        ReDim mnline(32766)
        ReDim doordx(1, 32766)
        ReDim doordy(1, 32766)

        Do Until EOF(ntfp)
            dxfline = LineInput(ntfp)
            dxfline = LCase(dxfline)

            '*************************************************************
            rep = chekformat1c(dxfline, okdxf)

            If testkit(1) = True Then
                sortie()
                GoTo fincalc
            End If

            ' Comments, blanks and n/a lines become ok, bad lines are noted while reading goes on,
            ' and a coordinate out of range stops reading at once.
            Select Case rep
                Case "oksec"
                    dxfdep = dxfdep + 1

                    mnline(dxfdep) = dxfline

                Case Else
                    arretcontrol = MESSAGIZ.mess(1197)
                    Select Case rep
                        Case "badstx"
                            badone = "coordonnée x out of range"
                            Exit Do
                        Case "badsty"
                            badone = "coordonnée y out of range"
                            Exit Do
                        Case "badstz"
                            badone = "coordonnée z out of range"
                            Exit Do
                        Case "com", "leer", "n/a"
                            rep = "ok"
                        Case "oksec"

                        Case "bad"
                            badone = "format incorrect/invalid format"
                        Case Else
                            Exit Do
                    End Select
            End Select

        Loop

        enw = 0

        Do While enw = 0

            ' Only the class of the last line read is checked here.
            If Left(rep, 5) = "badst" Then
                rdreponse = showmess(0, arretcontrol & q & badone, 48, MESSAGIZ.mess(92))
                Exit Do
            ElseIf Left(rep, 3) = "bad" Then
                rdreponse = showmess(1, MESSAGIZ.mess(1300) & MESSAGIZ.mess(196), 68, "information")
                Exit Do
            End If

            enw = 1
        Loop

        If enw = 0 Then
            ' Reply 6 sets retl to 500 and leaves the count at 0; any other reply abandons the
            ' run.
            If rdreponse = 6 Then
                retl = 500
            Else
                repet = repet + 1
                sortie()
            End If

        Else
            If dxfdep < 32766 Then
                ' ReDim Preserve may change only the last dimension, here the column count; with
                ' dxfdep 120 the arrays become 2 by 121, indexes 0 to 120.
                ReDim Preserve doordx(1, dxfdep)
                ReDim Preserve doordy(1, dxfdep)
            End If
            parsedxf = dxfdep

        End If

' Reached on the testkit stop as well as at the normal end; on the stop path the result stays 0.
fincalc:

    End Function

End Module
