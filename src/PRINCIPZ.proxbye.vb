' Handles shutdown and the registration check against a binary data file. proxbye saves settings
' and closes files. It writes language, font and display flags through totab255 and writekey
' pairs, deletes numbered temporary documents and sets modlaunch. regctl opens the data file on
' channel 1. It either prompts for an identity and a code and checks the code against positions in
' a 1000-character table in that file, or re-checks an identity already stored there, setting
' regctl0. Its error handler and its success path call extendtouser, which copies files from the
' common application-data folder into per-user folders.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module PRINCIPZ
    '======================================================================
    '======================================================================
    '===========================================================================================
    Public Sub proxbye()
        savereg()
        varqitx = "o"
        pclose(0)
        ' When exitraz is "o", the file named by fichiers is deleted and the flag is cleared;
        ' otherwise regroupall runs instead.
        If exitraz = "o" Then
            Kill(fichiers)
            exitraz = ""
        Else
            regroupall()
        End If
        Dim kollor As String = ""
        Dim stlang As String
        Dim g As Short
        ' The single-letter langue code maps to a three-letter tag; any other value is stored as
        ' "undef".
        Select Case langue
            Case "F"
                stlang = "fra"
            Case "A"
                stlang = "eng"
            Case "U"
                stlang = "usa"
            Case Else
                stlang = "undef"
        End Select
        ' writekey receives tabval, so each totab255 call has to come before the writekey that
        ' stores its text.
        totab255(stlang)
        g = writekey(0, 2, 0, tabval)
        ' The font setting is stored as name-size-normal; a font F at size 10 gives "F-10-normal".
        totab255(glofont & "-" & glofontsz & "-" & "normal")
        g = writekey(0, 8, 0, tabval)
        totab255(kollor)
        If condensed = "o" Then
            g = writekey(0, 3, 1, tabval)
        Else
            g = writekey(0, 3, 0, tabval)
        End If
        If stdcol = "o" Then
            g = writekey(0, 4, 1, tabval)
        Else
            g = writekey(0, 4, 0, tabval)
        End If
        ' The sense is inverted here: oribmp "o" stores 0 and anything else stores 1, unlike keys
        ' 3 and 4.
        If oribmp = "o" Then
            g = writekey(0, 5, 0, tabval)
        Else
            g = writekey(0, 5, 1, tabval)
        End If
        Dim j As Short
        ' Temporary documents numbered 1 to inst are removed if present; with inst at 0 or below
        ' the loop does nothing.
        For j = 1 To inst
            Dim docis As String = "c:\temp\doc" & j
            If fileexists(docis) <> 0 Then
                Kill("c:\temp\doc" & j)
            End If
        Next
        Dim varprintr As Boolean = False
        ' goflod(2, 0) is checked first, so Feuille2 is only touched once it reports "loaded".
        If goflod(2, 0) = "loaded" Then
            If Feuille2.Visible Then
                Feuille2.Hide()
            End If
        End If
        Dim routed As Boolean = False
        Dim varlogfil As Boolean = False
        modlaunch = "progdied"
    End Sub
    '==============================================================
    Public Sub regctl(ByRef var As Short)
        Dim retried As Short
        Dim k As Short
        Dim n As Short
        Dim h As Short
        Dim lenh As Short
        Dim iregu As String
        Dim ii As String
        Dim iregh As String
        Dim non As String
        Dim tut5wah As String
        Dim itet As String
        Dim varuserok As String
        Dim start As Short
        Dim value As Short
        Dim ma As Boolean
        Dim fichem As String
        Dim nbar() As Short
        Dim varq() As Short
        Dim rapp() As Short
        Dim posit() As Short
        Dim usertapes() As Char
        Dim tewq() As Char
        Dim retk() As Char
        Dim tkh As New VB6.FixedLengthString(50)
        Dim itel As New VB6.FixedLengthString(1)
        Dim idfield As String
        Dim winTitle As String
        Dim botMessage As String
        ' With On Error GoTo active, runtime errors and the exceptions thrown below, including the
        ' explicit Throw statements, land at 10500 and are dispatched on Err.Number.
        On Error GoTo 10500
10000:
        ' regctl0 starts at "na". It becomes "o" on a matching code or a verified stored identity,
        ' and "n" when a stored identity fails the re-check.
        regctl0 = "na"
        ' value holds the stored identity length; 50 remains if no terminator is found.
        value = 50
10010:
        ReDim usertapes(50)
        ReDim tewq(50)
        ReDim varq(50)
        ReDim rapp(5)
        ReDim retk(1000)
        iregh = ""
        tut5wah = ""
        Dim extdone As Boolean = False
        If windir = "" Then
            windir = getwindowsdirex()
        End If
        fichem = fuldatfile
