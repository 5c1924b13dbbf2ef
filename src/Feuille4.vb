' Runs a database browsing form that works as a prompt-and-reply dialog. Each button handler hides
' the form, writes prompts into drawing area 41 with drz_print, shows this form again through
' drz_showmodal, and reads the reply from the shared intermed variable, which Commande1 fills with
' the typed text and Commande2 fills with "annul". All browsing state lives in shared variables
' rather than in the form: posit is the current column, g picks the slot in champ2, champ3 and
' requete, and numrecd is the record number. classement builds an "order by" query and reconnects.
' critère turns an operator number and one or two terms into a condition string that joins with "
' and " onto earlier ones. précédent and suivant move posit, and the donnee_ methods keep numrecd
' in step with record moves.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class Feuille4
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Passed to mig_frm_close instead of the FormClosing reason when testpfm("frm") is not 1.
	''' </summary>
	Friend Shared f4_unloadmode As Integer
	''' <summary>
	''' Set to True both at the end of mig_frm_load and again by the Load handler after it.
	''' </summary>
	Friend Shared f4_loaded As Boolean
	Friend Shared f4_vloaded As Boolean
	Friend Shared f4_loading As Boolean
	Friend Shared f4_closed As Boolean
	
	
	''' <summary>
	''' When spfm &gt; 0, mig_frm_load replaces this instance with a new multiline box and adds that
	''' one to Controls.
	''' </summary>
	Friend textbox1 As System.Windows.Forms.TextBox = New System.Windows.Forms.TextBox
	
	''' <summary>
	''' Reset to "n" at the start of every criterion entry in critère_Click.
	''' </summary>
	Private crit2 As String
	
	
	'-------------------------------------scrutation machine à états, feuille4
	
	Friend Sub setbitmap(ByRef dst0 As Short)
		' Disposes the shared go object and flags godisposed unless nogoobj reports True. It then
		' gives Image1, Image2 or Image3 (dst0 = 1, 2 or 3) a new blank bitmap of that control's
		' current size. Any other dst0 still disposes go but changes no image.
		If nogoobj() = True Then
		Else
			go.Dispose()
			godisposed = True
		End If
		Dim a, b, c, d, e, f As Short
		Select Case dst0
			Case 1
				' CShort raises an overflow error for a size above 32767, and there is no handler
				' in this method.
				a = CShort(Image1.Width)
				b = CShort(Image1.Height)
				Image1.Image = New System.Drawing.Bitmap(a, b)
			Case 2
				c = CShort(Image2.Width)
				d = CShort(Image2.Height)
				Image2.Image = New System.Drawing.Bitmap(c, d)
			Case 3
				e = CShort(Image3.Width)
				f = CShort(Image3.Height)
				Image3.Image = New System.Drawing.Bitmap(e, f)
		End Select
	End Sub
	
	Friend Sub shaptext()
		' Places the box at fixed pixel coordinates, unlike shapadodc, which passes its values
		' through wxi.
		textbox1.Left = 2
		textbox1.Top = 248
		textbox1.Height = 49
		textbox1.Width = 249
		textbox1.Visible = True
		' FromWin32 reads the integer in Win32 COLORREF order, so the low byte is the red
		' component.
		textbox1.BackColor = System.Drawing.ColorTranslator.FromWin32(&H1E69D2)
	End Sub
	
	Friend Sub compatenable(ByVal vf As Short)
		Dim a As String
		Dim t1 As String
		a = "data"
		' Nothing changes when testpfm("data") is 0. vf arrives as a Short and Option Strict Off
		' turns it into Boolean, so callers passing 0 disable and callers passing -1 enable.
		If testpfm(a) = 0 Then Exit Sub
		' t1 is fixed here, so the Adodc1 branch is the one that runs.
		t1 = "ado"
		Select Case t1
			Case "dao"
				textbox1.Enabled = vf
			Case "ado"
				Adodc1.Enabled = vf
		End Select
	End Sub
	
	Friend Sub compatselectcpn()
		
		Dim t1 As String
		Dim a As String
		Dim b As Boolean
		a = "data"
		' Without the data platform, both data controls and the primary-key button are hidden or
		' disabled, so none of the record-move handlers can fire.
		If testpfm(a) = 0 Then
			Adodc1.Visible = False
			Adodc1.Enabled = False
			textbox1.Visible = False
			textbox1.Enabled = False
			cleprim.Enabled = False
			Exit Sub
		End If
		t1 = "ado"
		Select Case t1
			Case "dao"
				textbox1.Visible = True
				Adodc1.Visible = False
				Adodc1.Enabled = False
				shaptext()
			' Shows and enables Adodc1 and cleprim, then positions Adodc1 with shapadodc; textbox1
			' stays hidden.
			Case "ado"
				b = True
				textbox1.Visible = False
				Adodc1.Visible = True
				Adodc1.Enabled = True
				
				cleprim.Enabled = True
				shapadodc()
		End Select
	End Sub
	
	Friend Sub dataaccess()
		
		Dim a As String
		Dim b As Boolean
		a = "data"
		' The read-only lock is applied only when testpfm("data") is nonzero; otherwise the lock
		' type is left as it was.
		If testpfm(a) = 0 Then Exit Sub
		b = True
		Adodc1.LockType = ADODB.LockTypeEnum.adLockReadOnly
		
	End Sub
	
	Friend Sub donnee_movecomplete() '
		'-------------------------
		If sele < 0 Then Exit Sub
		'affichage de la position dans le fichier
		Dim msg As String
		' The status line always ends with message 365 followed by the current numrecd, five
		' spaces after the field part.
		msg = mess(365, 0) & numrecd
		
		Texte1.Text = ""
		' Defaults to the first field's name so the by-name lookups innamef and invaluf below have
		' a field to read.
		If champd = "" Then champd = inname(0)
		' ifeof returning 0 means a record is available to show; any other value replaces the
		' whole line with message 366.
		Select Case ifeof()
			Case 0
				' UCase makes the test accept "o" or "O". In selection-end mode the field comes
				' from numfield by position rather than by champd.
				If UCase(finsel) = "O" Then
					' numfield holds a 1-based column, so 1 is subtracted for the 0-based inname
					' and invalue; a stored 3 reads inname(2) and invalue(2).
					Texte1.Text = inname(CShort(numfield(numcorb, 2) - 1)) & q & invalue(CShort(numfield(numcorb, 2) - 1)) & Space(5) & msg
				Else
					Texte1.Text = innamef(champd) & q & invaluf(champd) & Space(5) & msg
				End If
			Case Else
				Texte1.Text = mess(366, 0)
		End Select
		
	End Sub
	
	''' <summary>
	''' Keeps numrecd, the 1-based record number, in step with rs, which the caller moves. Reason
	''' 12 resets it to 1, 14 steps back, 13 steps forward, 15 jumps to incount() and 8 sets 0.
	''' Steps are clamped to 1..incount().
	''' </summary>
	Friend Sub donnee_willmove(ByVal reason As Short, ByVal save As Short)
		' es and et keep their values between calls. es counts reason-14 moves, and a reason-12
		' call that finds es exactly 1 only clears es and leaves numrecd alone. For example, one
		' step back (es = 1) followed by reason 12 keeps numrecd, and the next reason 12 sets it
		' to 1.
		Static es As Integer
		Static et As Integer
		' Any error goes to errorplus, then resumes at the label just before End Sub, so numrecd
		' keeps whatever it held when the error happened.
		On Error GoTo errwillmove
		Dim counter As Integer
		counter = incount()
		Select Case reason
			Case 12
				If es = 1 Then
					es = 0
					Exit Sub
				End If
				numrecd = 1
			Case 14
				es = es + 1
				If numrecd > 1 Then
					numrecd = numrecd - 1
				Else
					numrecd = numrecd
				End If
			Case 13
				et = et + 1
				' Example with 10 records: numrecd 9 becomes 10, and a further reason 13 leaves it
				' at 10.
				If numrecd < counter Then
					numrecd = numrecd + 1
				Else
					numrecd = counter
				End If
			Case 15
				numrecd = counter
			Case 8
				numrecd = 0
		End Select
		Exit Sub
