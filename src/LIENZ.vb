' Imports spreadsheet data over a DDE link into the program's point file and its companion header
' files. proglink drives the whole run. It lets the user pick a source application and data file
' on Feuille9 and maps that choice to an internal key with selbranch. It then calls user_interax,
' which runs linkfile, linknomaj and intrdat1, to choose the output file and the curve sizes, and
' opens the link on channel 91. intrzonl then asks for the sheet and row range, and operdde reads
' four cells per row into point records, after which proglink checks the record count, may shift
' the point block and calls linkparam for headers and curve names. Module fields such as begin2,
' endzon2, myfeuil, ii and nbc1, together with the shared rajou and nopi2, carry state between
' these steps, so they must run in this order.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module LIENZ

	''' <summary>
	''' Directory of the file picked in the Feuille6 open dialog; linkfile passes it as the starting
	''' folder when asking for the output .xy file.
	''' </summary>
	Public srpath1 As String
	''' <summary>
	''' Source file for the transfer: only the file name when taken from the Feuille9 lists, the
	''' full dialog path otherwise. An empty value makes proglink offer a restart, and for the
	''' "soffice" key it is also part of the window title passed to AppActivate.
	''' </summary>
	Public srfile2 As String
	''' <summary>
	''' Internal key of the source application ("excel", "123w", "soffice" or a typed name); it
	''' selects the cell-reference syntax in operdde and user_interax and the default sheet in
	''' defansw.
	''' </summary>
	Public applic As String
	''' <summary>
	''' Last file name, data directory and executable directory picked on Feuille9, restored when
	''' the form is shown again; dirant belongs to the data stage, dirant2 to the executable search
	''' after error 282.
	''' </summary>
	Public filant As String
	Public dirant As String
	Public dirant2 As String
	Public srpath2 As String
	''' <summary>
	''' Window title text used to bring the source application forward when the run ends; set by
	''' selbranch, or "0" when the user types the application key by hand.
	''' </summary>
	Public nomap As String
    ''' <summary>
    ''' Highest index of ddeapplicats; it bounds the numbered server list and the accepted answer
    ''' range 1 to 10.
    ''' </summary>
    Public Const ddenumappli As Short = 10
    ''' <summary>
    ''' Timeout flag and count reported by proglink after operdde; both are cleared before each
    ''' transfer, and n1384 is shown in the progress text every ten rows.
    ''' </summary>
    Public msg1384 As String
    Public n1384 As Integer
	'-------------------------------------------------------------
	Private begin2 As Short
	''' <summary>
	''' Curve count of an existing output file, read by open2 or copied from nbc in intrdat1; when
	''' it differs from nbc, proglink relocates the point records, and operdde addresses records
	''' with this old count.
	''' </summary>
	Private nbc1 As Short
	Private endzon2 As Short
	''' <summary>
	''' Sum of the per-curve point counts read from the file by open2.
	''' </summary>
	Private nopi1 As Integer
    ''' <summary>
    ''' Becomes "o" once intrdat1 has collected the curve sizes; user_interax then asks before
    ''' reopening the file, and proglink resets it to "n" at start and before sizes are entered
    ''' again.
    ''' </summary>
    Private infodata As String
    ''' <summary>
    ''' Set to "o" when file selection is abandoned, by linknomaj or by linkfile's error path;
    ''' user_interax turns it into the return code 5062 and clears it.
    ''' </summary>
    Private varbak As String
    ''' <summary>
    ''' Set to "o" by operdde when a point number exceeds maxnopo or its curve's declared count;
    ''' proglink then shows mess(1383).
    ''' </summary>
    Private msg1383 As String
	''' <summary>
	''' Sheet name typed in intrzonl for the "123w" and "soffice" keys; operdde prefixes it to every
	''' cell reference.
	''' </summary>
	Dim myfeuil As String
    ''' <summary>
    ''' Number of rows already written by operdde; proglink zeroes it before the transfer so
    ''' positions run begina, begina+1 and so on.
    ''' </summary>
    Dim ii As Short
    ''' <summary>
    ''' Largest single point count entered in intrdat1, used by operdde's range warning.
    ''' </summary>
    Private maxnopo As Integer
    ''' <summary>
    ''' DDE helper form; proglink closes it after a transfer when superr or logdde is set and no
    ''' timeout was reported.
    ''' </summary>
    Friend ddeform As VBDDE.DDEform = New VBDDE.DDEform
    ''' <summary>
    ''' Remembered list indexes: the data-stage drive, the application list and the drive for the
    ''' executable search; a drive index of 0 is turned into -1 before it is restored.
    ''' </summary>
    Public drivant As Short
    Public apant As Short
    Public drivant2 As Short
    ''' <summary>
    ''' DDE conversation settings; proglink sets ddecommand to "Request" and ddetimeout to 2000 at
    ''' every start.
    ''' </summary>
    Public ddecommand As String
    Public ddetopic As String
    Public ddeservice As String
    Public ddeitem As String
    ''' <summary>
    ''' Becomes "o" after the application was launched from the error-282 path, which makes proglink
    ''' skip its readiness prompts on the retry.
    ''' </summary>
    Public interv As String
    ''' <summary>
    ''' Drive, directory and file list indexes captured by playosctl; -1 means nothing selected, and
    ''' fln3 picks the executable in the error-282 path.
    ''' </summary>
    Public rpn2 As Short
    Public ddetimeout As Short
    Public drn1 As Short
    Public fln3 As Short
    ''' <summary>
    ''' Range text built by user_interax from numrec2 and nbc in the form "l2c1:
    ''' l&lt;numrec2&gt;c&lt;nbc&gt;".
    ''' </summary>
    Private limite As String
    ''' <summary>
    ''' Display labels of the selectable DDE servers, indexes 0 to 10, filled by initddeapplicats;
    ''' majfilter and selbranch recognise ddeindsrc only when it equals one of these strings
    ''' exactly.
    ''' </summary>
    Public ddeapplicats() As String
	
	''' <summary>
	''' Sets the file filter for the current stage: par1 1 fills the Feuille9 file list pattern from
	''' the chosen server, 2 sets the Feuille6 dialog filter and its index, and 3 and 4 do the same
	''' for executables. Select Case takes the first matching label; entries 7 to 10 fall to the
	''' catch-all in case 1 but leave the dialog index untouched in case 2.
	''' </summary>
	Public Sub majfilter(ByRef par1 As Short)
        Select Case par1
            Case 1
                Dim acs As Boolean
                acs = False
                Dim ejk As Boolean
                ejk = True
                Select Case ddeindsrc

                    ' An empty server choice lists every file, like entry 0.
                    Case ddeapplicats(0), ""
                        Feuille9.Fichier1.Pattern = "*.*"

                    Case ddeapplicats(1)
                        Feuille9.Fichier1.Pattern = "*.xls"

                    Case ddeapplicats(2)
                        Feuille9.Fichier1.Pattern = "*.wk?"

                    Case ddeapplicats(3)
                        Feuille9.Fichier1.Pattern = "*.xls"

                    Case ddeapplicats(4)
                        ' The semicolon lets the list show two patterns at once.
                        Feuille9.Fichier1.Pattern = "*.123;*.wk?"

                    Case ddeapplicats(5)
                        Feuille9.Fichier1.Pattern = "*.sxc"

                    Case ddeapplicats(6)
                        Feuille9.Fichier1.Pattern = "*.ods"
                    Case Else
                        Feuille9.Fichier1.Pattern = "*.*"

                End Select

                Dim soff As Boolean
                soff = False


            Case 2
                Dim gh As Boolean
                gh = False
                Dim dte As Boolean
                dte = True
                ' Six description|pattern pairs; FilterIndex counts pairs from 1, so index 2
                ' selects the second pair and index 6 the last one.
                Feuille6.Dialogue1Open.Filter = "all files (*.*)|*.*|Excel 3 à 8|*.xls|Lotus 123|*.wk?|Lotus 2000 |*.123|Star Office|*.sxc|Open Office|*.ods"

                Select Case ddeindsrc

                    Case ddeapplicats(0), ""
                        Feuille6.Dialogue1Open.FilterIndex = 1

                    Case ddeapplicats(1)

                        Feuille6.Dialogue1Open.FilterIndex = 2

                    Case ddeapplicats(2)

                        Feuille6.Dialogue1Open.FilterIndex = 3

                    ' Entry 3 reuses index 2, the same pair as entry 1.
                    Case ddeapplicats(3)

                        Feuille6.Dialogue1Open.FilterIndex = 2

                    Case ddeapplicats(4)

                        Feuille6.Dialogue1Open.FilterIndex = 4

                    Case ddeapplicats(5)

                        Feuille6.Dialogue1Open.FilterIndex = 5

                    Case ddeapplicats(6)

                        Feuille6.Dialogue1Open.FilterIndex = 6
                End Select

                Dim sa As Boolean
                sa = False


            Case 3
                Feuille9.Fichier1.Pattern = "*.exe"

            Case 4
                Feuille6.Dialogue1Open.Filter = "all files (*.*)|*.*|executables|*.exe"
        End Select
    End Sub
	
	''' <summary>
	''' Returns the default sheet name proposed by intrzonl: a fixed name for the "123w" key, a name
	''' depending on langue "F" for "soffice" and "excel", and "undef" for any other key, "1-2-3"
	''' included.
	''' </summary>
	Public Function defansw() As String
        defansw = ""
        Select Case applic

            Case "123w"
                defansw = "A"
            Case "soffice"
                If langue = "F" Then
                    defansw = "feuille1"
                Else
                    defansw = "sheet1"
                End If
            Case "excel"
                If langue = "F" Then
                    defansw = "feuil1"
                Else
                    defansw = "sheet1"
                End If
            Case Else
                defansw = "undef"
        End Select
    End Function

    ''' <summary>
    ''' Takes the path left in restab(1) by the save dialog, opens it as file 1 in binary mode and
    ''' derives all output file names from it. If a channel is already in use (FreeFile not 1), it
    ''' warns, calls pclose(0) and opens again. An empty path offers a retry; declining hides
    ''' Feuille9 and sets varbak so that user_interax reports the abandonment. The channel is closed
    ''' at the end; linkfile reopens it with popena.
    ''' </summary>
    Sub linknomaj()
        Dim intva As Short
        Dim z As Short
        Dim rewpo As Short