10020:
        ' A nonzero popen result means channel 1 could not be opened; that value is carried into
        ' the handler through start.
        start = popen(1, fichem, 1, "b", 0, 0)
10025:
        If testkit(4) = True Then
            Throw New System.OperationCanceledException
        End If
        If start <> 0 Then GoTo 10500 ' si le fichier est deja ouvert par un autre passage
        ' The file must be exactly 11169 bytes long. Otherwise the user is told, an empty file is
        ' deleted, and the thrown exception goes to the handler.
        Dim longf As Long = LOF(1)
        If longf <> 11169 Then
            h = showmess(0, mess(890, 0), 64, "information")
            pclose(0)
            If FileLen(fichem) = 0 Then Kill(fichem)
            Throw New System.IO.FileNotFoundException
        End If
        ' var = 1 skips reading the stored identity, so lenh 0 forces a fresh prompt.
        If var = 1 Then
            lenh = 0
        Else
10030:
            ' The identity field is 50 characters at offset 11101 and code 191 ends it. For
            ' example, "abcdef" followed by 191 gives value 6. Characters outside 32–126 raise a
            ' message but are still appended.
            FileGet(1, tkh.Value, 11101, False)
10040:
            For k = 1 To 50
10050:
                usertapes(k) = Mid(tkh.ToString, k, 1)
                If Asc(usertapes(k)) < 32 Or Asc(usertapes(k)) > 126 Then
                    If Asc(usertapes(k)) <> 191 Then
                        h = showmess(0, mess(890, 0), 64, "information")
                    End If
                End If
                If Asc(usertapes(k)) = 191 Then
                    value = k - 1
                    Exit For
                End If
                identity = identity & usertapes(k)
10060:
            Next k
            lenh = 0
10070:
            ' lenh stays 0 only when every stored character is "*", the pattern written when a
            ' re-check fails. Any other character means an identity is stored, and it is
            ' re-checked instead of prompted for.
            For k = 1 To 50
10090:
                If usertapes(k) = "*" Then
10100:
                    lenh = 0
10110:
                Else
10120:
                    lenh = 1
10130:
                    Exit For
10140:
                End If
10150:
            Next k
        End If
10160:
        Dim iter2 As New VB6.FixedLengthString(5)
        ' Nineteen characters fit five three-digit groups separated by single spaces.
        Dim iter As New VB6.FixedLengthString(19)
        If lenh = 0 Then
10180:
            idfield = mess(891, 0)
            winTitle = mess(699, 0)
            botMessage = ""
            identity = dInputBox(idfield, winTitle, botMessage, 0, 0)
            If testkit(3) = True Then
                Throw New System.OperationCanceledException
            End If
10190:
            If Len(identity) > 50 Then
10200:
                h = showmess(1, mess(892, 0) & ". " & mess(196, 0), 20, mess(98, 0))
                ' h = 6 is the Yes answer and goes back to ask again; any other answer closes the
                ' files and cancels.
                If h = 6 Then
10210:
                    GoTo 10160
                End If
                pclose(0)
                kaption = mess(898, 0)
                Throw New System.OperationCanceledException
10220:
            End If
10222:
            If Len(identity) < 6 Then
10224:
                h = showmess(1, mess(893, 0) & ". " & mess(196, 0), 20, mess(98, 0))
                If h = 6 Then
10226:
                    GoTo 10160
                End If
                pclose(0)
                kaption = mess(898, 0)
                Throw New System.OperationCanceledException
10228:
            End If
10230:
            tkh.Value = identity
            ' Each character must be printable ASCII and not 191, since 191 is the terminator
            ' appended below. One bad character restarts the identity prompt.
            For k = 1 To Len(identity)
                usertapes(k) = Mid(tkh.Value, k, 1)
                If ascp(usertapes(k)) < 32 Or ascp(usertapes(k)) > 126 Or ascp(usertapes(k)) = 191 Then
                    h = showmess(0, mess(894, 0), 64, "information")
                    GoTo 10180
                End If
            Next k
            varuserok = identity & Chr(191)
            ReDim nbar(Len(identity))
            nbar(0) = 0
            iregu = ""
            itet = ""
            winTitle = identity & mess(895, 0)
            idfield = mess(699, 0)
            botMessage = ""
            ii = dInputBox(winTitle, idfield, botMessage, 0, 0)
            If testkit(3) = True Then
                Throw New System.OperationCanceledException
            End If
            itel.Value = ""
            ' The table is read one character at a time from offsets 100 to 1099, so table
            ' position p sits at offset p + 99. The stored-identity branch reads with the same
            ' offset.
            For k = 1 To 1000
                FileGet(1, itel.Value, k + 99, False)
                retk(k) = itel.Value
                itet = itet & retk(k)
            Next k
            h = 1
