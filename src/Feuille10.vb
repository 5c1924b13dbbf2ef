' Runs a prompt-driven dialog that chooses database fields, record ranges, sort order and filter
' conditions for a number of X/Y series, then reads the chosen values into koord and hands control
' to prog2import. The user moves through the fields of Adodc1's recordset with précédent and
' suivant, which change posit. sélectionner assigns the current field as the X or the Y of the
' series at index g, with two selections per series; classement rewrites the record source with an
' order by clause, and critère builds a condition in requete(g). Every step prints on area 101 and
' waits in drz_showmodal, reads the answer from intermed, and leaves at once when varquit is "O".
' The handlers share module-level state such as posit, sele, jimp, g, numfield, début, fin,
' requete, nop, numrecd, finsel and display, so the order in which buttons are pressed decides
' what finselect finally reads.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class Feuille10
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' FormClosing passes this stored close mode to mig_frm_close whenever vbcompat.testpfm("frm")
    ''' does not return 1. f10_loaded is set both by mig_frm_load and by the Load handler.
    ''' </summary>
    Public Shared f10_unloadmode As Integer
    Public Shared f10_loaded As Boolean
    Public Shared f10_vloaded As Boolean
    Public Shared f10_loading As Boolean
    Public Shared f10_closed As Boolean

    ''' <summary>
    ''' Gives one of the three picture boxes a new blank bitmap with the box's current width and
    ''' height. dst0 picks the box, 1 to 3; any other value changes no image, but the go.Dispose
    ''' step above still runs. dst0 is passed ByRef but never written.
    ''' </summary>
    Friend Sub setbitmap(ByRef dst0 As Short)
        ' The Dispose step and the godisposed flag are skipped only when vbcompat.nogoobj()
        ' returns True.
        If vbcompat.nogoobj() Then
        Else
            go.Dispose()
            godisposed = True
        End If
        Dim largeur1 As Short
        Dim hauteur1 As Short
        Dim largeur2 As Short
        Dim hauteur2 As Short
        Dim largeur3 As Short
        Dim hauteur3 As Short
        Select Case dst0
            Case 1
                largeur1 = image1.Width
                hauteur1 = image1.Height
                With image1
                    .Image = New Bitmap(largeur1, hauteur1)
                End With
            Case 2
                largeur2 = image2.Width
                hauteur2 = image2.Height
                With image2
                    .Image = New Bitmap(largeur2, hauteur2)
                End With
            Case 3
                largeur3 = image3.Width
                hauteur3 = image3.Height
                With image3
                    .Image = New Bitmap(largeur3, hauteur3)
                End With
        End Select
    End Sub

    ''' <summary>
    ''' Both ADO move events of the data control have an empty body. The On Error / Resume pair only
    ''' routes any error to the Exit Sub.
    ''' </summary>
    Private Sub Adodc1_MoveComplete(ByVal adReason As ADODB.EventReasonEnum, ByVal pError As ADODB.Error, ByRef adStatus As ADODB.EventStatusEnum, ByVal pRecordset As ADODB.Recordset) Handles Adodc1.MoveComplete
        On Error GoTo L1
L0:
        Exit Sub
L1:
        Resume L0
    End Sub

    Private Sub Adodc1_WillMove(ByVal adReason As ADODB.EventReasonEnum, ByRef adStatus As ADODB.EventStatusEnum, ByVal pRecordset As ADODB.Recordset) Handles Adodc1.WillMove
        On Error GoTo L1
        Dim reçu As Short = 0
L0:
        Exit Sub
L1:
        Resume L0
    End Sub

    ''' <summary>
    ''' Counters kept across calls of donnee_willmove. ek rises on each reason 14 move, and a reason
    ''' 12 arriving while ek is exactly 1 resets it and returns early. el rises on each reason 13
    ''' move.
    ''' </summary>
    Dim ek As Integer
    Dim el As Integer

    ''' <summary>
    ''' Keeps numrecd, the 1-based position shown by the status line, in step with the rs moves
    ''' issued here, clamped between 1 and nb. For example, with nb = 5 and numrecd = 5, reason 13
    ''' keeps numrecd at 5 and calls MoveLast. With numrecd = 1, reason 14 keeps it at 1 and calls
    ''' MoveFirst. Reasons other than 8 and 12 to 15 change nothing.
    ''' </summary>
    Friend Sub donnee_willmove(ByVal reason As Short, ByVal Save As Short)
        On Error GoTo L0
        Dim nb As Integer
        ' incount() is read on every call, even for the reasons that never use nb.
        nb = incount()
        Select Case reason
            ' Reason 12 sets numrecd to 1 but issues no move of its own.
            Case 12
                If ek = 1 Then
                    ek = 0
                    Return
                Else
                    numrecd = 1
                End If
            ' A step back below record 1 is turned into MoveFirst, so numrecd never drops under 1.
            Case 14
                ek = ek + 1
                If numrecd > 1 Then
                    numrecd = numrecd - 1
                    rs.MovePrevious()
                Else
                    numrecd = numrecd
                    rs.MoveFirst()
                End If
            ' A step past the last record is turned into MoveLast with numrecd held at nb.
            Case 13
                el = el + 1
                If numrecd < nb Then
                    numrecd = numrecd + 1
                    rs.MoveNext()
                Else
                    numrecd = nb
                    rs.MoveLast()
                End If
            Case 15
                numrecd = nb
                rs.MoveLast()
            ' Reason 8 sets numrecd to 0, which donnee_movecomplete then prints as position 0.
            Case 8
                numrecd = 0
        End Select
        Exit Sub
' Any error in a move is reported through errorplus, and the Resume then leaves the method with
' numrecd as it stood at the failure.
L0:
        errorplus()