errwillmove: 
		errorplus()
55600:  Resume 55700
55700: 
	End Sub
	
	Private Sub classement_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles classement.Click
		Dim table_Renamed As String
		Dim e As String
		Dim n As Short
		Dim fichier As String
		
		On Error GoTo err6020
		'ordre croissant d'un champ de la base de données
6020:  Me.Hide()
		display = "n"
		' ReDim without Preserve discards every earlier entry of champ3 and allows indexes 0 to
		' 15; a g above 15 raises an error that goes to err6020.
		ReDim champ3(15)
6022:  sélectionner.Enabled = False
		précédent.Enabled = False
		suivant.Enabled = False
6024:  critère.Enabled = False
		classement.Enabled = False
		finselect.Enabled = False
6030:  champ3(g) = inname(posit)
6040:  fichier = "select * from " & table & " order by " & champ3(g)
6050:  drz_cls((41), 0)
6060:  drz_print((41), 0, mess(354, 0), 0, 0)
6065:  drz_print((41), 0, fichier, 0, 0)
6070:  drz_print((41), 0, mess(355, 0), 0, 0)
6080:  drz_print((41), 0, mess(356, 0), 0, 0)
		' Disables Adodc1 while the form waits for typed replies.
		compatenable(0)
		Texte1.Enabled = True
6090:  Texte1.Text = ""
		Me.Hide()
		' Opens this form modally; the reply arrives in intermed through Commande1 or Commande2.
		drz_showmodal((4), 0, 0)
		' A quit flag set during the prompt abandons the sort at sortie.
		If varquit = "O" Or varqitx = "o" Then GoTo sortie
6100:  modif = UCase(intermed)
6110:  If modif = "O" Then
6120: 
			' Reached when the user answered "o" or "O": the next reply is taken as the record
			' source, or "annul" clears modif so the built order-by query is used instead.
			drz_cls((41), 0)
			Texte1.Text = ""
			drz_print((41), 0, mess(357, 0), 0, 0)
6125:  drz_print((41), 0, mess(358, 0) & Space(1) & table & Space(1) & mess(359, 0), 0, 0)
6130:  drz_showmodal((4), 0, 0)
			If varquit = "O" Or varqitx = "o" Then GoTo sortie
6140:  If intermed = "annul" Then modif = "" Else table_Renamed = intermed
6150: 
		End If