passfich2:
        fichiers = restab(1)
        namefile = restab(1)
        dialoc = "n"
        If fichiers <> "" And FreeFile() = 1 Then
            rewpo = 0
            intva = popen(rewpo, fichiers, 1, "b", 0, 0)
            ' A true testkit(4) stops here without setting varbak.
            If testkit(4) = True Then
                Exit Sub
            End If
        Else
            z = showmess(0, mess(900), 64, "information")
            pclose(0)
            intva = popen(0, fichiers, 1, "b", 0, 0)
            If testkit(4) = True Then
                Exit Sub
            End If
        End If
        ' Reply 1 re-reads restab(1) from the top; any other reply abandons the selection.
        If fichiers = "" Then

            z = showmess(1, mess(499), 17, mess(118))
            If z = 1 Then
                GoTo passfich2
            Else
                Feuille9.Hide()
                varbak = "o"
                Exit Sub
            End If

        End If
        ' Forces the .xy extension: "C:\d\plot" becomes "C:\d\plot.xy", while "plot.XY" stays as
        ' it is because the test is case-insensitive.
        If UCase(Right(fichiers, 3)) <> ".XY" Then fichiers = fichiers & ".xy"
        ' dialoc is "o" only around the file_title calls.
        dialoc = "o"
        fichier = file_title(restab(1))
        titlefile = file_title(restab(1))
        dialoc = "n"
        ' Cutting three characters removes ".xy" from the bare title; Fichier1 below gets the same
        ' treatment on the full path.
        fichier = Left(fichier, Len(fichier) - 3)
        Fichier1 = fichiers
        Fichier1 = Left(fichiers, Len(fichiers) - 3)
        verifname1()
        fich = fichier
        ' Companion files share the base path with a digit suffix, so "C:\d\plot.xy" gives
        ' "C:\d\plot2", "C:\d\plot3" and so on; fich2 and fich3 are the title-only forms.
        fichier2 = Fichier1 & "2"
        fichier3 = Fichier1 & "3"
        fichier4 = Fichier1 & "4"
        fichier5 = Fichier1 & "5"
        fichier7 = Fichier1 & "7"
        fich2 = fichier & "2"
        fich3 = fichier & "3"
        rewpo = 0
        pclose(rewpo)
    End Sub
	
	''' <summary>
	''' Prepares header record 1 of file 3. For a new output file (majfile "n"), it writes default
	''' layout values and asks for a title. For an existing file, it rewrites the record only when
	''' the curve count changed. It always ends with linkparam2 for the curve names.
	''' </summary>
	Public Sub linkparam()
        Dim z As Short
        'modif 20081127
        If majfile = "n" Then
            z = showmess(0, mess(523), 64, mess(37))

            ' Default header values for a new file; only nbci comes from the user's input.
            fiche3.nbci = nbc
            fiche3.ligni = 25
            fiche3.coloni = 80
            fiche3.chvarxi = "O"
            fiche3.chvaryi = "n"
            fiche3.ponderi = "n"
            fiche3.qdati = "n"
            fiche3.sigxi = 5
            fiche3.sigyi = 5

            Do
                fiche3.titri = dinputbox(mess(133), "", "")
                If testkit(3) = True Then Exit Sub
                ' Empty title: reply 6 asks again, and any other reply keeps the empty title.
                If fiche3.titri = "" Then
                    z = showmess(1, mess(97), 36, mess(98))

                    If z = 6 Then
                        Continue Do
                    End If
                End If
                Exit Do
            Loop
            fiche3.ynomi = 0
            FilePut(3, fiche3, 1)
            ef_update(3)
        Else
            'modif 20081127
            If nbc <> fiche3.nbci Then
                fiche3.nbci = nbc
                FilePut(3, fiche3, 1)
                ef_update(3)
            End If
        End If
        linkparam2()
    End Sub

    ''' <summary>
    ''' For each curve 1..nbc, loads its record from file 2, stores the point count from nop, asks
    ''' for the curve name and resets the weighting fields before writing the record back. LOF(2) /
    ''' Len(fiche2) is the number of stored records, so a curve past the end of file 2 is not read;
    ''' fiche2 then still holds the previous curve's fields, whose name becomes the default. A true
    ''' testkit(3) leaves mid-loop with the earlier curves already written.
    ''' </summary>
    Public Sub linkparam2()
        Dim i As Short
        Dim z As Short
        Dim wirx As String = ""
        For i = 1 To nbc

            If i <= LOF(2) / Len(fiche2) Then
                FileGet(2, fiche2, i)
            End If
            fiche2.nopi = nop(i)

            If fiche2.nomi <> "" Then
                wirx = fiche2.nomi
            Else
                wirx = ""
            End If
            Do
                fiche2.nomi = dinputbox(mess(288) & i, mess(289), wirx)
                If testkit(3) = True Then Exit Sub

                If fiche2.nomi = "" Then
                    z = showmess(1, mess(97), 36, mess(98))

                    If z = 6 Then
                        Continue Do
                    End If
                End If
                Exit Do
            Loop
            ' Every imported curve starts with weight 1 and no weighting points.
            fiche2.pondi = 1
            fiche2.npndi = 0
            FilePut(2, fiche2, i)
        Next i
        ' ponduw is cleared only for a new file.
        If majfile = "n" Then
            ponduw = "n"
        End If
        ef_update(2)
    End Sub

    ''' <summary>
    ''' Reads the stored curve count at position 6 of file 1, then the point count at the start of
    ''' each 62-long curve block beginning at 104. With three curves it reads positions 104, 166 and
    ''' 228, keeps each value in rgnop and sums them into nopi1. With no curves nothing more is read
    ''' and nopi1 stays 0.
    ''' </summary>
    Public Sub open2()
        Dim j As Short
        Dim l0 As Integer
        FileGet(1, nbc1, 6)
        ReDim rgnop(nbc1)
        nopi1 = 0
        If nbc1 = 0 Then
            nopi1 = 0
        Else
            For j = 1 To nbc1
                l0 = 104 + (j - 1) * 62
                Seek(1, l0)
                Dim rgnopk As Integer
                FileGet(1, rgnopk)
                rgnop(j) = rgnopk
                nopi1 = nopi1 + rgnop(j)
            Next j
        End If
    End Sub
	
	''' <summary>
	''' Runs one complete import. The labels passliaison0, 1 and 2 are restart points: they redo the
	''' source choice, clear the cell text boxes, or only show the form again. passliaison43 reopens
	''' the link after the application was started, and passliaison12 is the common cleanup. Errors
	''' go to passliaison11, where error 282 leads the user to locate and launch the application's
	''' executable and then retry.
	''' </summary>
	Public Sub proglink()
		
		Dim curcol As Integer
		Dim newcol As Integer
		Dim rang As Integer
		Dim superr As Boolean
		Dim i As Short
        Dim datasav As String
		Dim ll1 As String
		Dim nomprocess As String
		Dim nomf As String
		Dim myrep As String
		Dim col As Short
		Dim pview As String
		' Character-code buffers for inputqueryu10: the prompt (up to 1751 codes), the answer (11)
		' and the title (51); unused slots are filled with 0.
		Dim twoasci(1751) As Short
		Dim twoasci2(11) As Short
		Dim twoasci3(51) As Short
        Dim ddetexte As String
        Dim jk As Boolean
        Dim timeout As Short
        Dim z As Short
        Dim drivsel As Short
        Dim intva As Short
        Dim begina As Short
        Dim endz As Short
        Dim L2 As String
        Dim temp12 As String
        Dim i2 As Short
        Dim rxshell As Integer
        Dim hint As String
5000:   program = "liaison"
        ' Per-run state is reset so that a previous import cannot carry over into this one.
        infodata = "n"
        nopi2 = 0
        interv = ""
        nomap = ""
        ddetimeout = 2000
        ddecommand = "Request"
5002:   On Error GoTo passliaison11
5004:   If origin <> "grille" Then

            'on considere que si la grille est ouverte, on a le droit
            'de la fermer (lectrure seule) et de la rouvrir
5015:       initddeapplicats()
            ' A file channel already in use is only reported; the run continues.
            If FreeFile() <> 1 Then
                z = z = showmess(0, mess(889), 64, "information")

            End If
5020:       drz_load(9)
        End If
        'modif 20060904
5030:   legend(32768, 488, "Application : ", -1)
        ' Restores the selections of the previous run; a remembered drive index of 0 is shown as
        ' no selection (-1).
        Feuille9.ListeModifiable1.SelectedIndex = apant
        drivsel = drivant
        If drivant = 0 Then
            drivsel = -1
        End If
        Feuille9.Lecteur1.SelectedIndex = drivsel
        Feuille9.Répertoire1.Path = dirant
        If filant = "" Then
            fln3 = -1
        End If
        Feuille9.Fichier1.SelectedIndex = fln3
        ' The introduction message appears only while repet2 is still 0, that is, before any error
        ' or cleanup has counted a repetition.
        If repet2 = 0 Then
5052:       z = showmess(0, mess(489), 64, mess(11))
5055:
        End If
' Restart point for the source choice: refreshes the file pattern from the current server and
' forgets the application key.
passliaison0:
5060:   lnkstage = "data"
        majfilter(1)
        applic = ""
passliaison1:
5062:   Feuille9.Texte1.Text = ""
5064:   Feuille9.Texte2.Text = ""
passliaison2:
        'modif 20061127
5065:   Feuille9.Commande1.Enabled = True
        Feuille9.Commande2.Enabled = True
        ' The form is shown only when hidden, so a jump back here with Feuille9 visible does not
        ' show it twice; a true testkit(2) afterwards removes the form and ends the run.
        If Feuille9.Visible = False Then drz_showmodal(9)
        Dim temp As String
5066:   If testkit(2) = True Then
            Call exitf9()
            Exit Sub
        End If
5067:   apant = Feuille9.ListeModifiable1.SelectedIndex

5070:   timeout = selbranch(ddeindsrc, nomap, applic)
        Dim mydde As Short
5072:   If showmess(1, mess(1472) & q & applic & q & mess(287), 36, mess(1473)) = 7 Then


            ' Reached when the proposed application was rejected (reply 7); the numbered list
            ' covers entries 1 to 10 only, leaving out entry 0.
            temp = "Liste des serveurs dde disponibles : "
            For mydde = 1 To ddenumappli
                temp = temp & q & mydde & " : " & ddeapplicats(mydde)
            Next mydde
            temp = temp & q & "Veuillez sélectionner le numéro svp (1 à 10)"
            ' Prompt text beyond 1751 characters is cut off; shorter text is padded with zeros.
            For col = 0 To 1750
                If (col + 1) > Len(temp) Then
                    twoasci(col) = 0
                Else
                    twoasci(col) = Asc(Mid(temp, col + 1, 1))
                End If
            Next col
            Dim initans As String
            ' The default answer "6" is copied the same way into the 11-slot answer buffer.
            initans = "6"
            For col = 0 To 10
                If (col + 1) > Len(initans) Then
                    twoasci2(col) = 0
                Else
                    twoasci2(col) = Asc(Mid(initans, col + 1, 1))
                End If
            Next col

            For col = 0 To 50
                If (col + 1) > Len(mess(1474)) Then
                    twoasci3(col) = 0
                Else
                    twoasci3(col) = Asc(Mid(mess(1474), col + 1, 1))
                End If
            Next col
            ' inputqueryu10 writes the typed answer back into twoasci2; a result other than 1 ends
            ' the run.
            z = inputqueryu10(twoasci3, twoasci, twoasci2)
            If z = 1 Then
                ddetexte = vbNullString
                For col = 0 To 10
                    If twoasci2(col) > 0 Then
                        ddetexte = ddetexte & Chr(twoasci2(col))
                    End If
                Next col

                ' The answer must be an integer from 1 to ddenumappli; a 7 reply quits, and
                ' anything else shows the form again.
                If ddetexte = "" OrElse chekinteger(ddetexte, 1, ddenumappli) <> "ok" Then
                    If showmess(1, mess(337), 36, mess(98)) = 7 Then
                        Exit Sub
                    Else
                        GoTo passliaison2
                    End If
                End If
                i = CShort(ddetexte)

                ' Both outputs are cleared first because selbranch assigns them only for
                ' recognised entries. For example, answer 6 gives applic "soffice", while answers
                ' 7, 9 and 10 leave both empty and fall into the manual entry below.
                nomap = ""
                applic = ""
                timeout = selbranch(ddeapplicats(i), nomap, applic)
            Else
                Exit Sub
            End If

        End If

5080:   If applic = "" Then
            ' No key from selbranch: without any chosen server, the user is sent back to the
            ' source choice; with an unrecognised server, the key is typed in at passliaison3 and
            ' the window title becomes "0".
            If ddeindsrc = "" Then
                z = showmess(0, mess(490), 16, mess(491))
                Feuille9.Hide()

                GoTo passliaison0
            End If

            nomap = "0"
        Else
            GoTo passliaison5
        End If
        '-----------------------------
passliaison3:
5085:   applic = dinputbox(mess(492), mess(493), "")
        If testkit(3) = True Then Exit Sub
        ' Empty key: reply 6 asks again; any other reply counts a repetition and ends the run.
        If applic = "" Then
            z = showmess(1, mess(101), 36, mess(99))

            If z = 6 Then
                GoTo passliaison3
            End If
        Else
            GoTo passliaison5
        End If
        repet = repet + 1
        Exit Sub
' With check1 unchecked, the source file comes from the Feuille9 lists through playosctl; when
' checked, it comes from the Feuille6 dialog's full path and the box is cleared for next time.
passliaison5:

        If Feuille9.check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            playosctl(lnkstage)
        Else
            srpath1 = filepath(Feuille6.Dialogue1Open.FileName)
            srfile2 = Feuille6.Dialogue1Open.FileName
            srfile = srfile2
            Feuille9.check1.CheckState = System.Windows.Forms.CheckState.Unchecked

        End If
        ' No source file: reply 1 restarts the source choice; otherwise the form is unloaded and
        ' varquit is set to "O".
        If srfile2 = "" Then
            z = showmess(1, mess(1146), 33, mess(102))
            If z = 1 Then
                GoTo passliaison0
            Else
                repet = repet + 1
                frm_ausladen(9)
                varquit = "O"
                Call exitf9()
                Exit Sub
            End If
        End If

5270:   liaison = applic & "|" & srfile
5275:   legend(11782754, 837, "", 0)
        ' The dialog option is locked once the link string is built.
        Feuille9.check1.CheckState = System.Windows.Forms.CheckState.Unchecked
        Feuille9.check1.Enabled = False

5277:   If compat_ddeservice(applic) = 0 Then
            ' A compat_ddeservice result of 0 ends the run with an error message.
            z = showmess(0, mess(1385), 16, mess(497))
            repet = repet + 1
            varquit = "O"
            Exit Sub
        End If
5280:   compat_linktopic(applic, srfile)
        ' user_interax(0) picks the output file and the curve sizes; a result of 5062 means the
        ' file choice was abandoned, so the cell text boxes are cleared and the form is shown
        ' again.
        If user_interax(0) = 5062 Then
            GoTo passliaison1
        End If

5380:   Feuille9.Commande1.Enabled = False
        ' Both command buttons stay disabled while cells are being read.
        Feuille9.Commande2.Enabled = False
        Feuille9.Show()
        jk = False

' Re-entered from the error-282 path after the application was launched.
passliaison43:
5390:   Select Case vddemethod

            ' These three methods open the link with dde_linkmode on channel 91. Any other method
            ' sets the topic from liaison and raises error 282 when dde_ready is false, which the
            ' handler treats as the application not running.
            Case eddemethod.DDEmanual, eddemethod.DDEautom, eddemethod.ddeml
                dde_linkmode(91, 1)

            Case Else
                dde_linktopic(91, liaison)
                If Not dde_ready Then
                    Err.Raise(282)
                Else
                    ' On this branch user_interax(0) runs again after the topic is set, with the
                    ' same 5062 meaning.
                    If user_interax(0) = 5062 Then GoTo passliaison1
                End If

        End Select

5486:   If interv <> "o" Then

' Readiness loop: after a 6 on the first prompt, a message follows, and only a 6 on the
' confirmation leaves the loop; a non-6 on the first prompt goes straight on.
passliaison25:
5490:       If showmess(1, mess(501), 36, mess(502)) = 6 Then
5492:           z = showmess(0, mess(503), 16, "message")
5494:           If showmess(1, mess(504), 36, "confirmation") = 6 Then
5496:               GoTo passliaison45
                End If
5500:           GoTo passliaison25
            End If

        End If
' intrzonl fills myfeuil, begin2 and endzon2 for operdde.
passliaison45:
5510:   Call intrzonl()
        If testkit(1) = True Then
            Call exitf9()
            Exit Sub
        End If
5543:   If origin = "grille" And FileLen(fichiers) > 0 Then

5544:       findsa()
            ' When the run comes from the grid and the file is not empty, file 1 is reopened with
            ' a record length set by xcom: Len(fiche6) for "1", Len(fiche4) otherwise.
            If xcom = "1" Then
                pocom = Len(fiche6)
            Else
                pocom = Len(fiche4)
            End If
            intva = popena(0, "111100", pocom)
            If testkit(4) = True Then
                Exit Sub

            End If
        End If

        ' Appending to an existing file: reply 6 to mess(513) starts writing at position begin2;
        ' otherwise the user types a start position from 1 to 32767. A new file always starts at
        ' 1.
        If majfile = "o" Then
            ll1 = mess(513)
            If showmess(1, ll1, 292, mess(515)) = 6 Then
                begina = begin2
                endz = endzon2
            Else
passfic:
5545:           datasav = mess(867)

                L2 = dinputbox(datasav, mess(516), "1")
                If testkit(3) = True Then Exit Sub
                ' Empty answer: reply 6 asks again; any other reply ends the run.
                If L2 = "" Then
                    z = showmess(1, mess(97), 36, mess(98))

                    If z = 6 Then
                        GoTo passfic
                    Else
                        repet = repet + 1
                        Exit Sub
                    End If
                End If
                '--------
                If chekinteger(L2, 1, 32767) <> "ok" Then
                    ' A 7 reply calls sortie and ends the run; otherwise the question is asked
                    ' again.
                    If showmess(1, mess(337), 36, mess(98)) = 7 Then
                        sortie()
                        Exit Sub
                    Else
                        GoTo passfic
                    End If
                End If
                begina = CShort(L2)
                If testkit(3) = True Then Exit Sub
            End If
        Else
            begina = 1
        End If
        ' Zeroed so that operdde writes positions begina, begina+1 and so on.
        ii = 0
5546:   legend(12615935, 838, "", 0)
        ' When calvers() returns 0, the row range is capped at 101 rows: begin2 = 5 and endzon2 =
        ' 300 give endzon2 = 105.
        If calvers() = 0 Then

            If (endzon2 - begin2) > 100 Then
                endzon2 = begin2 + 100
            End If

        End If
        '******************************************************************

        msg1384 = ""
        ' Flags are cleared before operdde, which may set msg1383 during the transfer.
        msg1383 = ""
        n1384 = 0
        operdde(begina)

        ' A timeout report takes precedence: the range warning and the closing of ddeform happen
        ' only when msg1384 is not "o".
        If msg1384 = "o" Then
            z = showmess(0, mess(1384) & " : " & CStr(n1384), 64, mess(11))

        Else
            If msg1383 = "o" Then

                z = showmess(0, mess(1383), 64, mess(11))

            End If

            If superr = True Or logdde = True Then ddeform.Close()
        End If
        '*****************************************************************
5651:   If rajou <> nopi2 Then
            ' rajou, left by operdde as begina - 1 plus the rows read, is compared with nopi2, the
            ' total of declared points. With begina 1 and rows 2 to 21, rajou is 20; if nopi2 is
            ' 24, the user is shown both numbers. Reply 6 re-enters the curve sizes through
            ' user_interax(5290); any other reply ends the run.
            ll1 = mess(868) & Space(1) & CStr(rajou) & Space(1) & mess(869) & Space(1) & CStr(nopi2)
            ll1 = ll1 & ". " & mess(870)

            If showmess(1, ll1, 36, mess(11)) = 6 Then
                infodata = "n"
                If user_interax(5290) = 5062 Then
                    GoTo passliaison1
                End If
            Else

                z = showmess(0, mess(1382), 64, mess(11))

                repet = repet + 1
                varquit = "o"
                Call exitf9()
                Exit Sub
            End If
        End If
        ' For an existing file whose curve count changed, every point record must move, because
        ' each curve block takes 62 positions. With nbc1 = 2, nbc = 3 and nopi2 = 4, curcol is 104
        ' + 124 + 2 + 90 = 320 and newcol is 382: the last point's old and new places.
        If (nbc <> nbc1) And (nbc1 <> 0) Then
            'récupération d'un extrait de la grille principale
5655:       curcol = 104 + (nbc1 * 62) + 2 + (nopi2 - 1) * 30
            newcol = 104 + (nbc * 62) + 2 + (nopi2 - 1) * 30
            ' A shrinking curve table copies from the first record forward instead.
            If nbc > nbc1 Then
                ' Growing: rang 1 addresses the last record, so records move from the end
                ' backwards and none is overwritten before it is read.
                For rang = 1 To nopi2
                    FileGet(1, fiche, curcol - (rang - 1) * 30)
                    FilePut(1, fiche, newcol - (rang - 1) * 30)
                Next rang
            Else
                For rang = nopi2 To 1 Step -1
                    FileGet(1, fiche, curcol - (rang - 1) * 30)
                    FilePut(1, fiche, newcol - (rang - 1) * 30)
                Next rang
            End If
        End If
5665:   FilePut(3, fiche3, 1)
        ' Header record 1 of file 3 is rewritten in every case.
        ef_update(3)
        ' New file only: udrzload and evalutext ask a question. "annul" skips linkparam entirely,
        ' and an answer of "O" in either case empties the 25 text records of file 4.
        If majfile = "n" Then
            udrzload()

            Texte1 = concatext(1, mess(164, 1))
            Texte1 = concatext(1, q & mess(165, 1))
            antwort = "n"
            multilin = "o"
            evalutext()

            If testkit(1) = True Then
                Call exitf9()
                Exit Sub
            End If

            If intermed = "annul" Then
                GoTo passfin
            End If

            temp12 = intermed
            temp12 = UCase(temp12)
            If temp12 = "O" Then
                For i2 = 1 To 25
                    fiche4.texti = ""
                    fiche4.varnomi = ""
                    FilePut(4, fiche4, i2)
                Next i2
                ef_update(4)
            End If
        End If
        ' Writes the headers and asks for curve names through linkparam.
        Call linkparam()
passfin:
5669:   Feuille9.Hide()
5670:   If origin = "grille" Then
            ' When started from the grid, origin becomes "liaison" before proggrille is called to
            ' return there.
            origin = "liaison"
            proggrille("")
        End If
5680:   frm_dispose(9)

5790:   GoTo passliaison12

' Error dispatcher: each case either resumes at a restart label or falls through to a generic
' message and the cleanup at passliaison12.
passliaison11:
89999:  errorplus()
        Select Case Err.Number
            Case 5
                ' Error 5 during the final window activation (lnkstage "srclose") ends the run
                ' without a message.
                If lnkstage = "srclose" Then Resume passliaison13
            Case 6
                ' Overflow (error 6) that Erl places between 5548 and 5650 shows mess(1111) and
                ' goes to cleanup.
                If Erl() >= 5548 And Erl() <= 5650 Then
                    z = showmess(0, mess(1111), 16, mess(98))
                    Resume passliaison12
                End If
            Case 282
                ' Error 282 continues at passliaison15, where the user looks for the application's
                ' executable.
                Resume passliaison15
passliaison15:
90035:          lnkstage = "appp"
                ' The file list is switched to executables, and the highlight colour marks this
                ' stage.
                majfilter(3)
90040:          Feuille9.Texte1.Text = ""
90045:          Feuille9.Texte2.Text = ""
90050:          Feuille9.Commande1.Enabled = True
                Feuille9.Commande2.Enabled = True
90055:          Feuille9.Texte3.BackColor = System.Drawing.ColorTranslator.FromOle(4227327)
                Feuille9.Texte3.Font = VB6.FontChangeBold(Feuille9.Texte3.Font, True)
                ' All list selections are cleared; fln3 stays -1 unless playosctl reads a new file
                ' choice.
                drn1 = -1
                rpn2 = -1
                fln3 = -1
                If drivant2 = 0 Then
                    drivant2 = -1
                End If
                Feuille9.Lecteur1.SelectedIndex = drivant2
                Feuille9.Répertoire1.Path = dirant2
                ' Commande1 is enabled only when the directory shows at least one file.
                If Feuille9.Fichier1.Items.Count > 0 Then
                    Feuille9.Commande1.Enabled = True
                Else
                    Feuille9.Commande1.Enabled = False
                End If
                legend(11782754, 494, "", 0)
                Feuille9.check1.CheckState = System.Windows.Forms.CheckState.Unchecked
                ' A visible form is hidden first so that it can be shown modally again.
                If Feuille9.Visible = False Then
                    drz_showmodal(9)
                Else
                    Feuille9.Hide()
                    drz_showmodal(9)
                End If
                If testkit(2) = True Then
                    Call exitf9()
                    Exit Sub
                End If
                If Feuille9.check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                    playosctl(lnkstage)
                End If
                myrep = Feuille9.Répertoire1.Path
                ' A chosen ".exe" file is started directly; otherwise the key is used as the
                ' program name, so directory "C:\prog" and key "soffice" give
                ' "C:\prog\soffice.exe".
                If fln3 >= 0 Then
                    nomf = Feuille9.Fichier1.Items(fln3)
                Else
                    nomf = ""
                End If
                If Right(nomf, 4) = ".exe" Then
                    nomprocess = myrep & "\" & nomf
                Else
90100:              nomprocess = myrep & "\" & applic & ".exe"
                End If
                ' Missing program: reply 6 searches again; anything else ends the run.
                If Not fileexists(nomprocess) Then
                    If showmess(1, mess(1145) & ". " & mess(375), 36, mess(18)) = 6 Then
                        GoTo passliaison15
                    End If
                    Exit Sub
                End If
90200:          If showmess(1, mess(524), 17, mess(525)) = 2 Then
91000:              If showmess(1, mess(526), 33, "message") = 1 Then GoTo passliaison43
                    ' Cancelled launch: a reply of 1 to mess(526) retries the link without
                    ' starting anything; otherwise the form is unloaded and the run ends.
                    repet = repet + 1
                    frm_ausladen(9)
                    varquit = "O"
                    Call exitf9()
                    Exit Sub
                Else
                    ' Starts the program with the quoted source file as its argument, without
                    ' waiting for it, and lets pending messages be processed.
                    Feuille9.Hide()
                    pview = nomprocess & " """ & srfile & """"
94000:              rxshell = Shell(pview, AppWinStyle.NormalFocus, False)
95000:              System.Windows.Forms.Application.DoEvents()
' Same readiness loop as passliaison25; when it ends through the confirmation, the link is retried
' at once.
passliaison96:
96000:              If showmess(1, mess(501), 36, mess(502)) = 6 Then
97000:                  z = showmess(0, mess(503), 16, "message")
98000:                  If showmess(1, mess(504), 36, "confirmation") = 6 Then
98200:                      Feuille9.Show()
                            GoTo passliaison43
                        End If
98600:                  GoTo passliaison96
                    End If
99100:              interv = "o"
                    ' With interv set to "o", the readiness prompts after the link are skipped on
                    ' this retry.
                    Feuille9.Show()
                    GoTo passliaison43
                End If
            ' Error 285: shows mess(527), counts a repetition and shows the form again.
            Case 285
99400:          z = showmess(0, mess(527), 64, mess(37))
99500:          repet2 = repet2 + 1
                Feuille9.Hide()
                Resume passliaison2
            ' Error 76 (path not found): reply 1 lets the user type the application key; otherwise
            ' the form is shown again.
            Case 76
                z = showmess(1, mess(529), 17, "message")
                If z = 1 Then Resume passliaison3

                repet2 = repet2 + 1
                Feuille9.Hide()
                Resume passliaison2
            ' Error 55 (file already open) is skipped.
            Case 55
                Resume Next
        End Select

99510:  z = showmess(0, mess(530) & Space(1) & ErrorToString(), 64, "information")
99520:  Resume passliaison12

' Cleanup: counts a repetition and drops the link on channel 91 if it is still active.
passliaison12:
99600:  repet2 = repet2 + 1
99610:  If dde_linkmodefn(91) <> 0 Then
            dde_linkmode(91, 0)
        End If

        ' Loops until the user answers 6, then activates the application's window by title
        ' ("soffice" uses srfile2 & "-" & nomap); any other answer pauses and asks again. lnkstage
        ' "srclose" lets an error 5 in this loop end the run at passliaison13.
        Do

99620:      If applic = "123w" Or applic = "excel" Then
                hint = mess(531)
                z = showmess(0, hint, 64, mess(11))
            End If
            lnkstage = "srclose"

            If showmess(1, mess(532), 292, "confirmation") = 6 Then
                Select Case applic
                    Case "1-2-3"
                        AppActivate(nomap)
                    Case "123w"
                        AppActivate(nomap)
                    Case "excel"
                        AppActivate(nomap)
                    Case "soffice"
                        AppActivate(srfile2 & "-" & nomap)
                End Select

                System.Windows.Forms.Application.DoEvents()
                Exit Do
            Else
                Sleep(10000)
            End If

        Loop
passliaison13:
99700:
    End Sub
	
	''' <summary>
	''' Handles the output file choice. From the grid it does nothing. Otherwise a 6 reply opens an
	''' existing file through mnufileopen3 (majfile "o"), and any other reply asks for a new .xy
	''' name and runs linknomaj (majfile "n"). Both paths reopen file 1 with the record length set
	''' by xcom; for an existing file, the point records already held are counted into rajou.
	''' </summary>
	Public Sub linkfile()
        'prise en compte du résultat du choix du fichier liaison
        Dim nom1 As String
        Dim filtr As String
        Dim fhandle As Short
        Dim erreur As Integer
        Dim z As Short
        Dim intva As Short
        On Error GoTo passlnk
539200: If origin = "grille" Then GoTo passlnkfin

        dialoc = "o"
        dialog_flags(6, 4098, "save")

        filtr = "ficher tracer (*.xy)|*.xy|tous fichiers (*.*)|*.*"
        fhandle = 1
        nom1 = ""
        If showmess(1, mess(865), 36, mess(866)) = 6 Then
            mnufileopen3()
            majfile = "o"
            GoTo passlnk1
        End If
        majfile = "n"

passlnk0:
540000: dialog_fileaction(2, 2, "", nom1, filtr, fhandle, "xy", srpath1)

        linknomaj()
        If varbak = "o" Then Exit Sub

        'modif 20060416
passlnk1:
        If xcom = "1" Then
            pocom = Len(fiche6)
        Else
            pocom = Len(fiche4)
        End If
546000: intva = popena(0, "111100", pocom)
        If testkit(4) = True Then
            Exit Sub

        End If
548200: If majfile = "o" Then

            Call open2()
            If xcom <> "1" Then
                ' fixsiz is the fixed part in front of the point records: 104, plus 62 per curve,
                ' 44 per nbtun entry, a 2050 or 5300 block depending on xcom, 14 per numpnd entry,
                ' and 8. With nbc = 2, the other counts 0 and xcom not "1", it is 104 + 124 + 2050
                ' + 8 = 2286.
                fixsiz = 104 + (nbc * 62) + (nbtun * 44) + 2050 + (numpnd * 14) + 8
            Else
                fixsiz = 104 + (nbc * 62) + (nbtun * 44) + 5300 + (numpnd * 14) + 8
            End If

            ' Everything after the fixed part counts as point records: a length of 2886 with
            ' 30-long fiche records gives (2886 - 2286) / 30 = 20; CInt rounds any partial record.
            If LOF(1) - fixsiz > 0 Then
                rajou = CInt((LOF(1) - fixsiz) / (Len(fiche)))
            Else
                rajou = 0
            End If
        Else
            rajou = 0
        End If
548500:
passlnkfin:
        Exit Sub
' The error number is kept before Resume clears Err.
passlnk:
9001990: erreur = Err.Number
        Resume passlnk2
passlnk2:
9020000: If erreur = 52 Then
9022000:    If showmess(1, mess(528), 17, "message") = 1 Then
9023000:        GoTo passlnk0
            End If
9025000:    repet2 = repet2 + 1
            ' Error 52 (bad file name or number): reply 1 reopens the file dialog; otherwise the
            ' choice is abandoned through varbak.
            Feuille9.Hide()
            varbak = "o"
        Else
9028001:    z = showmess(0, mess(530) & Space(1) & ErrorToString(), 64, "information")
9032001:    repet2 = repet2 + 1
        End If
    End Sub

    ''' <summary>
    ''' Saves the current Feuille9 list indexes. For the "data" stage it also keeps the directory
    ''' and file and builds srfile as the full path; the "appp" stage keeps only drive and directory
    ''' for the executable search. A backslash is inserted only when the directory lacks one:
    ''' "D:\data" and "a.xls" give "D:\data\a.xls", while "c:\" is joined directly.
    ''' </summary>
    Public Sub playosctl(ByRef stg As String)
        drn1 = Feuille9.Lecteur1.SelectedIndex
        rpn2 = Feuille9.Répertoire1.DirListIndex
        fln3 = Feuille9.Fichier1.SelectedIndex
        Select Case stg
            Case "data"
                drivant = drn1
                dirant = curf9selections.rep
                filant = curf9selections.fil
                If dirant = "c:\" Then
                    srfile = dirant & filant
                Else
                    If Right(dirant, 1) <> "\" Then
                        srfile = dirant & "\" & filant
                    Else
                        srfile = dirant & filant
                    End If


                End If
                srfile2 = filant

            Case "appp"
                drivant2 = drn1
                dirant2 = curf9selections.rep
        End Select

    End Sub

    ''' <summary>
    ''' Shows a status line in Texte3: t0 is an OLE colour, t1 the message number and t2 the caption
    ''' for Etiquette1, and a nonzero t3 underlines the text (proglink passes -1 for the application
    ''' caption).
    ''' </summary>
    Public Sub legend(ByRef t0 As Integer, ByRef t1 As Short, ByRef t2 As String, ByRef t3 As Short)
        Feuille9.Texte3.BackColor = System.Drawing.ColorTranslator.FromOle(t0)

        Feuille9.Texte3.Font = VB6.FontChangeBold(Feuille9.Texte3.Font, True)
        Feuille9.Texte3.Font = VB6.FontChangeUnderline(Feuille9.Texte3.Font, t3)
        Feuille9.Texte3.Text = mess(t1)
        Feuille9.Etiquette1.Text = t2
    End Sub

    ''' <summary>
    ''' Asks for the number of curves (1 to 15) and then each curve's point count (1 to 32767),
    ''' filling nop, nopi2 and maxnopo. For an existing file, the current nbc is proposed and saved
    ''' in nbc1; a new file proposes 1. Each point count defaults to the count stored in file 2, or
    ''' to 2 when that is 0. For example, counts 3 and 5 give nopi2 = 8 and maxnopo = 5.
    ''' </summary>
    Public Sub intrdat1()
        Dim prompt1, valu, titr, valu2 As String
        Dim i As Short
        Dim z As Short
        Dim nopdef As Integer

        Dim valu3 As Short
        If majfile = "o" Then
            nbc1 = nbc

            prompt1 = mess(880) & q & mess(1147)
            valu3 = nbc


        Else
            prompt1 = mess(124)
            valu3 = 1
        End If
passinput1:
        valu = dinputbox(prompt1, mess(96), CStr(valu3))
        If testkit(3) = True Then Exit Sub
        ' Empty answer: reply 6 asks again; otherwise sortie1 ends the input.
        If valu = "" Then
            z = showmess(1, mess(118) & q & mess(97), 36, mess(99))

            If z = 6 Then
                GoTo passinput1
            Else
                Call sortie1()
                Exit Sub
            End If
        End If

        If chekinteger(valu, 1, 15) <> "ok" Then
            If showmess(1, mess(337), 36, mess(98)) = 7 Then
                Call sortie1()
                Exit Sub
            Else
                GoTo passinput1
            End If
        End If
        nbc = CShort(valu)

        ' Arrays are sized 0..nbc; this loop fills from index 1.
        ReDim nop(nbc)
        ReDim npnd(nbc)

        ReDim npndc(nbc)
        nopi2 = 0
        maxnopo = 0

        For i = 1 To nbc

            ' Records past the end of file 2 are not read, so fiche2 keeps the previous curve's
            ' values.
            If i <= LOF(2) / Len(fiche2) Then
                FileGet(2, fiche2, i)
            End If
            If fiche2.nopi = 0 Then
                nopdef = 2
            Else
                nopdef = fiche2.nopi
            End If
            titr = mess(881) & Space(2) & i
passinput4:
            valu2 = dinputbox(titr, prompt1, CStr(nopdef))
            If testkit(3) = True Then Exit Sub
            If valu2 = "" Then
                z = showmess(1, mess(118) & q & mess(97), 36, mess(99))

                If z = 6 Then
                    GoTo passinput4
                Else
                    Call sortie1()
                    Exit Sub
                End If
            End If
            If chekinteger(valu2, 1, 32767) <> "ok" Then
                If showmess(1, mess(337), 36, mess(98)) = 7 Then
                    Call sortie1()
                    Exit Sub
                Else
                    GoTo passinput4
                End If
            End If

            nop(i) = CShort(valu2)
            'modif 20061004

            If nop(i) > maxnopo Then maxnopo = nop(i)
            nopi2 = nopi2 + nop(i)

        Next i
        ' Marks the sizes as entered, for user_interax.
        infodata = "o"
    End Sub

    ''' <summary>
    ''' Asks for the sheet name (for the "123w" and "soffice" keys only), then the first and last
    ''' sheet rows. The first row defaults to 2. The last row defaults to the one that makes the
    ''' range match the declared point total, reduced by the records already present when appending.
    ''' For example, nopi2 = 20 and begin2 = 2 give 21, or 13 when rajou = 8 on an existing file. A
    ''' last row below the first sends the user back to the first-row question.
    ''' </summary>
    Public Sub intrzonl()
        Dim L1 As String
        Dim L2 As String
        Dim z As Short
        Dim endprop As Integer
        'modif 20060410
        Dim defans As String
        defans = defansw()
        'debut modif 20080120
        If applic = "123w" Or applic = "soffice" Then

passinput11:
            myfeuil = dinputbox(mess(505), mess(506), defans)
            If testkit(3) = True Then Exit Sub
            If myfeuil = "" Then
                z = showmess(1, mess(118) & q & mess(97), 36, mess(98))

                If z = 6 Then
                    GoTo passinput11
                Else
                    ' An empty sheet name with a non-6 reply counts a repetition and sets varquit
                    ' instead of calling sortie1.
                    repet = repet + 1
                    varquit = "O"
                    Exit Sub
                End If
            End If

            If applic = "123w" Then

                ' For "123w", sheet names whose ascp value is above 123 or between 91 and 96 are
                ' refused and asked for again.
                If ascp(myfeuil) > 123 Or (ascp(myfeuil) >= 91 And ascp(myfeuil) <= 96) Then

                    z = showmess(0, mess(507), 32, mess(98))

                    GoTo passinput11
                End If

            End If
        End If
        'fin modif 20080120
passinput2:
        L2 = dinputbox(mess(508), mess(506), "2")
        If testkit(3) = True Then Exit Sub
        If L2 = "" Then
            z = showmess(1, mess(118) & q & mess(97), 36, mess(98))

            If z = 6 Then

                GoTo passinput2
            Else
                Call sortie1()
                Exit Sub
            End If
        End If

        If chekinteger(L2, 1, 32767) <> "ok" Then
            If showmess(1, mess(337), 36, mess(98)) = 7 Then
                Call sortie1()
                Exit Sub
            Else
                GoTo passinput2
            End If
        End If

        begin2 = CShort(L2)

        If majfile = "o" And rajou > 0 Then
            endprop = nopi2 - rajou + begin2 - 1
        Else
            endprop = nopi2 + begin2 - 1
        End If
passinput5:
        L1 = dinputbox(mess(509), mess(506), CStr(endprop))
        If testkit(3) = True Then Exit Sub
        If L1 = "" Then
            z = showmess(1, mess(118) & q & mess(97), 36, mess(98))

            If z = 6 Then
                GoTo passinput5
            Else
                Call sortie1()
                Exit Sub
            End If
        End If

        If chekinteger(L1, 1, 32767) <> "ok" Then
            If showmess(1, mess(337), 36, mess(98)) = 7 Then
                Call sortie1()
                Exit Sub
            Else
                GoTo passinput5
            End If
        End If
        endzon2 = CShort(L1)
        If endzon2 < begin2 Then
            z = showmess(0, mess(510), 32, mess(514))
            GoTo passinput2
        End If

    End Sub

    ''' <summary>
    ''' Reads rows begin2..endzon2 of the source sheet over channel 91. For each row, four cells in
    ''' columns 2 to 5 are requested with dde_linknewitem, and each answer is taken from
    ''' Feuille9.Texte1. They become the abscissa, ordinate, curve number and point number of one
    ''' fiche record, written where calcnumpos1 places begina plus the rows already done. rajou
    ''' starts at begina - 1 and counts each written row; empty cells read as 0, and non-numeric
    ''' ones trigger a retry prompt.
    ''' </summary>
    Public Sub operdde(ByRef begina As Short)
        Dim passdepass As Short
        Dim passdepass2 As Short
        On Error GoTo nopdde
        rajou = begina - 1

        Dim idx As Integer
        Dim an As Integer
        Dim i As Short
        Dim z As Short
        Dim ddetexte As String
        Dim item1 As String
        Dim ordc As String
        Dim nopc As String
        Dim posc As String
        Dim t2 As Integer
        Dim dateact As Integer
        Dim tempsecs As Integer
        Dim ndp1, ndp2 As Short
        Dim tmline As Single

        t2 = GetTickCount

5548:   For i = begin2 To endzon2
            dateact = GetTickCount
            tempsecs = CInt((dateact - t2) / 1000)
            ' Progress: whole elapsed seconds divided by the row number, so 20 seconds at row 40
            ' gives 0.5; shown every tenth row.
            tmline = tempsecs / i
            If (i Mod 10) = 0 Then
                Feuille9.Texte3.Text = mess(838) & " ; tm/line : " & VB6.Format(tmline, "0,00") & " ; timeouts : " & n1384
            End If
            an = begina + ii
            ii = ii + 1

5550:       ddetexte = "l" & VB6.Format(i, "")
            ' Column-2 reference for row i in each key's syntax: "excel" uses "l<i>c2", "123w"
            ' "<sheet>:b<i>" and "soffice" "<sheet>.b<i>"; an unknown key is reported and falls
            ' back to the "excel" form.
            Select Case applic

                Case "excel"
                    item1 = ddetexte & "c2"
                Case "123w"
                    item1 = myfeuil & ":b" & VB6.Format(i, "")
                Case "soffice"
                    item1 = myfeuil & ".b" & VB6.Format(i, "")
                Case Else
                    z = showmess(0, mess(498), 64, mess(11))

                    item1 = ddetexte & "c2"

            End Select

passdde0:
5560:       dde_linknewitem(91, item1)

            ordc = Feuille9.Texte1.Text
            If ordc = "" Then ordc = "0"
5561:       If isi13numerik(ordc) = False Then
' Reply 1 then 6 requests the same cell again; reply 1 then any other reply repeats this prompt;
' any other first reply ends the transfer.
passdde:
5562:           If showmess(1, mess(517) & item1 & mess(518), 33, mess(98)) = 1 Then
5563:               If showmess(1, mess(519), 36, mess(520)) = 6 Then
5564:                   GoTo passdde0
                    End If
                    GoTo passdde
                End If
                repet = repet + 1
                frm_ausladen(9)
                Exit Sub
            End If
5570:       fiche.absc = CDbl(ordc)
            Select Case applic
                Case "excel"
                    item1 = ddetexte & "c3"
                Case "123w"

                    item1 = myfeuil & ":c" & VB6.Format(i, "")
                Case "soffice"
                    item1 = myfeuil & ".c" & VB6.Format(i, "")
                Case Else
                    z = showmess(0, mess(498), 64, mess(11))

                    item1 = ddetexte & "c3"
            End Select
passdde5:
5580:       dde_linknewitem(91, item1)
            ordc = Feuille9.Texte1.Text
            If ordc = "" Then
                ordc = "0"
            End If
5581:       If isi13numerik(ordc) = False Then
passdde8:
5582:           If showmess(1, mess(517) & item1 & mess(518), 33, mess(98)) = 1 Then
5583:               If showmess(1, mess(519), 36, mess(520)) = 6 Then
5584:                   GoTo passdde5
                    End If
                    GoTo passdde8
                End If
                repet = repet + 1
                frm_ausladen(9)
                Exit Sub
            End If
5590:       fiche.ordo = CDbl(ordc)
            Select Case applic
                Case "excel"
                    item1 = ddetexte & "c4"
                Case "123w"

                    item1 = myfeuil & ":d" & VB6.Format(i, "")
                Case "soffice"
                    item1 = myfeuil & ".d" & VB6.Format(i, "")
                Case Else
                    z = showmess(0, mess(498), 64, mess(11))

                    item1 = ddetexte & "c4"
            End Select
passcorb:
5600:       dde_linknewitem(91, item1)
            nopc = Feuille9.Texte1.Text
            If nopc = "" Then
                nopc = "0"
            End If

5601:       If isi13numerik(nopc) = False Then
passcorb1:
5602:           If showmess(1, mess(517) & item1 & mess(518), 33, "message d'erreur") = 1 Then
5603:               If showmess(1, mess(519), 36, mess(520)) = 6 Then
5604:                   GoTo passcorb
                    End If
                    GoTo passcorb1
                End If
                repet = repet + 1
                frm_ausladen(9)
                Exit Sub
            End If
5610:       ndp1 = CShort(nopc)
            ' Curve number above the sized nop array: the first time, the user may accept clamping
            ' (reply 1) or end the run; after acceptance, passdepass makes later excesses clamp
            ' without asking. CShort rounds, so a cell holding 2.6 means curve 3.
            If (ndp1 > UBound(nop)) And passdepass = 0 Then

                If showmess(1, mess(1447), 33, mess(45)) = 1 Then
                    ndp1 = UBound(nop)
                    passdepass = 1
                Else
                    repet = repet + 1
                    frm_ausladen(9)
                    varquit = "O"
                    Call exitf9()
                    Exit Sub
                End If
            Else
                If (ndp1 > UBound(nop)) And passdepass = 1 Then
                    ndp1 = UBound(nop)
                End If
            End If
            fiche.ordcorb = ndp1
            Select Case applic
                Case "excel"
                    item1 = ddetexte & "c5"
                Case "123w"
                    item1 = myfeuil & ":e" & VB6.Format(i, "")
                Case "soffice"
                    item1 = myfeuil & ".e" & VB6.Format(i, "")
                Case Else
                    z = showmess(0, mess(498), 64, mess(11))

                    item1 = ddetexte & "c5"
            End Select

passcorb5:
5620:       dde_linknewitem(91, item1)
            posc = Feuille9.Texte1.Text
            If posc = "" Then posc = "0"
5621:       If isi13numerik(posc) = False Then
passcorb6:
5622:           If showmess(1, mess(517) & item1 & mess(518), 33, mess(98)) = 1 Then
5623:               If showmess(1, mess(519), 36, mess(520)) = 6 Then
5624:                   GoTo passcorb5
                    End If
                    GoTo passcorb6
                End If
                repet = repet + 1
                frm_ausladen(9)
                Exit Sub
            End If
            ndp2 = CShort(posc)
            ' A point number above its curve's declared count is confirmed once, then accepted
            ' without clamping for the rest of the transfer.
            If (ndp2 > nop(ndp1)) And passdepass2 = 0 Then

                If showmess(1, mess(1448), 33, mess(45)) = 1 Then

                    passdepass2 = 1

                Else
                    repet = repet + 1
                    frm_ausladen(9)
                    varquit = "O"
                    Call exitf9()
                    Exit Sub
                End If
            End If

5630:       fiche.ordpnt = ndp2
            ' Either excess sets msg1383 for proglink's warning.
            If fiche.ordpnt > maxnopo Then
                msg1383 = "o"
            End If


            If fiche.ordpnt > nop(fiche.ordcorb) Then
                msg1383 = "o"
            End If

5640:       If majfile = "o" Then
                ' An existing file is addressed with its old curve count nbc1; proglink moves the
                ' records to the new layout afterwards.
                idx = calcnumpos1(nbc1, an)
            Else
                idx = calcnumpos1(nbc, an)
            End If
            FilePut(1, fiche, idx)
            rajou = rajou + 1
5650:
        Next i

        ef_update(1)

        Exit Sub
' Any error shows a message; reply 1 resumes at the next statement, otherwise the form is unloaded
' and the run ends.
nopdde:
        errorplus()
        If showmess(1, mess(530) & ErrorToString() & Space(1) & msgplus, 33, "message") = 1 Then
            Resume Next
        End If
        repet = repet + 1
        frm_ausladen(9)
        varquit = "O"
        Call exitf9()
    End Sub

    ''' <summary>
    ''' Asks again for the number of curves (1 to 15, default nbc) and each curve's point count,
    ''' here with a minimum of 2; ReDim Preserve keeps the previous counts as defaults. Sets nbc,
    ''' fiche3.nbci and nopi2 but leaves maxnopo and infodata unchanged.
    ''' </summary>
    Public Sub intrdat2()

        Dim prompt1, valu, titr As String
        Dim i As Short
        Dim z As Short
        Dim nbc2 As Short

        Dim nbc3 As Short
passinput7:

        prompt1 = mess(521)
        titr = mess(289)
        valu = dinputbox(prompt1, titr, CStr(nbc))
        If testkit(3) = True Then Exit Sub
        If valu = "" Then
            z = showmess(1, mess(118) & q & mess(97), 36, mess(98))

            If z = 6 Then
                GoTo passinput7
            Else
                Call sortie1()
                Exit Sub
            End If
        End If
        If chekinteger(valu, 1, 15) <> "ok" Then
            If showmess(1, mess(337), 36, mess(98)) = 7 Then
                Call sortie1()
                Exit Sub
            Else
                GoTo passinput7
            End If
        End If
        nbc3 = CShort(valu)
        nbc = nbc3
        nopi2 = 0

        fiche3.nbci = nbc3

        ReDim Preserve nop(nbc3)
        For i = 1 To nbc3
passinput9:

            titr = mess(135) & i
            prompt1 = mess(289)
            valu = nop(i)

            valu = dinputbox(titr, prompt1, valu)
            If testkit(3) = True Then Exit Sub
            If valu = "" Then
                z = showmess(1, mess(118) & q & mess(97), 36, mess(98))

                If z = 6 Then
                    GoTo passinput9
                Else
                    Call sortie1()
                    Exit Sub
                End If
            End If
            If chekinteger(valu, 2, 32767) <> "ok" Then
                If showmess(1, mess(337), 36, mess(98)) = 7 Then
                    Call sortie1()
                    Exit Sub
                Else
                    GoTo passinput9
                End If
            End If

            nbc2 = CShort(valu)
            nop(i) = CShort(valu)
            'modif 20061004

            nopi2 = nopi2 + nbc2
        Next i

    End Sub

    ''' <summary>
    ''' Hides Feuille9 if visible and unloads it; called on early exits that must remove the form.
    ''' </summary>
    Public Sub exitf9()
        If Feuille9.Visible Then Feuille9.Hide()
        frm_ausladen(9)

    End Sub
	
	''' <summary>
	''' Runs the file and size input for proglink, then points the link at the first cell. ln 5290
	''' skips straight to intrdat1. Otherwise, outside the grid, it asks before replacing sizes
	''' already entered (reply 6 keeps them and goes to the cell setup) and runs linkfile. It
	''' returns 5062 only when file selection was abandoned; a cancelled intrdat1 still returns 0.
	''' </summary>
	Public Function user_interax(ByVal ln As Short) As Short
		Dim r1 As Short
		Dim z As Short
		If ln = 5290 Then GoTo 5300
		If origin <> "grille" Then
			If infodata = "o" Then
				r1 = showmess(1, mess(496), 36, mess(497))
				If r1 = 6 Then GoTo 5405
			End If
			linkfile()
			If varbak = "o" Then
				user_interax = 5062
				varbak = ""
				GoTo user2
			End If
		End If
		
5300: 
		Call intrdat1()
		If testkit(1) = True Then
			Call exitf9()
			GoTo user2
		End If
		
5405: 
		'-----charge le nom de la feuille dde
		limite = "l2c1: l" & numrec2 & "c" & nbc
		
		
		Dim myc9 As String
		' Top-left cell in each key's syntax; "1-2-3" is accepted here alongside "123w", and an
		' unknown key is reported and uses the "excel" form.
		Select Case applic
			Case "excel"
				myc9 = "l1c1"
                dde_linkitem(91, myc9)
            Case "123w", "1-2-3"
                myc9 = "a:a1"
                dde_linkitem(91, myc9)
            Case "soffice"
                myc9 = "a1"
                dde_linkitem(91, myc9)
            Case Else
                z = showmess(0, mess(498), 64, mess(11))

                myc9 = "l1c1"
                dde_linkitem(91, myc9)
        End Select
5550:
        user_interax = 0
user2:
    End Function
	
    ''' <summary>
    ''' Labels are compared exactly with ddeindsrc by majfilter and selbranch; index 0 stands for
    ''' any server and index 10 for none.
    ''' </summary>
    Public Sub initddeapplicats()
        ReDim ddeapplicats(10)
        ddeapplicats(0) = "all"
        ddeapplicats(1) = "EXCEL (16 bits)"
        ddeapplicats(2) = "LOTUS 123 (16 bits)"
        ddeapplicats(3) = "EXCEL (32 bits)"
        ddeapplicats(4) = "LOTUS 123 (32 bits)"
        ddeapplicats(5) = "STAR OFFICE (32 bits)"
        ddeapplicats(6) = "open OFFICE (32 bits)"
        ddeapplicats(7) = "Libre OFFICE (32 bits)"
        ddeapplicats(8) = "open OFFICE (64 bits)"
        ddeapplicats(9) = "Libre OFFICE (64 bits)"
        ddeapplicats(10) = "non défini"
    End Sub

    ''' <summary>
    ''' Maps a server label to a window title (nomapr) and an internal key (applicr). Entries 0, 7,
    ''' 9 and 10, and any other text, assign nothing, so the caller must clear both arguments first.
    ''' Returns 1 when both are non-empty after the call, 0 otherwise.
    ''' </summary>
    Public Function selbranch(ByVal ddeapp As String, ByRef nomapr As String, ByRef applicr As String) As Short
        Select Case ddeapp

            Case ddeapplicats(1)
                nomapr = "Microsoft Excel"
                applicr = "excel"
            Case ddeapplicats(2)
                nomapr = "1-2-3 pour Windows"
                applicr = "123w"
            Case ddeapplicats(3)
                nomapr = "Microsoft Excel"
                applicr = "excel"
            Case ddeapplicats(4)
                nomapr = "1-2-3 pour Windows"
                applicr = "123w"
            Case ddeapplicats(5)
                nomapr = "openoffice.org"
                applicr = "soffice"
            Case ddeapplicats(6)
                nomapr = "libreoffice.org"
                applicr = "soffice"
            Case ddeapplicats(7)

            Case ddeapplicats(8)
                nomapr = "libreoffice.org"
                applicr = "soffice"
            Case ddeapplicats(9)

            Case ddeapplicats(10)

        End Select
        If nomapr <> "" And applicr <> "" Then
            selbranch = 1
        Else
            selbranch = 0
        End If

    End Function
End Module
