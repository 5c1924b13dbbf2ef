' Runs the interactive import of an external table into the program's own files. The user picks a
' source type from a menu on Feuille4, where ODBC is handed to odbcconect and prog2import. Then
' comes a file and, for Access or Btrieve, a table name. The records are loaded through recordsrc
' and dbrefresh and browsed in a modal wait loop that branches on flags such as debsel, display,
' progre, raz and final. The points held in PRINCIPZ.koord are then written to a .xy file, and the
' answers to a chain of prompts go into files 2, 3 and 4. Every prompt shows Feuille4 through
' drz_showmodal and reads the answer from intermed, and state is shared through PRINCIPZ and
' module fields.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module IMPORTZ
    Public Sub progimport()

        Dim chem As String
        Dim aa As String
        Dim mess As String
        Dim e As String
        Dim v As String
        Dim excelpage As String
        Dim excelchamp1 As String
        Dim h, i, j, k, l, m, x, y As Short
        Dim Pok As Short
        Dim n, o As Integer
        ' Set first so that PRINCIPZ.errorplus and the other shared routines see that the import
        ' is running, even when an error occurs before any prompt.
        PRINCIPZ.program = "import"
        On Error GoTo err_
1:
        ' When sqlind is "new", all setup is skipped and control goes straight to the browse wait
        ' loop at label 200 (through attendre).
        If PRINCIPZ.sqlind = "new" Then GoTo attendre
2:
        ' A finsel of "O" jumps to label 222, which writes the output files from the state already
        ' in memory, without asking for a source again.
        If UCase(finsel) = "O" Then GoTo 222
3:
        mess = MESSAGIZ.mess(439, 0)
        i = PRINCIPZ.showmess(0, mess, vbApplicationModal + vbInformation, MESSAGIZ.mess(440, 0))
4:
        ' Label 4 is also where the generic error handler resumes after a Yes. That makes this
        ' block the reset point: the arrays are re-created with bounds 0 to 15 and the counters
        ' and flags cleared.
        ReDim PRINCIPZ.nop(15)
        sele = 0
        ReDim PRINCIPZ.numfield(15, 2)
        ReDim début(15)
        ReDim fin(15)
5:
        ReDim champ2(15)
        ReDim requete(15)
        ReDim PRINCIPZ.champx(15)
        ReDim champ(1)
6:
        champ(0) = ""
        PRINCIPZ.g = 0
        numrecip = 0
        numrecip1 = 0
        champd = ""
        ' repet4 is counted up each time the reset block runs, including retries from the error
        ' handler.
        PRINCIPZ.repet4 = PRINCIPZ.repet4 + 1
        PRINCIPZ.fichier = ""
        PRINCIPZ.intermin = ""
        progre = ""
        debsel = ""
        ' The end of the previous import is forgotten.
        PRINCIPZ.final = ""
        jimp = 0
        table = ""
        table2 = ""
        numrecd = 0
        ' Feuille4 is loaded here and reused by every drz_showmodal(4, ...) below. Each early exit
        ' through testkit(2) unloads it again with frm_ausladen(4).
        frm_laden(4)
11:
        ' Browsing controls stay disabled until records have been loaded; they are switched on
        ' only after displa has run.
        Feuille4.sélectionner.Enabled = False
        Feuille4.précédent.Enabled = False
        Feuille4.suivant.Enabled = False
12:
        Feuille4.compatcritere(False)
        Feuille4.k1enable(0) ' accès touche 1
        Feuille4.classement.Enabled = False
        Feuille4.finselect.Enabled = False
15:
        ' Label 15 is the return point when the type entered is empty, cancelled or out of range.
        ' It closes the open files, clears the database name and redraws the type menu.
        PRINCIPZ.pclose(0)
        dbNAME("")
        PRINCIPZ.choofont(4, 0)
        Feuille4.compatselectcpn()
        Feuille4.dataaccess()
19:
        Feuille4.Texte1.Text = ""
        drz_cls(41, 0)
        drz_cls(42, 0)
        drz_cls(43, 0)
        drz_print(41, 0, MESSAGIZ.mess(441, 0), 0, 0)
20:
        drz_print(41, 0, "Microsoft Access : 1-   " & Space(1) & "Fox Pro 2.0 : 2-   " & Space(1) & "Fox Pro 2.5 : 3-   ", 0, 0)
25:
        drz_print(41, 0, "Dbase 3 : 4-   " & Space(1) & "Dbase 4 : 5-   " & Space(1) & "Dbase 5 : 6-   " & Space(1) & "Paradox 3.X : 7-   ", 0, 0)
26:
        drz_print(41, 0, "Excel 4 à 8   : 9-   " & Space(1) & "Lotus wks,wk1,wk3,wk4 : 10-   " & Space(1) & "Texte : 11-   ", 0, 0)
        drz_print(41, 0, "Btrieve : 8-  " & MESSAGIZ.mess(442, 0) & Space(1) & "ODBC : 12-   ", 0, 0)
27:
        drz_print(41, 0, "", 0, 0)
        drz_print(41, 0, MESSAGIZ.mess(443, 0), 0, 0)
30:
        Feuille4.Texte1.Enabled = True
        drz_showmodal(4, 0, 0)
31:
        ' testkit(2) is checked after every modal prompt. When it is true, the form is unloaded
        ' and the whole import is dropped.
        If testkit(2) Then frm_ausladen(4) : Exit Sub '  RETURN '{BREAKKEY}
32:
        If intermed = "annul" Then i = PRINCIPZ.showmess(0, MESSAGIZ.mess(29, 0), vbApplicationModal + vbInformation, MESSAGIZ.mess(99, 0)) : GoTo 15
33:
        If intermed = "vide" Then GoTo 15
34:
        ' chekinteger must return "ok" for a whole number from 1 to 12, the codes listed in the
        ' menu above; anything else redraws the menu.
        chem = chekinteger(intermed, 1, 12)
35:
        If chem <> "ok" Then GoTo 15