55600:  Resume L1
L1:
55700:
    End Sub

    ''' <summary>
    ''' Writes the status line into Texte1 as field name, q, field value, five spaces, and mess(365)
    ''' followed by numrecd. It works only while sele is at least 0. When ifeof() is nonzero, the
    ''' line becomes mess(366) instead.
    ''' </summary>
    Friend Sub donnee_movecomplete()
        If sele >= 0 Then
            Dim ch As String
            ch = mess(365, 0) & numrecd
            Texte1.Text = ""
            ' An empty champd falls back to the first field name, so the status line always has a
            ' field to show.
            If champd = "" Then
                champd = inname(0)
            End If
            If ifeof() = 0 Then
                ' Once finsel is "O" in either case, the line shows the Y field of series numcorb.
                ' numfield holds 1-based field numbers, so 1 is subtracted to get the 0-based
                ' index that inname and invalue take.
                If UCase(finsel) = "O" Then
                    Texte1.Text = inname(numfield(numcorb, 2) - 1) & q & invalue(numfield(numcorb, 2) - 1) & Space(5) & ch
                Else
                    Texte1.Text = innamef(champd) & q & invaluf(champd) & Space(5) & ch
                End If
            Else
                Texte1.Text = mess(366, 0)
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' Changes the sort order of the recordset. By default it sorts on the field at posit.
    ''' Otherwise the user types a base query and a suffix, which are joined with one space. The
    ''' prompts run with the six command buttons disabled, and the buttons are re-enabled once
    ''' Refresh succeeds. If Refresh fails, mess(361) is shown and the prompts start again from L0.
    ''' </summary>
    Private Sub classement_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles classement.Click
        Dim cap0 As String
        Dim cap1 As String
        Dim behalt As String
        Dim sbstform As String
        Dim sbstuser As String = ""
        Dim mesret As String
        Dim reponse As Short
6020:   Me.Hide()
        display = "n"
        ' champ3 is re-dimensioned to indices 0 to 15 on every click, which drops earlier sort
        ' field names; champ3(g) therefore needs g within that range.
        ReDim champ3(15)
        cap0 = ""
6022:   sélectionner.Enabled = False
        précédent.Enabled = False
        suivant.Enabled = False
6024:   critère.Enabled = False
        classement.Enabled = False
        finselect.Enabled = False
6030:   champ3(g) = Adodc1.Recordset.Fields(posit).Name
6040:   behalt = "select * from " & table & " order by " & champ3(g)
        ' prefixdb keeps the query without its order by. finselect appends " where " to it for
        ' mfind.SQLPrefix. For example, with table "mesures" and field "temps", behalt is "select
        ' * from mesures order by temps" and prefixdb is "select * from mesures".
        sbstform = "select * from " & table
        cap1 = " order by " & champ3(g)
L0:
6050:   drz_cls(101, 0)
6060:   drz_print(101, 0, mess(354, 0), 0, 0)
6065:   drz_print(101, 0, behalt, 0, 0)
6070:   drz_print(101, 0, mess(355, 0), 0, 0)
6080:   drz_print(101, 0, mess(356, 0), 0, 0)
        ' The data control is disabled and the text box enabled so the answer can be typed while
        ' drz_showmodal waits.
        Adodc1.Enabled = False
        Texte1.Enabled = True
6090:   Texte1.Text = ""
        Me.Hide()
        ' The reply to the first prompt decides the path: an answer that upper-cases to "O" asks
        ' for a user-written query, and anything else keeps the default sort.
        drz_showmodal(10, 0, 0)
6100:   modif = UCase(intermed)
6110:   If modif = "O" Then
6120:       drz_cls(101, 0)
            Texte1.Text = ""
            ' Two more prompts follow: the first answer becomes sbstuser, the query that also
            ' serves as prefixdb, and the second becomes cap0, which is appended after a space.
            drz_print(101, 0, mess(357, 0), 0, 0)
6122:       drz_print(101, 0, mess(358, 0) & Space(1) & table & Space(1) & mess(359, 0), 0, 0)
6124:       drz_showmodal(10, 0, 0)
6126:       sbstuser = intermed
6140:       drz_cls(101, 0)
            Texte1.Text = ""
            drz_print(101, 0, mess(357, 0), 0, 0)
6142:       drz_print(101, 0, mess(832, 0) & Space(1) & mess(359, 0), 0, 0)
6144:       drz_showmodal(10, 0, 0)
6146:       cap0 = intermed
        End If
6150:   Adodc1.Recordset.Close()
6165:   Adodc1.ConnectionString = "dsn=" & source & ";"
        ' The record source is set as SQL text, and the connection string is rebuilt from source
        ' each time before Refresh.
        Adodc1.CommandType = ADODB.CommandTypeEnum.adCmdText
6170:
6172:
6173:
6174:
6175:
6176:
6177:
6178:
6179:  If modif <> "O" Then
            ' On the default path prefixdb receives sbstform, the query without order by, and not
            ' behalt.
            Adodc1.RecordSource = behalt
            prefixdb = sbstform
        End If
6180:   If modif = "O" Then
            ' On the user path prefixdb is the typed base query without cap0, so any order by
            ' placed in cap0 does not reach the prefix that finselect builds.
            Adodc1.RecordSource = sbstuser & Space(1) & cap0
            prefixdb = sbstuser
        End If
6181:   On Error GoTo L1
6182:   GoTo L2
' The error handler is armed only just before Refresh, so only failures from Refresh onwards come
' here. Resume L0 reprints the first prompt and reruns the whole sequence, including
' Recordset.Close.
L1:
6184:   mesret = mess(361, 0)
6185:   reponse = showmess(0, mesret, 48, mess(98, 0))
6186:   Resume L0
' After a good refresh, an existing selection (sele > 0) is asked whether to restart. The answer
' goes into raz, and sélectionner clears its ranges and field numbers when raz upper-cases to "O".
' With no selection, debsel is set to "o" instead.
L2:
6190:   Adodc1.Refresh()
6195:   If sele > 0 Then
6200:       drz_cls(101, 0)
            drz_print(101, 0, mess(362, 0), 0, 0)
6210:       drz_showmodal(10, 0, 0)
6220:       raz = intermed
6225:
        Else
6230:       debsel = "o"
6235:       Texte1.Text = ""
6240:
        End If
6250:   sélectionner.Enabled = True
        précédent.Enabled = True
        suivant.Enabled = True
6260:   critère.Enabled = True
        classement.Enabled = True
        finselect.Enabled = True
6265:   displa2()
        ' varquit "O" at this point means a quit happened during displa2, so form 10 is unloaded.
        If varquit = "O" Then
            vbcompat.frm_ausladen(10)
        End If
    End Sub

    ''' <summary>
    ''' Records the current field as the key field for mfind, mapping the ADO field type to
    ''' mfNumeric, mfDate or mdText. Types outside the three lists only get the mess(831) warning
    ''' with icon 16, and no key is registered.
    ''' </summary>
    Private Sub cléprim_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cléprim.Click
        Dim nf As Short
        ' champ5 is filled before the type test, so any click here, even on an unsupported type,
        ' clears critère's empty-champ5 check.
        champ5 = Adodc1.Recordset.Fields(posit).Name
        Select Case Adodc1.Recordset.Fields(posit).Type
            Case ADODB.DataTypeEnum.adBigInt, ADODB.DataTypeEnum.adCurrency, ADODB.DataTypeEnum.adDecimal, ADODB.DataTypeEnum.adDouble, ADODB.DataTypeEnum.adError, ADODB.DataTypeEnum.adInteger, ADODB.DataTypeEnum.adNumeric, ADODB.DataTypeEnum.adSingle, ADODB.DataTypeEnum.adSmallInt, ADODB.DataTypeEnum.adTinyInt, ADODB.DataTypeEnum.adUnsignedBigInt, ADODB.DataTypeEnum.adUnsignedInt, ADODB.DataTypeEnum.adUnsignedSmallInt, ADODB.DataTypeEnum.adUnsignedTinyInt, ADODB.DataTypeEnum.adVariant
                mfind.PrimaryKey(champ5, multifind.mfFieldType.mfNumeric)
                nf = showmess(0, mess(833, 0), 64, mess(37, 0))
            Case ADODB.DataTypeEnum.adDBDate, ADODB.DataTypeEnum.adDBTime, ADODB.DataTypeEnum.adDBTimeStamp, ADODB.DataTypeEnum.adDate
                mfind.PrimaryKey(champ5, multifind.mfFieldType.mfDate)
                nf = showmess(0, mess(833, 0), 64, mess(37, 0))
            Case ADODB.DataTypeEnum.adBSTR, ADODB.DataTypeEnum.adChar, ADODB.DataTypeEnum.adGUID, ADODB.DataTypeEnum.adLongVarChar, ADODB.DataTypeEnum.adLongVarWChar, ADODB.DataTypeEnum.adVarChar, ADODB.DataTypeEnum.adVarWChar, ADODB.DataTypeEnum.adWChar
                mfind.PrimaryKey(champ5, multifind.mfFieldType.mdText)
                nf = showmess(0, mess(833, 0), 64, mess(37, 0))
            ' Unlisted ADO types, binary ones for example, fall here and leave mfind's key
            ' unchanged.
            Case Else
                nf = showmess(0, mess(831, 0), 16, mess(37, 0))
        End Select
    End Sub

    ''' <summary>
    ''' Every prompt in this form is shown by drz_showmodal on the form itself. These buttons hide it,
    ''' and control returns to the waiting caller with intermed holding the text typed, intermin
    ''' when the box is empty, or "annul".
    ''' </summary>
    Private Sub Commande1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles commande1.Click
        ' An empty box answers with intermin. sélectionner sets intermin to "vide" before its
        ' range prompts, so an empty entry there arrives as "vide".
        If Texte1.Text = "" Then
            intermed = intermin
        Else
            intermed = Texte1.Text
        End If
        Me.Hide()
    End Sub
    Private Sub Commande2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles commande2.Click
        intermed = "annul"
        Me.Hide()
    End Sub
    ''' <summary>
    ''' varquit "O" makes every loop waiting on drz_showmodal leave at once. Resume Next lets each
    ''' close run even if an earlier one fails.
    ''' </summary>
    Private Sub Commande3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles commande3.Click
30:     On Error GoTo L0
40:     varquit = "O"
50:     Me.Hide()
60:     If numrecip <> 0 Then
            ' The open objects are closed only when numrecip is nonzero, each guarded by its own
            ' "o" flag; FormClosing and finselect test the same flags.
            If rsopenx = "o" Then rs.Close()
            If cnopenx = "o" Then cn.Close()
            If dbopenx = "o" Then db.Close()
70:         Adodc1.Recordset.Close()
80:
        End If
90:     repet = repet + 1
95:     GoTo L1
L0:
100:    Resume Next
L1:
110:
    End Sub

    ''' <summary>
    ''' Builds one condition for the field at posit and stores it in requete(g), or appends it with
    ''' " and " when critsel shows this is not the first condition of the round. It asks for an
    ''' operator from 1 to 8, then one operand, or two for between and not between. A cancel at any
    ''' prompt returns to the operator menu, and only varquit leaves the method early.
    ''' </summary>
    Private Sub critère_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles critère.Click
        Dim retour As Short
        Dim reponse As Short
        Dim mesret2 As String
        Dim reponse_date As String = ""
        Dim mesret As String
        Dim mesdate As String = ""
        mesret2 = ""
        ' No criterion can be entered until cléprim has filled champ5.
        If champ5 = "" Then
            retour = showmess(0, mess(830, 0), 16, mess(37, 0))
        Else
            Me.Hide()
            display = "n"
            ' critsel counts the conditions added since sélectionner last reset it to 0. crit "o"
            ' makes sélectionner ask whether another condition follows, and display "n" ends
            ' sélectionner's browsing loop.
            critsel = critsel + 1
            crit = "o"
            Adodc1.CommandType = ADODB.CommandTypeEnum.adCmdText
            ' champx(g) gathers the names of every field that received a condition, each preceded
            ' by ", ". sélectionner prints it and disables critère once it is non-empty.
            champ2(g) = Adodc1.Recordset.Fields(posit).Name
            champx(g) = champx(g) & ", " & champ2(g)
' Label L0 is reached after a cancel or a bad operator. It reprints the menu but keeps champ2(g)
' and the champx(g) entry already added.
L0:
            drz_cls(101, 0)
            If langue = "F" Then
                drz_cls(101, 0)
                Texte1.Text = ""
                drz_print(101, 0, "sélection :" & Space(1) & champ(sele), 0, 0)
                drz_print(101, 0, "critère :" & Space(1) & champ2(g), 0, 0)
                drz_print(101, 0, "entrez un opérateur d'après le numéro correspondant dans la zone ci-dessous", 0, 0)
                drz_print(101, 0, "égal : 1 ; supérieur : 2 ; inférieur : 3 ; supérieur ou égal : 4 ; inférieur ou égal : 5", 0, 0)
                drz_print(101, 0, "différent : 6 ; entre : 7 ; pas entre : 8", 0, 0)
            Else
                drz_cls(101, 0)
                Texte1.Text = ""
                drz_print(101, 0, "selection :" & Space(1) & champ(sele), 0, 0)
                drz_print(101, 0, "criterium :" & Space(1) & champ2(g), 0, 0)
                drz_print(101, 0, "enter an operator by selecting the matching number in the area beneath", 0, 0)
                drz_print(101, 0, "equal to : 1 ; superior : 2 ; inferior : 3 ; superior or equal : 4 ; inferior or equal : 5", 0, 0)
                drz_print(101, 0, "different : 6 ; between : 7 ; not between : 8", 0, 0)
            End If

            sélectionner.Enabled = False
            précédent.Enabled = False
            suivant.Enabled = False

            critère.Enabled = False
            classement.Enabled = False
            finselect.Enabled = False
            drz_showmodal(10, 0, 0)

            ' Every wait is followed by the varquit check, so a close during the wait leaves at
            ' once without touching requete.
            If varquit = "O" Then
                Exit Sub
            End If
            ' A cancel only shows mess(29) and returns to the operator menu. This prompt has no
            ' way to leave without choosing an operator.
            If intermed = "annul" Then
                retour = showmess(0, mess(29, 0), 64, mess(99, 0))
                GoTo L0
            End If
            ' "vide" is returned only when intermin holds it, which happens after sélectionner has
            ' shown its range prompts.
            If intermed = "vide" Then GoTo L0
            ' With Option Strict Off, the string answer is compared as a number. "3" passes, while
            ' "9", "0" and "abc" print mess(278) and ask again.
            If IsNumeric(intermed) AndAlso intermed >= 1 AndAlso intermed <= 8 Then
                reponse = intermed
            Else
                drz_cls(101, 0)
                drz_print(101, 0, mess(278, 0), 0, 0)
                GoTo L0
            End If

            drz_cls(101, 0)
            If langue = "F" Then
                Texte1.Text = ""
                drz_print(101, 0, "sélection :" & Space(1) & champ(sele), 0, 0)
                drz_print(101, 0, "critère :" & Space(1) & champ2(g), 0, 0)
            Else
                Texte1.Text = ""
                drz_print(101, 0, "selection :" & Space(1) & champ(sele), 0, 0)
                drz_print(101, 0, "criterium :" & Space(1) & champ2(g), 0, 0)
            End If
            ' Detects the system date order by formatting and parsing the literal #5/7/1990#,
            ' which is always 7 May 1990. On a day-first system, CDate("07/05/1990") equals it, so
            ' datfor becomes "fr". On a month-first system "05/07/1990" matches and gives "us". A
            ' later test that matches overrides an earlier one.
            If VB6.Format(#5/7/1990#, "") = "07-05-1990" Or #5/7/1990# = CDate("07/05/1990") Or #5/7/1990# = CDate("7-5-1990") Or #5/7/1990# = CDate("7/5/1990") Then
                datfor = "fr"
            End If
            If VB6.Format(#5/7/1990#, "") = "05-07-1990" Or #5/7/1990# = CDate("05/07/1990") Or #5/7/1990# = CDate("5-7-1990") Or #5/7/1990# = CDate("5/7/1990") Then
                datfor = "us"
            End If
            If VB6.Format(#5/7/1990#, "") = "1990-05-07" Or #5/7/1990# = CDate("1990/05/07") Or #5/7/1990# = CDate("1990-5-7") Or #5/7/1990# = CDate("1990/5/7") Then
                datfor = "ansi"
            End If
            If datfor = "fr" Then
                reponse_date = "jj-mm -aaaa"
            End If
            If datfor = "us" Then
                reponse_date = "mm-jj-aaaa"
            End If
            If datfor = "ansi" Then
                reponse_date = "aaaa-mm-jj"
            End If
            ' When none of the three orders matched, the hint becomes mess(363) and datfor is
            ' "autre".
            If datfor <> "fr" And datfor <> "us" And datfor <> "ansi" Then
                reponse_date = mess(363, 0)
                datfor = "autre"
            End If
            ' Operators 1 to 6 need a single operand, term2. Operators 7 and 8 need term2a and
            ' term2b.
            If reponse <> 7 And reponse <> 8 Then
                Do
                    If langue = "F" Then
                        drz_print(101, 0, "entrez un terme de requête sans opérateur de comparaison", 0, 0)
                        drz_print(101, 0, "(si c'est une date, entrez la sous la forme :" & Space(2) & reponse_date, 0, 0)
                        drz_print(101, 0, "vous devez vous conformez à la configuration de Windows ", 0, 0)
                        drz_print(101, 0, "et éventuellement aux options par défaut du logiciel de gestion de la base de donnée", 0, 0)
                        drz_print(101, 0, "si nécessaire modifiez la configuration dans Windows.)", 0, 0)
                    Else
                        drz_print(101, 0, "enter a term for your request without comparison operator", 0, 0)
                        drz_print(101, 0, "(if it is a date, enter it under the format :" & Space(2) & reponse_date, 0, 0)
                        drz_print(101, 0, "you must be in accordance with Windows parameters ", 0, 0)
                        drz_print(101, 0, "and eventually with the default options of the data management software", 0, 0)
                        drz_print(101, 0, "if necessary modify Windows parameters.)", 0, 0)
                    End If
                    drz_showmodal(10, 0, 0)
                    If varquit = "O" Then
                        Exit Sub
                    End If
                    If intermed = "annul" Then
                        retour = showmess(0, mess(29, 0), 64, mess(99, 0))
                        GoTo L0
                    End If
                    ' A date is re-written with CStr(CDate(...)) in the system's short date form,
                    ' and mesret2 "o" marks that the condition must wrap it in #. The GoTo skips
                    ' the plain assignment to term2 below.
                    If IsDate(intermed) Then
                        If datfor <> "fr" And datfor <> "us" And datfor <> "ansi" Then
                            mesret = mess(364, 0)
                            retour = showmess(0, mesret, 64, mess(37, 0))
                        End If
                        mesret2 = "o"
                        term2 = CStr(CDate(intermed))
                        GoTo L1
                    End If
                    ' Only a date or a number is accepted as an operand. Text, and "vide" from an
                    ' empty box, print mess(274) and repeat the prompt.
                    If intermed = "vide" Or Not IsNumeric(intermed) Then
                        drz_cls(101, 0)
                        mesret = mess(274, 0)
                        retour = showmess(0, mesret, 48, "message")
                    Else
                        Exit Do
                    End If
                Loop
                ' A numeric answer is copied into term2 as typed, with no quotes added.
                term2 = intermed
L1:
            Else
                ' First operand of a between / not between pair. It follows the same
                ' date-or-number rule as the single operand, storing into term2a.
                Do
                    drz_cls(101, 0)

                    If langue = "F" Then
                        Texte1.Text = ""
                        drz_print(101, 0, "sélection :" & Space(1) & champ(sele), 0, 0)
                        drz_print(101, 0, "critère :" & Space(1) & champ2(g), 0, 0)
                        drz_print(101, 0, "entrez un 1er terme de requête sans opérateur de comparaison", 0, 0)
                        drz_print(101, 0, "(si c'est une date, entrez la sous la forme" & Space(2) & reponse_date, 0, 0)
                        drz_print(101, 0, "vous devez vous conformez à la configuration de window's ", 0, 0)
                        drz_print(101, 0, "et éventuellement aux options par défaut du logiciel de gestion de la base de donnée", 0, 0)
                        drz_print(101, 0, "si nécessaire modifiez la configuration dans windows)", 0, 0)
                    Else
                        Texte1.Text = ""
                        drz_print(101, 0, "selection :" & Space(1) & champ(sele), 0, 0)
                        drz_print(101, 0, "criterium :" & Space(1) & champ2(g), 0, 0)
                        drz_print(101, 0, "enter a first term for your request without comparison operator", 0, 0)
                        drz_print(101, 0, "(if it is a date, enter it under the format" & Space(2) & reponse_date, 0, 0)
                        drz_print(101, 0, "you must be in accordance with Windows parameters ", 0, 0)
                        drz_print(101, 0, "and eventually with the default options of the data management software", 0, 0)
                        drz_print(101, 0, "if necessary modify Windows parameters.)", 0, 0)
                    End If
                    drz_showmodal(10, 0, 0)
                    If varquit = "O" Then
                        Exit Sub
                    End If
                    If intermed = "annul" Then
                        retour = showmess(0, mess(29, 0), 64, mess(99, 0))
                        GoTo L0
                    End If
                    ' mesdate is never assigned in this method and stays "", so the mess(364)
                    ' warning in this branch is not shown for the first operand.
                    If IsDate(intermed) Then
                        If mesdate = "autre" Then
                            mesret = mess(364, 0)
                            retour = showmess(0, mesret, 64, mess(37, 0))
                        End If
                        mesret2 = "o"
                        term2a = CStr(CDate(intermed))
                        GoTo L2
                    End If
                    If intermed = "vide" Or Not IsNumeric(intermed) Then
                        drz_cls(101, 0)
                        mesret = mess(274, 0)
                        retour = showmess(0, mesret, 48, "message")
                    Else
                        Exit Do
                    End If
                Loop
                term2a = intermed
L2:
                ' Second operand, stored into term2b. It has no mess(364) check, but any date
                ' still sets mesret2 to "o".
                Do
                    drz_cls(101, 0)

                    If langue = "F" Then
                        Texte1.Text = ""
                        drz_print(101, 0, "sélection :" & Space(1) & champ(sele), 0, 0)
                        drz_print(101, 0, "critère :" & Space(1) & champ2(g), 0, 0)

                        drz_print(101, 0, "entrez un 2 ème terme de requête sans opérateur de comparaison", 0, 0)
                        drz_print(101, 0, "(si c'est une date, entrez la sous la forme :" & Space(2) & reponse_date & " )", 0, 0)
                    Else
                        Texte1.Text = ""
                        drz_print(101, 0, "selection :" & Space(1) & champ(sele), 0, 0)
                        drz_print(101, 0, "criterium :" & Space(1) & champ2(g), 0, 0)

                        drz_print(101, 0, "enter a second term for your request without comparison operator", 0, 0)
                        drz_print(101, 0, "if it is a date, enter it under the format :" & Space(2) & reponse_date & " )", 0, 0)
                    End If
                    drz_showmodal(10, 0, 0)
                    If varquit = "O" Then
                        Exit Sub
                    End If
                    If intermed = "annul" Then
                        retour = showmess(0, mess(29, 0), 64, mess(99, 0))
                        GoTo L0
                    End If
                    ' mesret2 stays "o" once either operand was a date, and then both operands are
                    ' wrapped in # when the condition is built.
                    If IsDate(intermed) Then
                        mesret2 = "o"
                        term2b = CStr(CDate(intermed))
                        GoTo L3
                    End If
                    If intermed = "vide" Or Not IsNumeric(intermed) Then
                        drz_cls(101, 0)
                        mesret = mess(274, 0)
                        retour = showmess(0, mesret, 48, "message")
                    Else
                        Exit Do
                    End If
                Loop
                term2b = intermed
L3:
            End If

            ' The first condition of a round replaces requete(g). For example, field "prix" with
            ' operator 4 and term "12" gives "prix >= 12". With a date and operator 1, the result
            ' is "prix = #" followed by the date text and "#".
            If critsel = 1 Then
                If mesret2 <> "o" Then
                    Select Case reponse
                        Case 1
                            requete(g) = champ2(g) & " = " & term2
                        Case 2
                            requete(g) = champ2(g) & " > " & term2
                        Case 3
                            requete(g) = champ2(g) & " < " & term2
                        Case 4
                            requete(g) = champ2(g) & " >= " & term2
                        Case 5
                            requete(g) = champ2(g) & " <= " & term2
                        Case 6
                            requete(g) = champ2(g) & " <> " & term2
                        Case 7
                            ' New String(" ", 1) is one space. Added to the spaces inside "
                            ' between ", this gives two spaces on each side of between, as in
                            ' "prix  between  2 and 9".
                            requete(g) = champ2(g) & New String(" ", 1) & " between " & New String(" ", 1) & term2a & New String(" ", 1) & "and" & New String(" ", 1) & term2b
                        Case 8
                            requete(g) = champ2(g) & New String(" ", 1) & "not between" & New String(" ", 1) & term2a & New String(" ", 1) & "and" & New String(" ", 1) & term2b
                    End Select
                Else
                    Select Case reponse
                        Case 1
                            requete(g) = champ2(g) & " = " & "#" & term2 & "#"
                        Case 2
                            requete(g) = champ2(g) & " > " & "#" & term2 & "#"
                        Case 3
                            requete(g) = champ2(g) & " < " & "#" & term2 & "#"
                        Case 4
                            requete(g) = champ2(g) & " >= " & "#" & term2 & "#"
                        Case 5
                            requete(g) = champ2(g) & " <= " & "#" & term2 & "#"
                        Case 6
                            requete(g) = champ2(g) & " <> " & "#" & term2 & "#"
                        Case 7
                            requete(g) = champ2(g) & New String(" ", 1) & "between" & New String(" ", 1) & "#" & term2a & "#" & New String(" ", 1) & "and" & New String(" ", 1) & "#" & term2b & "#"
                        Case 8
                            requete(g) = champ2(g) & New String(" ", 1) & "not between" & New String(" ", 1) & "#" & term2a & "#" & New String(" ", 1) & "and" & New String(" ", 1) & "#" & term2b & "#"
                    End Select
                End If
            Else
                ' Later conditions are appended with " and " and no spaces around the operator.
                ' "prix >= 12" followed by operator 3 on "qte" with term 5 becomes "prix >= 12 and
                ' qte<5".
                If mesret2 <> "o" Then
                    Select Case reponse
                        Case 1
                            ' Appending reads requete(g) as it stands, so each further condition
                            ' narrows the same series' filter.
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & "=" & term2
                        Case 2
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & ">" & term2
                        Case 3
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & "<" & term2
                        Case 4
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & ">=" & term2
                        Case 5
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & "<=" & term2
                        Case 6
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & "<>" & term2
                        Case 7
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & New String(" ", 1) & "between" & New String(" ", 1) & term2a & New String(" ", 1) & "and" & New String(" ", 1) & term2b
                        Case 8
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & New String(" ", 1) & "not between" & New String(" ", 1) & term2a & New String(" ", 1) & "and" & New String(" ", 1) & term2b
                    End Select
                Else
                    Select Case reponse
                        Case 1
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & "=" & "#" & term2 & "#"
                        Case 2
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & ">" & "#" & term2 & "#"
                        Case 3
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & "<" & "#" & term2 & "#"
                        Case 4
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & ">=" & "#" & term2 & "#"
                        Case 5
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & "<=" & "#" & term2 & "#"
                        Case 6
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & "<>" & "#" & term2 & "#"
                        Case 7
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & New String(" ", 1) & "between" & New String(" ", 1) & "#" & term2a & "#" & New String(" ", 1) & "and" & New String(" ", 1) & "#" & term2b & "#"
                        Case 8
                            requete(g) = requete(g) & New String(" ", 1) & "and" & New String(" ", 1) & champ2(g) & New String(" ", 1) & "not between" & New String(" ", 1) & "#" & term2a & "#" & New String(" ", 1) & "and" & New String(" ", 1) & "#" & term2b & "#"
                    End Select
                End If
            End If
            sélectionner.Enabled = True
            précédent.Enabled = True
            suivant.Enabled = True

            critère.Enabled = True
            classement.Enabled = True
            finselect.Enabled = True
            ' request mirrors the last condition string built for index g.
            request = requete(g)
        End If
    End Sub

    ''' <summary>
    ''' Writes the same status line as donnee_movecomplete, but reads the name and value straight
    ''' from Adodc1.Recordset, uses its EOF, and switches to the Y field only when finsel is exactly
    ''' a lowercase "o".
    ''' </summary>
    Private Sub adodc1_Reposition()
        Dim ch As String
        If sele >= 0 Then
            ch = mess(365, 0) & numrecd
            Texte1.Text = ""
            If champd = "" Then
                ' The first field's name becomes the default champd when none is set yet.
                champd = Adodc1.Recordset.Fields(0).Name
            End If

            If Not Adodc1.Recordset.EOF Then
                If finsel = "o" Then
                    ' numfield(numcorb, 2) is 1-based, so 1 is subtracted to get the 0-based
                    ' Fields index.
                    Texte1.Text = Adodc1.Recordset.Fields(numfield(numcorb, 2) - 1).Name & q & Adodc1.Recordset.Fields(numfield(numcorb, 2) - 1).Value & Space(5) & ch
                Else

                    Texte1.Text = Adodc1.Recordset.Fields(champd).Name & q & Adodc1.Recordset.Fields(champd).Value & Space(5) & ch
                End If
            Else
                Texte1.Text = mess(366, 0)
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' Applies the numrecd bookkeeping to actions 1 to 4 and 8 without moving any record.
    ''' RecordCount is the upper bound: with 10 records and numrecd 10, action 3 keeps it at 10, and
    ''' action 2 from 1 keeps it at 1.
    ''' </summary>
    Private Sub adodc1_Validate(ByRef action As Short, ByRef Save As Short)
        Select Case action
            Case 1
                numrecd = 1
            Case 2
                If numrecd > 1 Then
                    numrecd = numrecd - 1
                Else
                    numrecd = numrecd
                End If
            Case 3
                If numrecd < Adodc1.Recordset.RecordCount Then
                    numrecd = numrecd + 1
                Else
                    numrecd = Adodc1.Recordset.RecordCount
                End If
            Case 4
                numrecd = Adodc1.Recordset.RecordCount
            Case 8
                numrecd = 0
        End Select
    End Sub

    ''' <summary>
    ''' Loads the selected data. It checks that each index from 1 to nbc has X and Y fields, sizes
    ''' koord, then for each index fills koord(index, block, point, 1 or 2) with X and Y values.
    ''' Null values are stored as 0. Finally it closes the open objects, recomputes maxxpt from the
    ''' real counts and calls prog2import. Values come either from mfind matches of requete(f) or
    ''' from a walk over records début(f) to fin(f), cut off at numrecip points.
    ''' </summary>
    Private Sub finselect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles finselect.Click
        Dim reponse As Short
        Dim br As Integer
        Dim n As Integer
        Dim m As Integer
        Dim i As Short
        Dim ch As String
