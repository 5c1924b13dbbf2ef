' Opens the import data source chosen by the type code in typ. typconect turns typ into a driver
' string for dbconnect; for Paradox and ODBC it first asks for a password, or for a DSN, user and
' password, on Feuille4. registre points the DAO engine's IniPath at the matching Jet ISAM key.
' odbcconect asks for a DSN, lists the tables of an Access file on Feuille10 or asks for a table
' name, then binds Feuille10.Adodc1, opens an ADO connection and a client-side read-only
' recordset, and hands both to a multifind object.
Imports VB = Microsoft.VisualBasic
Imports AxMSFlexGridLib
Imports ADODB
Imports DAO

Partial Module IMPORTZ


    ''' <summary>
    ''' Case 1 returns at once and never calls dbconnect. After each prompt, a true testkit(2)
    ''' unloads Feuille4 and returns without connecting.
    ''' </summary>
    Sub typconect()

        Dim base, hard, param, uid As String
        Dim pwd As String
        Dim testerreur As Boolean

        Select Case typ
            Case 1
                Exit Sub
            Case 2
                base = "FoxPro"
                hard = "2.0;"
            Case 3
                base = "FoxPro"
                hard = "2.5;"
            Case 4
                base = "dBase"
                hard = "III;"
            Case 5
                base = "dBase"
                hard = "IV;"
            Case 6
                base = "dBase"
                hard = "V;"
            Case 7
                drz_cls(41, 0)
                Feuille4.Texte1.Text = ""
                drz_print(41, 0, mess(809, 0), 0, 0)
                drz_showmodal(4, 0, 0)
                If testkit(2) Then
                    frm_ausladen(4)
                    Exit Sub
                End If
                ' The prompt's answer comes back in intermed. "vide" counts as no password, which
                ' gives "Paradox 3.X;pwd=;".
                If intermed = "vide" Then
                    uid = ""
                Else
                    uid = intermed
                End If
                base = "Paradox"
                hard = "3.X;"
                param = "pwd=" & uid & ";"
            Case 8
                connexion = "btrieve;"
            Case 9
                base = "Excel"
                ' Excel takes its version and header text from excelversus and excelhdr instead of
                ' fixed text.
                hard = excelversus
                param = excelhdr
            Case 10
                base = "Lotus"
                hard = "WK1;"
            Case 11
                ' base already ends in ";" and hard is empty, so the string becomes "Text;
                ' HDR=Yes;FMT=Delimited;;".
                base = "Text;"
                hard = ""
                param = "HDR=Yes;FMT=Delimited;;"
            Case 12
                drz_cls(41, 0)
                Feuille4.Texte1.Text = ""
                drz_print(41, 0, mess(360, 0), 0, 0)
                drz_showmodal(4, 0, 0)
                If testkit(2) Then
                    frm_ausladen(4)
                    Exit Sub
                End If
                ' Three prompts run in order (messages 360, 808 and 809). Each answer is read from
                ' intermed right after its modal closes.
                dsn = intermed
                drz_cls(41, 0)
                Feuille4.Texte1.Text = ""
                drz_print(41, 0, mess(808, 0), 0, 0)
                drz_showmodal(4, 0, 0)
                If testkit(2) Then
                    frm_ausladen(4)
                    Exit Sub
                End If
                uid = intermed
                drz_cls(41, 0)
                Feuille4.Texte1.Text = ""
                drz_print(41, 0, mess(809, 0), 0, 0)
                drz_showmodal(4, 0, 0)
                If testkit(2) Then
                    frm_ausladen(4)
                    Exit Sub
                End If
                pwd = intermed
                ' For example, dsn "sales", uid "u1" and pwd "x" give "odbc;
                ' dsn=sales;uid=u1;pwd=x".
                connexion = "odbc; dsn=" & dsn & ";uid=" & uid & ";pwd=" & pwd & ""
        End Select

        ' Builds the driver string from base, hard and param. Case 4 gives "dBase III;", and case
        ' 7 with password abc gives "Paradox 3.X;pwd=abc;". Cases 8 and 12 keep their own string.
        If typ <> 8 And typ <> 12 Then connexion = base & " " & hard & param
        Call dbconnect(connexion)
        testerreur = False

    End Sub


    'LOAD REGISTERY VALUES : ONLY USEFULL FOR DAO IMPORT

    Public Sub registre()
        ' Cases 1, 8 and 12 leave IniPath as it was. Every other case sets it to a key under Jet
        ' 4.0 ISAM Formats.
        Select Case typ
            Case 1
                'access
            Case 2
                daodbengine_definst.IniPath = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Jet\4.0\ISAM Formats\FoxPro 2.0"
            Case 3
                daodbengine_definst.IniPath = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Jet\4.0\ISAM Formats\FoxPro 2.5"
            Case 4
                daodbengine_definst.IniPath = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Jet\4.0\ISAM Formats\dBase III"
            Case 5
                daodbengine_definst.IniPath = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Jet\4.0\ISAM Formats\dBase IV"
            Case 6
                daodbengine_definst.IniPath = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Jet\4.0\ISAM Formats\dBase 5.0"
            Case 7
                daodbengine_definst.IniPath = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Jet\4.0\ISAM Formats\Paradox 3.X"
            Case 8
                'btrieve
            Case 9
                daodbengine_definst.IniPath = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Jet\4.0\ISAM Formats\Excel 4.0"
            Case 10
                daodbengine_definst.IniPath = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Jet\4.0\ISAM Formats\Lotus WK3"
            Case 11
                daodbengine_definst.IniPath = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Jet\4.0\ISAM Formats\Text"
            Case 12
                'odbc
        End Select

    End Sub

    Public Sub odbcconect()
        Dim cn_str As String
        Dim z, i, j, k, x As Short
        Dim formatx As String

        cn = New ADODB.Connection
        rs = New ADODB.Recordset
        ' Feuille10 is loaded, with its drawing areas, as progimport loads Feuille4.
        frm_laden(10)

        ' Erl returns the numeric label of the failing statement, so labels 45, 175 and 900 are
        ' used by the handler at 300.
        On Error GoTo 300