36:
        typ = CShort(intermed)
        ' The engine lists the tables of an Access file, for type 1 and for an ODBC "access" source.
        If daodbengine_definst Is Nothing Then
            daodbengine_definst = New DAO.DBEngine
        End If
        ' ODBC is handled by odbcconect through the "ado" model, then by prog2import with
        ' Feuille10, so nothing below runs for type 12.
        If typ = 12 Then
            ' The ODBC route unloads Feuille4 before connecting. prog2import runs only when
            ' neither testkit(2) nor testkit(3) flags an interruption from odbcconect.
            frm_ausladen(4)
            model = "ado"
            odbcconect()
            If Not testkit(2) And Not testkit(3) Then prog2import()
            Exit Sub
        End If
        ' dialoc is "o" only while the file dialog is in use, and it is put back to "n" once the
        ' table name has been derived.
        PRINCIPZ.dialoc = "o"
45:
        aa = "all files (*.*)|*.*|text files (*.txt)|*.txt|Dbase III, IV, V|*.dbf;|Fox Pro 2.0, 2.5|*.dbf;|Paradox 3.X, 4.X|*.db;|" & "Access|*.mdb;|Excel 3 à 8|*.xls;|Lotus 123|*.wks;*.wk3;*.wk1;*.wk4"
50:
        ' j is the filter preselected in the dialog, counting the description|pattern pairs of aa
        ' from 1. For example, Dbase types 4 to 6 get 3 (Dbase III, IV, V), Excel gets 7 and
        ' Btrieve gets 1 (all files).
        Select Case typ
            Case 1 : j = 6
            Case 2 : j = 4
            Case 3 : j = 4
            Case 4 : j = 3
            Case 5 : j = 3
            Case 6 : j = 3
            Case 7 : j = 5
            Case 8 : j = 1
            Case 9 : j = 7 ' excel
            Case 10 : j = 8
            Case 11 : j = 2
        End Select
51:
        dialog_cancelerror(6, -1, "")
52:
        On Error GoTo err_
55:
        dialog_fileaction(1, 0, "", "", aa, j, "", "")
        ' The chosen path comes back in restab(1). The working directory is moved to its folder so
        ' that CurDir can serve as the database name and later as the default output folder.
        PRINCIPZ.fichier = PRINCIPZ.restab(1)
        ChDir(filepath(PRINCIPZ.fichier))
60:
        dbNAME(CurDir)
62:
63:
        If typ = 12 Then
64:
65:
66:
67:
68:
            dbNAME(dsn)
            recordsrc("", "", "")
72:
        End If

        v = file_title(PRINCIPZ.restab(1))
        l = Len(v)

        ' The table name is the file title without its extension. "sales.db" loses 3 characters
        ' and the others their extension, whatever its length ("sales.xlsx" gives "sales"). A text
        ' file keeps its full name as the table, and only table2 drops the ".txt".
        Select Case typ
            Case 7 : table = Left(v, l - 3) '    pour paradox sans .db
                table2 = table
            Case 11 : table = v '                pour nom long de texte
                table2 = Left(table, l - 4)
            Case Else
                table = IO.Path.GetFileNameWithoutExtension(v)
                table2 = table
        End Select

        PRINCIPZ.dialoc = "n"

75:
        ' Access and Btrieve files can hold several tables, so the engine opens the file, its
        ' table names are listed and the user types the one to import.
        If typ = 1 Or typ = 8 Then
80:
            ' The database is reopened on each pass, so a cancelled answer at the end replays the
            ' whole listing from scratch.
            Do
81:
                h = 0
                db = daodbengine_definst.OpenDatabase(PRINCIPZ.fichier)
                drz_autoredraw(41, 0, -1)
                drz_scalemode(41, 0, 4)
85:
                j = 1
                drz_cls(41, 0)
                Feuille4.Texte1.Text = ""
                l = intabcount()
                x = 4
90:
                ' Table names from intabname are printed with a comma after all but the last.
                ' After every four names (x), h moves down one row and the form is shown modally
                ' before the next group is printed. The count of tables, l, is kept in area 42.
                For k = 1 To l
                    drz_currenty(41, 0, CSng(h), 0, 0)
95:
                    If j > x Then
                        drz_currentx(41, 0, 0, 0, 0)
                        h = h + 1
                        If l > ((j - 1) * h) Then
                            Feuille4.Texte1.Text = MESSAGIZ.mess(444, 0)
                        Else
                            Feuille4.Texte1.Text = MESSAGIZ.mess(445, 0)
                        End If
                        drz_cls(42, 0)
                        drz_print(42, 0, MESSAGIZ.mess(446, 0) & Space(1) & CStr(l), 0, 0)
100:
                        drz_showmodal(4, 0, 0)
                        If testkit(2) Then frm_ausladen(4) : Exit Sub ' '{BREAKKEY}
101:
                        ' Cancelling during a pause restarts the listing at label 85 with j back
                        ' to 1, without reopening the database.
                        If intermed = "annul" Then i = PRINCIPZ.showmess(0, MESSAGIZ.mess(29, 0), vbApplicationModal + vbInformation, MESSAGIZ.mess(99, 0)) : GoTo 85
                        drz_currenty(41, 0, CSng(h), 0, 0)
102:
                        If h > x Then drz_cls(41, 0)
                        j = 1
105:
                    End If
                    If k + 1 <= l Then
110:
                        drz_print(41, 0, intabname(k) & ", ", 1, 0)
                    Else
                        drz_print(41, 0, intabname(k), 0, 0)
                        drz_print(41, 0, MESSAGIZ.mess(445, 0), 0, 0)
                    End If
115:
                    j = j + 1
120:
                Next
125:
                Feuille4.Texte1.Text = ""
                drz_print(41, 0, MESSAGIZ.mess(447, 0), 0, 0)
                drz_print(41, 0, MESSAGIZ.mess(448, 0), 0, 0)
                drz_cls(42, 0)
                drz_print(42, 0, MESSAGIZ.mess(446, 0) & Space(1) & CStr(l), 0, 0)
130:
                drz_showmodal(4, 0, 0)
                If testkit(2) Then frm_ausladen(4) : Exit Sub ' {BREAKKEY}
131:
                ' Only a cancelled answer repeats the loop. Any other answer, even one that is not
                ' a listed name, is taken as the table.
                If intermed = "annul" Then i = PRINCIPZ.showmess(0, MESSAGIZ.mess(29, 0), vbApplicationModal + vbInformation, MESSAGIZ.mess(99, 0)) Else Exit Do
            Loop