6160:  dbclose()
6165:  typconect()
6170:  dbNAME(CurDir())
6172:  If typ = 1 Or typ = 8 Then dbNAME(Feuille6.Dialogue1Open.FileName)
6173:  If typ = 12 Then
6174: 
			' Connection type 12 asks for a data source name; "annul" keeps the previous dsn.
			drz_cls((41), 0)
			Texte1.Text = ""
			drz_print((41), 0, mess(360, 0), 0, 0)
6175:  drz_showmodal((4), 0, 0)
			If varquit = "O" Or varqitx = "o" Then GoTo sortie
6176:  If intermed <> "annul" Then dsn = intermed
6177:  dbNAME(dsn)
6178: 
		End If
6179:  If modif <> "O" Then recordsrc((fichier), "", "")
6180:  If modif = "O" Then recordsrc((table_Renamed), "", "")
6190:  dbrefresh()
6195:  If sele > 0 Then
6200: 
			' When a selection is active (sele > 0), the user is asked for a value for raz;
			' otherwise debsel is set to "o".
			drz_cls((41), 0)
			drz_print((41), 0, mess(362, 0), 0, 0)
6210:  drz_showmodal((4), 0, 0)
			If varquit = "O" Or varqitx = "o" Then GoTo sortie
6220:  If intermed <> "annul" Then raz = intermed
6225: 
		Else
6230:  debsel = "o"
6235: 
			Texte1.Text = ""
6240: 
		End If
6250:  sélectionner.Enabled = True
		' Reached only when no quit flag interrupted the prompts; displa then redraws the current
		' column.
		précédent.Enabled = True
		suivant.Enabled = True
6260:  critère.Enabled = True
		classement.Enabled = True
		finselect.Enabled = True
6265:  displa()
		Exit Sub
		If Erl() > 6180 Then
		Else
			GoTo reprise
		End If
' Shows message 361 and resumes at the step that clears area 41 and prints the query again, so an
' error in reconnecting restarts the prompts with the same query text.
err6020: 
6280:  e = mess(361, 0)
6185:  n = showmess(0, e, 48, mess(98, 0))
6186:  Resume 6050
reprise: 
		Resume Next
sortie: 
		Exit Sub
	End Sub
	
	Private Sub Commande1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande1.Click
		' An empty box returns intermin rather than an empty string. The prompt loops in
		' critère_Click test for the literal reply "vide", so an empty entry only reaches them as
		' "vide" if intermin holds that value.
		If Texte1.Text = "" Then
			intermed = intermin
		Else
			intermed = Texte1.Text
		End If
		Me.Hide()
		globalresult = 1
	End Sub
	
	Private Sub Commande2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande2.Click
		' "annul" is the sentinel every prompt in this form checks after drz_showmodal.
		intermed = "annul"
		Me.Hide()
		globalresult = 1
	End Sub
	
	Private Sub Commande3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande3.Click
		' varquit = "O" makes the next quit test after drz_showmodal jump to sortie. It is also
		' what lets FormClosing stop cancelling the close.
		varquit = "O"
		Me.Hide()
		' The database is closed only when numrecip is nonzero.
		If numrecip <> 0 Then dbclose()
		repet = repet + 1
		globalresult = 1
	End Sub
	
	Private Sub critère_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles critère.Click
		Dim rep As Short
		Dim test As String
		Dim testint As Short
		Dim datform As String
		Dim msg As String
		Dim msg2 As String
		
		datform = "" 'format de date nécessaire à l'application du logiciel (option par défaut ds windows)
		msg2 = "" 'message s'il y a mixage des formats de date
		test = ""
		
		Me.Hide()
		display = "n"
		' critsel counts criteria; when it is 1 the condition replaces requete(g), and from 2
		' onward it is appended with " and ".
		critsel = critsel + 1
		crit = "o"
		crit2 = "n"
		datform = ""
		msg2 = ""
		test = ""
		champ2(g) = inname(posit)
		
		' Each click adds ", " and the field name; an empty champx(g) followed by the field price
		' gives ", price".
		champx(g) = champx(g) & ", " & champ2(g)
6013: 
		' GoTo 6013 re-enters this loop to ask for the operator again. A "vide" reply, a number
		' outside 1 to 8, and a cancel (message 29, then Loop) all come back here. Only a quit
		' flag or completed terms leave it.
		Do
			test = ""
			drz_cls((41), 0)
6015:  If langue = "F" Then
				drz_cls((41), 0)
				Texte1.Text = ""
6019:  drz_print((41), 0, "sélection :" & Space(1) & champ(sele), 0, 0)
6020:  drz_print((41), 0, "critère :" & Space(1) & champ2(g), 0, 0)
6021:  drz_print((41), 0, "entrez un opérateur d'après le numéro correspondant dans la zone ci-dessous", 0, 0)
				'----------------------------------------------------------------------
6022:  drz_print((41), 0, "égal : 1 ; supérieur : 2 ; inférieur : 3 ; supérieur ou égal : 4 ; inférieur ou égal : 5", 0, 0)
6023:  drz_print((41), 0, "différent : 6 ; entre : 7 ; pas entre : 8", 0, 0)
6024: 
			Else
				drz_cls((41), 0)
6032:  Texte1.Text = ""
6033:  drz_print((41), 0, "selection :" & Space(1) & champ(sele), 0, 0)
6034:  drz_print((41), 0, "criterium :" & Space(1) & champ2(g), 0, 0)
6035:  drz_print((41), 0, "enter an operator by selecting the matching number in the area beneath", 0, 0)
				'----------------------------------------------------------------------