10240:
            ' Each identity character is searched in the table starting just past the previous
            ' match, so the positions grow along the identity. When no match is found, the
            ' previous position is set to 1 and k is stepped back, so the same character is
            ' searched again from position 2.
            For k = 1 To Len(identity)
10250:
                tewq(k) = Mid(identity, k, 1)
10260:
                varq(k) = InStr(nbar(k - 1) + 1, itet, tewq(k), CompareMethod.Binary)
10270:
                nbar(k) = varq(k)
10280:
                If nbar(k) = 0 Then
                    nbar(k - 1) = 1
                    k = k - 1
                Else
                    ' Positions become space-prefixed three-digit groups: 7 gives " 007", 42 gives
                    ' " 042" and 130 gives " 130". The < 10 test runs after the < 100 test, so it
                    ' overrides it.
                    If varq(k) < 100 Then
                        tut5wah = Space(1) & "0" & LTrim(varq(k))
                    End If
                    If varq(k) < 10 Then
                        tut5wah = Space(1) & "00" & LTrim(varq(k))
                    End If
                    If varq(k) >= 100 Then
                        tut5wah = Space(1) & LTrim(varq(k))
                    End If
                    ' Only five characters contribute: the first, the last, and those at the
                    ' integer third, half and two-thirds of the length. For a six-character
                    ' identity these are k = 1, 2, 3, 4, 6, appended in that order.
                    If k = 1 Or k = Len(identity) Or k = Int(Len(identity) / 2) Or k = Int(Len(identity) / 3) Or k = Int(Len(identity) * 2 / 3) Then
                        rapp(h) = k
                        iregh = iregh & tut5wah
                        h = h + 1
                    End If
                End If
10300:
            Next k
10310:
            ' LTrim drops the leading space, so the expected code looks like "007 042 130 005
            ' 300". On a match, the identity plus terminator is stored at 11101 and the code at
            ' 11151, where the other branch later parses it.
            If LTrim(iregh) = LTrim(ii) Then
                regctl0 = "o"
                iregu = LTrim(iregh)
                FilePut(1, varuserok, 11101)
                FilePut(1, iregu, 11151)
                h = showmess(0, mess(896, 0), 64, "information")
            Else
                ' On a mismatch a fixed text replaces the identity field and regctl0 stays "na".
                varuserok = "identite non validee"
                FilePut(1, varuserok, 11101)
                h = showmess(0, mess(897, 0), 64, "information")
            End If
10320:
        Else
            Dim at(5) As String
            ReDim posit(5)
            ' The stored code is split at characters 1, 5, 9, 13 and 17 into five numbers; "007
            ' 042 130 005 300" gives 7, 42, 130, 5, 300.
            FileGet(1, iter.Value, 11151, False)
            posit(1) = Val(Left(iter.Value, 3))
            posit(2) = Val(Mid(iter.Value, 5, 3))
            posit(3) = Val(Mid(iter.Value, 9, 3))
            posit(4) = Val(Mid(iter.Value, 13, 3))
            posit(5) = Val(Mid(iter.Value, 17, 3))
            ' rapp gets the same sample indices as the prompt branch, in the same ascending order,
            ' computed from value; for value 6 they are 1, 2, 3, 4, 6.
            rapp(1) = 1
            rapp(5) = value
            rapp(2) = Int(value / 3)
            rapp(3) = Int(value / 2)
            rapp(4) = Int(value * 2 / 3)
            non = ""
            itel.Value = ""
            ' Each stored position must hold the identity character at its sample index. The first
            ' mismatch overwrites the identity field with 50 "*" so the next call prompts again.
            For k = 1 To 5
                FileGet(1, itel.Value, posit(k) + 99, False)
                at(k) = itel.Value
                If at(k) <> Mid(tkh.Value, rapp(k), 1) Then
                    iter2.Value = New String("*"c, 50)
                    FilePut(1, iter2.Value, 11101)
                    non = "n"
                    Exit For
                End If
            Next
            If non = "n" Then
                kaption = mess(898, 0)
                regctl0 = "n"
            Else
10330:
                kaption = mess(899, 0) & identity
                regctl0 = "o"
            End If
            ' extdone is set only in the handler after a full copy, so this demo-file copy is
            ' skipped once the handler has run it and resumed. modsilent goes back to 0 because
            ' extendtouser sets it to 1.
            If extdone = False Then
                extendtouser(False, True, False)
                modsilent = 0
            End If