132:
            ' For Access and Btrieve, table becomes the typed name while table2 keeps the file
            ' title, which stays the default name of the output file.
            table = intermed
133:
        End If
142:
        ' Label 142 is also where a cancel in the browse loop comes back. It shows the proposed
        ' output name, and an "annul" answer there asks for a different one.
        drz_cls(41, 0)
        Feuille4.Texte1.Text = ""
        If False Then
            drz_print(41, 0, MESSAGIZ.mess(449, 0) & Space(1) & Left(table2, 7), 0, 0)
        Else
            drz_print(41, 0, MESSAGIZ.mess(449, 0) & Space(1) & table2, 0, 0)
        End If
143:
        drz_print(41, 0, MESSAGIZ.mess(450, 0), 0, 0)
144:
        drz_print(41, 0, MESSAGIZ.mess(451, 0), 0, 0)
145:
        Feuille4.sélectionner.Enabled = False
        Feuille4.précédent.Enabled = False
        Feuille4.suivant.Enabled = False
146:
        Feuille4.compatcritere(False)
        Feuille4.k1enable(0) ' accès touche 1
        Feuille4.classement.Enabled = False
        Feuille4.finselect.Enabled = False
147:
        Feuille4.Texte1.Enabled = False
        drz_showmodal(4, 0, 0)
        If testkit(2) Then frm_ausladen(4) : Exit Sub ' '{BREAKKEY}
148:
        If intermed = "annul" Then
150:
            drz_cls(41, 0)
            drz_print(41, 0, MESSAGIZ.mess(452, 0), 0, 0)
152:
            Feuille4.Texte1.Enabled = True
            drz_showmodal(4, 0, 0)
            If testkit(2) Then Exit Sub ' '{BREAKKEY}
            ' An empty name re-asks at label 150. The typed name then replaces table2 as the
            ' output name in nomtab.
            If intermed = "" Then GoTo 150
            If "win32" = "win16" And Len(intermed) > 7 Then _
                i = PRINCIPZ.showmess(0, MESSAGIZ.mess(814, 0), vbInformation, MESSAGIZ.mess(98, 0)) : GoTo 150
154:
            nomtab = intermed
155:
        Else
156:
            nomtab = table2
157:
        End If
160:
        ' Excel and Lotus sources need an extra value, calform, with "data1" offered as the
        ' default. An empty answer is followed by a Yes/No question: Yes asks again, No sets
        ' varquit, counts up repet and leaves.
        If typ = 9 Or typ = 10 Then ' excel ou lotus input
            calform = MESSAGIZ.dinputbox(MESSAGIZ.mess(810, 0), MESSAGIZ.mess(811, 0), "data1", 0, 0)
            If testkit(3) Then Exit Sub ' RETURN'{BREAKKEY}
            If calform = "" Then
                If PRINCIPZ.showmess(1, MESSAGIZ.mess(812, 0), vbInformation + vbYesNo, MESSAGIZ.mess(811, 0)) = vbYes Then GoTo 160
                PRINCIPZ.varquit = "O"
                PRINCIPZ.repet = PRINCIPZ.repet + 1
                frm_ausladen(4)
                Exit Sub ' retour
            Else
                If typ = 9 Then 'conserver le nom des feuilles
                    ' For Excel, excelpage and excelchamp1 are passed to excelsuply and then
                    ' stored in the module fields excelversus and excelhdr. The result in y is not
                    ' used.
                    y = excelsuply(excelpage, excelchamp1)
                    excelversus = excelpage
                    excelhdr = excelchamp1
                End If
            End If
        End If
        ' The connection type is set before recordsrc receives the table, the file title and the
        ' current folder. dbrefresh then loads the records that imLast and incount measure.
        typconect()
        recordsrc(table, v, CurDir)
175:
        dbrefresh()
180:
        compatcaption()
182:
        imLast()
        numrecip1 = incount()
        numrecip = numrecip1
185:
        drz_cls(42, 0)
        drz_print(42, 0, MESSAGIZ.mess(455, 0), 0, 0)
        drz_print(42, 0, CStr(numrecip), 0, 0)
        ' 32766 is the same threshold at which the point loop below stops using o directly as the
        ' koord index and hands the indexing to modnlg. Larger tables are warned about here but
        ' still imported.
        If numrecip > 32766 Then i = PRINCIPZ.showmess(0, MESSAGIZ.mess(747, 0), vbInformation, MESSAGIZ.mess(37, 0))
190:
        ' The browse view starts at position 0 with the message areas cleared. A break key during
        ' displa (testkit(1)) abandons the import.
        PRINCIPZ.posit = 0
        drz_cls(43, 0)
        Feuille4.Texte1.Text = ""
191:
        drz_cls(41, 0)
        displa()
        If testkit(1) Then frm_ausladen(4) : Exit Sub '  retour 
192:
        ' From here on the user can select, page and sort records. finselect stays disabled at
        ' this point.
        Feuille4.sélectionner.Enabled = True
        Feuille4.précédent.Enabled = True
        Feuille4.suivant.Enabled = True
193:
        Feuille4.compatcritere(False)
        Feuille4.k1enable(0) ' accès touche 1
        Feuille4.classement.Enabled = True
        Feuille4.finselect.Enabled = False
194:
        ' Label 194 is re-entered from the wait loop whenever display is "O" without debsel being
        ' "O". It resets display to "n" and reprints the instructions.
        PRINCIPZ.display = "n"
        drz_print(41, 0, MESSAGIZ.mess(456, 0), 0, 0)
        drz_print(41, 0, MESSAGIZ.mess(727, 0), 0, 0)
        GoTo attendre
195:
        drz_print(41, 0, MESSAGIZ.mess(457, 0), 0, 0)
196:
        drz_print(41, 0, MESSAGIZ.mess(458, 0), 0, 0)
attendre:
        ' The messages after this line run only when the wait loop jumps back to labels 195, 196
        ' or 197, and each jump ends here again.
        GoTo 200
197:
        ' The parity of sele chooses the message. For sele = 4, 4/2 − Int(4/2) = 0 gives message
        ' 459; for sele = 3, 1.5 − 1 = 0.5 gives message 460.
        If (sele / 2) - Int(sele / 2) = 0 Then drz_print(41, 0, MESSAGIZ.mess(459, 0), 0, 0)