6036:  drz_print((41), 0, "equal to : 1 ; superior : 2 ; inferior : 3 ; superior or equal : 4 ; inferior or equal : 5", 0, 0)
6037:  drz_print((41), 0, "different : 6 ; between : 7 ; not between : 8", 0, 0)
6038: 
			End If
			' The buttons stay disabled through every re-prompt and come back on only at the end
			' of the method.
			sélectionner.Enabled = False
			précédent.Enabled = False
			suivant.Enabled = False
			critère.Enabled = False
			classement.Enabled = False
			finselect.Enabled = False
			drz_showmodal((4), 0, 0)
			If varquit = "O" Or varqitx = "o" Then GoTo sortie
			If intermed = "annul" Then
6040:  rep = showmess(0, mess(29, 0), 64, mess(99, 0))
			Else
6045:  If intermed = "vide" Then GoTo 6013
				' chekinteger accepts whole numbers from 1 to 8. "7" gives testint 7 and the
				' two-term path, while "9" prints message 278 and asks again.
				If chekinteger(intermed, 1, 8) = "ok" Then
6047:  testint = CShort(intermed)
				Else
6048:  drz_cls((41), 0)
					drz_print((41), 0, mess(278, 0), 0, 0)
					GoTo 6013
6049: 
				End If
				drz_cls((41), 0)
6053: 
				If langue = "F" Then
6056:  Texte1.Text = ""
					drz_print((41), 0, "sélection :" & Space(1) & champ(sele), 0, 0)
					drz_print((41), 0, "critère :" & Space(1) & champ2(g), 0, 0)
					'----------------------------------------------------------------------------------
				Else
6059:  Texte1.Text = ""
					drz_print((41), 0, "selection :" & Space(1) & champ(sele), 0, 0)
					drz_print((41), 0, "criterium :" & Space(1) & champ2(g), 0, 0)
					'--------------------------------------------------------------------------------
				End If
				' Formats one fixed OLE date serial with the current settings and compares it with
				' day-first, month-first and year-first spellings of the same date to set datfor
				' to "fr", "us" or "ansi".
				If VB6.Format(System.DateTime.FromOADate(33000)) = "07-05-1990" _
					Or System.DateTime.FromOADate(33000) = "07/05/1990" _
					Or System.DateTime.FromOADate(33000) = "7-5-1990" _
					Or System.DateTime.FromOADate(33000) = "7/5/1990" Then
					datfor = "fr"
				End If 'traitement date si option jour/mois en France
				If VB6.Format(System.DateTime.FromOADate(33000)) = "05-07-1990" _
					Or System.DateTime.FromOADate(33000) = "05/07/1990" _
					Or System.DateTime.FromOADate(33000) = "5-7-1990" _
					Or System.DateTime.FromOADate(33000) = "5/7/1990" Then
					datfor = "us"
				End If 'traitement date si option mois/jour aux USA
				If VB6.Format(System.DateTime.FromOADate(33000)) = "1990-05-07" _
					Or System.DateTime.FromOADate(33000) = "1990/05/07" _
					Or System.DateTime.FromOADate(33000) = "1990-5-7" _
					Or System.DateTime.FromOADate(33000) = "1990/5/7" Then
					datfor = "ansi"
				End If 'traitement date si option année/mois/jour ANSI
				' datform is only the pattern shown to the user in the prompts; it does not change
				' how IsDate or CDate parse the reply.
				If datfor = "fr" Then datform = "jj-mm -aaaa"
				If datfor = "us" Then datform = "mm-jj-aaaa"
				If datfor = "ansi" Then datform = "aaaa-mm-jj"
				' No known ordering matched, so the prompt shows message 363. A date entered later
				' then also triggers message 364.
				If datfor <> "fr" And datfor <> "us" And datfor <> "ansi" Then
					datform = mess(363, 0) 'date format to be considered is other
					datfor = "autre"
				End If 'en cas de format de date différent de ceux qui sont connus
				
				' Operators 1 to 6 take one term; 7 (between) and 8 (not between) take two.
				If Not (testint = 7 Or testint = 8) Then
6057: 
					' A date reply sets test to "o", stores term2 through CDate, and skips the
					' plain assignment after the loop. "vide" or a non-numeric reply shows message
					' 274 and asks again. A numeric reply leaves the loop and is kept as typed
					' text, so "12.5" becomes term2 = "12.5".
					Do
						If langue = "F" Then
							
							'----------------------------------------------------------------------------------
							drz_print((41), 0, "entrez un terme de requête sans opérateur de comparaison", 0, 0)
							drz_print((41), 0, "(si c'est une date, entrez la sous la forme :" & Space(2) & datform, 0, 0)
							drz_print((41), 0, "vous devez vous conformez à la configuration de Windows ", 0, 0)
							drz_print((41), 0, "et éventuellement aux options par défaut du logiciel de gestion de la base de donnée", 0, 0)
							drz_print((41), 0, "si nécessaire modifiez la configuration dans Windows.)", 0, 0)
						Else
							'----------------------------------------------------------------------------------
							drz_print((41), 0, "enter a term for your request without comparison operator", 0, 0)
							drz_print((41), 0, "(if it is a date, enter it under the format :" & Space(2) & datform, 0, 0)
							drz_print((41), 0, "you must be in accordance with Windows parameters ", 0, 0)
							drz_print((41), 0, "and eventually with the default options of the data management software", 0, 0)
							drz_print((41), 0, "if necessary modify Windows parameters.)", 0, 0)
							
						End If
						drz_showmodal((4), 0, 0)
						If varquit = "O" Or varqitx = "o" Then GoTo sortie
						' Cancelling a term goes back to the operator prompt, not back to the
						' previous term.
						If intermed = "annul" Then