10340:
        End If
        pclose(1)
        Exit Sub
10500:
        ' A nonzero popen result is used in place of Err.Number. start is cleared so that going
        ' back to the post-open checks does not come here again with the same value.
        If start <> 0 Then
            n = start
            start = 0
        Else
            n = Err.Number
        End If
        Select Case n
            Case 5
                GoTo 10510
            ' File and path errors get one full copy into the user folders. If that copy saw the
            ' file named by adhocdat, Resume retries the failing statement; otherwise a message is
            ' shown.
            Case 53, 75, 76
                GoTo 10530
            ' Code 63 resumes after the failing statement when an error is pending; otherwise it
            ' returns to the post-open checks.
            Case 63
                If Err.Number <> 0 Then Resume Next
                GoTo 10025
            Case Else
                Exit Sub
        End Select
10530:
        If retried = 0 Then
            ma = extendtouser(True, True, True)
            modsilent = 0
            extdone = True
            If ma Then Resume
        End If
        n = showmess(0, mess(1021, 0), 64, "information")
        Exit Sub
10510:
        ' Resume clears the error state before the demo files are copied and the method ends.
        Resume 10560
10560:
        ma = extendtouser(False, True, False)
        modsilent = 0
    End Sub
    ''' <summary>
    ''' Copies files from the common application-data folder into per-user folders in up to three
    ''' sections chosen by pa, pb and pc, never overwriting an existing file. Each outcome is logged
    ''' on channel 14. It returns True only when the pa section saw a file named adhocdat.
    ''' </summary>
    Function extendtouser(pa As Boolean, pb As Boolean, pc As Boolean) As Boolean
        Dim lap As String = (System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
        Dim nump As String = (System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData))
        Dim nump2 As String = (System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
        Dim dadad As String
        Dim dadadir As String
        Dim dadadir2 As String
        Dim dadadir3 As String
        Dim dadir As String
        Dim dadir2 As String
        Dim dadir4 As String
        Dim occur As Integer = 0
        Dim ouch As Integer = 0
        Dim nf As Integer = 0
        Dim noc As Integer = 0
        Dim buch As Integer = 0
        Dim msgret As Integer
        Dim nf2 As Integer = 0
        Dim nf3 As Integer = 0
        Dim aberror3 As Integer = 0
        Dim cobl As Integer = 0
        modsilent = 1
        Dim composarp As Boolean = True
        Dim f As Short = 14
        Dim req As String = ""
        ' opnfn is called on channel 14 before the newfprint calls below write to that channel.
        Call opnfn(f, req)
        dadad = lap & "\PelteNix-Tracer_3.1.3"
        dadadir = nump & "\PelteNix-Tracer_3.1.3"
        dadadir2 = lap & "\PelteNix-Tracer_3.1.3\demo_files"
        dadadir3 = nump & "\PelteNix-Tracer_3.1.3\demo_files"
        dadir4 = nump2 & "\PelteNix-Tracer_3.1.3\demo_files"
        dadir = lap & "\PelteNix-Tracer_3.1.3\stat_tables"
        dadir2 = nump & "\PelteNix-Tracer_3.1.3\stat_tables"
        ' pa copies root files from the common folder to the local one. occur counts adhocdat
        ' whether it was copied or already present; nf counts files handled without an access
        ' error.
        If pa Then
            If IO.Directory.Exists(dadadir) Then
                For Each fic In System.IO.Directory.EnumerateFiles(dadadir)
                    Try
                        Dim name As String = (file_title(fic))
                        req = CStr(dadad & "\" & name)
                        If Not fileexists(req) Then
                            My.Computer.FileSystem.CopyFile(fic, dadad & "\" & name)
                            Dim corre As Boolean = True
                            f = 14
                            req = CStr("file copied : " & dadad & "\" & name)
                            newfprint(f, req)
                        Else
                            Dim notakillm As Boolean = True
                            f = 14
                            req = CStr("file already there : " & dadad & "\" & name)
                            newfprint(f, req)
                        End If
                        If name = adhocdat Then
                            occur = occur + 1
                        End If
                        nf = nf + 1
                    Catch fx1 As UnauthorizedAccessException
                        If ouch = 0 Then
                            msgret = showmess(0, (mess(1475, 0) & q & mess(1476, 0)), 48, mess(11, 0))
                        End If
                        ouch = ouch + 1
                    End Try
                Next
            Else
                ' cobl limits the missing-folder message to one display across all three sections.
                showmess(0, mess(1478, 0), 64, mess(11, 0))
                cobl = cobl + 1
            End If
            ' Each section that handled no file adds its own bit to noc: 1 for pa, 2 for pb, 4 for
            ' pc.
            If nf = 0 Then
                noc = noc + 1
            End If
        End If
        If pb Then
            If IO.Directory.Exists(dadadir3) Then
                ' pb copies each demo file both to the local application-data folder and to the
                ' user's Documents folder; nf2 rises once per file.
                For Each fic In System.IO.Directory.EnumerateFiles(dadadir3)
                    Try
                        Dim name As String = (file_title(fic))
                        req = CStr(dadadir2 & "\" & name)
                        If Not fileexists(req) Then
                            My.Computer.FileSystem.CopyFile(fic, dadadir2 & "\" & name)
                            Dim eom As Boolean = True
                            f = 14
                            req = CStr("file copied : " & dadadir2 & "\" & name)
                            newfprint(f, req)
                        Else
                            Dim eot As Boolean = True
                            f = 14
                            req = CStr("file already there : " & dadadir2 & "\" & name)
                            newfprint(f, req)
                        End If
                        req = CStr(dadir4 & "\" & name)
                        If Not fileexists(req) Then
                            My.Computer.FileSystem.CopyFile(fic, dadir4 & "\" & name)
                            Dim eom As Boolean = True
                            f = 14
                            req = CStr("file copied : " & dadir4 & "\" & name)
                            newfprint(f, req)
                        Else
                            Dim eot As Boolean = True
                            f = 14
                            req = CStr("file already there : " & dadir4 & "\" & name)
                            newfprint(f, req)
                        End If
                        nf2 = nf2 + 1
                    Catch fx2 As UnauthorizedAccessException
                        If buch = 0 Then
                            msgret = showmess(0, (mess(1475, 0) & q & mess(1476, 0)), 48, mess(11, 0))
                        End If
                        buch = buch + 1
                    End Try
                Next
            Else
                If cobl = 0 Then
                    showmess(0, mess(1478, 0), 64, mess(11, 0))
                    cobl = cobl + 1
                End If
            End If
            If nf2 = 0 Then
                noc = noc + 2
            End If
        End If
        If pc Then
            If IO.Directory.Exists(dadir2) Then
                ' pc copies statistics tables from the common folder to the local one; nf3 counts
                ' files handled.
                For Each fic In System.IO.Directory.EnumerateFiles(dadir2)
                    Try
                        Dim name As String = (file_title(fic))
                        req = CStr(dadir & "\" & name)
                        If Not fileexists(req) Then
                            My.Computer.FileSystem.CopyFile(fic, dadir & "\" & name)
                            Dim bof As Boolean = True
                            f = 14
                            req = CStr("file copied : " & dadir & "\" & name)
                            newfprint(f, req)
                        Else
                            Dim bof As Boolean = True
                            f = 14
                            req = CStr("file already there : " & dadir & "\" & name)
                            newfprint(f, req)
                        End If
                        nf3 = nf3 + 1
                    Catch fx3 As UnauthorizedAccessException
                        If aberror3 = 0 Then
                            msgret = showmess(0, (mess(1475, 0) & q & mess(1476, 0)), 48, mess(11, 0))
                        End If
                        aberror3 = aberror3 + 1
                    End Try
                Next
            Else
                If cobl = 0 Then
                    showmess(0, mess(1478, 0), 64, mess(11, 0))
                    cobl = cobl + 1
                End If
            End If
            If nf3 = 0 Then
                noc = noc + 4
            End If
        End If
        ' noc is read as a bit set. For example, 5 means the pa and pc sections handled nothing,
        ' so their two messages are joined with q; 0 shows nothing.
        Select Case noc
            Case 1
                showmess(0, mess(1480, 0), 64, mess(11, 0))
            Case 2
                showmess(0, mess(1481, 0), 64, mess(11, 0))
            Case 3
                showmess(0, mess(1480, 0) & q & mess(1481, 0), 64, mess(11, 0))
            Case 4
                showmess(0, mess(1482, 0), 64, mess(11, 0))
            Case 5
                showmess(0, mess(1480, 0) & q & mess(1482, 0), 64, mess(11, 0))
            Case 6
                showmess(0, mess(1481, 0) & q & mess(1482, 0), 64, mess(11, 0))
            Case 7
                showmess(0, mess(1480, 0) & q & mess(1481, 0) & q & mess(1482, 0), 64, mess(11, 0))
        End Select
        If occur > 0 Then
            Return True
        End If
        Return False
    End Function
End Module