198:
        If (sele / 2) - Int(sele / 2) > 0 Then drz_print(41, 0, MESSAGIZ.mess(460, 0), 0, 0)
200:
        ' The form is hidden first when it is still visible, so that the modal display that fills
        ' intermed always starts from a hidden form.
        If Feuille4.Visible = False Then
201:
            drz_showmodal(4, 0, 1) ' fournit intermed
202:
        Else
203:
            Feuille4.Hide()
            drz_showmodal(4, 0, 1) ' fournit intermed
205:
        End If
206:
        If testkit(2) Then frm_ausladen(4) : Exit Sub '  retour
208:
        ' Cancelling while browsing goes back to the output-name confirmation at label 142, not to
        ' the source choice.
        If intermed = "annul" Then
            i = PRINCIPZ.showmess(0, MESSAGIZ.mess(29, 0), vbApplicationModal + vbInformation, MESSAGIZ.mess(99, 0))
            Feuille4.Texte1.Text = ""
            GoTo 142
        End If
209:
        ' The flags are checked in a fixed order and the first match wins. A final of "O" ends the
        ' import through label 890, while display with a selection and progre show the parity
        ' message.
        If UCase(PRINCIPZ.final) = "O" Then GoTo 870
210:
        If UCase(PRINCIPZ.display) = "O" And sele > 0 Then GoTo 197
211:
        If UCase(progre) = "O" Then GoTo 197
215:
        If UCase(PRINCIPZ.raz) = "O" Then GoTo 196
217:
        If UCase(debsel) = "O" And sele = 0 Then GoTo 195
218:
        If UCase(debsel) <> "O" And UCase(PRINCIPZ.display) = "O" Then GoTo 194
219:
        ' When nothing has been started, display is "n" and final is "N", a message is shown and
        ' control returns to label 185, which reprints the record count. Any combination not
        ' matched above falls through to writing the files.
        If debsel = "" And PRINCIPZ.display = "n" And UCase(PRINCIPZ.final) = "N" Then
            i = PRINCIPZ.showmess(0, MESSAGIZ.mess(1339, 0), vbInformation, MESSAGIZ.mess(37, 0))
            GoTo 185
        End If
222:
        Feuille4.Hide()
        PRINCIPZ.fichiers = nomtab
224:
        If False Then PRINCIPZ.fichiers = Left(PRINCIPZ.fichiers, 7)
        ' The output name always gets the .xy extension. For example, "sales" becomes "sales.xy"
        ' and fichier keeps "sales". A name that already ends in ".XY" in any case is kept as it
        ' is, and fichier is left unchanged.
        If UCase(Right(PRINCIPZ.fichiers, 3)) <> ".XY" Then
            PRINCIPZ.fichier = PRINCIPZ.fichiers
            PRINCIPZ.fichiers = PRINCIPZ.fichiers + ".xy"
        End If
        PRINCIPZ.titlefile = PRINCIPZ.fichiers  '{TITLE}Import path ::<$LPATH>:: file name'{END} 
        Do While True
225:
            ' The folder prompt is repeated until an answer is given. A folder that Dir does not
            ' find is created with make_dir; if ChDir still fails with error 76, err_ creates the
            ' path and resumes.
            e = MESSAGIZ.dinputbox(MESSAGIZ.mess(874, 0), MESSAGIZ.mess(875, 0), CurDir, 0, 0)
            If testkit(3) Then Exit Sub ' RETURN
            If e = "" Then Continue Do
            aa = Dir(e, FileAttribute.Directory)
            If aa = "" Then
                x = DECLIZ.make_dir(e)
            End If
            On Error GoTo err_
            ' A drive is changed only where the path names one (none does on this system).
            If Mid(e, 2, 1) = ":" Then ChDrive(e)
            ChDir(e)
            ' The separator is added only when CurDir does not already end in one, as at a drive
            ' root such as "C:\". That avoids "C:\\sales.xy".
            If Right(CurDir, 1) = "\" Then
                PRINCIPZ.fichiers = CurDir + DECLIZ.filetitle(PRINCIPZ.fichiers)
            Else
                PRINCIPZ.fichiers = CurDir + "\" + DECLIZ.filetitle(PRINCIPZ.fichiers)
            End If

            ' An existing file gets Abort/Retry/Ignore. Ignore keeps the name and overwrites it,
            ' Abort closes Feuille4 and leaves, and Retry asks for a folder again. Any other
            ' result also continues with the same name.
            If DECLIZ.fileexists(PRINCIPZ.fichiers) Then
                i = PRINCIPZ.showmess(1, MESSAGIZ.mess(1446, 0), vbCritical + vbAbortRetryIgnore, MESSAGIZ.mess(92, 0))
                If i = vbIgnore Then GoTo remplacer
                If i = vbAbort Then Feuille4.Close() : Exit Sub ' retour
                If i <> vbRetry Then GoTo suite
            Else
                Exit Do
            End If
        Loop
remplacer:
suite:
        PRINCIPZ.namefile = PRINCIPZ.fichiers
        ' The companion names drop the three characters ".xy" and add a digit. For example,
        ' "C:\data\sales.xy" gives Fichier1 "C:\data\sales" and fichier2 "C:\data\sales2".
        PRINCIPZ.Fichier1 = Left(PRINCIPZ.fichiers, Len(PRINCIPZ.fichiers) - 3)
        PRINCIPZ.fichier2 = PRINCIPZ.Fichier1 & "2"
        PRINCIPZ.fichier3 = PRINCIPZ.Fichier1 & "3"
        PRINCIPZ.fichier4 = PRINCIPZ.Fichier1 & "4"
228:
        PRINCIPZ.pclose(0)

        ' The record length given to popena depends on xcom: fiche6 when it is "1", otherwise
        ' fiche4. Pok is not checked; testkit(4) decides whether to go on.
        If PRINCIPZ.xcom = "1" Then
            PRINCIPZ.pocom = Len(PRINCIPZ.fiche6)
        Else
            PRINCIPZ.pocom = Len(PRINCIPZ.fiche4)
        End If
230:
        Pok = PRINCIPZ.popena(0, "111100", PRINCIPZ.pocom)
        If testkit(4) Then Exit Sub ' retour