6068:  rep = showmess(0, mess(29, 0), 64, mess(99, 0))
							GoTo 6013
						End If
6069:  If IsDate(intermed) Then
6070:  If datfor <> "fr" And datfor <> "us" And datfor <> "ansi" Then
6075:  msg = mess(364, 0)
								rep = showmess(0, msg, 64, mess(37, 0))
								
							End If
							test = "o"
							term2 = CDate(intermed)
6080:  GoTo 6086
						ElseIf intermed = "vide" Or Not IsNumeric(intermed) Then 
6083:  drz_cls((41), 0)
6085: 
							msg = mess(274, 0)
							rep = showmess(0, msg, 48, "message")
							
						Else
							Exit Do
						End If
					Loop 
					term2 = intermed
6086: 
				Else
6087: 
					' Collects the lower bound into term2a with the same rules as the single term;
					' a date jumps straight to the second-term loop.
					Do
						drz_cls((41), 0)
6089: 
						If langue = "F" Then
6090:  Texte1.Text = ""
6092:  drz_print((41), 0, "sélection :" & Space(1) & champ(sele), 0, 0)
6094:  drz_print((41), 0, "critère :" & Space(1) & champ2(g), 0, 0)
							'-----------------------------------------------------------------------------
6096:  drz_print((41), 0, "entrez un 1er terme de requête sans opérateur de comparaison", 0, 0)
6098:  drz_print((41), 0, "(si c'est une date, entrez la sous la forme" & Space(2) & datform, 0, 0)
							'-----------------------------------------------------------------------------
6100:  drz_print((41), 0, "vous devez vous conformez à la configuration de window's ", 0, 0)
6102:  drz_print((41), 0, "et éventuellement aux options par défaut du logiciel de gestion de la base de donnée", 0, 0)
6104:  drz_print((41), 0, "si nécessaire modifiez la configuration dans windows)", 0, 0)
6106: 
						Else
6110:  Texte1.Text = ""
6112:  drz_print((41), 0, "selection :" & Space(1) & champ(sele), 0, 0)
6114:  drz_print((41), 0, "criterium :" & Space(1) & champ2(g), 0, 0)
							'-----------------------------------------------------------------------------
6116:  drz_print((41), 0, "enter a first term for your request without comparison operator", 0, 0)
6118:  drz_print((41), 0, "(if it is a date, enter it under the format" & Space(2) & datform, 0, 0)
							'-----------------------------------------------------------------------------
6120:  drz_print((41), 0, "you must be in accordance with Windows parameters ", 0, 0)
6122:  drz_print((41), 0, "and eventually with the default options of the data management software", 0, 0)
6124:  drz_print((41), 0, "if necessary modify Windows parameters.)", 0, 0)
6126: 
						End If
6128:  drz_showmodal((4), 0, 0)
6130:  If varquit = "O" Or varqitx = "o" Then GoTo sortie
6132:  If intermed = "annul" Then
6134:  rep = showmess(0, mess(29, 0), 64, mess(99, 0))
6136:  GoTo 6013
6138: 
						End If
6140:  If IsDate(intermed) Then
6142:  If datfor = "autre" Then
6144:  msg = mess(364, 0)
6146:  rep = showmess(0, msg, 64, mess(37, 0))
6148: 
							End If
6150:  test = "o"
6152:  term2a = CDate(intermed)
6154:  GoTo 6174
6156: 
						ElseIf intermed = "vide" Or Not IsNumeric(intermed) Then 
6158:  drz_cls((41), 0)
6160:  msg = mess(274, 0)
6162:  rep = showmess(0, msg, 48, "message")
6164: 
						Else
6166:  Exit Do
6168: 
						End If
6170: 
					Loop 
6172:  term2a = intermed
6174: 
6176: 
6178: 
					' Collects the upper bound into term2b. test is shared by both terms, so a
					' date in either one wraps both bounds in # delimiters.
					Do
6180:  drz_cls((41), 0)
6182: 
						If langue = "F" Then
6186:  Texte1.Text = ""
6188:  drz_print((41), 0, "sélection :" & Space(1) & champ(sele), 0, 0)
6190:  drz_print((41), 0, "critère :" & Space(1) & champ2(g), 0, 0)
							'-----------------------------------------------------------
6196:  drz_print((41), 0, "entrez un 2 ème terme de requête sans opérateur de comparaison", 0, 0)
6198:  drz_print((41), 0, "(si c'est une date, entrez la sous la forme :" & Space(2) & datform & " )", 0, 0)
							
						Else
6200:  Texte1.Text = ""
6202:  drz_print((41), 0, "selection :" & Space(1) & champ(sele), 0, 0)
6204:  drz_print((41), 0, "criterium :" & Space(1) & champ2(g), 0, 0)
							'---------------------------------------------------------------------------
6206:  drz_print((41), 0, "enter a second term for your request without comparison operator", 0, 0)
6208:  drz_print((41), 0, "if it is a date, enter it under the format :" & Space(2) & datform & " )", 0, 0)
							
						End If