4000:   drz_mousepointer(0, 0, 11)
        ' br is the running point number within the current series. It starts at 0 here and is set
        ' to 1 before each series is read.
        br = 0
4002:   drz_autoredraw(10, 0, -1)
4003:   drz_cls(101, 0)
        drz_print(101, 0, mess(367, 0), 0, 0)
        ' DoEvents lets the "working" message and the wait cursor appear before the long read
        ' starts.
        Application.DoEvents()
4004:   nbc = g
4005:   For f = 1 To nbc
4010:       If numfield(f, 1) > 0 And numfield(f, 2) > 0 Then
            Else
4030:           If numfield(f, 1) = 0 Then
                    drz_print(101, 0, mess(368, 0) & Space(1) & g, 0, 0)
                End If
4040:           If numfield(f, 2) = 0 Then
                    drz_print(101, 0, mess(369, 0) & Space(1) & g, 0, 0)
                End If
4045:           Me.Hide()
                drz_showmodal(10, 0, 0)
                If varquit = "O" Then
                    Exit Sub
                End If
            End If
4050:
        Next

4100:   maxpt = 0
        ' Each requete entry is a bare condition, and the " where " added to prefixdb joins it to
        ' the query from classement when FindFirst is called.
        mfind.SQLPrefix = prefixdb & " where "