235:
        ' nom and pond are re-created with bound nbc for the per-curve names and weights asked
        ' below. Weights that are never asked keep the values the ReDim gives them.
        ReDim PRINCIPZ.nom(PRINCIPZ.nbc)
        ReDim PRINCIPZ.pond(PRINCIPZ.nbc)
460:
        ' The date question is asked only when ofdatap returns 1, "n" by default. Otherwise qdat
        ' is "N" (no dates) and the flow jumps to label 475.
        m = ofdatap(CStr(PRINCIPZ.koord(1, 1, 1, 1)))

        ' The date question loops only on a cancel. Any other answer leaves the loop, and its
        ' uppercase form becomes qdat.
        Do
462:
            If m = 1 Then
                Feuille4.Texte1.Text = ""
                drz_cls(41, 0)
                drz_print(41, 0, MESSAGIZ.mess(425, 0), 0, 0)
                PRINCIPZ.intermin = "n" ' paramètrage par défaut
464:
                drz_showmodal(4, 0, 1)
                If testkit(2) Then frm_ausladen(4) : Exit Sub '  Return '{BREAKKEY}
465:
                If intermed = "annul" Then
                    i = PRINCIPZ.showmess(0, MESSAGIZ.mess(29, 0), vbApplicationModal + vbInformation, MESSAGIZ.mess(99, 0))
                Else
                    Exit Do
                End If
            Else
                PRINCIPZ.qdat = "N"
                GoTo 475
            End If
        Loop
466:
        PRINCIPZ.qdat = UCase(intermed)
468:
        ' The day, month and year arrays are allocated only when dates are kept, sized by nbc,
        ' limi and maxpt.
        If eqiva(PRINCIPZ.qdat, "O") Then
470:
            ReDim PRINCIPZ.jour(PRINCIPZ.nbc, PRINCIPZ.limi, PRINCIPZ.maxpt)
            ReDim PRINCIPZ.mois(PRINCIPZ.nbc, PRINCIPZ.limi, PRINCIPZ.maxpt)
            ReDim PRINCIPZ.an(PRINCIPZ.nbc, PRINCIPZ.limi, PRINCIPZ.maxpt)
        End If

475:
        ' n is the running point number across all curves, so it is reset before the data file is
        ' rewritten.
        n = 0
480:
        mess = MESSAGIZ.mess(461, 0)
482:
        i = PRINCIPZ.showmess(0, mess, vbApplicationModal + vbInformation, MESSAGIZ.mess(11, 0))
490:
        PRINCIPZ.pclose(1)
        ' The old .xy file is deleted before it is opened on channel 1. If it does not exist,
        ' error 53 is resumed past by err_.
        Kill(PRINCIPZ.fichiers)
        Pok = PRINCIPZ.popen(0, PRINCIPZ.fichiers, 1, "b", 0, 0)
        If testkit(4) Then Exit Sub ' RETURN
491:
        If UCase(PRINCIPZ.qdat) = "O" Then
            ' The fixed date 7 May 1990 (VB literals are month/day) is compared with its formatted
            ' and parsed forms in the current culture. Day-first gives "fr", month-first "us" and
            ' year-first "ansi"; when several tests match, the later one wins. A datfor that ends
            ' up as none of the three becomes "autre".
            If VB6.Format(#5/7/1990#) = "07-05-1990" Or #5/7/1990# = CDate("07/05/1990") Or #5/7/1990# = CDate("7-5-1990") Or #5/7/1990# = CDate("7/5/1990") Or #5/7/1990# = CDate("07-05-90") Or #5/7/1990# = CDate("07/05/90") Or #5/7/1990# = CDate("7-5-90") Or #5/7/1990# = CDate("7/5/90") Then
                PRINCIPZ.datfor = "fr"
            End If
            If VB6.Format(#5/7/1990#) = "05-07-1990" Or #5/7/1990# = CDate("05/07/1990") Or #5/7/1990# = CDate("5-7-1990") Or #5/7/1990# = CDate("5/7/1990") Or #5/7/1990# = CDate("05-07-90") Or #5/7/1990# = CDate("05/07/90") Or #5/7/1990# = CDate("5-7-90") Or #5/7/1990# = CDate("5/7/90") Then
                PRINCIPZ.datfor = "us"
            End If
            If VB6.Format(#5/7/1990#) = "1990-05-07" Or #5/7/1990# = CDate("1990/05/07") Or #5/7/1990# = CDate("1990-5-7") Or #5/7/1990# = CDate("1990/5/7") Or #5/7/1990# = CDate("90-05-07") Or #5/7/1990# = CDate("90/05/07") Or #5/7/1990# = CDate("90-5-7") Or #5/7/1990# = CDate("90/5/7") Then
                PRINCIPZ.datfor = "ansi"
            End If
            If PRINCIPZ.datfor <> "fr" And PRINCIPZ.datfor <> "us" And PRINCIPZ.datfor <> "ansi" Then
                PRINCIPZ.datfor = "autre"
            End If
        End If
492:
        For PRINCIPZ.f = 1 To PRINCIPZ.nbc
            PRINCIPZ.limi1 = 1
            drz_mousepointer(0, 0, 11)
493:
            ' Up to 32766 points, the koord index ijl is simply o and limi1 stays 1. Above that,
            ' modnlg recomputes limi1 from o and the previous ijl.
            For o = 1 To PRINCIPZ.nop(PRINCIPZ.f)
                If o > 32766 Then
                    PRINCIPZ.limi1 = modnlg(PRINCIPZ.limi1, o, PRINCIPZ.ijl)
                Else
                    PRINCIPZ.ijl = o
                End If
                If UCase(PRINCIPZ.qdat) = "O" Then
                    decodat("")
                    ' When dates are decoded, message 1159 is shown at point n1159 and waits for
                    ' an answer. Typing "*" sets msg1159, so the message is not shown again.
                    If PRINCIPZ.n1159 = PRINCIPZ.ijl And PRINCIPZ.msg1159 = "" Then
                        drz_print(41, 0, MESSAGIZ.mess(1159, 0), 0, 0)
                        drz_mousepointer(0, 0, 0)
                        drz_showmodal(4, 0, 0)
                        If testkit(2) Then frm_ausladen(4) : Exit Sub '   Return '{BREAKKEY}
                        If intermed = "*" Then PRINCIPZ.msg1159 = "o"
                        drz_mousepointer(0, 0, 11)
                    End If
                End If
506:
                ' A null ordinate is stored back as 0 in koord. Non-numeric abscissas and
                ' ordinates are written as 0 without changing koord.
                If IsDBNull(PRINCIPZ.koord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2)) Then
                    PRINCIPZ.koord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2) = 0
                End If
508:
                If IsNumeric(PRINCIPZ.koord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 1)) Then
                    PRINCIPZ.fiche.absc = PRINCIPZ.koord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 1)
                Else
                    PRINCIPZ.fiche.absc = 0
                End If
                If IsNumeric(PRINCIPZ.koord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2)) Then
                    PRINCIPZ.fiche.ordo = PRINCIPZ.koord(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl, 2)
                Else
                    PRINCIPZ.fiche.ordo = 0
                End If
                PRINCIPZ.fiche.ordcorb = PRINCIPZ.f
                PRINCIPZ.fiche.ordpnt = o