6210: 
						drz_showmodal((4), 0, 0)
						If varquit = "O" Or varqitx = "o" Then GoTo sortie
						If intermed = "annul" Then
6216:  rep = showmess(0, mess(29, 0), 64, mess(99, 0))
							GoTo 6013
						End If
6220:  If IsDate(intermed) Then
							test = "o"
							term2b = CDate(intermed)
6224:  GoTo 6230
						ElseIf intermed = "vide" Or Not IsNumeric(intermed) Then 
6226:  drz_cls((41), 0)
6228:  msg = mess(274, 0)
							rep = showmess(0, msg, 48, "message")
							
						Else
							Exit Do
						End If
					Loop 
					term2b = intermed
6230: 
				End If
				' Leaves the operator loop once all terms are collected.
				Exit Do
			End If
		Loop
6234:  If critsel = 1 Then
			' Without dates the terms go in as typed. For field qte, operator 4 and term 10 this
			' gives "qte>=10"; operator 7 with 5 and 9 gives "qte between 5 and 9".
			If test <> "o" Then
				Select Case testint
					Case 1
						requete(g) = champ2(g) & "=" & term2
					Case 2
						requete(g) = champ2(g) & ">" & term2
					Case 3
						requete(g) = champ2(g) & "<" & term2
					Case 4
						requete(g) = champ2(g) & ">=" & term2
					Case 5
						requete(g) = champ2(g) & "<=" & term2
					Case 6
						requete(g) = champ2(g) & "<>" & term2
					Case 7
						requete(g) = champ2(g) & Space(1) & "between" & Space(1) & term2a & Space(1) & "and" & Space(1) & term2b
					Case 8
						requete(g) = champ2(g) & Space(1) & "not between" & Space(1) & term2a & Space(1) & "and" & Space(1) & term2b
				End Select
			Else
				' Date terms are wrapped in # delimiters; operator 1 gives field=#date#.
				Select Case testint
					Case 1
						requete(g) = champ2(g) & "=" & "#" & term2 & "#"
					Case 2
						requete(g) = champ2(g) & ">" & "#" & term2 & "#"
					Case 3
						requete(g) = champ2(g) & "<" & "#" & term2 & "#"
					Case 4
						requete(g) = champ2(g) & ">=" & "#" & term2 & "#"
					Case 5
						requete(g) = champ2(g) & "<=" & "#" & term2 & "#"
					Case 6
						requete(g) = champ2(g) & "<>" & "#" & term2 & "#"
					Case 7
						requete(g) = champ2(g) & Space(1) & "between" & Space(1) & "#" & term2a & "#" & Space(1) & "and" & Space(1) & "#" & term2b & "#"
					Case 8
						requete(g) = champ2(g) & Space(1) & "not between" & Space(1) & "#" & term2a & "#" & Space(1) & "and" & Space(1) & "#" & term2b & "#"
				End Select
			End If
		Else
			' Later criteria extend the same string: "qte>=10" followed by operator 6 on prix with
			' 3 becomes "qte>=10 and prix<>3".
			If test <> "o" Then
				Select Case testint
					Case 1
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & "=" & term2
					Case 2
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & ">" & term2
					Case 3
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & "<" & term2
					Case 4
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & ">=" & term2
					Case 5
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & "<=" & term2
					Case 6
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & "<>" & term2
					Case 7
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & Space(1) & "between" & Space(1) & term2a & Space(1) & "and" & Space(1) & term2b
					Case 8
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & Space(1) & "not between" & Space(1) & term2a & Space(1) & "and" & Space(1) & term2b
				End Select
			Else
				Select Case testint
					Case 1
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & "=" & "#" & term2 & "#"
					Case 2
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & ">" & "#" & term2 & "#"
					Case 3
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & "<" & "#" & term2 & "#"
					Case 4
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & ">=" & "#" & term2 & "#"
					Case 5
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & "<=" & "#" & term2 & "#"
					Case 6
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & "<>" & "#" & term2 & "#"
					Case 7
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & Space(1) & "between" & Space(1) & "#" & term2a & "#" & Space(1) & "and" & Space(1) & "#" & term2b & "#"
					Case 8
						requete(g) = requete(g) & Space(1) & "and" & Space(1) & champ2(g) & Space(1) & "not between" & Space(1) & "#" & term2a & "#" & Space(1) & "and" & Space(1) & "#" & term2b & "#"
				End Select
			End If
		End If
6398:  sélectionner.Enabled = True
		' After the buttons come back, request receives a copy of the finished requete(g).
		précédent.Enabled = True
		suivant.Enabled = True
		critère.Enabled = True
		classement.Enabled = True
		finselect.Enabled = True
6400:  request = requete(g)
		Exit Sub
		