4105:   For f = 1 To nbc
            ' For an index with a condition, nop is first set to the recordset's RecordCount so
            ' koord is sized for the case where every record matches.
            If requete(f) <> "" Or ifempty(requete(f)) Then
                nop(f) = Adodc1.Recordset.RecordCount
            End If
4110:       If maxxpt < nop(f) Then maxxpt = nop(f)
4120:
        Next f
4122:   maxpt = maxxpt
        ' Splits the largest point count into blocks of at most 32766. For example, maxxpt = 70000
        ' gives 37234 after the first pass and 4468 after the second, so limi is 3 and each block
        ' holds 32766 points.
        limi = 1
        Do
4124:       If maxpt > 32766 Then
4125:           maxpt = maxpt - 32766
4126:           limi = limi + 1
4127:
            Else
                Exit Do
            End If
        Loop
4128:
        ' With one block the third dimension is just the largest count, and with more blocks it is
        ' the full block size.
        If limi > 1 Then
            maxpt = 32766
        Else
            maxpt = maxxpt
        End If
4130:   ReDim koord(nbc, limi, maxpt, 2)
4140:   For f = 1 To nbc
4150:       g = f
            ' g and numcorb follow the loop, so afterwards both equal nbc, and the status line
            ' then shows the Y field of the last index.
            numcorb = f
