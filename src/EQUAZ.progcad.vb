' Runs an interactive session that turns a set of lines into equation text and declaration
' records, then writes them to output files. A line count is asked first. The lines then come
' either from a file, parsed by parsedxf or parseadoc, or from keyboard entry that can be saved to
' a file. For parseadoc or keyboard input, each line gets slope and intercept text from axb and,
' when a positive scale value is given, a second scaled set from axbmorew. For parseadoc input an
' optional link file is read into linkline, expanded by laxb into the two-dimensional edclar
' arrays, and the arrays are written by ifprint through the ntf and ntf2 handles. Prompt text,
' answers, file handles and result arrays are module-level globals shared with the called
' routines, so arrays must be sized before the routines that fill them run.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.Data
Imports Microsoft.VisualBasic.ControlChars
Partial Module EQUAZ
    ''' <summary>
    ''' Every prompt here follows the same order: call udrzload, set Texte1 and antwort, disable
    ''' Feuille3.Commande2, then call evalutext. The answer is then read from intermed, after
    ''' testkit(1) has been checked for a cancel.
    ''' </summary>
    Public Sub progcad()
        Dim novate As String
        Dim maxunit As Short
        Dim sref As Short
        Dim ntfsec As Short
        Dim constantepl As Short
        Dim ax As Single
        Dim ay As Single
        Dim listequa As String
        Dim rpct As String
        Dim ni As Short
        Dim act2 As String
        Dim equanul As String
        Dim savenulopti As Short
        Dim olnul As String
        Dim u1 As Short
        Dim nbadmsg As Short
        Dim kc As Short
        Dim koutilcopoints As Short
        Dim datad As String
        Dim ier As Short
        Dim retpopen As Short
        Dim retformat As Short
        Dim jcp As Short
        Dim klin As Short
        Dim mimax As Short
        Dim linprpt As Short
        Dim pctlk As Short
        Dim rpath As String
        Dim rep1 As String
        Dim wast As String
        Dim sqrc As String
        Dim mod3 As String
        Dim filoutxy As String
        Dim newf1 As String
        Dim u As Short
        Dim near As String
        Dim lstring As String
        Dim outtyp As String
        Dim vectnum(5) As String
        Dim saveul As Short
        Dim issaveul As Short
        Dim ier1 As Short
        Dim extsavetcnd As Short
        Dim savetcnd As Short
        Dim precis As Short
        Dim savetypnew As String
        Dim ge As Object
        Dim controlfrm As Boolean
        Dim parseraux As String
        Dim w As Short
        Dim listcol As Short
        Dim nm2 As Short
        Dim lkc As Short
        Dim typX As Short
        Dim firstl As Short
        Dim scalaxes As Single
        Dim savebord As Boolean
        Dim firstpct As Boolean
        Dim replac As Boolean
        Dim borderlinefirst As Boolean
        Dim borderformat As Boolean
        Dim linkflag1 As Boolean
        Dim linkflag2 As Boolean
        Dim linkflag3 As Boolean

        ' Any runtime error jumps to error1, which shows the error text and then ends through fin,
        ' where varquit is set and sortie is called.
        On Error GoTo error1
30:
        program = "calcad"
        sqrc = ";" & PRINCIPZ.q
        ' modbord starts at 1 and becomes 2 after difmainsec if nbedge is still zero at that
        ' point.
        modbord = 1
        ftitl = ""
        ' equanul is written as a separator line after each block of records in the first output
        ' file.
        equanul = endsign

        ' datad is passed to every inputfile and outputfile call below.
        datad = PRINCIPZ.dinitial(7)
40:
        drz_autoredraw(11, 0, -1)
        drz_cls(11, 0)
50:
        drz_print(11, 0, MESSAGIZ.mess(1180, 0), 0, 0)
60:
        Call introtex()
100:
        Feuille1.Commande1.Visible = False
        keyp = "ena"
        Feuille1.Show()
220:
        dialog_cancelerror(6, 0, "")
240:
        Call modifia()
250:
        Call modifiacomp()

500:
        Call udrzload()
        Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(1192, 0) & Space(1) & MESSAGIZ.mess(277, 0) & CStr(100) & ")")
        antwort = "o"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        ' A cancel, or the answer "annul", counts one more repet, calls sortie and leaves before
        ' any array is sized.
        If testkit(1) Or intermed = "annul" Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If

        ' The count must pass chekinteger with bounds 0 and 100. On a bad value, No ends the
        ' session and Yes jumps back to 500 to ask again.
        If chekinteger(intermed, 0, 100) <> "ok" Then
            If showmess(1, MESSAGIZ.mess(337, 0), vbYesNo + vbQuestion, MESSAGIZ.mess(98, 0)) = vbNo Then
                Call sortie()
                Exit Sub
            End If
            GoTo 500
        End If

        ' ok
        linprpt = CShort(intermed)
        ' nbedge is reset here so that the test after difmainsec sees only edges counted in this
        ' run.
        nbedge = 0
        savebord = False

550:
        Call udrzload()
        Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(1196, 1))
        antwort = "n"
        Feuille3.Commande2.Enabled = False
        intermin = "l"
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
        outtyp = intermed
        ' Only "L", in either case, takes the file branch. Any other answer goes to keyboard entry
        ' at 600 with the count typed above.
        If UCase(outtyp) = "L" Then
            rpath = inputfile("lines", datad)
            titlefile = DECLIZ.file_title(rpath)
            ' titlefile is computed before this check, so an empty path still sets it before the
            ' procedure leaves.
            If testkit(1) Or rpath = "" Then
                repet = repet + 1
                Call sortie()
                Exit Sub
            End If
            ' FreeFile gives the next unused file number. It is kept in the shared ntf so that
            ' pclose and the parsers work on the same handle.
            ntf = FreeFile()
            retpopen = popen(0, rpath, ntf, "i", 0, 0)
            ' When testkit(4) reports a failed open, the procedure leaves without calling sortie.
            If testkit(4) Then Exit Sub
            statinit1 = 0
            typX = 0
            precis = 0
            ' The header's line count, when it has one, replaces the count typed earlier. The
            ' arrays below are sized from it and used from index 1.
            ier = loadheaderlines(ntf, precis)
            If testkit(2) Then Exit Sub
            If ier > 0 Then linprpt = ier

            ReDim copoints(linprpt)
            ReDim equac(linprpt)
            ReDim edgy(linprpt)

            ' The selector is the literal 5, so only the Case 5 branch runs. That branch sizes all
            ' four dclar arrays, and the same choice holds for every Select Case 5 below.
            Select Case 5
                Case 2
                    ReDim dclarl(linprpt)
                    ReDim dclarp(linprpt)
                    ReDim dclare(linprpt)
                Case 3
                    ReDim dclarm(linprpt)
                Case 5
                    ReDim dclarl(linprpt)
                    ReDim dclarp(linprpt)
                    ReDim dclare(linprpt)
                    ReDim dclarm(linprpt)
            End Select

555:
            ' controlfrm becomes True once a parser has handled the file. The jump back to 560
            ' then falls through the If to 594.
            controlfrm = False

560:
            If controlfrm = False Then
580:
                ' Only a count of 0 or 1, typed or taken from the header, tries the file as DXF
                ' first. A positive result from parsedxf becomes the line count if the user
                ' accepts it.
                If linprpt <= 1 Then
                    ntfsec = parsedxf(ntf, typX)
                    If ntfsec > 0 Then
                        If showmess(1, MESSAGIZ.mess(1376, 0), vbYesNo + vbQuestion, MESSAGIZ.mess(98, 0)) = vbYes Then
                            parsertyp = "dxf"
                            linprpt = ntfsec
                            controlfrm = True
                            GoTo 594
                        Else
                            ntfsec = 0
                            ' After a declined DXF parse, the file is rewound to byte 1 so the
                            ' next parser reads it from the start.
                            Seek(ntf, 1)
                        End If
                    End If
                End If
                If linprpt > 1 Or ntfsec = 0 Then
                    ' The rewind runs whether or not parsedxf read from the file, so parseadoc
                    ' always starts at the first byte, with curcol cleared beforehand.
                    Seek(ntf, 1)
                    curcol = ""
                    Call parseadoc(ntf, linprpt, typX)
                    parsertyp = "adoc"
                    controlfrm = True
                End If

                GoTo 560
            End If
594:
            If testkit(1) Then Exit Sub

595:
            ' typX starts at 0 and is passed to both parsers. When it equals 500 here, the file is
            ' closed and the whole count prompt at 500 is repeated.
            If typX = 500 Then
                Call pclose((ntf))
                GoTo 500
            End If
            Call pclose((ntf))

        Else
600:
            parsertyp = "n/a"
            ' oline1 holds one entry per typed line, used from index 1. It is written out at 296
            ' if the user chooses to save.
            ReDim oline1(linprpt)
            ' Sized like the file branch does, from the typed line count.
            ReDim copoints(linprpt), equac(linprpt), edgy(linprpt), dclarl(linprpt), dclarp(linprpt), dclare(linprpt), dclarm(linprpt)

            ' input by keyboard
605:
            For klin = 1 To linprpt
610:
                Call udrzload()
                Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(1183, 0) & PRINCIPZ.q & MESSAGIZ.mess(1186, 0) & CStr(klin))
                antwort = "o"
                Feuille3.Commande2.Enabled = False
                Call evalutext()
                If testkit(1) Or intermed = "annul" Then
                    If klin = 1 Or novate = "annul" Then
                        If klin = 1 Then
                            repet = repet + 1
                            Call sortie()
                            Exit Sub

                        ElseIf novate = "annul" Then
                            ier = showmess(1, MESSAGIZ.mess(1358, 0), vbYesNo + vbExclamation, MESSAGIZ.mess(1357, 0))
                            If ier = vbYes Then
                                klin = klin - 1
                                GoTo 610
                            Else
                                repet = repet + 1
                                Call sortie()
                                Exit Sub
                            End If
                        End If
                    Else
                        novate = "annul"
                        klin = klin - 1
                        GoTo 610
                    End If
                Else
                    ' Any accepted answer clears novate, so confirmation is asked only for
                    ' back-to-back cancels.
                    novate = ""
                End If

                ' A line that fails chekformat1a is asked again at the same klin, because the jump
                ' to 610 leaves klin unchanged. No at the question ends the session.
                If chekformat1a(intermed, klin) <> "ok" Then
                    If showmess(1, MESSAGIZ.mess(337, 0), vbYesNo + vbQuestion, MESSAGIZ.mess(98, 0)) = vbNo Then
                        Call sortie()
                        Exit Sub
                    End If
                    GoTo 610
                End If

            Next klin

650:
            Call udrzload()
            Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(1198, 1))
            antwort = "n"
            Feuille3.Commande2.Enabled = False
            Call evalutext()
            If testkit(1) Then
                repet = repet + 1
                Call sortie()
                Exit Sub

            End If

            ' noyes is given "oui" as its second argument here, and only an upper-case "O" result
            ' saves the typed lines.
            near = MESSAGIZ.noyes(intermed, "oui")
            If UCase(near) = "O" Then
                ' ftitl stays set after this, so a saved line file also gives its default name to
                ' later output dialogs.
                If ftitl = "" Then ftitl = CStr("ldata")
                filoutxy = outputfile("lines", ftitl, datad)
                If testkit(1) Or filoutxy = "" Then
                    repet = repet + 1
                    Call sortie()
                    Exit Sub

                End If
                ntf = FreeFile()
                retpopen = popen(0, filoutxy, ntf, "o", 0, 1)
                ' initfile1 writes to the file first, then each oline1 entry follows as one text
                ' line in typed order.
                Call initfile1((ntf))
                For klin = 1 To linprpt
                    PrintLine(ntf, oline1(klin))
                Next klin
            End If
        End If

655:
        ' difmainsec runs for both branches with the final line count. For DXF input that count is
        ' the one taken from parsedxf.
        Call difmainsec(linprpt)
        If nbedge = 0 Then modbord = 2
        ' In the keyboard branch this closes the save file opened at 293. In the file branch ntf
        ' was already closed at 214.
        Call pclose((ntf))

660:
        Call udrzload()
        Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(1400, 1))
        antwort = "n"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub

        End If

        ' The upper bound for the scale depends on optunit: 20 for mm, 2 for cm, 1 for inch or
        ' pouce. Any other unit leaves maxunit at its default 0, giving a range of 0 to 0.
        Select Case optunit
            Case "mm"
                maxunit = 20
            Case "cm"
                maxunit = 2
            Case "inch", "pouce"
                maxunit = 1
        End Select
        ' An out-of-range scale re-asks at 660 on Yes. No counts a repet and ends the session.
        If cheksingle(intermed, 0, maxunit) <> "ok" Then
            If showmess(1, MESSAGIZ.mess(337, 0) & PRINCIPZ.q & MESSAGIZ.mess(1432, 0), vbYesNo + vbQuestion, MESSAGIZ.mess(98, 0)) = vbNo Then
                repet = repet + 1
                Call sortie()
                Exit Sub
            Else
                GoTo 660
            End If
        End If
        ' A scale of 0 skips the scaled declarations at 710 and the border block at 806. It also
        ' makes mimax use linprpt instead of sref when link records are built.
        scalaxes = CSng(intermed)

700:
        ' DXF input skips this stage, so listequa stays empty and nothing is listed for it at 424.
        If parsertyp = "adoc" Or parsertyp = "n/a" Then
            For klin = 1 To linprpt
                ' When axb returns 1, ax and ay are stored as coefficients. For example, ax = 2
                ' and ay = 3 give the text "y=2* x + 3". Any other return leaves the coefficients
                ' as they were and stores the undefined text instead.
                ier = axb(klin, ax, ay)
                If ier = 1 Then
                    copoints(klin).coefa = ax
                    copoints(klin).coefb = ay
                    equac(klin) = "y=" & CStr(ax) & "* x + " & CStr(ay)
                Else
                    equac(klin) = "indéterminé/undefined"
                End If

                Select Case 5
                    Case 2
                        Call dclarple(klin)
                    Case 3
                        Call dclarline(klin)
                    Case 5
                        Call dclarple(klin)
                        Call dclarline(klin)
                End Select

                ' listequa collects one "equation n : ..." entry per line, each ended by
                ' PRINCIPZ.q, for the single print at 424.
                listequa = listequa & "equation " & CStr(klin) & " : " & equac(klin) & PRINCIPZ.q
            Next klin

710:
            ' The scaled arrays are sized only when a positive scale was entered, so they exist
            ' only in that case.
            If scalaxes > 0 Then
                ReDim fcopoints(linprpt)
                ReDim gcopoints(linprpt)
                ReDim hcopoints(linprpt)
                Select Case 5
                    Case 2
                        ReDim dclarsl1(linprpt)
                        ReDim dclarsp1(linprpt)
                        ReDim dclarse1(linprpt)
                        ReDim dclarsl2(linprpt)
                        ReDim dclarsp2(linprpt)
                        ReDim dclarse2(linprpt)
                        ReDim dclarsl3(linprpt)
                        ReDim dclarsp3(linprpt)
                        ReDim dclarse3(linprpt)
                    Case 3
                        ReDim dclarsm1(linprpt)
                        ReDim dclarsm2(linprpt)
                        ReDim dclarsm3(linprpt)
                    Case 5
                        ReDim dclarsl1(linprpt)
                        ReDim dclarsp1(linprpt)
                        ReDim dclarse1(linprpt)
                        ReDim dclarsl2(linprpt)
                        ReDim dclarsp2(linprpt)
                        ReDim dclarse2(linprpt)
                        ReDim dclarsl3(linprpt)
                        ReDim dclarsp3(linprpt)
                        ReDim dclarse3(linprpt)
                        ReDim dclarsm1(linprpt)
                        ReDim dclarsm2(linprpt)
                        ReDim dclarsm3(linprpt)
                End Select

                ' jcp and pctlk both start at the line count. They are passed to every scaled
                ' declaration call and then to maxumi, whose result sref bounds the link records
                ' at 728.
                jcp = linprpt
                pctlk = linprpt
                For klin = 1 To linprpt
                    ier = axbmorew(klin, scalaxes, linprpt)
                    ' A line gets scaled declarations only if its copoints type is at least 1 and
                    ' axbmorew returned 1 for it.
                    If copoints(klin).type >= 1 Then
                        If ier = 1 Then
                            Select Case 5
                                Case 2
                                    Call dclarsple(klin, constantepl, jcp, pctlk)
                                Case 3
                                    Call dclarsline(klin, constantepl, jcp, pctlk)
                                Case 5
                                    Call dclarsple(klin, constantepl, jcp, pctlk)
                                    Call dclarsline(klin, constantepl, jcp, pctlk)
                            End Select
                        End If
                    End If
                Next klin
                sref = maxumi(jcp, pctlk)
            End If
        End If

750:
        ' For DXF input the source file's title is stored in nm1(1).
        If parsertyp = "dxf" Then
            nm1(1) = "Drawing from : " & titlefile
        End If
        drz_print(11, 0, listequa, 0, 0)

800:
        Call udrzload()
        Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(1187, 1))
        antwort = "n"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub

        End If

        ' The second argument to noyes is "non" here. mod3 is "O" only when the link file is
        ' wanted, and ier1 mirrors that as 1 or 0.
        mod3 = MESSAGIZ.noyes(intermed, "non")
        If mod3 = "O" Then
            ier1 = 1
        Else
            ier1 = 0
        End If

900:
        If mod3 = "O" Then
            ' Link files are offered only when calvers returns 1. Otherwise an information message
            ' is shown and mod3 is switched off.
            If calvers() = 1 Then
                Call udrzload()
                Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(1189, 0))
                antwort = "n"
                Feuille3.Commande2.Enabled = False
                Call evalutext()
                If testkit(1) Then
                    repet = repet + 1
                    Call sortie()
                    Exit Sub

                End If
                ' "annul" only turns link input off and the session goes on. Any other answer
                ' opens a file dialog for a "pct" file, and an empty choice ends the session.
                If intermed = "annul" Then
                    ier = showmess(0, MESSAGIZ.mess(21, 0), vbOKOnly + vbInformation, MESSAGIZ.mess(99, 0))
                    mod3 = "n"
                    ier1 = 0
                Else
                    rpct = inputfile("pct", datad)
                    If testkit(1) Or rpct = "" Then
                        repet = repet + 1
                        Call sortie()
                        Exit Sub

                    End If
                End If

            Else
                ier = showmess(0, MESSAGIZ.mess(1069, 0), vbOKOnly, "information")
                mod3 = "n"
                ier1 = 0
            End If
        End If

1000:
        ' Output files are written only for parseadoc input. DXF and keyboard input go straight to
        ' the final prompt at 1500.
        If parsertyp = "adoc" Then

1010:
            Call udrzload()
            Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(1191, 0))
            antwort = "n"
            Feuille3.Commande2.Enabled = False
            Call evalutext()
            If testkit(1) Then
                repet = repet + 1
                Call sortie()
                Exit Sub

            End If
            If intermed = "annul" Then
                ier = showmess(0, MESSAGIZ.mess(21, 0), vbOKOnly + vbInformation, MESSAGIZ.mess(99, 0))
            Else
                ' A default name is given only if no earlier step set ftitl. newf1 is a second
                ' name derived from rep1 by v3fname, used for the ntf2 output.
                If ftitl = "" Then ftitl = "output.qs"
                rep1 = outputfile("dao", ftitl, datad)
                If testkit(1) Or rep1 = "" Then
                    repet = repet + 1
                    Call sortie()
                    Exit Sub

                End If
                firstpct = True
                newf1 = v3fname(rep1)

1100:
                If mod3 = "O" Then
                    ntf = FreeFile()
                    retpopen = popen(0, rpct, ntf, "i", 0, 0)
                    If testkit(4) Then Exit Sub

                    ' These counters carry state across the lines of the link file. saveul and
                    ' savetcnd hold the last section values applied to "ok1" and "ok2" lines.
                    ni = 0
                    savetypnew = ""
                    issaveul = 0
                    extsavetcnd = 0
                    saveul = 0
                    savetcnd = 0
1200:
                    ' load header
                    retformat = loadheaderpct(ntf)
                    If testkit(2) Then Exit Sub
                    ' If typfile is not "pct" after the header load, the file is closed and the
                    ' procedure leaves without calling sortie.
                    If typfile <> "pct" Then
                        ier = showmess(0, MESSAGIZ.mess(1434, 0), vbOKOnly + vbCritical, MESSAGIZ.mess(98, 0))
                        repet = repet + 1
                        Call pclose((ntf))
                        Exit Sub
                    End If
                    Do While Not EOF(ntf)
                        ' The limit is checked before a line is read, so ni can reach 1001. For
                        ' example, at ni = 1000 one more line is stored, and the next pass shows
                        ' the message and stops reading.
                        If ni <= 1000 Then  ' maxlk=1000
                            ge = False
                            lstring = LineInput(ntf)
                            ' Lines are lower-cased before chekformat3 sees them, and they are
                            ' stored in that lower-cased form.
                            lstring = LCase(lstring)
                            ' firstl is 1 as long as nothing has been stored yet, not only for the
                            ' first line read.
                            If ni = 0 Then firstl = 1 Else firstl = 0
                            parseraux = chekformat3(firstl, lstring, linprpt, savetypnew, issaveul, extsavetcnd, savenulopti)
                            ' olnul follows the savenulopti value from the latest line read. The
                            ' last line therefore decides which question is shown at 1400.
                            If savenulopti = 1 Then olnul = "O" Else olnul = "n"
                            If parseraux = "ok4" Then
                                ' This inner loop runs once. Every branch stores the line
                                ' unchanged. When a type is saved and the line's values differ
                                ' from the saved section pair, issaveul and extsavetcnd are reset
                                ' to 0 after storing.
                                Do While Not ge
                                    If savetypnew = "" Then
                                        ni = ni + 1
                                        linkline(ni) = lstring
                                        ge = True
                                        Exit Do
                                    End If
                                    If savetypnew <> "" And issaveul = saveul And extsavetcnd = savetcnd Then
                                        ni = ni + 1
                                        linkline(ni) = lstring
                                    Else
                                        ni = ni + 1
                                        linkline(ni) = lstring
                                        issaveul = 0 : extsavetcnd = 0
                                    End If
                                    ge = True
                                Loop
                            End If
                            ' "ok3" lines are handled exactly like "ok4" lines.
                            If parseraux = "ok3" Then
                                Do While Not ge
                                    If savetypnew = "" Then
                                        ni = ni + 1
                                        linkline(ni) = lstring
                                        ge = True
                                        Exit Do
                                    End If
                                    If savetypnew <> "" And issaveul = saveul And extsavetcnd = savetcnd Then
                                        ni = ni + 1
                                        linkline(ni) = lstring
                                    Else
                                        ni = ni + 1
                                        linkline(ni) = lstring
                                        issaveul = 0 : extsavetcnd = 0
                                    End If
                                    ge = True
                                Loop
                            End If
                            If parseraux = "ok2" Then
                                ' Stored only after a section with both values above zero. For
                                ' example, "p1-p2" with saveul 2 and savetcnd 5 gives nm2 = 3 and
                                ' becomes "p1:2-p2:5".
                                If saveul > 0 And savetcnd > 0 Then
                                    ni = ni + 1
                                    nm2 = InStr(lstring, "-")
                                    linkline(ni) = Left(lstring, nm2 - 1) & ":" & CStr(saveul) & "-" & Right(lstring, Len(lstring) - nm2) & ":" & CStr(savetcnd)
                                End If
                            End If

                            If parseraux = "ok1" Then
                                If saveul > 0 And savetcnd > 0 Then
                                    ni = ni + 1
                                    ' Example: "p1" with saveul 2 and savetcnd 5 becomes "p1:2:5".
                                    linkline(ni) = lstring & ":" & CStr(saveul) & ":" & CStr(savetcnd)
                                End If
                            End If

                            If parseraux = "oksec" Then
                                ' A section line makes the values just returned by chekformat3 the
                                ' pair applied to later "ok1" and "ok2" lines.
                                saveul = issaveul : savetcnd = extsavetcnd
                            End If
                            If parseraux = "badmsg" Then nbadmsg = nbadmsg + 1
                            ' On a single-line If all the statements after Then are conditional.
                            ' An "errx" line counts a repet, closes the file and leaves without
                            ' calling sortie.
                            If parseraux = "errx" Then repet = repet + 1 : Call pclose((ntf)) : Exit Sub
                        Else
                            ier = showmess(0, MESSAGIZ.mess(1190, 0), vbOKOnly + vbExclamation, MESSAGIZ.mess(98, 0))
                            Exit Do
                        End If
                    Loop
1300:
                    Call pclose((ntf))
                    ' Badly formed lines are only counted while reading. The total is shown once
                    ' here, and No leaves without closing anything further or calling sortie.
                    If nbadmsg > 0 Then
                        ier = showmess(1, MESSAGIZ.mess(1302, 0) & " nb occurences : " & CStr(nbadmsg) & PRINCIPZ.q & MESSAGIZ.mess(101, 0), vbYesNo + vbExclamation, MESSAGIZ.mess(11, 0))
                        If ier = vbNo Then repet = repet + 1 : Exit Sub
                    End If

                    ' The link arrays are sized by the number of stored lines. The second
                    ' dimension of the edclar arrays starts at 1 and grows while laxb runs.
                    ReDim colinks(ni)
                    ReDim ecopoints(ni)
                    Select Case 5
                        Case 2
                            ReDim edclarl(ni, 1)
                            ReDim edclarp(ni, 1)
                            ReDim edclare(ni, 1)
                        Case 3
                            ReDim edclarm(ni, 1)
                        Case 5
                            ReDim edclarl(ni, 1)
                            ReDim edclarp(ni, 1)
                            ReDim edclare(ni, 1)
                            ReDim edclarm(ni, 1)
                    End Select

                    ' u1 tracks the current upper bound of the edclar second dimension. It also
                    ' sets how many link blocks are written at 835.
                    u1 = 1
1400:
                    Call udrzload()
                    If olnul = "O" Then
                        Texte1 = MESSAGIZ.concatext(1, CStr(ni) & MESSAGIZ.mess(1320, 1))
                    Else
                        Texte1 = MESSAGIZ.concatext(1, CStr(ni) & MESSAGIZ.mess(1305, 1))
                    End If
                    antwort = "n"
                    Feuille3.Commande2.Enabled = False
                    Call evalutext()
                    If testkit(1) Then
                        repet = repet + 1
                        Call sortie()
                        Exit Sub

                    End If
                    If intermed = "annul" Then
                        ier = showmess(0, MESSAGIZ.mess(21, 0), vbOKOnly + vbInformation, MESSAGIZ.mess(99, 0))
                    Else
1430:
                        ' With olnul "O" the answer picks a mode: 0 gives "n", 1 gives "%", 2
                        ' gives "atr", and anything invalid gives "n". Otherwise it is a yes/no
                        ' answer with "non" as the second argument, and yes becomes "%".
                        If olnul = "O" Then
                            If chekinteger(intermed, 0, 2) = "ok" Then
                                Select Case CShort(intermed)
                                    Case 0
                                        pctcalq = "n"
                                    Case 1
                                        pctcalq = "%"
                                    Case 2
                                        pctcalq = "atr"
                                    Case Else
                                        pctcalq = "n"
                                End Select
                            Else
                                pctcalq = "n"
                            End If
                        Else
                            pctcalq = MESSAGIZ.noyes(intermed, "non")
                            If pctcalq = "O" Then pctcalq = "%"
                        End If
1450:
                        If pctcalq = "%" Then
                            Call udrzload()
                            Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(1308, 0) & CStr(ni) & " elements" & PRINCIPZ.q & MESSAGIZ.mess(1306, 0))
                            Feuille3.Commande2.Enabled = False
                            Call evalutext()
                            If testkit(1) Then
                                repet = repet + 1
                                Call sortie()
                                Exit Sub
                            End If
                            If intermed = "annul" Then
                                ier = showmess(0, MESSAGIZ.mess(21, 0), vbOKOnly + vbInformation, MESSAGIZ.mess(99, 0))
                                ' Cancelling the condition skips laxb entirely and goes straight
                                ' to writing the files.
                                GoTo 1475
                            End If
                            ' parsif returns kc. For -2 or 0, Yes asks again and No goes on with
                            ' that kc. For 1 to 9 the typed text becomes titlecnd(2). When the
                            ' mode is not "%", kc keeps its initial 0 for laxb.
                            kc = parsif(intermed, valnumtab, valoperat)
                            Select Case kc
                                Case -2
                                    ier = showmess(1, MESSAGIZ.mess(1356, 0), vbYesNo + vbCritical, "information")
                                    If ier = vbYes Then GoTo 1450
                                Case 0
                                    ier = showmess(1, MESSAGIZ.mess(1307, 0) & " " & MESSAGIZ.mess(196, 0), vbYesNo + vbCritical, "information")
                                    If ier = vbYes Then GoTo 1450
                                Case 1 To 9
                                    titlecnd(1) = "nomatch"
                                    titlecnd(2) = intermed
                                Case Else
                                    titlecnd(1) = "nomatch"
                                    titlecnd(2) = "unknown"
                            End Select
                        End If

                        ' In "atr" mode titlecnd(2) is left blank and titlecnd entries from 2
                        ' upward are filled from colinks attributes at 724.
                        If pctcalq = "atr" Then
                            titlecnd(1) = "nomatch"
                            titlecnd(2) = ""
                        End If
                        ' ni = nb items in linkline()
                        For u = 1 To ni
                            ' laxb returns the column for this link. ReDim Preserve may change
                            ' only the last dimension, so the arrays grow there. For example, with
                            ' u1 = 1 a return of 3 resizes them to (ni, 3) and u1 becomes 3.
                            ier = laxb(linkline(u), u, kc)
                            If ier > u1 Then
                                Select Case 5
                                    Case 2
                                        ReDim Preserve edclarl(ni, ier)
                                        ReDim Preserve edclarp(ni, ier)
                                        ReDim Preserve edclare(ni, ier)
                                    Case 3
                                        ReDim Preserve edclarm(ni, ier)
                                    Case 5
                                        ReDim Preserve edclarl(ni, ier)
                                        ReDim Preserve edclarp(ni, ier)
                                        ReDim Preserve edclare(ni, ier)
                                        ReDim Preserve edclarm(ni, ier)
                                End Select
                                replac = False ' false=do not replace
                                u1 = UBound(edclarm, 2)
                            End If

                            If pctcalq = "atr" Then
                                If ier > 1 Then titlecnd(ier) = Trim(colinks(u).atr)
                            End If

                            ' A return of 0 or less builds no record for this link.
                            If ier > 0 Then
                                If scalaxes = 0 Then mimax = linprpt Else mimax = sref
                                Select Case 5
                                    Case 2
                                        Call edclarple(u, ier, mimax)
                                    Case 3
                                        Call edclarline(u, ier)
                                    Case 5
                                        Call edclarple(u, ier, mimax)
                                        Call edclarline(u, ier)
                                End Select
                            End If

                        Next u
                    End If
                End If
1475:
                ' Case 5 opens two outputs. rep1 on ntf gets the header from initfile2 and the
                ' dclarp, dclarl and dclare records. newf1 on ntf2 gets the header from initfile3
                ' and the dclarm records.
                ntf = FreeFile()
                Select Case 5
                    Case 2
                        retpopen = popen(0, rep1, ntf, "o", 0, 1)
                        Call initfile2(ntf, linprpt, u1, scalaxes, titlecnd)
                    Case 3
                        retpopen = popen(0, rep1, ntf, "o", 0, 1)
                        Call initfile3(ntf, linprpt, u1, scalaxes, titlecnd)
                    Case 5
                        retpopen = popen(0, rep1, ntf, "o", 0, 1)
                        ntf2 = FreeFile()
                        retpopen = popen(0, newf1, ntf2, "o", 0, 1)
                        Call initfile2(ntf, linprpt, u1, scalaxes, titlecnd)
                        Call initfile3(ntf2, linprpt, u1, scalaxes, titlecnd)
                End Select
                ' When frmcol is 1, lines are written grouped by the colours in diflincol, and
                ' initedges runs before each group after the first.
                If frmcol = 1 Then listcol = UBound(diflincol) Else listcol = 0
                If listcol > 0 Then
                    For w = 1 To listcol
                        If w > 1 Then Call initedges(w)
                        For u = 1 To linprpt
                            If copoints(u).color = diflincol(w) Then
                                Select Case 5
                                    Case 2
                                        retformat = ifprint(ntf, dclarp(u))
                                        retformat = ifprint(ntf, dclarl(u))
                                        retformat = ifprint(ntf, dclare(u))
                                    Case 3
                                        retformat = ifprint(ntf, dclarm(u))
                                    Case 5
                                        retformat = ifprint(ntf, dclarp(u))
                                        retformat = ifprint(ntf, dclarl(u))
                                        retformat = ifprint(ntf, dclare(u))
                                        retformat = ifprint(ntf2, dclarm(u))
                                End Select
                                koutilcopoints = koutilcopoints + 1
                            End If
                        Next u
                    Next w
                    ' koutilcopoints counts lines written across all colour groups. A line whose
                    ' colour is not in the list, or a colour listed twice, makes it differ from
                    ' linprpt, and the two counts are shown.
                    If koutilcopoints <> linprpt Then
                        ier = showmess(0, MESSAGIZ.mess(1431, 0) & CStr(koutilcopoints) & " ; " & CStr(linprpt), vbOKOnly + vbCritical, "information")
                    End If
                Else
                    ' Without colour groups every line is written once, in index order.
                    For u = 1 To linprpt
                        Select Case 5
                            Case 2
                                retformat = ifprint(ntf, dclarp(u))
                                retformat = ifprint(ntf, dclarl(u))
                                retformat = ifprint(ntf, dclare(u))
                            Case 3
                                retformat = ifprint(ntf, dclarm(u))
                            Case 5
                                retformat = ifprint(ntf, dclarp(u))
                                retformat = ifprint(ntf, dclarl(u))
                                retformat = ifprint(ntf, dclare(u))
                                retformat = ifprint(ntf2, dclarm(u))
                        End Select
                    Next u
                End If

                borderlinefirst = True
                ' Separators go only to the first file, so ntf2 receives its records without them.
                PrintLine(ntf, equanul)
1480:
                ' The border block exists only when scaled declarations were built. initborders
                ' runs once, then borderlines once per line.
                If scalaxes > 0 Then
                    Call initborders()
                    For u = 1 To linprpt
                        Call borderlines(u)
                    Next u
                    borderformat = True
                    PrintLine(ntf, equanul)
                End If

                If mod3 = "O" Then
                    ' In "%" and "atr" modes, column 1 is written after initlklines, then each
                    ' column from 2 to u1 after initlk2lines, each block ended by a separator.
                    ' Other modes write only column 1, after initlk3lines.
                    If pctcalq = "%" Or pctcalq = "atr" Then
                        Call initlklines()
                        For u = 1 To ni
                            Select Case 5
                                Case 2
                                    retformat = ifprint(ntf, edclarp(u, 1))
                                    retformat = ifprint(ntf, edclarl(u, 1))
                                    retformat = ifprint(ntf, edclare(u, 1))
                                Case 3
                                    retformat = ifprint(ntf, edclarm(u, 1))
                                Case 5
                                    retformat = ifprint(ntf, edclarp(u, 1))
                                    retformat = ifprint(ntf, edclarl(u, 1))
                                    retformat = ifprint(ntf, edclare(u, 1))
                                    retformat = ifprint(ntf2, edclarm(u, 1))
                            End Select
                        Next u
                        linkflag1 = True
                        PrintLine(ntf, equanul)
                        For lkc = 2 To u1
                            Call initlk2lines(lkc)
                            For u = 1 To ni
                                Select Case 5
                                    Case 2
                                        retformat = ifprint(ntf, edclarp(u, lkc))
                                        retformat = ifprint(ntf, edclarl(u, lkc))
                                        retformat = ifprint(ntf, edclare(u, lkc))
                                    Case 3
                                        retformat = ifprint(ntf, edclarm(u, lkc))
                                    Case 5
                                        retformat = ifprint(ntf, edclarp(u, lkc))
                                        retformat = ifprint(ntf, edclarl(u, lkc))
                                        retformat = ifprint(ntf, edclare(u, lkc))
                                        retformat = ifprint(ntf2, edclarm(u, lkc))
                                End Select
                            Next u
                            linkflag2 = True
                            PrintLine(ntf, equanul)
                        Next lkc
                    Else
                        Call initlk3lines()
                        For u = 1 To ni
                            Select Case 5
                                Case 2
                                    retformat = ifprint(ntf, edclarp(u, 1))
                                    retformat = ifprint(ntf, edclarl(u, 1))
                                    retformat = ifprint(ntf, edclare(u, 1))
                                Case 3
                                    retformat = ifprint(ntf, edclarm(u, 1))
                                Case 5
                                    retformat = ifprint(ntf, edclarp(u, 1))
                                    retformat = ifprint(ntf, edclarl(u, 1))
                                    retformat = ifprint(ntf, edclare(u, 1))
                                    retformat = ifprint(ntf2, edclarm(u, 1))
                            End Select
                        Next u
                        linkflag3 = True
                        PrintLine(ntf, equanul)
                    End If
                End If
                ' Both handles are closed, because Case 5 opened both of them.
                Select Case 5
                    Case 2, 3
                        Call pclose((ntf))
                    Case 5
                        Call pclose((ntf))
                        Call pclose((ntf2))
                End Select
                If rep1 <> "" Then
                    ier = showmess(0, MESSAGIZ.mess(1193, 0) & rep1, vbOKOnly + vbInformation, "information")
                End If
            End If
        End If
1500:
        ' A cancel or "annul" here ends through sortie. "N" leaves without calling sortie. Any
        ' other answer goes on to inxyfile.
        Call udrzload()
        Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(1194, 1))
        antwort = "n"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Or intermed = "annul" Then
            repet = repet + 1
            Call sortie()
            Exit Sub

        End If

        wast = MESSAGIZ.noyes(intermed, "")
        If wast = "N" Then
            Exit Sub

        End If

1700:
        ' act2 is asked for only when dimnumcb is 0. Otherwise it keeps its initial value when
        ' passed to inxyfile.
        If dimnumcb = 0 Then

1720:
            Call udrzload()
            Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(1195, 1))
            antwort = "n"
            Feuille3.Commande2.Enabled = False
            Call evalutext()
            If testkit(1) Then
                repet = repet + 1
                Call sortie()
                Exit Sub

            End If
            act2 = intermed
        End If
        ' ftitl keeps the first default that was applied. For example, after saving typed lines it
        ' is still "ldata" here.
        If ftitl = "" Then ftitl = "output"
        ier = inxyfile(act2, linprpt, ni, scalaxes, ftitl)

        Exit Sub

' Reached only through On Error. The normal path leaves at 927 before this label.
error1:
9900:
        Call errorplus()
        ier = showmess(0, ErrorToString() & msgplus, vbOKOnly + vbCritical, MESSAGIZ.mess(98, 0))
        ' Resume fin clears the error state, so the cleanup at fin runs without error handling
        ' still pending.
        Resume fin
fin:
        varquit = "O"
        Call sortie()

    End Sub 'progcad

End Module