510:
                ' Each record goes to the position that calcnumpos1 derives from nbc and the
                ' running count n. nopi2 ends as the total number of points written.
                n = n + 1
                Dim lrecpt As Integer = calcnumpos1(PRINCIPZ.nbc, n)
                FilePut(1, PRINCIPZ.fiche, lrecpt)
                PRINCIPZ.nopi2 = n
512:
            Next
514:
        Next
        drz_mousepointer(0, 0, 0)
516:
        Feuille4.Texte1.Text = ""
        drz_cls(41, 0)
        drz_print(41, 0, MESSAGIZ.mess(465, 0), 0, 0)
        PRINCIPZ.intermin = "n" ' paramètrage par défaut
        drz_print(41, 0, MESSAGIZ.mess(728, 0) & Space(1) & PRINCIPZ.intermin, 0, 0)
        drz_showmodal(4, 0, 0)
        If testkit(2) Then frm_ausladen(4) : Exit Sub '  '{BREAKKEY}
        ' A cancel at any of the following axis questions restarts them all at label 516.
        If intermed = "annul" Then
            i = PRINCIPZ.showmess(0, MESSAGIZ.mess(29, 0), vbApplicationModal + vbInformation, MESSAGIZ.mess(99, 0))
            GoTo 516
        Else
            ' An "O" answer here also sets chmano to "O". Any other answer leaves chmano as it
            ' was.
            PRINCIPZ.chvarx = UCase(intermed)
            If PRINCIPZ.chvarx = "O" Then
                PRINCIPZ.chmano = "O"
            End If
518:
            Feuille4.Texte1.Text = ""
            drz_cls(41, 0)
            drz_print(41, 0, MESSAGIZ.mess(466, 0), 0, 0)
            PRINCIPZ.intermin = "n" ' paramètrage par défaut
            drz_print(41, 0, MESSAGIZ.mess(728, 0) & Space(1) & PRINCIPZ.intermin, 0, 0)
            drz_showmodal(4, 0, 0)
            If testkit(2) Then frm_ausladen(4) : Exit Sub '  '{BREAKKEY}
            If intermed = "annul" Then
                i = PRINCIPZ.showmess(0, MESSAGIZ.mess(29, 0), vbApplicationModal + vbInformation, MESSAGIZ.mess(99, 0))
                GoTo 516
            Else
                PRINCIPZ.chvary = UCase(intermed)
                ' The digits for x (sigx) are asked only when dates are not kept; with dates, the
                ' prompt goes straight to the y digits at label 530.
                If UCase(PRINCIPZ.qdat) <> "O" Then
519:
                    Feuille4.Texte1.Text = ""
                    drz_cls(41, 0)
                    drz_print(41, 0, MESSAGIZ.mess(161, 0), 0, 0)
                    PRINCIPZ.intermin = "5" ' paramètrage par défaut
                    drz_print(41, 0, MESSAGIZ.mess(728, 0) & Space(1) & PRINCIPZ.intermin, 0, 0)
                    drz_showmodal(4, 0, 0)
                    If testkit(2) Then frm_ausladen(4) : Exit Sub '  '{BREAKKEY}
                    If intermed = "annul" Then
                        i = PRINCIPZ.showmess(0, MESSAGIZ.mess(29, 0), vbApplicationModal + vbInformation, MESSAGIZ.mess(99, 0))
                        GoTo 516
                    End If
                    If Not PRINCIPZ.isi13numerik(intermed) Then GoTo 519
520:
                    ' Only values from 2 to 7 are accepted. Non-numeric input is re-asked
                    ' silently, and out-of-range input is re-asked after message 236.
                    PRINCIPZ.sigx = CShort(intermed)
                    If PRINCIPZ.sigx < 2 Or PRINCIPZ.sigx > 7 Then
                        i = PRINCIPZ.showmess(0, MESSAGIZ.mess(236, 0), vbCritical, MESSAGIZ.mess(98, 0))
                        GoTo 519
                    Else
                        GoTo 530
                    End If
525:
                End If
530:
                Feuille4.Texte1.Text = ""
                drz_cls(41, 0)
                drz_print(41, 0, MESSAGIZ.mess(159, 0), 0, 0)
                PRINCIPZ.intermin = "5" ' paramètrage par défaut
                drz_print(41, 0, MESSAGIZ.mess(728, 0) & Space(1) & PRINCIPZ.intermin, 0, 0)
540:
                drz_showmodal(4, 0, 0)
                If testkit(2) Then frm_ausladen(4) : Exit Sub '  '{BREAKKEY}
545:
                If intermed = "annul" Then
                    i = PRINCIPZ.showmess(0, MESSAGIZ.mess(29, 0), vbApplicationModal + vbInformation, MESSAGIZ.mess(99, 0))
                    GoTo 516
                Else
                    If Not PRINCIPZ.isi13numerik(intermed) Then GoTo 530
550:
                    PRINCIPZ.sigy = CShort(intermed)
                    If PRINCIPZ.sigy < 2 Or PRINCIPZ.sigy > 7 Then
                        i = PRINCIPZ.showmess(0, MESSAGIZ.mess(236, 0), vbCritical, MESSAGIZ.mess(98, 0))
                        GoTo 530
                    Else
                        GoTo 560
                    End If
                End If
            End If
        End If