4270:       Adodc1.Recordset.MoveFirst()
            ' The recordset is positioned on record début(f). For début(f) = 5 that takes four
            ' MoveNext calls from the first record.
            If début(f) > 1 Then
                For n = 1 To début(f) - 1
                    Adodc1.Recordset.MoveNext()
                Next
            End If
4302:       br = 1
            nop(f) = 0
4303:       On Error GoTo L5
            ' A range covering every record, from 1 to RecordCount, takes the first branch. A
            ' narrower range takes the second, which stops at fin(f).
            If début(f) = 1 And fin(f) = Adodc1.Recordset.RecordCount Then
4304:           If requete(f) <> "" Or ifempty(requete(f)) Then
4305:               reponse = mfind.FindFirst(requete(f))
4310:               If reponse Then
4312:                   nop(f) = nop(f) + 1
                        ' The first match is stored at koord(f, 1, br, .) with br = 1, read from
                        ' rs while the search runs through mfind.
                        If Not IsDBNull(rs.Fields(numfield(f, 1) - 1).Value) Then
4315:                       koord(f, 1, br, 1) = rs.Fields(numfield(f, 1) - 1).Value
                        Else
                            koord(f, 1, br, 1) = 0
                        End If
                        If Not IsDBNull(rs.Fields(numfield(f, 2) - 1).Value) Then
4320:                       koord(f, 1, br, 2) = rs.Fields(numfield(f, 2) - 1).Value
                        Else
                            koord(f, 1, br, 2) = 0
                        End If
4322:
                    End If
4323:               limi1 = 1
4325:               Do While reponse
4330:                   reponse = mfind.FindNext()
4335:                   If reponse Then
4337:                       br = br + 1
                            ' Past 32766 points, modnlg receives limi1, br and ijl, and its result
                            ' becomes the block number used for the following stores.
                            If br > 32766 Then
                                limi1 = modnlg(limi1, br, ijl)
                            Else
                                ijl = br
                            End If
                            nop(f) = nop(f) + 1
                            If Not IsDBNull(rs.Fields(numfield(f, 1) - 1).Value) Then
4340:                           koord(f, limi1, ijl, 1) = rs.Fields(numfield(f, 1) - 1).Value
                            Else
                                koord(f, limi1, ijl, 1) = 0
                            End If
                            If Not IsDBNull(rs.Fields(numfield(f, 2) - 1).Value) Then
4345:                           koord(f, limi1, ijl, 2) = rs.Fields(numfield(f, 2) - 1).Value
                            Else
                                koord(f, limi1, ijl, 2) = 0
                            End If
4350:
                        Else
4351:                       Exit Do
4354:
                        End If
4355:
                    Loop
4360:
                Else
4370:               br = 1
                    ' Without a condition, the current record becomes the first point, and later
                    ' records are reached by MoveNext.
                    limi1 = 1
4371:               If Adodc1.Recordset.RecordCount > 1 Then nop(f) = 1
                    ' nop(f) counts this first point only when the recordset holds more than one
                    ' record.
                    If Not IsDBNull(Adodc1.Recordset.Fields(numfield(f, 1) - 1).Value) Then
4372:                   koord(f, limi1, br, 1) = Adodc1.Recordset.Fields(numfield(f, 1) - 1).Value
                    Else
                        koord(f, limi1, br, 1) = 0
                    End If
                    If Not IsDBNull(Adodc1.Recordset.Fields(numfield(f, 2) - 1).Value) Then
4374:                   koord(f, limi1, br, 2) = Adodc1.Recordset.Fields(numfield(f, 2) - 1).Value
                    Else
                        koord(f, limi1, br, 2) = 0
                    End If
4380:               Do While Not Adodc1.Recordset.EOF
4385:                   If br < numrecip Then
                            ' A move is made only while br is below numrecip, so each series holds
                            ' at most numrecip points.
                            Adodc1.Recordset.MoveNext()
                        Else
                            Exit Do
                        End If
                        If Not Adodc1.Recordset.EOF Then
4390:                       br = br + 1
                            If br > 32766 Then
                                limi1 = modnlg(limi1, br, ijl)
                            Else
                                ijl = br
                            End If
                            nop(f) = nop(f) + 1
                            If Not IsDBNull(Adodc1.Recordset.Fields(numfield(f, 1) - 1).Value) Then
4400:                           koord(f, limi1, ijl, 1) = Adodc1.Recordset.Fields(numfield(f, 1) - 1).Value
                            Else
                                koord(f, limi1, ijl, 1) = 0
                            End If
                            If Not IsDBNull(Adodc1.Recordset.Fields(numfield(f, 2) - 1).Value) Then
4410:                           koord(f, limi1, ijl, 2) = Adodc1.Recordset.Fields(numfield(f, 2) - 1).Value
                            Else
                                koord(f, limi1, ijl, 2) = 0
                            End If
                        Else
                            Exit Do
                        End If
4420:
                    Loop
4430:
                End If
            Else
6304:           If requete(f) <> "" Or ifempty(requete(f)) Then
6305:               reponse = mfind.FindFirst(requete(f))
6310:               If reponse Then
6312:                   nop(f) = nop(f) + 1
                        If Not IsDBNull(rs.Fields(numfield(f, 1) - 1).Value) Then
6315:                       koord(f, 1, br, 1) = rs.Fields(numfield(f, 1) - 1).Value
                        Else
                            koord(f, 1, br, 1) = 0
                        End If
                        If Not IsDBNull(rs.Fields(numfield(f, 2) - 1).Value) Then
6320:                       koord(f, 1, br, 2) = rs.Fields(numfield(f, 2) - 1).Value
                        Else
                            koord(f, 1, br, 2) = 0
                        End If
6322:
                    End If
                    ' Partial-range searches record matches in the same way as the full-range
                    ' path, starting from block 1.
                    limi1 = 1
6325:               Do While reponse
6330:                   reponse = mfind.FindNext()
6335:                   If reponse Then
6337:                       br = br + 1
                            nop(f) = nop(f) + 1
                            If br > 32766 Then
                                limi1 = modnlg(limi1, br, ijl)
                            Else
                                ijl = br
                            End If
                            If Not IsDBNull(rs.Fields(numfield(f, 1) - 1).Value) Then
6340:                           koord(f, limi1, ijl, 1) = rs.Fields(numfield(f, 1) - 1).Value
                            Else
                                koord(f, limi1, ijl, 1) = 0
                            End If
                            If Not IsDBNull(rs.Fields(numfield(f, 2) - 1).Value) Then
6345:                           koord(f, limi1, ijl, 2) = rs.Fields(numfield(f, 2) - 1).Value
                            Else
                                koord(f, limi1, ijl, 2) = 0
                            End If
6350:
                        Else
6351:                       Exit Do
6354:
                        End If
6355:
                    Loop
6360:
                Else
6370:               br = 1
                    ' Partial range without a condition: the record at début(f) is point 1, and
                    ' the For loop walks on to fin(f) unless numrecip or EOF stops it first.
                    limi1 = 1