45:     source = dinputbox(mess(828, 0), mess(829, 0), "access", 0, 0)
        ' If the DSN prompt is cancelled, the sub leaves before anything is opened.
        If testkit(3) Then Exit Sub

        cn_str = "dsn=" & source & ";"

        Feuille10.Adodc1.ConnectionString = "dsn=" & source & ";" '...Visible Dynaset... propose cette chaine de Connexion

        If Left(source, 6) = "access" Then
            ' dialoc is "o" only while the file dialog runs. The chosen path comes back in
            ' restab(1).
            dialoc = "o"
            formatx = "all files (*.*)|*.*|text files (*.txt)|*.txt|data files (*.mdb)|*.mdb"
            dialog_fileaction(1, 0, "", "", formatx, 3, "", "")
            fichier = restab(1)
            dialoc = "n"
            db = daodbengine_definst.OpenDatabase(fichier)
            dbopenx = "o"
            ' k is the number of tables. TableDefs is zero-based, so the loop below reads index
            ' j-1.
            k = db.TableDefs.Count
80:         Do
81:             z = 0
                ' Table names are printed five to a row on area 101. When a row is full, z moves
                ' to the next row and the user is shown a page at a time.
                drz_autoredraw(101, 0, True)
                drz_scalemode(101, 0, 4)
85:             i = 1
                drz_cls(101, 0)
                Feuille10.Texte1.Text = ""

90:             For j = 1 To k
                    drz_currenty(101, 0, z, 0, 0) ' positionner l'impression à la ligne donnée