560:
        Feuille4.Texte1.Text = ""
        drz_cls(41, 0)
        drz_print(41, 0, MESSAGIZ.mess(127, 0), 0, 0)
565:
        drz_print(41, 0, MESSAGIZ.mess(128, 0), 0, 0)
        PRINCIPZ.intermin = "75" ' paramètrage par défaut
        drz_print(41, 0, MESSAGIZ.mess(728, 0) & Space(1) & PRINCIPZ.intermin, 0, 0)
570:
        drz_showmodal(4, 0, 0)
        If testkit(2) Then frm_ausladen(4) : Exit Sub '  report
572:
        If intermed = "annul" Then
            i = PRINCIPZ.showmess(0, MESSAGIZ.mess(29, 0), vbApplicationModal + vbInformation, MESSAGIZ.mess(99, 0))
            GoTo 560
        ElseIf Not PRINCIPZ.isi13numerik(intermed) Then
            GoTo 560
        End If
575:
        ' colon1 must be from 20 to 80, with 75 offered as the default. Values outside that range
        ' print message 129 and ask again.
        PRINCIPZ.colon1 = CShort(intermed)
600:
        If PRINCIPZ.colon1 > 80 Or PRINCIPZ.colon1 < 20 Then
610:
            Feuille4.Texte1.Text = ""
            drz_cls(41, 0)
            drz_print(41, 0, MESSAGIZ.mess(129, 0), 0, 0)
620:
            GoTo 560
630:
        End If
640:
        Feuille4.Texte1.Text = ""
        drz_cls(41, 0)
        drz_print(41, 0, MESSAGIZ.mess(130, 0), 0, 0)
650:
        drz_print(41, 0, MESSAGIZ.mess(131, 0), 0, 0)
        PRINCIPZ.intermin = "20" ' paramètrage par défaut
        drz_print(41, 0, MESSAGIZ.mess(728, 0) & Space(1) & PRINCIPZ.intermin, 0, 0)
652:
        drz_showmodal(4, 0, 0)
        If testkit(2) Then frm_ausladen(4) : Exit Sub '  report
655:
        If intermed = "annul" Then
            i = PRINCIPZ.showmess(0, MESSAGIZ.mess(29, 0), vbApplicationModal + vbInformation, MESSAGIZ.mess(99, 0))
            GoTo 560
        End If
660:
        If Not PRINCIPZ.isi13numerik(intermed) Then GoTo 640
665:
        ' ligne1 must be from 5 to 25, with 20 offered. A cancel here goes back to the colon1
        ' question at label 560, not to this one.
        PRINCIPZ.ligne1 = CShort(intermed)
680:
        If PRINCIPZ.ligne1 > 25 Or PRINCIPZ.ligne1 < 5 Then
690:
            Feuille4.Texte1.Text = ""
            drz_cls(41, 0)
            drz_print(41, 0, MESSAGIZ.mess(132, 0), 0, 0)
700:
            GoTo 640
        End If
710:
720:
        Feuille4.Texte1.Text = ""
        drz_cls(41, 0)
        drz_print(41, 0, MESSAGIZ.mess(133, 0), 0, 0)
        ' The proposed title is message 754 followed by the table name. A cancel re-asks without a
        ' message.
        PRINCIPZ.intermin = MESSAGIZ.mess(754, 0) & table
        drz_print(41, 0, MESSAGIZ.mess(728, 0) & Space(1) & PRINCIPZ.intermin, 0, 0)
730:
        drz_showmodal(4, 0, 0)
        If testkit(2) Then frm_ausladen(4) : Exit Sub ' return
735:
        If intermed = "annul" Then GoTo 720

740:
        PRINCIPZ.titre = intermed

742:
        Feuille4.Texte1.Text = ""
        drz_cls(41, 0)
        drz_print(41, 0, MESSAGIZ.mess(137, 0), 0, 0)
        PRINCIPZ.intermin = "n" ' paramètrage par défaut
        drz_print(41, 0, MESSAGIZ.mess(728, 0) & Space(1) & PRINCIPZ.intermin, 0, 0)
744:
        drz_showmodal(4, 0, 0)
        If testkit(2) Then frm_ausladen(4) : Exit Sub '  '{BREAKKEY}
746:
        If intermed = "annul" Then
            i = PRINCIPZ.showmess(0, MESSAGIZ.mess(29, 0), vbApplicationModal + vbInformation, MESSAGIZ.mess(99, 0))
            GoTo 742
        End If
748:
        PRINCIPZ.pondu = intermed
750:
        ' The settings are gathered into fiche3 and written as record 1 of file 3. opdati and
        ' ynomi are always written as 0 here.
        PRINCIPZ.fiche3.nbci = PRINCIPZ.nbc
        PRINCIPZ.fiche3.chvarxi = PRINCIPZ.chvarx
        PRINCIPZ.fiche3.chvaryi = PRINCIPZ.chvary
        PRINCIPZ.fiche3.qdati = PRINCIPZ.qdat
        PRINCIPZ.fiche3.opdati = 0
811:
        PRINCIPZ.fiche3.ponderi = PRINCIPZ.pondu
        PRINCIPZ.fiche3.sigyi = PRINCIPZ.sigy
        PRINCIPZ.fiche3.sigxi = PRINCIPZ.sigx
        PRINCIPZ.fiche3.coloni = PRINCIPZ.colon1
        PRINCIPZ.fiche3.ligni = PRINCIPZ.ligne1
        PRINCIPZ.fiche3.titri = PRINCIPZ.titre
        PRINCIPZ.fiche3.chmani = PRINCIPZ.chmano
        PRINCIPZ.fiche3.ynomi = 0
812:
        FilePut(3, PRINCIPZ.fiche3, 1)

814:
        For PRINCIPZ.f = 1 To PRINCIPZ.nbc
816:
            Feuille4.Texte1.Text = ""
            drz_cls(41, 0)
            ' Each curve is named in turn, with message 577 and its number offered; a cancel
            ' re-asks the same curve.
            drz_print(41, 0, MESSAGIZ.mess(288, 0) & Space(1) & PRINCIPZ.f, 0, 0)
            PRINCIPZ.intermin = MESSAGIZ.mess(577, 0) & Space(1) & PRINCIPZ.f
            drz_print(41, 0, MESSAGIZ.mess(728, 0) & Space(1) & PRINCIPZ.intermin, 0, 0)