6371:               If Adodc1.Recordset.RecordCount > 1 Then nop(f) = 1
                    If Not IsDBNull(Adodc1.Recordset.Fields(numfield(f, 1) - 1).Value) Then
6372:                   koord(f, 1, br, 1) = Adodc1.Recordset.Fields(numfield(f, 1) - 1).Value
                    Else
                        koord(f, 1, br, 1) = 0
                    End If
                    If Not IsDBNull(Adodc1.Recordset.Fields(numfield(f, 2) - 1).Value) Then
6374:                   koord(f, 1, br, 2) = Adodc1.Recordset.Fields(numfield(f, 2) - 1).Value
                    Else
                        koord(f, 1, br, 2) = 0
                    End If
6380:               For m = début(f) + 1 To fin(f)
6385:                   If br < numrecip Then
                            ' m only counts steps from début(f) + 1 to fin(f); the position comes
                            ' from MoveNext.
                            Adodc1.Recordset.MoveNext()
                        Else
                            Exit For
                        End If
                        If Not Adodc1.Recordset.EOF Then
6390:                       br = br + 1
                            nop(f) = nop(f) + 1
                            If br > 32766 Then
                                limi1 = modnlg(limi1, br, ijl)
                            Else
                                ijl = br
                            End If
                            If Not IsDBNull(Adodc1.Recordset.Fields(numfield(f, 1) - 1).Value) Then
6400:                           koord(f, limi1, ijl, 1) = Adodc1.Recordset.Fields(numfield(f, 1) - 1).Value
                            Else
                                koord(f, limi1, ijl, 1) = 0
                            End If
                            If Not IsDBNull(Adodc1.Recordset.Fields(numfield(f, 2) - 1).Value) Then
6410:                           koord(f, limi1, ijl, 2) = Adodc1.Recordset.Fields(numfield(f, 2) - 1).Value
                            Else
                                koord(f, limi1, ijl, 2) = 0
                            End If
                        Else
                            Exit For
                        End If
6420:
                    Next
6430:
                End If
            End If
6440:
        Next

6450:   finsel = "O"
6460:   maxxpt = 0
        ' Each object is closed only when its flag is "o", and the flag is reset to "n" so that a
        ' later close in Commande3 or FormClosing skips it.
        If rsopenx = "o" Then
            rs.Close()
            rsopenx = "n"
        End If
        If cnopenx = "o" Then
            cn.Close()
            cnopenx = "n"
        End If
        If dbopenx = "o" Then
            db.Close()
            dbopenx = "n"
        End If
6470:   For f = 1 To nbc
6480:       If maxxpt < nop(f) Then maxxpt = nop(f)
6490:
        Next
' Both the normal end and every error handled at L5 arrive here, so the cursor is always restored
' and prog2import always runs.
L4:
6495:   drz_mousepointer(0, 0, 0)
        ' The error handler is switched off before prog2import, so errors raised there are not
        ' routed to L5.
        On Error GoTo 0
        Me.Hide()
        prog2import()
        ' The selection is written: the next import starts from the type menu.
        finsel = ""
        Exit Sub
' Error 3426 is skipped and reading continues with the next statement. Errors 3070 or 3077 clear
' every criterion up to curve g, set sqlind to "new" and sele to 0. Any other error is shown with
' its own text. Every error then leaves through L4.
L5:
14500:  If Err.Number = 3426 Then
            Resume Next
        End If
14505:  If Err.Number = 3070 Or Err.Number = 3077 Then
14510:      ch = mess(370, 0)
14520:      reponse = showmess(0, ch, 16, mess(98, 0))
14530:      sqlind = "new"
            sele = 0
14532:      For i = 1 To g
14534:          requete(i) = ""
            Next
114540:     drz_cls(101, 0)
            drz_print(101, 0, mess(371, 0), 0, 0)
14580:
        Else
            reponse = showmess(0, ErrorToString(), 16, mess(98, 0))
        End If