sortie: 
		Exit Sub
	End Sub
	
	Private Sub finselect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles finselect.Click
		' The selection-end work is done by clic_finselect; this handler only sets globalresult
		' first.
		globalresult = 1
		clic_finselect()
	End Sub
	
	
	
	Friend Sub mig_frm_load()
		' goflod reporting "loaded" makes repeat calls do nothing, so the Load handler cannot
		' build the form twice.
		If goflod(4, 0) = "loaded" Then Exit Sub
		inifdim(4)
		resetdpjarp(4)
		preload(Me, 4)
		
		If spfm > 0 Then
			textbox1 = New System.Windows.Forms.TextBox
			textbox1.Multiline = True
			Controls.Add(textbox1)
		End If
		' Enter triggers Commande1 and Escape triggers Commande2, so every prompt can be answered
		' or cancelled from the keyboard.
		AcceptButton = Commande1
		CancelButton = Commande2
		Me.Text = mess(929, 0) & kaption
		dimensions(Me, 0)
		bkcolor(Me)
		' Only langue = "F" gives French captions; any other value gives English ones.
		If langue = "F" Then
			Me.Text = Me.Text & " : accès aux bases de données"
			Commande2.Text = "annuler"
			Commande3.Text = "fermer"
			finselect.Text = "fin sél."
			sélectionner.Text = "sélect"
			classement.Text = "classt"
			suivant.Text = "suivant"
			précédent.Text = "précédent"
			critère.Text = "critère"
		Else
			Me.Text = Me.Text & " : data bases access"
			Commande2.Text = "cancel"
			Commande3.Text = "close"
			finselect.Text = "end sel."
			sélectionner.Text = "select"
			classement.Text = "sort"
			suivant.Text = "next"
			précédent.Text = "previous"
			critère.Text = "criteria"
		End If
		
		' Each drawing area gets its bitmap once: the first shares the form's slot 0, the others have
		' slots 2 and 3, which resetdpjarp clears when the form loads again.
		drz_autoredraw((41), 0, True)
		drz_autoredraw((42), 2, True)
		drz_autoredraw((43), 3, True)
		' The job draws in them before the form first shows.
		f4_loaded = True
		' KeyPreview lets the form receive key events before the focused control does.
		Me.KeyPreview = True
		' crit starts at "n" and critère_Click sets it to "o".
		crit = "n"
		
	End Sub
	
	Private Sub Feuille4_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Calls mig_frm_load before frm_undispose.
		mig_frm_load()
		f4_loaded = True
		frm_undispose(4, 0)
	End Sub
	
	Private Sub Feuille4_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		Dim vb6reason As String
		
		' testpfm("frm") = 1 uses the real WinForms close reason; otherwise the value stored in
		' f4_unloadmode is used.
		If testpfm("frm") = 1 Then
			vb6reason = mig_frm_close(UnloadMode, 4)
		Else
			vb6reason = mig_frm_close(f4_unloadmode, 4)
		End If
		
		' frm_unload result 1 requests a real close, 6 hands the form to proxdye, and 99 either
		' shows the form modally again (spfm = 0) or cancels the close.
		Select Case frm_unload(vb6reason)
			Case 0
			Case 1
				varquit = "O"
			Case 6 'proxdye
				proxdye(Me)
			Case 99
				If spfm = 0 Then
					Me.Hide()
					drz_showmodal((4), 0, 0)
				Else
					Cancel = True
					eventArgs.Cancel = Cancel
				End If
		End Select
		
		' Every close is cancelled unless varquit is "O" by now. A result of 0 with varquit still
		' "n" keeps the form open.
		If varquit = "O" Then 
		Else
			Cancel = True
			eventArgs.Cancel = Cancel
		End If
	End Sub
	
	Private Sub précédent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles précédent.Click
		Me.Hide()
		' posit is 0-based, so column 0 cannot move left and message 372 goes to area 43 instead.
		If posit = 0 Then
			drz_cls((43), 0)
			drz_cls((41), 0)
			drz_print((43), 0, mess(372, 0), 0, 0)
		Else
			posit = posit - 1
			drz_cls((43), 0)
			drz_cls((41), 0)
			displa()
		End If
		display = "o"
		' -1 re-enables Adodc1, which classement disables during its prompts.
		compatenable(-1)
		globalresult = 1
	End Sub
	
	Private Sub sélectionner_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sélectionner.Click
		globalresult = 1
		clic_selection()
		
	End Sub
	
	Private Sub suivant_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles suivant.Click
		Me.Hide()
		Dim lastcol As Integer
		lastcol = incolcount()
		' incolcount is a count, so with 5 columns the last posit is 4; a click there prints
		' message 373 and leaves posit alone.
		If posit = lastcol - 1 Then
			drz_cls((43), 0)
			drz_cls((41), 0)
			drz_print((43), 0, mess(373, 0), 0, 0)
		Else
			posit = posit + 1
			drz_cls((43), 0)
			drz_cls((41), 0)
			displa()
		End If
		display = "o"
		compatenable(-1)
		globalresult = 1
	End Sub
	
	
	'-----------------------------------------------------------------scrutation cliquer
	
	Friend Sub donnee_reposition() 'affichage de la position courante dans le fichier
		' Does nothing when sele < 0; otherwise it clears Texte1.
		If sele < 0 Then Exit Sub
		Dim msg As String
		Dim test As Short
		msg = mess(365, 0) & numrecd
		
		
		Texte1.Text = ""
		If test <> 0 Then
			Texte1.Text = mess(366, 0) 'et non on ne peut se repositionner
		Else
			If finsel = "o" Then
			Else
			End If
		End If
	End Sub
	
	''' <summary>
	''' Same counter rules as donnee_willmove but with action codes 1 (first), 2 (back), 3
	''' (forward), 4 (last) and 8 (zero), no static state and no error handler. With zero records,
	''' action 3 keeps numrecd at 0.
	''' </summary>
	Friend Sub donnee_validate(ByRef action As Short, ByRef save As Short)
		Dim counter As Integer
		counter = incount()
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
				If numrecd < counter Then
					numrecd = numrecd + 1
				Else
					numrecd = counter
				End If
			Case 4
				numrecd = counter
			Case 8
				numrecd = 0
		End Select
		
	End Sub
	
	Private Sub Adodc1_MoveComplete(ByVal adReason As ADODB.EventReasonEnum, ByVal pError As ADODB.Error, ByRef adStatus As ADODB.EventStatusEnum, ByVal pRecordset As ADODB.Recordset) Handles Adodc1.MoveComplete
		' Any error in this handler resumes at certif and exits.
		On Error GoTo err1
certif: 
		Exit Sub
err1: 
		Resume certif
	End Sub
	
	Private Sub Adodc1_WillMove(ByVal adReason As ADODB.EventReasonEnum, ByRef adStatus As ADODB.EventStatusEnum, ByVal pRecordset As ADODB.Recordset) Handles Adodc1.WillMove
		On Error GoTo err1
		Dim sel As Short
		sel = 0
certif: 
		Exit Sub
err1: 
		Resume certif
	End Sub
	
	Private Sub cleprim_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cleprim.Click
		
		Dim reponse As Short
		
		' Takes the name and index of the current column; a posit outside the field range raises
		' an error, and there is no handler here.
		champ5 = Adodc1.Recordset.Fields(posit).Name
		k1 = posit
		' Numeric, date and text ADO types register champ5 with mfind as a primary key of the
		' matching kind and show message 833. Any other type, such as adBoolean or adBinary, shows
		' message 831 and registers nothing.
		Select Case Adodc1.Recordset.Fields(posit).Type
			Case ADODB.DataTypeEnum.adSmallInt, ADODB.DataTypeEnum.adInteger, ADODB.DataTypeEnum.adSingle, ADODB.DataTypeEnum.adDouble, ADODB.DataTypeEnum.adCurrency, ADODB.DataTypeEnum.adError, ADODB.DataTypeEnum.adVariant, ADODB.DataTypeEnum.adDecimal, ADODB.DataTypeEnum.adTinyInt, ADODB.DataTypeEnum.adUnsignedTinyInt, ADODB.DataTypeEnum.adUnsignedSmallInt, ADODB.DataTypeEnum.adUnsignedInt, ADODB.DataTypeEnum.adBigInt, ADODB.DataTypeEnum.adUnsignedBigInt, ADODB.DataTypeEnum.adNumeric 'vbDouble, dbBigInt, dbNumeric, dbCurrency, dbFloat
				mfind.PrimaryKey(champ5, multifind.mfFieldType.mfNumeric)
				reponse = showmess(0, mess(833, 0), 64, mess(37, 0))
			Case ADODB.DataTypeEnum.adDate, ADODB.DataTypeEnum.adDBDate, ADODB.DataTypeEnum.adDBTime, ADODB.DataTypeEnum.adDBTimeStamp 'vbDate, dbDate, dbTime, dbTimeStamp
				mfind.PrimaryKey(champ5, multifind.mfFieldType.mfDate)
				reponse = showmess(0, mess(833, 0), 64, mess(37, 0))
			Case ADODB.DataTypeEnum.adBSTR, ADODB.DataTypeEnum.adGUID, ADODB.DataTypeEnum.adChar, ADODB.DataTypeEnum.adWChar, ADODB.DataTypeEnum.adVarChar, ADODB.DataTypeEnum.adLongVarChar, ADODB.DataTypeEnum.adVarWChar, ADODB.DataTypeEnum.adLongVarWChar 'vbString, dbChar, dbMemo, dbText
				mfind.PrimaryKey(champ5, multifind.mfFieldType.mdText)
				reponse = showmess(0, mess(833, 0), 64, mess(37, 0))
			Case Else
				reponse = showmess(0, mess(831, 0), 16, mess(37, 0))
				Exit Sub
		End Select
	End Sub
	
	'----------------------- positionnements
	
	
	Friend Sub shapadodc()
		' Position and size go through wxi rather than being set as raw pixels as in shaptext.
		Adodc1.Left = wxi(0, 30, 0, "")
		Adodc1.Top = wxi(0, 3920, 0, "")
		Adodc1.Height = wxi(0, 735, 0, "")
		Adodc1.Width = wxi(0, 3975, 0, "")
		Adodc1.Text = ""
		Adodc1.BackColor = System.Drawing.ColorTranslator.FromWin32(&H1E69D2)
	End Sub
	
	
	Friend Sub k1enable(ByVal vf As Short)
		Dim t As Boolean
		t = False
		' Option Strict Off converts the Short: 0 disables the button and any nonzero value
		' enables it.
		cleprim.Enabled = vf
	End Sub
	
	Friend Sub compatcritere(ByVal vf As Boolean)
		Dim a As String
		Dim t As Boolean
		a = "data"
		' critère always follows vf; cleprim follows it only when testpfm("data") is nonzero.
		If testpfm(a) = 0 Then
			critère.Enabled = vf
			Exit Sub
		End If
		t = True
		critère.Enabled = vf
		cleprim.Enabled = vf
		
	End Sub
	
	
	Private Sub Feuille4_PaddingChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PaddingChanged
	End Sub
End Class