95:                 If i > 5 Then
                        drz_currentx(101, 0, 0, 0, 0)
                        z = z + 1
                        ' After the fifth name, i is 6, so the test is k > 5*z. With k=12, the
                        ' breaks come at j=6 (12>5) and j=11 (12>10), and both show message 444.
                        If k > ((i - 1) * z) Then
                            Feuille10.Texte1.Text = mess(444, 0)
                        Else
                            Feuille10.Texte1.Text = mess(445, 0)
                        End If

                        drz_cls(102, 0)
                        drz_print(102, 0, mess(446, 0) & Space(1) & CInt(k), 0, 0)  'VB5 nec convert
100:                    drz_showmodal(10, 0, 0)

                        If testkit(2) Then
                            frm_ausladen(10)
                            Exit Sub
                        End If

101:                    If intermed = "annul" Then
                            x = showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                            GoTo 85
                        End If
                        drz_currenty(101, 0, z, 0, 0)
102:                    If z > 5 Then drz_cls(101, 0)
                        i = 1
105:                End If
                    ' Every name except the last is followed by a comma.
                    If j + 1 <= k Then
110:                    drz_print(101, 0, db.TableDefs(j - 1).Name & ", ", 1, 0)
                    Else
                        drz_print(101, 0, db.TableDefs(j - 1).Name, 0, 0)
                    End If
115:                i = i + 1
120:            Next j

                Feuille10.Texte1.Text = ""
125:            drz_print(101, 0, mess(447, 0), 0, 0)
                drz_print(101, 0, mess(448, 0), 0, 0)
                drz_cls(102, 0)
                drz_print(102, 0, mess(446, 0) & Space(1) & CInt(k), 0, 0)
130:            drz_showmodal(10, 0, 0)

                If testkit(2) Then
                    frm_ausladen(10)
                    Exit Sub
                End If
131:            If intermed <> "annul" Then Exit Do
                x = showmess(0, mess(29, 0), vbInformation, mess(99, 0))

            Loop
132:        table = intermed
            Feuille10.Adodc1.RecordSource = table  '...Visible Dynaset... propose cette Table
            table2 = table
        Else
140:        table = dinputbox(mess(873, 0), mess(829, 0), "table1", 0, 0)
            If testkit(3) Then Exit Sub
142:        Feuille10.Adodc1.RecordSource = table
            ' table keeps its extension while table2 drops it, so "data.csv" gives table2 "data".
            If Right(table, 4) = ".txt" Or Right(table, 4) = ".csv" Then
                table2 = VB.Left(table, Len(table) - 4)
            Else
                table2 = table
            End If
        End If

145:    Feuille10.Adodc1.CommandType = ADODB.CommandTypeEnum.adCmdTable
        '...Visible Dynaset... propose cette lecture

175:    Feuille10.Adodc1.Refresh()
        ' cnopenx and rsopenx are set to "o" only after each open succeeds.
        cn.Open(cn_str, "", "", -1)
        cnopenx = "o"
        rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        rs.Open(table, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdTable)
        rsopenx = "o"

        'RECHERCHE 100% ADO

        mfind = New multifind
        ' multifind receives the open recordset and the connection string, so both must be open
        ' before this point.
        mfind.RecordSource = rs
        mfind.Connect = cn.ConnectionString
        Exit Sub
        '*****************************************
300:    Call errorplus()
        ' Errors from other labels only go through errorplus and end the sub. Retry goes back to
        ' the DSN prompt at 45 and reuses cn and rs. Ignore ends the sub.
        If Erl() = 175 Then
            Select Case showmess(1, ErrorToString() & mess(453, 0), vbQuestion + vbAbortRetryIgnore, mess(454, 0))
                Case vbAbort
                    ' Abort sets varquit, clears program, adds 2 to repet over these lines and
                    ' empties the Adodc1 connection string.
                    varquit = "O"
                    program = ""
                    repet = repet + 1
890:                Feuille10.Adodc1.ConnectionString = ""
                    repet = repet + 1
                    Resume 900
                Case vbRetry
                    Resume 45
            End Select
        End If
900:
    End Sub

End Module