14590:  Resume L4
    End Sub

    ''' <summary>
    ''' Prepares form 10 once: it sets Enter and Esc to commande1 and commande2, sets captions in
    ''' French or English from langue, and clears the ADO connection string until classement sets
    ''' one. It then turns on redrawing for areas 101 to 103 and sets crit to "n".
    ''' </summary>
    Friend Sub mig_frm_load()
        ' goflod(10, 0) returning "loaded" makes a second call do nothing, so Load and any direct
        ' call can both use this method.
        If goflod(10, 0) = "loaded" Then Exit Sub
        inifdim(10)
        resetdpjarp(10)
        preload(Me, 10)
        ' Enter acts as commande1, returning the typed text, and Esc acts as commande2, returning
        ' "annul".
        Me.AcceptButton = Me.commande1
        Me.CancelButton = Me.commande2
        If langue = "F" Then
            Me.Text = "Tracer : accès aux bases de données"
            commande2.Text = "annuler"
            commande3.Text = "fermer"
            finselect.Text = "fin sél."
            sélectionner.Text = "sélect"
            classement.Text = "classt"
            suivant.Text = "suivant"
            précédent.Text = "précédent"
            critère.Text = "critère"
        Else
            Me.Text = "Tracer : data bases access"
            commande2.Text = "cancel"
            commande3.Text = "close"
            finselect.Text = "end sel."
            sélectionner.Text = "select"
            classement.Text = "sort"
            suivant.Text = "next"
            précédent.Text = "previous"
            critère.Text = "criteria"
        End If

        ' The connection string stays empty until classement builds it from source.
        Adodc1.ConnectionString = ""
        ' Each drawing area gets its bitmap once: the first shares the form's slot 0, the others have
        ' slots 2 and 3, which resetdpjarp clears when the form loads again.
        drz_autoredraw(101, 0, -1)
        drz_autoredraw(102, 2, -1)
        drz_autoredraw(103, 3, -1)
        ' The job draws in them before the form first shows.
        f10_loaded = True
        Me.KeyPreview = True

        ' crit "n" makes sélectionner skip the "add another condition?" question until critère
        ' sets crit to "o".
        crit = "n"
        dimensions(Me, 0)
        bkcolor(Me)
    End Sub

    ''' <summary>
    ''' f10_loaded is set again after mig_frm_load, and frm_undispose(10, 0) is called for the
    ''' loaded form.
    ''' </summary>
    Private Sub Feuille10_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        mig_frm_load()
        f10_loaded = True
        vbcompat.frm_undispose(10, 0)
    End Sub

    ''' <summary>
    ''' Decides whether form 10 may really close. It asks vbcompat for an action code and applies
    ''' it. Afterwards the close is cancelled whenever varquit is not "O", so only a quit, from here
    ''' or from Commande3, lets the form be disposed.
    ''' </summary>
    Private Sub Feuille10_FormClosing(ByVal eventSender As Object, ByVal eventArgs As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim m_frm_close As String
        Dim testform As String = "frm"
        ' The live CloseReason is used when testpfm("frm") returns 1, and the stored
        ' f10_unloadmode otherwise.
        If vbcompat.testpfm(testform) = 1 Then
            m_frm_close = vbcompat.mig_frm_close(UnloadMode, 10)
        Else
            m_frm_close = vbcompat.mig_frm_close(f10_unloadmode, 10)
        End If
        ' frm_unload codes handled here: 0 does nothing, 1 closes the open objects and sets
        ' varquit, 6 calls proxdye, and 99 either shows the form again modally or cancels.
        Select Case vbcompat.frm_unload(m_frm_close)
            Case 0
            Case 1
                If rsopenx = "o" Then rs.Close()
                If cnopenx = "o" Then cn.Close()
                If dbopenx = "o" Then db.Close()
                ' Setting varquit to "O" also makes every drz_showmodal wait still pending in the
                ' other handlers leave at once.
                varquit = "O"
            Case 6
                proxdye(Me)
            ' With spfm 0, code 99 hides the form and runs a new drz_showmodal wait from inside
            ' the closing handler.
            Case 99
                If spfm = 0 Then
                    Me.Hide()
                    drz_showmodal(10, 0, 0)
                Else
                    eventArgs.Cancel = True
                End If
        End Select
        ' Without varquit "O", every path ends by cancelling, so code 0, 6 or 99 never closes the
        ' form by itself.
        If varquit <> "O" Then
            eventArgs.Cancel = True
        End If
        If Not eventArgs.Cancel Then
            MyBase.Dispose()
            vbcompat.frm_dispose(10)
        End If
    End Sub

    ''' <summary>
    ''' Steps posit back one field and redraws with displa2. At field 0, posit does not move and
    ''' mess(372) is printed on area 103.
    ''' </summary>
    Private Sub précédent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles précédent.Click
        Me.Hide()
        ' posit is a 0-based Fields index, so 0 is the first field.
        If posit = 0 Then
            drz_cls(103, 0)
            drz_cls(101, 0)
            drz_print(103, 0, mess(372, 0), 0, 0)
        Else
            posit = posit - 1
            drz_cls(103, 0)
            drz_cls(101, 0)
            displa2()
            If varquit = "O" Then
                vbcompat.frm_ausladen(10)
                Exit Sub
            End If
        End If
        ' display "o" tells sélectionner's browsing loop to show its prompt again after this move.
        display = "o"
        Adodc1.Enabled = True
    End Sub

    ''' <summary>
    ''' Assigns the field at posit to index g as X or Y. jimp counts selections, two per index: an
    ''' odd count starts index Int(jimp / 2) + 1, and an even count completes index jimp / 2. On the
    ''' first field of an index with no condition, it also asks for the start and end records. It
    ''' then loops through status prompts that allow browsing, conditions and finishing. A cancel
    ''' rolls the count back, or resets the whole selection when confirmed.
    ''' </summary>
    Private Sub sélectionner_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sélectionner.Click
        Dim complet As Single
        Dim reponse As Short
        Dim hauser As String
        Dim mesfinx As String
        Dim dewo As Short
        Me.Hide()
        ' sele grows with every click and champ is kept large enough to hold champ(sele).
        sele = sele + 1
        ReDim Preserve champ(sele)

        ' raz set by classement, in either case, clears début, fin and numfield for indices 0 to
        ' 15 and restarts sele and jimp from 0.
        If UCase(raz) = "O" Then
            jimp = 0
            ReDim fin(15)
            ReDim début(15)
            ReDim numfield(15, 2)
            sele = 0
        End If
        champ(sele) = Adodc1.Recordset.Fields(posit).Name
        drz_print(101, 0, mess(374, 0) & Space(1) & champ(sele), 0, 0)

        ' complet = jimp / 2 has a fractional part exactly when jimp is odd. For example, jimp 3
        ' gives 1.5, which opens index 2, and jimp 4 gives 2, which completes index 2.
        jimp = jimp + 1
        complet = jimp / 2

L0:
        Do
            ' Every GoTo L0 that still carries "annul" in intermed arrives here and asks, Yes/No
            ' style (36), whether to restart the whole selection.
            If intermed = "annul" Then
                hauser = mess(375, 0)
                reponse = showmess(1, hauser, 36, mess(99, 0))
                ' 6 is the Yes result: every index up to g loses its fields and field list, sele
                ' and jimp return to 0, and the method ends without the rollback below.
                If reponse = 6 Then
                    raz = "o"
                    jimp = 0
                    For dewo = 1 To g
                        numfield(dewo, 1) = 0
                        numfield(dewo, 2) = 0
                        champx(dewo) = ""
                        sele = 0
                    Next
                    intermed = ""
                    Exit Do
                Else
                    ' The No answer clears only index g, then falls through to roll back the
                    ' selection counters.
                    reponse = showmess(0, mess(753, 0) & g, 64, mess(37, 0))
                    numfield(g, 1) = 0
                    numfield(g, 2) = 0
                    champx(g) = ""
                End If
                progre = "o"
                ' After a No, one selection is removed when index g had only its first field, or
                ' two when it was complete. For example, jimp 4 becomes 2 and complet becomes 1.
                If complet - Int(complet) > 0 Then
                    jimp = jimp - 1
                    sele = maxumi(0, sele - 1)
                    complet = jimp / 2
                Else
                    jimp = jimp - 2
                    sele = maxumi(0, sele - 2)
                    complet = jimp / 2
                End If
                intermed = ""
                Exit Do
            Else
                ' g is derived from complet: 2 stays 2, and 1.5 becomes Int(1.5) + 1 = 2.
                If complet - Int(complet) = 0 Then
                    g = complet
                Else
                    g = Int(complet) + 1
                End If
            End If
            ' Record range prompts appear only for the first field of an index.
            If complet - Int(complet) > 0 Then
                Do
                    Me.Hide()
                    drz_cls(101, 0)
                    Texte1.Text = ""
                    drz_print(101, 0, mess(374, 0) & Space(1) & sele & ", " & champ(sele), 0, 0)
                    drz_print(101, 0, mess(377, 0) & Space(1) & champx(g), 0, 0)
                    ' An index that already has a condition skips the range prompts, and début,
                    ' fin and nop keep their previous values.
                    If requete(g) = "" Or IsNothing(requete(g)) Then
                        ' intermin "vide" makes an empty box arrive as "vide", which means the
                        ' default start of record 1 here and the default end of RecordCount below.
                        intermin = "vide"
                        Do
                            drz_print(101, 0, mess(398, 0) & Space(1) & Adodc1.Recordset.RecordCount & ")", 0, 0)
                            drz_print(101, 0, mess(395, 0), 0, 0)
                            drz_print(101, 0, mess(399, 0), 0, 0)
                            Texte1.Enabled = True
                            Adodc1.Enabled = False
                            deselcde()
                            drz_showmodal(10, 0, 0)
                            If varquit = "O" Then
                                Exit Sub
                            End If
                            If intermed = "annul" Then
                                drz_cls(101, 0)
                                Texte1.Text = ""
                                drz_print(101, 0, mess(376, 0), 0, 0)
                                sélectionner.Enabled = True
                                GoTo L0
                            End If
                            If intermed = "vide" Then
                                début(g) = 1
                                GoTo L1
                            End If
                            If IsNumeric(intermed) Then
                                Exit Do
                            End If
                            drz_cls(101, 0)
                        Loop
                        ' A start outside 1 to RecordCount repeats the whole block, reprinting
                        ' both header lines.
                        If CShort(intermed) < 1 Or CShort(intermed) > Adodc1.Recordset.RecordCount Then
                            Continue Do
                        End If
                        début(g) = intermed
L1:
                        Me.Hide()
                        drz_cls(101, 0)
                        Texte1.Text = ""
                        drz_print(101, 0, mess(374, 0) & Space(1) & champ(sele), 0, 0)
                        drz_print(101, 0, mess(377, 0) & Space(1) & champx(g), 0, 0)
                        ' End record prompt; a non-numeric answer clears the area and asks again.
                        Do
                            drz_print(101, 0, mess(397, 0) & Space(1) & Adodc1.Recordset.RecordCount & ")", 0, 0)
                            drz_print(101, 0, mess(395, 0), 0, 0)
                            drz_print(101, 0, mess(396, 0), 0, 0)
                            deselcde()
                            drz_showmodal(10, 0, 0)
                            If varquit = "O" Then
                                Exit Sub
                            End If
                            If intermed = "annul" Then
                                drz_cls(101, 0)
                                Texte1.Text = ""
                                drz_print(101, 0, mess(376, 0), 0, 0)
                                sélectionner.Enabled = True
                                GoTo L0
                            End If
                            If intermed = "vide" Then
                                fin(g) = Adodc1.Recordset.RecordCount
                                GoTo L2
                            End If
                            If IsNumeric(intermed) Then
                                Exit Do
                            End If
                            drz_cls(101, 0)
                        Loop
                        ' An end outside 1 to RecordCount returns to L1 and asks for the end
                        ' alone, keeping début(g).
                        If CShort(intermed) < 1 Or CShort(intermed) > Adodc1.Recordset.RecordCount Then
                            GoTo L1
                        End If
                        fin(g) = intermed
L2:
                        ' For example, début 3 and fin 10 give nop(g) = 8 points.
                        nop(g) = fin(g) - début(g) + 1
                    End If
                    Exit Do
                Loop
            End If
            ' Axis choice: "X" or "Y", in any case, stores posit + 1, the 1-based field number, in
            ' column 1 or 2 of numfield(g). An axis that is already taken prints mess(378) or
            ' mess(379) and asks again.
            Do
                Me.Hide()
                drz_cls(101, 0)
                Texte1.Text = ""
                drz_print(101, 0, mess(374, 0) & Space(1) & sele & ", " & champ(sele), 0, 0)
                drz_print(101, 0, mess(377, 0) & Space(1) & requete(g), 0, 0)
                drz_print(101, 0, mess(400, 0), 0, 0)
                deselcde()
                drz_showmodal(10, 0, 0)
                If varquit = "O" Then
                    Exit Sub
                End If
                If intermed = "annul" Then
                    drz_cls(101, 0)
                    Texte1.Text = ""
                    drz_print(101, 0, mess(376, 0), 0, 0)
                    sélectionner.Enabled = True
                    GoTo L0
                End If
                ' "X" and "Y" are tested separately, so an already taken axis is caught before the
                ' general error at the end.
                If UCase(intermed) = "X" Then
                    If numfield(g, 1) > 0 Then
                        drz_cls(101, 0)
                        drz_print(101, 0, mess(374, 0) & Space(1) & champ(sele), 0, 0)
                        drz_print(101, 0, mess(377, 0) & Space(1) & requete(g), 0, 0)
                        drz_print(101, 0, mess(378, 0), 0, 0)
                        Continue Do
                    Else
                        ' The field is stored as posit + 1 so that 0 can mean "not set". finselect
                        ' subtracts 1 again when reading.
                        numfield(g, 1) = posit + 1
                    End If
                End If
                If UCase(intermed) = "Y" Then
                    If numfield(g, 2) > 0 Then
                        drz_cls(101, 0)
                        drz_print(101, 0, mess(374, 0) & Space(1) & champ(sele), 0, 0)
                        drz_print(101, 0, mess(377, 0) & Space(1) & requete(g), 0, 0)
                        drz_print(101, 0, mess(379, 0), 0, 0)
                        Continue Do
                    Else
                        numfield(g, 2) = posit + 1
                    End If
                End If
                ' Any answer other than X or Y shows mess(380) and repeats the prompt.
                If UCase(intermed) <> "X" And UCase(intermed) <> "Y" Then
                    mesfinx = mess(380, 0)
                    reponse = showmess(0, mesfinx, 16, mess(98, 0))
                Else
                    Exit Do
                End If
            Loop
            progre = "o"
            ' Status prompt loop. A "yes" reply to the "another condition?" question below returns
            ' here with Continue Do.
            Do
                drz_cls(101, 0)
                Texte1.Text = ""
                drz_print(101, 0, mess(374, 0) & sele & ", " & champ(sele), 0, 0)
                If requete(g) = "" Then
                    drz_print(101, 0, mess(377, 0), 1, 0)
                    drz_print(101, 0, champx(g), 0, 0)
                Else
                    drz_print(101, 0, mess(377, 0), 1, 0)
                    drz_print(101, 0, requete(g), 0, 0)
                End If
                ' An even sele means both fields of the index are chosen, so finselect is enabled.
                ' An odd sele disables it and names any missing axis.
                If sele / 2 - Int(sele / 2) = 0 Then
                    drz_print(101, 0, mess(381, 0) & Space(1) & sele & Space(1) & mess(382, 0), 0, 0)
                    drz_print(101, 0, mess(383, 0), 0, 0)
                    drz_print(101, 0, mess(384, 0), 0, 0)
                    sélectionner.Enabled = True
                    précédent.Enabled = True
                    suivant.Enabled = True
                    ' critère is enabled only while index g has no condition field yet.
                    If champx(g) <> "" Then
                        critère.Enabled = False
                    Else
                        If champx(g) = "" Then
                            critère.Enabled = True
                        End If
                    End If
                    finselect.Enabled = True
                    Me.Hide()
                    drz_showmodal(10, 0, 0)

                    If varquit = "O" Then
                        Exit Sub
                    End If
                    If intermed = "annul" Then
                        reponse = showmess(0, mess(29, 0), 64, mess(99, 0))
                        GoTo L0
                    End If
                Else
                    drz_print(101, 0, mess(381, 0) & Space(1) & sele & Space(1) & mess(382, 0), 0, 0)
                    drz_print(101, 0, mess(385, 0), 0, 0)
                    If numfield(g, 1) = 0 Then drz_print(101, 0, mess(386, 0) & Space(1) & g, 0, 0)
                    If numfield(g, 2) = 0 Then drz_print(101, 0, mess(387, 0) & Space(1) & g, 0, 0)
                    If champx(g) <> "" Then
                        critère.Enabled = False
                    Else
                        If champx(g) = "" Then
                            critère.Enabled = True
                        End If
                    End If
                    finselect.Enabled = False
                    sélectionner.Enabled = True
                    précédent.Enabled = True

                    suivant.Enabled = True
                    classement.Enabled = True

                    Me.Hide()

                    drz_showmodal(10, 0, 0)

                    If varquit = "O" Then
                        Exit Sub
                    End If

                    If intermed = "annul" Then
                        reponse = showmess(0, mess(29, 0), 64, mess(99, 0))
                        GoTo L0
                    End If
                End If
                ' finsel "O" is set by finselect before it calls prog2import, so this handler ends
                ' when finishing happened during the wait.
                If finsel = "O" Then
                    Exit Sub
                End If

                ' Browsing loop: while crit is "n", the prompt is reprinted after every wait in
                ' which précédent or suivant set display to "o". classement and critère set
                ' display to "n", which ends the loop.
                Do
                    If crit = "n" Then
                        If sele > 0 And champx(g) <> "" Then
                            drz_cls(101, 0)
                            Texte1.Text = ""
                            drz_print(101, 0, mess(374, 0) & Space(1) & sele & ", " & champ(sele), 0, 0)
                            drz_print(101, 0, mess(377, 0), 1, 0)
                            drz_print(101, 0, champx(g), 0, 0)
                            drz_print(101, 0, mess(388, 0), 0, 0)
                            If sele / 2 - Int(sele / 2) = 0 Then
                                drz_print(101, 0, mess(389, 0), 0, 0)
                                finselect.Enabled = True
                            Else
                                drz_print(101, 0, mess(390, 0), 0, 0)
                                finselect.Enabled = False
                            End If

                            sélectionner.Enabled = True
                            précédent.Enabled = True
                            suivant.Enabled = True
                            critère.Enabled = False
                            classement.Enabled = True

                        Else

                            drz_cls(101, 0)

                            Texte1.Text = ""
                            drz_print(101, 0, mess(374, 0) & Space(1) & sele & ", " & champ(sele), 0, 0)
                            drz_print(101, 0, mess(377, 0) & Space(1) & champx(g), 0, 0)
                            drz_print(101, 0, mess(388, 0), 0, 0)
                            drz_print(101, 0, mess(391, 0), 0, 0)

                            drz_print(101, 0, mess(392, 0), 0, 0)

                            sélectionner.Enabled = True
                            précédent.Enabled = True
                            suivant.Enabled = True
                            critère.Enabled = True
                            classement.Enabled = True
                            If sele / 2 - Int(sele / 2) = 0 Then
                                finselect.Enabled = True
                            Else
                                finselect.Enabled = False
                            End If
                        End If

                        drz_showmodal(10, 0, 0)
                        If varquit = "O" Then
                            Exit Sub
                        End If

                        If finsel = "O" Then
                            Exit Sub
                        End If
                        If intermed = "annul" Then
                            drz_cls(101, 0)
                            Texte1.Text = ""
                            drz_print(101, 0, mess(376, 0), 0, 0)
                            intermed = ""
                            sélectionner.Enabled = True
                            GoTo L0
                        End If
                        ' A wait that ended through classement or critère leaves display as "n"
                        ' and exits the loop.
                        If display <> "o" Then
                            Exit Do
                        End If
                    Else
                        Exit Do
                    End If
                Loop
                ' crit "o" means critère ran during the wait, so the user is asked whether another
                ' condition follows.
                If crit = "o" Then
                    drz_cls(101, 0)
                    Texte1.Text = ""
                    drz_print(101, 0, mess(393, 0), 0, 0)

                    sélectionner.Enabled = False
                    précédent.Enabled = False
                    suivant.Enabled = False

                    critère.Enabled = False
                    classement.Enabled = False

                    finselect.Enabled = False

                    Me.Hide()
                    drz_showmodal(10, 0, 0)

                    If varquit = "O" Then
                        Exit Sub
                    End If
                    If intermed = "annul" Then
                        reponse = showmess(0, mess(29, 0), 64, mess(99, 0))
                        GoTo L0
                    End If

                    ' The reply is read from Texte1 after commande1 has hidden the form. "O" in
                    ' any case returns to the status loop for another condition.
                    If UCase(Texte1.Text) = "O" Then
                        Continue Do
                    End If
                    ' Resetting critsel makes the next critère call replace requete(g) instead of
                    ' appending to it.
                    critsel = 0
                    crit = "n"
                End If

                Exit Do
            Loop

            progre = "o"
            drz_cls(101, 0)
            Texte1.Text = ""
            drz_print(101, 0, mess(374, 0) & Space(1) & sele & ", " & champ(sele), 0, 0)
            If requete(g) = "" Then
                drz_print(101, 0, mess(377, 0) & Space(1) & champx(g), 0, 0)
            Else
                drz_print(101, 0, mess(377, 0) & Space(1) & requete(g), 0, 0)
            End If
            ' Final summary: the even and odd cases enable the same buttons as the status prompt,
            ' but with classement disabled in both.
            If sele / 2 - Int(sele / 2) = 0 Then
                drz_print(101, 0, mess(381, 0) & Space(1) & sele & Space(1) & mess(394, 0), 0, 0)
                drz_print(101, 0, mess(384, 0), 0, 0)
                sélectionner.Enabled = True
                précédent.Enabled = True
                suivant.Enabled = True
                finselect.Enabled = True
                classement.Enabled = False
            Else
                drz_print(101, 0, mess(381, 0) & Space(1) & sele & Space(1) & mess(382, 0), 0, 0)
                If numfield(g, 1) = 0 Then drz_print(101, 0, mess(386, 0) & Space(1) & g, 0, 0)
                If numfield(g, 2) = 0 Then drz_print(101, 0, mess(387, 0) & Space(1) & g, 0, 0)
                critère.Enabled = False
                finselect.Enabled = False
                sélectionner.Enabled = True
                précédent.Enabled = True
                suivant.Enabled = True
                classement.Enabled = False
            End If

            drz_showmodal(10, 0, 0)
            If varquit = "O" Then
                Exit Sub
            End If
            ' A cancel here keeps "annul" in intermed, so the outer loop restarts at its top and
            ' shows the restart question.
            If intermed = "annul" Then
                drz_cls(101, 0)
                Texte1.Text = ""
                drz_print(101, 0, mess(376, 0), 0, 0)
                sélectionner.Enabled = True
            Else
                Exit Do
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Steps posit forward one field and redraws with displa2. At the last field, posit does not
    ''' move and mess(373) is printed on area 103.
    ''' </summary>
    Private Sub suivant_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles suivant.Click
        Me.Hide()
        ' Fields.Count - 1 is the last 0-based index. For example, with 4 fields, posit 3 is the
        ' last one.
        If posit = Adodc1.Recordset.Fields.Count - 1 Then
            drz_cls(103, 0)
            drz_cls(101, 0)
            drz_print(103, 0, mess(373, 0), 0, 0)
        Else
            posit = posit + 1
            drz_cls(103, 0)
            drz_cls(101, 0)
            displa2()
            If varquit = "O" Then
                vbcompat.frm_ausladen(10)
                Exit Sub
            End If
        End If
        ' display "o" makes sélectionner's browsing loop reprint its prompt for the new field.
        display = "o"
        Adodc1.Enabled = True
    End Sub

End Class
