' Opens the program's files through VB channel numbers and holds its startup and shutdown helpers.
' popen opens one data file or text file, and popena opens a set of data files on fixed channels.
' Both choose read/write and sharing modes from the globals accesop, shareop and altaccesop, and
' record each channel they handle in popeni. Open errors go to FileErrors, whose answer decides
' whether to retry, skip, or stop through sortie or proxbye. The remaining routines pick the
' interface language and the default fonts, set the default access flags, and release forms and
' drawing objects before exiting.
Partial Module PRINCIPZ


#Region "filefunctions"
    ''' <summary>
    ''' Returns 0 when the file is handled, 1 when no access/share combination matches for a data
    ''' file, or an error number from the handler; gerr -2 returns that number without messages, and
    ''' gerr 0 lets FileErrors drive recovery.
    ''' </summary>
    Function popen(ByRef gerr As Short, ByRef namf As String, ByRef nf As Short, ByRef tf As String, ByRef lenfi As Short, ByRef acs As Short) As Short
        ' sh is 1 when altaccesop is 1 and acs is 0; otherwise sh is accesop, so a caller can ask
        ' for a read-only open with acs = 0.
        Dim sh As Short
        Dim filetype As String
        Dim supok As Short
        On Error GoTo err_
        'VERSION 3.1.3.2---------------------
        If altaccesop = 1 And acs = 0 Then
            sh = 1
        Else
            sh = accesop
        End If
        ' supok stays 0 unless a branch below handles tf, and that value becomes the return code.
        supok = 0
        Select Case tf
            Case "r", "b"
                'open read only
                filetype = "datafile"
                ' With the initperm defaults (accesop -1, shareop 3), the second block runs and
                ' the file opens read/write shared; shareop 1 instead locks writes by others.
                If (sh = -1 Or sh = 3) And shareop = 1 Then
                    supok = 1
                    Select Case tf
                        Case "r"
                            ' In Random mode lenfi is the record length, so it must match the
                            ' record layout used with this channel.
                            FileOpen(nf, namf, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.LockWrite, lenfi)
                        Case "b"
                            FileOpen(nf, namf, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockWrite)
                    End Select
                End If
                If (sh = -1 Or sh = 3) And shareop = 3 Then
                    supok = 1
                    Select Case tf
                        Case "r"
                            FileOpen(nf, namf, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, lenfi)
                        Case "b"
                            FileOpen(nf, namf, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.Shared)
                    End Select
                End If
                ' sh 1 with shareop 3 opens read-only shared; sh 1 with shareop 1 matches no
                ' block, and popen returns 1 without opening.
                If sh = 1 And shareop = 3 Then
                    supok = 1
                    Select Case tf
                        Case "r"
                            FileOpen(nf, namf, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, lenfi)
                        Case "b"
                            FileOpen(nf, namf, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
                    End Select
                End If
            Case Else
                'util file
                supok = -1
                ' Setting supok to -1 marks every non-"r"/"b" tf as handled, so popen returns 0
                ' and sets popeni(nf) for it.
                Select Case tf
                    Case "a" 'append
                        filetype = "utilfile"
                        FileOpen(nf, namf, OpenMode.Append)
                    Case "i" 'input
                        filetype = "utilfile"
                        FileOpen(nf, namf, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                    Case "o" 'output
                        filetype = "utilfile"
                        FileOpen(nf, namf, OpenMode.Output)
                End Select
        End Select
        ' After a Resume Next from the handler, control comes back here, so the error number
        ' stored in popen is replaced by 0 or 1.
        If supok = 0 Then
            popen = 1
        Else
            popeni(nf) = 1
            popen = 0
        End If
err2:
        Exit Function
err_:
        ' Error 55 means the channel is already open, so the open is skipped and treated as
        ' success.
        If Err.Number = 55 Then Resume Next
        popen = Err.Number
        If gerr = -2 Then Resume err2
        'return code not invoked using this function so error message 
        'is displayed by this program
        If gerr = 0 Then
            ' FileErrors gets the file name, "datafile" or "utilfile", and modsilent, and returns
            ' the recovery choice tested below.
            intreturn = FileErrors(namf, filetype, modsilent)
            ' intreturn 0 retries the FileOpen that failed.
            If intreturn = 0 Then Resume
            ' Code 5 skips the open only when modsilent is 1; otherwise it falls to the Unknown
            ' Error path.
            If intreturn = 5 And modsilent = 1 Then Resume Next
            If intreturn = 1 Then Resume Next
            ' After proxbye, execution continues into err1 unless proxbye ends the program.
            If intreturn = 2 Then
                MsgBox("Unrecoverable Error")
                proxbye()

            Else
                MsgBox("Unknown Error")
                Resume err1
            End If
err1:
            ' err1 always sets varquit_opn, and sets varquit as well unless gerr is -1, before
            ' sortie is called.
            If gerr = -1 Then
                varquit_opn = "O"
            Else
                varquit = "O"
                varquit_opn = "O"
            End If
            ' A failed name containing "curxy" also sets nomorpncurxy, so later code can tell that
            ' file apart.
            If InStr(namf, "curxy") > 0 Then
                nomorpncurxy = "o"
            Else


            End If

            Call sortie()
        Else

        End If

    End Function

    ''' <summary>
    ''' Each of the six characters of m enables one file: positions 1 to 6 map to channels 1, 2, 3,
    ''' 4, 5 and 7. For example, "110001" opens channels 1, 2 and 7, and a shorter m leaves the
    ''' missing positions closed. The function returns 1 when no access/share combination matches.
    ''' </summary>
    Function popena(ByRef gerr As Short, ByRef m As String, ByRef len4 As Short) As Short
        Dim supok As Short
        Dim filetype As String
        On Error GoTo err_
        supok = 0


        If (accesop = -1 Or accesop = 3) And shareop = 1 Then
            ' filetype is set before each open so that the error handler passes FileErrors the
            ' name of the file that failed.
            filetype = fichiers
            ' Channel 1 is opened in Binary mode, and a nonzero altaccesop makes it read-only even
            ' in the read/write modes.
            If Mid(m, 1, 1) = "1" Then
                If altaccesop = 0 Then
                    FileOpen(1, fichiers, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockWrite)
                Else
                    FileOpen(1, fichiers, OpenMode.Binary, OpenAccess.Read, OpenShare.LockWrite)

                End If
                popeni(1) = 1
            End If
            filetype = fichier2
            If Mid(m, 2, 1) = "1" Then
                ' Record lengths come from the sizes of the fiche2, fiche3, fiche5 and fiche7
                ' records; only channel 4 takes its length from the caller through len4.
                FileOpen(2, fichier2, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.LockWrite, Len(fiche2))
                popeni(2) = 1
            End If
            filetype = fichier3
            If Mid(m, 3, 1) = "1" Then
                FileOpen(3, fichier3, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.LockWrite, Len(fiche3))
                popeni(3) = 1

            End If
            filetype = fichier4
            If Mid(m, 4, 1) = "1" Then
                FileOpen(4, fichier4, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.LockWrite, len4)
                popeni(4) = 1
            End If
            filetype = fichier5
            If Mid(m, 5, 1) = "1" Then
                FileOpen(5, fichier5, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.LockWrite, Len(fiche5))
                popeni(5) = 1
            End If
            filetype = fichier7
            ' The sixth flag opens fichier7 on channel 7, not 6.
            If Mid(m, 6, 1) = "1" Then
                FileOpen(7, fichier7, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.LockWrite, Len(fiche7))
                popeni(7) = 1
            End If
            supok = 1
        End If
        If (accesop = -1 Or accesop = 3) And shareop = 3 Then
            filetype = fichiers
            If Mid(m, 1, 1) = "1" Then
                If altaccesop = 0 Then
                    FileOpen(1, fichiers, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.Shared)
                Else
                    FileOpen(1, fichiers, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)

                End If
                popeni(1) = 1

            End If
            filetype = fichier2
            If Mid(m, 2, 1) = "1" Then
                FileOpen(2, fichier2, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, Len(fiche2))
                popeni(2) = 1
            End If
            filetype = fichier3
            If Mid(m, 3, 1) = "1" Then
                FileOpen(3, fichier3, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, Len(fiche3))
                popeni(3) = 1

            End If
            filetype = fichier4
            If Mid(m, 4, 1) = "1" Then
                FileOpen(4, fichier4, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, len4)
                popeni(4) = 1
            End If
            filetype = fichier5
            If Mid(m, 5, 1) = "1" Then
                FileOpen(5, fichier5, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, Len(fiche5))
                popeni(5) = 1
            End If
            filetype = fichier7
            If Mid(m, 6, 1) = "1" Then
                FileOpen(7, fichier7, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, Len(fiche7))
                popeni(7) = 1
            End If
            supok = 1

        End If
        ' accesop 1 with shareop 3 opens every selected file read-only and shared.
        If accesop = 1 And shareop = 3 Then
            filetype = fichiers
            If Mid(m, 1, 1) = "1" Then
                FileOpen(1, fichiers, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
                popeni(1) = 1
                
            End If
            filetype = fichier2
            If Mid(m, 2, 1) = "1" Then
                FileOpen(2, fichier2, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(fiche2))
                popeni(2) = 1
            End If
            filetype = fichier3
            If Mid(m, 3, 1) = "1" Then
                FileOpen(3, fichier3, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(fiche3))
                popeni(3) = 1
            End If
            filetype = fichier4
            If Mid(m, 4, 1) = "1" Then
                FileOpen(4, fichier4, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, len4)
                popeni(4) = 1
            End If
            filetype = fichier5
            If Mid(m, 5, 1) = "1" Then
                FileOpen(5, fichier5, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(fiche5))
                popeni(5) = 1
            End If
            filetype = fichier7
            If Mid(m, 6, 1) = "1" Then
                FileOpen(7, fichier7, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(fiche7))
                popeni(7) = 1
            End If
            supok = 1

        End If
        ' After a Resume Next, control also reaches here, so a skipped open still returns 0 when a
        ' mode matched.
        If supok = 0 Then
            popena = 1
        Else
            popena = 0
        End If

        Exit Function

err_:
        ' errorplus runs before the tests on Err.Number.
        Call errorplus()
        If Err.Number = 55 Then Resume Next
        popena = Err.Number
        If gerr = 0 Then
            ' Unlike in popen, the file name goes second here and "datafiles" first, with a fixed
            ' silent flag of 0.
            intreturn = FileErrors(filetype, "datafiles", 0)
            If intreturn = 0 Then Resume
            If intreturn = 1 Then Resume Next
            If intreturn = 2 Then
                MsgBox("Unrecoverable Error")
                proxbye()

            Else
                MsgBox("Unknown Error")
                Resume err1
            End If
err1:
            varquit = "O"
            varquit_opn = "O"
            Call sortie()
        Else

        End If

    End Function


#End Region
#Region "init"
    ''' <summary>
    ''' Fills a 145-character buffer with the Windows directory and keeps its first three
    ''' characters; for "C:\Windows" the result is "C:\".
    ''' </summary>
    Function getsysdrive() As String
        Dim zz As String
        Dim l As Short
        zz = New String(vbNullChar, 145)
        l = GetWindowsDirectory(zz, 145)
        getsysdrive = Left(zz, 3)

    End Function
    ''' <summary>
    ''' Reads a trailing one- or two-digit number from a name: for "Feuille12" the second-to-last
    ''' character "1" is nonzero, giving 12. For "Feuille3" it is "e", so only "3" is used, and for
    ''' "x05" the "0" gives 5.
    ''' </summary>
    Function formnum(ByRef fname As String) As Short
        If Val(Mid(fname, Len(fname) - 1, 1)) > 0 Then
            formnum = Right(fname, 2)
        Else
            formnum = Right(fname, 1)
        End If
    End Function
    ''' <summary>
    ''' Releases the drawing objects, closes each form flagged "loaded" in goflod, disposes all
    ''' gotaj entries, and then disposes f and calls proxbye.
    ''' </summary>
    Sub proxdye(ByRef f As Form)
        ' The font, brush and go objects are disposed only when nogoobj returns False.
        If nogoobj() Then
        Else
            go.Dispose()
            curfont.Dispose()
            curbrush.Dispose()

        End If
        Dim i, j, k As Byte
        k = UBound(goflod, 1)
        For i = 1 To k
            If goflod(i, 0) = "loaded" Then
                Select Case i
                    Case 1
                        Feuille1.Close()
                    ' Index 2 is skipped, so no form is closed for it even when its flag is
                    ' "loaded".
                    Case 2
                    Case 3
                        Feuille3.Close()
                    Case 4
                        Feuille4.Close()
                    Case 5
                        Feuille5.Close()
                    Case 6
                        Feuille6.Close()
                    Case 7
                        Feuille7.Close()
                    Case 8
                        Feuille8.Close()
                    Case 9
                        Feuille9.Close()
                    Case 10
                        Feuille10.Close()
                    Case 11
                        feuille11.Close()
                    Case 12
                        feuille12.Close()
                    Case 13
                        feuille13.Close()
                End Select


            End If
        Next i
        ' The loop covers a fixed 13 by 16 grid and skips Nothing entries.
        For i = 1 To 13
            For j = 1 To 16
                If gotaj(i, j) IsNot Nothing Then
                    gotaj(i, j).dispose()
                End If
            Next j
        Next i

        f.Dispose()
        proxbye()


    End Sub
    ''' <summary>
    ''' Reads the language setting through readkey into tabstring1 and then sets langue. A user
    ''' language ID matching one of the five values in lg sets langue to "F" first. Then res "fra",
    ''' "eng" or "usa" sets "F", "A" or "U", and any other res sets "A".
    ''' </summary>
    Sub setlang()
        Dim j As Short
        Dim tmp178, i As Short
        Dim sname, res As String
        For i = 0 To 255
            tabstring1(i) = 0
        Next i
        j = 0
        sname = ""
        tmp178 = readkey(0, 2, j, tabstring1)
        res = appendchar255()
        Static lg(5) As Short
        Dim flag As Boolean = True
        Dim ii As Short
        Dim a As Short
        ' The loop jumps to suite on the first match; with no match, langue is left as it was.
        ii = getuserdefaultlangID()
        lg(1) = 1036
        lg(2) = 4108
        lg(3) = 2060
        lg(4) = 3084
        lg(5) = 5132
        For a = 1 To 5
            If ii = lg(a) Then
                langue = "F"
                GoTo suite
            End If
        Next a
suite:

        picext = ".gif"
        ' picext is set to ".gif" before these checks, so it is set on every path.
        If res = "fra" Then
            langue = "F"
            Exit Sub
        End If
        If res = "eng" Then
            langue = "A"
            Exit Sub
        End If
        If res = "usa" Then
            langue = "U"
            Exit Sub
        End If
        langue = "A"
    End Sub
    ''' <summary>
    ''' Fills all 17 slots of doc, 0 to 16, with new Feuille1 instances.
    ''' </summary>
    Sub initdoc()
        Dim i As Short
        For i = 0 To 16
            doc(i) = New Feuille1
        Next i


    End Sub


    ''' <summary>
    ''' Sets screen and printer defaults to Arial 8 and builds the current pens, brushes and fonts.
    ''' It then reads the saved font entry through readkey and keeps its name and size in glofont
    ''' and glofontsz only when cheksingle(size, 8, 12) returns "ok". Finally it calls chkuserfont.
    ''' </summary>
    Sub initfont()
        Dim j, l As Short
        Dim z As String
        Dim tmp178 As Short
        Dim i1, i2 As Short
        Dim line As String
        Dim finsize As String
        Dim finname As String
        Dim a As Short
        screenv1 = "arial"
        screenv2 = 8
        screenv3 = 0
        screenv4 = 0
        printerv1 = "arial"
        printerv2 = 8
        printerv3 = 0
        printerv4 = 0
        Call controlfp(&H8001F, &HFFFFF)
        curfontface = screenv1
        curfontsize = screenv2
        curfontstyle = FontStyle.Regular
        curfont = New Font(screenv1, screenv2, curfontstyle)
        curbrush = New SolidBrush(Color.Black)
        curpen = New Pen(Color.Black, 1)
        drawobj = New graphobj
        fillobj = New graphobj
        pdrawobj = New graphobj
        pfillobj = New graphobj
        pcurfontstyle = FontStyle.Regular
        pcurfont = New Font(printerv1, printerv2, pcurfontstyle)


        pcurpen = New Pen(Color.Black, 1)
        pcurbrush = New SolidBrush(Color.Black)
        For j = 0 To 255
            tabstring1(j) = 0
        Next j
        l = 0
        glofont = ""
        glofontsz = 0
        glofontdef = "arial"
        glofontdefsz = 9
        tmp178 = readkey(0, 8, l, tabstring1)
        z = appendchar255()
        'an index entry is: font,font size,last drop index
        i1 = InStr(z, "-")
        i2 = InStrRev(z, "-")
        ' For "arial-10-3", i1 is 6 and i2 is 9, so the name is "arial", the size is "10" and line
        ' is "3".
        If i2 - i1 > 1 Then
            If i1 > 0 Then
                finname = Mid(z, 1, i1 - 1)
                finsize = Mid(z, i1 + 1, i2 - i1 - 1)
                line = Mid(z, i2 + 1, Len(z) - i2)
                'font name must not be zero length and font size is numeric
                If cheksingle(finsize, 8, 12) = "ok" Then
                    glofont = finname
                    glofontsz = finsize

                End If

            End If
        Else
            ' With a single dash, i1 equals i2: "arial-10" gives the name "arial", and Mid(z, 7,
            ' 2) gives the size "10".
            If i1 > 0 Then
                finname = Mid(z, 1, i1 - 1)
                finsize = Mid(z, i2 + 1, Len(z) - i1)

                'font name must not be zero length and font size is numeric
                If cheksingle(finsize, 8, 12) = "ok" Then
                    glofont = finname
                    glofontsz = finsize

                End If


            End If
        End If
        a = chkuserfont()

    End Sub
    ''' <summary>
    ''' These defaults send popen and popena to the read/write shared branch.
    ''' </summary>
    Sub initperm()
        accesop = -1
        shareop = 3
        ioaxess = 1
    End Sub

    Function Eval(ByVal c As String) As Double

    End Function
#End Region
End Module