818:
            drz_showmodal(4, 0, 0)
            If testkit(2) Then frm_ausladen(4) : Exit Sub ' {BREAKKEY}
820:
            If intermed = "annul" Then
                i = PRINCIPZ.showmess(0, MESSAGIZ.mess(29, 0), vbApplicationModal + vbInformation, MESSAGIZ.mess(99, 0))
                GoTo 816
            End If
822:
            PRINCIPZ.nom(PRINCIPZ.f) = intermed

824:
        Next
834:
        ' Weights are asked only when the answer was "O" in any case. Each must pass isi13numerik
        ' before CSng converts it.
        If UCase(PRINCIPZ.pondu) = "O" Then
836:
            For PRINCIPZ.f = 1 To PRINCIPZ.nbc
838:
                Feuille4.Texte1.Text = ""
                drz_cls(41, 0)
                drz_print(41, 0, MESSAGIZ.mess(140, 0) & Space(1) & PRINCIPZ.f, 0, 0)
840:
                drz_showmodal(4, 0, 0)
                If testkit(2) Then frm_ausladen(4) : Exit Sub '  RETURN  '{BREAKKEY}
842:
                If intermed = "annul" Then
                    i = PRINCIPZ.showmess(0, MESSAGIZ.mess(29, 0), vbApplicationModal + vbInformation, MESSAGIZ.mess(99, 0))
                    GoTo 838
                ElseIf Not PRINCIPZ.isi13numerik(intermed) Then
                    GoTo 838
                End If
844:
                PRINCIPZ.pond(PRINCIPZ.f) = CSng(intermed)

846:
            Next
848:
        End If
850:
        PRINCIPZ.pclose(2)
        ' File 2 is deleted and reopened with fiche2's record length. It then gets one record per
        ' curve at record number f, holding point count, name and weight.
        Kill(PRINCIPZ.fichier2)
        Pok = PRINCIPZ.popen(0, PRINCIPZ.fichier2, 2, "r", Len(PRINCIPZ.fiche2), 0)
        If testkit(4) Then Exit Sub ' RETURN
852:
        For PRINCIPZ.f = 1 To PRINCIPZ.nbc
854:
            PRINCIPZ.fiche2.nopi = PRINCIPZ.nop(PRINCIPZ.f)
            PRINCIPZ.fiche2.nomi = PRINCIPZ.nom(PRINCIPZ.f)
            PRINCIPZ.fiche2.pondi = PRINCIPZ.pond(PRINCIPZ.f)

856:
            FilePut(2, PRINCIPZ.fiche2, PRINCIPZ.f)

858:
        Next
860:
        ' Twenty-five empty fiche4 records are written to file 4.
        For k = 1 To 25
            PRINCIPZ.fiche4.varnomi = ""

862:
            PRINCIPZ.fiche4.texti = ""
            FilePut(4, PRINCIPZ.fiche4, k)

864:
        Next

865:
        ' Files 2 to 4 are updated and regroupall3 runs before pclose(0) closes everything. final
        ' is then set to "o" before the common exit.
        ef_update(2, -1)
        ef_update(3, -1)
        ef_update(4, -1)
        regroupall3()
        PRINCIPZ.pclose(0)
866:
        Feuille4.Texte1.Text = ""
        drz_cls(41, 0)
        drz_print(41, 0, MESSAGIZ.mess(467, 0), 0, 0)
868:
        PRINCIPZ.final = "o"
870:
        GoTo 890
err_:
880:
        ' errorplus runs first for every error, and msgplus is included in the generic message
        ' below. Errors that neither resume nor leave fall through the End Select into label 890.
        Call PRINCIPZ.errorplus()
        Select Case Err.Number
            Case 53 'fichier à copier introuvable

                ' Error 53 (file not found) is resumed past, so the Kill of a missing .xy or
                ' companion file does not stop the import.
                Resume Next
            Case 76
                ' Error 76 (path not found) creates the folder typed in e, changes into it and
                ' resumes with the next statement.
                x = CreatePath(e)
                ChDir(e)
                Resume Next
            Case 3279, 3426 ' pas défini, recordset
                Resume Next
            Case 3041, 3049 ' erreur de fichier main
                mess = MESSAGIZ.mess(468, 0)
                i = PRINCIPZ.showmess(0, mess, vbApplicationModal + vbCritical, MESSAGIZ.mess(454, 0))
            Case 91 '  pas trouvé de table
                mess = MESSAGIZ.mess(813, 0)
                i = PRINCIPZ.showmess(0, mess, vbApplicationModal + vbCritical, MESSAGIZ.mess(454, 0))
            Case 175
                k = PRINCIPZ.showmess(1, ErrorToString() & MESSAGIZ.mess(453, 0), vbQuestion + vbAbortRetryIgnore, MESSAGIZ.mess(454, 0))
                ' Retry goes back to label 45 and the file dialog, Abort goes to the exit, and
                ' Ignore falls through to the exit.
                If k = vbAbort Then Resume 890
                If k = vbRetry Then Resume 45
            Case 10, 890 ' last device error
                Resume Next
            Case 380, 32755 ' mauvaise valeur de propriété'
                k = PRINCIPZ.showmess(1, ErrorToString() & "." & Space(1) & MESSAGIZ.mess(196, 0), vbQuestion + vbYesNo, MESSAGIZ.mess(98, 0))
                ' Yes restarts from the type menu at label 19; No leaves through label 890.
                If k = vbYes Then Resume 19
                Resume 890
            Case Else 'fichier 
                mess = ""
                j = PRINCIPZ.showmess(1, ErrorToString() & Space(1) & mess & MESSAGIZ.mess(469, 0) & PRINCIPZ.msgplus & Space(1) & "; " _
                            & MESSAGIZ.mess(101, 0), vbCritical + vbYesNo, MESSAGIZ.mess(454, 0))
                ' Yes restarts from the reset block at label 4, which also counts up repet4.
                If j = vbYes Then Resume 4
                Resume 890
        End Select

890:
        ' Every way out, including the errors that only show mess, closes the database and leaves
        ' through sortie with varquit set.
        dbNAME("")
        dbclose()
891:
        PRINCIPZ.varquit = "O"
        PRINCIPZ.sortie()
    End Sub

End Module
