' Imports point data from a selected table into a set of fixed-length record files, driving one
' modal form (Feuille10) through labelled GoTo jumps. The user first browses and selects records
' on the form, then picks a folder; the routine derives a main .xy file plus companions ending in
' 2, 3 and 4 and writes one record per point from koord into the main file. It then prompts for
' axis options, precision, layout, a title, curve names and optional weights, writing a header to
' file 3, one record per curve to file 2 and 25 blank records to file 4. Every prompt reads the
' user's answer from the shared variable intermed, treats "annul" as cancel, and checks testkit
' after each modal show so the form can be unloaded and the routine left early.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module IMPORTZ

	Public Sub prog2import()
		Dim xdec As Short
		Dim err1, rep, errdat, n1 As Short
		Dim chemin, message As String
		Dim ipt, nopil, nump As Integer
		' Errors go to gesterror, which silently resumes past some error numbers. The next two
		' lines pick the entry point from shared state: sqlind "new" goes straight to the
		' selection loop at label 200, and finsel "O" goes straight to the save phase at label
		' 222.
		On Error GoTo gesterror
1: 		If sqlind = "new" Then GoTo 200
2: 		If UCase(finsel) = "O" Then GoTo 222
		
142: 	displayz.drz_cls(101, 0)
		Feuille10.Texte1.Text = ""
		displayz.drz_cls(102, 0)
		
		displayz.drz_print(101, 0, mess(449, 0) & Space(1) & table2, 0, 0)
		
143: 	displayz.drz_print(101, 0, mess(450, 0), 0, 0)
144: 	displayz.drz_print(101, 0, mess(451, 0), 0, 0)
		
145: 	Feuille10.sélectionner.Enabled = False
		Feuille10.précédent.Enabled = False
		Feuille10.suivant.Enabled = False
		
146: 	Feuille10.critère.Enabled = False
		Feuille10.cléprim.Enabled = False
		Feuille10.classement.Enabled = False
		Feuille10.finselect.Enabled = False
		Feuille10.cléprim.Enabled = False
		
147: 	Feuille10.Texte1.Enabled = False
		
		' The form puts the user's reply into intermed. The code after each modal show reads it
		' from there.
		displayz.drz_showmodal(10, 0, 0)

		' When testkit(2) is true, the form is unloaded and nothing further is written. The same
		' check follows every later modal show.
		If testkit(2) Then
			frm_ausladen(10)
			Exit Sub
		End If
		
148: 	If intermed = "annul" Then
			
150: 		displayz.drz_cls(101, 0)
			displayz.drz_print(101, 0, mess(452, 0), 0, 0)
			
152: 		Feuille10.Texte1.Enabled = True
			displayz.drz_showmodal(10, 0, 0)
			If testkit(2) Then Exit Sub
			
			' An empty table name sends the prompt round again from label 150.
			If intermed = "" Then GoTo 150
			
			If "win32" = "win16" And Len(intermed) > 7 Then
				rep = showmess(0, mess(814, 0), 64, mess(98, 0))
				GoTo 150
			End If
			
154: 		nomtab = intermed
			
155: 	Else
			
156: 		nomtab = table2
			
157: 	End If
		
		numrecip1 = Feuille10.Adodc1.Recordset.RecordCount
		
180: 	Feuille10.Adodc1.Text = fichier
		Feuille10.Adodc1.Recordset.MoveLast()
		
185: 	displayz.drz_cls(102, 0)
		displayz.drz_print(102, 0, mess(455, 0), 0, 0)
		
187: 	numrecip = Feuille10.Adodc1.Recordset.RecordCount
		' If the count changes after MoveLast and drops to 1, the earlier count is kept. For
		' example, 500 before and 1 after gives 500.
		If numrecip <> numrecip1 And numrecip = 1 Then numrecip = numrecip1
		displayz.drz_print(102, 0, CStr(numrecip), 0, 0)
		' Above 32766 points only a warning is shown. The write loop later handles such indices
		' through modnlg.
		If numrecip > 32766 Then
			rep = showmess(0, mess(747, 0), 64, mess(37, 0))
		End If
		
190: 	posit = 0
		' The browse position is reset to 0 before displa2 shows the records.
		displayz.drz_cls(103, 0)
		Feuille10.Texte1.Text = ""
191: 	displayz.drz_cls(101, 0)
		displa2()

		If testkit(1) Then
			frm_ausladen(10)
			Exit Sub
		End If
		
192: 	Feuille10.sélectionner.Enabled = True
		Feuille10.précédent.Enabled = True
		Feuille10.suivant.Enabled = True
		
193: 	Feuille10.critère.Enabled = False
		Feuille10.cléprim.Enabled = False
		Feuille10.classement.Enabled = True
		Feuille10.finselect.Enabled = False
		
194: 	display = "n"
		displayz.drz_print(101, 0, mess(456, 0), 0, 0)
		displayz.drz_print(101, 0, mess(727, 0), 0, 0)
		
		' This jump skips labels 195–198. Those lines are reached only from the dispatch after
		' label 200.
		GoTo 200
		
195: 	displayz.drz_print(101, 0, mess(457, 0), 0, 0)
196: 	displayz.drz_print(101, 0, mess(458, 0), 0, 0)
		' Label 197 shows message 459 when sele is even and message 460 when it is odd. For sele =
		' 3, 3/2 − Int(3/2) = 0.5 > 0, so message 460 is shown.
		GoTo 200
		
197: 	If sele / 2 - Int(sele / 2) = 0 Then displayz.drz_print(101, 0, mess(459, 0), 0, 0)
198: 	If sele / 2 - Int(sele / 2) > 0 Then displayz.drz_print(101, 0, mess(460, 0), 0, 0)
		
200: 	If Feuille10.Visible = False Then
201: 		displayz.drz_showmodal(10, 0, 0)
202: 	Else
203: 		Feuille10.Hide()
			displayz.drz_showmodal(10, 0, 0)
205: 	End If
		
206: 	If testkit(2) Then
			frm_ausladen(10)
			Exit Sub
		End If
		
208: 	If intermed = "annul" Then
			' Cancelling here clears the text box and restarts the whole browse setup at label
			' 142.
			rep = showmess(0, mess(29, 0), 64, mess(99, 0))
			Feuille10.Texte1.Text = ""
			GoTo 142
		End If
		
209: 	If UCase(final) = "O" Then GoTo 870
		
210: 	If UCase(display) = "O" And (sele > 0) Then GoTo 197
		
211: 	If UCase(progre) = "O" Then GoTo 197
		
215: 	If UCase(raz) = "O" Then GoTo 196
		
217: 	If UCase(debsel) = "O" And sele = 0 Then GoTo 195
		
218: 	If UCase(debsel) <> "O" And UCase(display) = "O" Then GoTo 194
		
222: 	Feuille10.Hide()
		fichiers = nomtab
		
224: 	If UCase(Right(fichiers, 3)) <> ".XY" Then
			' Only a name not ending in ".XY" (in any case) gets the extension. "pts" gives
			' fichier "pts" and fichiers "pts.xy", while "pts.XY" is left as it is and fichier is
			' not updated.
			fichier = fichiers
			fichiers = fichiers & ".xy"
		End If
		
		titlefile = fichiers
		
225: 	chemin = dinputbox(mess(874, 0), mess(875, 0), CurDir(), 0, 0)
		If testkit(3) Then Exit Sub
		' An empty folder reply asks again. testkit(3) above is the only way out of this prompt.
		If chemin = "" Then GoTo 225
		
		' ChDrive must come first so that CurDir returns the chosen folder on the chosen drive, where
		' the path names a drive (none does on this system).
		If Mid(chemin, 2, 1) = ":" Then ChDrive(chemin)
		ChDir(chemin)
		' Adds a backslash only when needed. For a root folder, "C:\" + "pts.xy" gives
		' "C:\pts.xy"; for another folder, "C:\data" gives "C:\data\pts.xy".
		If Right(CurDir(), 1) = "\" Then
			fichiers = CurDir() & fichiers
		Else
			fichiers = CurDir() & "\" & fichiers
		End If
		
		namefile = fichiers
		
		' The companion names add a suffix to the full path, for example "C:\data\pts.xy2", "…xy3"
		' and "…xy4".
		Fichier1 = fichiers
		fichier2 = Fichier1 & "2"
		fichier3 = Fichier1 & "3"
		fichier4 = Fichier1 & "4"
		
		'  open file
228: 	pclose(0)
		' The record length comes from fiche6 when xcom is "1", and from fiche4 otherwise.
		If xcom = "1" Then pocom = Len(fiche6) Else pocom = Len(fiche4)
		
230: 	err1 = popena(0, "111100", pocom)
		
		If testkit(4) Then Exit Sub
		
235: 	ReDim nom(nbc), pond(nbc)
		
		' ofdatap receives the first x value as text. When it returns 1, the user is asked whether
		' the data holds dates, and answering "O" resizes the day, month and year arrays.
		errdat = ofdatap(CStr(koord(1, 1, 1, 1)))
		
462: 	If errdat = 1 Then
			Feuille10.Texte1.Text = ""
			displayz.drz_cls(101, 0)
			displayz.drz_print(101, 0, mess(425, 0), 0, 0)
464: 		displayz.drz_showmodal(10, 0, 0)
			If testkit(2) Then
				frm_ausladen(10)
				Exit Sub
			End If
			
465: 		If intermed = "annul" Then
				rep = showmess(0, mess(29, 0), 64, mess(99, 0))
				GoTo 462
			End If
			
466: 		qdat = UCase(intermed)
			
468: 		If eqiva(qdat, "O") Then
470: 			ReDim jour(nbc, limi, maxpt), mois(nbc, limi, maxpt), an(nbc, limi, maxpt)
				
472: 		End If
		Else
			' Data that is not dates skips the question and fixes qdat to "N".
			qdat = "N"
		End If
		
475: 	nopil = 0
		
480: 	message = mess(461, 0)
		
482: 	rep = showmess(0, message, 64, mess(11, 0))
		
490: 	pclose(1)
		
		' The old main file is deleted before reopening, so no records from an earlier import
		' remain. When the file does not exist, error 53 is raised, and the handler resumes at the
		' next line.
		Kill(fichiers)
		
		err1 = popen(0, fichiers, 1, "b", 0, 0)
		
		If testkit(4) Then Exit Sub
		
491: 	If UCase(qdat) = "O" Then
			' These three tests detect the system's day/month/year order. Each formats or parses
			' the same serial date in day-first, month-first or year-first spellings; a later
			' match overrides an earlier one.
			If VB6.Format(DateTime.FromOADate(33000), "") = "07-05-1990" Or DateTime.FromOADate(33000) = CDate("07/05/1990") Or DateTime.FromOADate(33000) = CDate("7-5-1990") Or DateTime.FromOADate(33000) = CDate("7/5/1990") Or DateTime.FromOADate(33000) = CDate("07-05-90") Or DateTime.FromOADate(33000) = CDate("07/05/90") Or DateTime.FromOADate(33000) = CDate("7-5-90") Or DateTime.FromOADate(33000) = CDate("7/5/90") Then datfor = "fr"
			If VB6.Format(DateTime.FromOADate(33000), "") = "05-07-1990" Or DateTime.FromOADate(33000) = CDate("05/07/1990") Or DateTime.FromOADate(33000) = CDate("5-7-1990") Or DateTime.FromOADate(33000) = CDate("5/7/1990") Or DateTime.FromOADate(33000) = CDate("05-07-90") Or DateTime.FromOADate(33000) = CDate("05/07/90") Or DateTime.FromOADate(33000) = CDate("5-7-90") Or DateTime.FromOADate(33000) = CDate("5/7/90") Then datfor = "us"
			If VB6.Format(DateTime.FromOADate(33000), "") = "1990-05-07" Or DateTime.FromOADate(33000) = CDate("1990/05/07") Or DateTime.FromOADate(33000) = CDate("1990-5-7") Or DateTime.FromOADate(33000) = CDate("1990/5/7") Or DateTime.FromOADate(33000) = CDate("90-05-07") Or DateTime.FromOADate(33000) = CDate("90/05/07") Or DateTime.FromOADate(33000) = CDate("90-5-7") Or DateTime.FromOADate(33000) = CDate("90/5/7") Then datfor = "ansi"
			' Any datfor value other than the three recognised orders becomes "autre".
			If datfor <> "fr" And datfor <> "us" And datfor <> "ansi" Then datfor = "autre"
		End If
		
492: 	For f = 1 To nbc
			limi1 = 1
			displayz.drz_mousepointer(0, 0, 11)
493: 		For ipt = 1 To nop(f)
				
				' For ipt up to 32766, a point is stored in block limi1 = 1 at index ipt. Beyond
				' that, the block and index are set through modnlg.
				If ipt > 32766 Then
					limi1 = modnlg(limi1, ipt, ijl)
				Else
					ijl = ipt
				End If
				
				If UCase(qdat) = "O" Then
					' The dates for the current point are decoded only when the data was declared
					' to hold dates.
					decodat("")
505: 			End If
506: 			If IsDBNull(koord(f, limi1, ijl, 2)) Then koord(f, limi1, ijl, 2) = 0
508: 			If IsNumeric(koord(f, limi1, ijl, 1)) Then fiche.absc = koord(f, limi1, ijl, 1) Else fiche.absc = 0
				' Missing or non-numeric coordinates are stored as 0 and do not stop the import.
				If IsNumeric(koord(f, limi1, ijl, 2)) Then fiche.ordo = koord(f, limi1, ijl, 2) Else fiche.ordo = 0
				fiche.ordcorb = f
				fiche.ordpnt = ipt
510: 			nopil = nopil + 1
				' nopil counts points across all curves, not within one curve. calcnumpos1 turns
				' that count and the curve count into the record slot, and nopi2 keeps the last
				' count.
				nump = calcnumpos1(nbc, nopil)
				FilePut(1, fiche, nump)
				nopi2 = nopil
512: 		Next ipt
514: 	Next f
		
		displayz.drz_mousepointer(0, 0, 0)
		
516: 	Feuille10.Texte1.Text = ""
		displayz.drz_cls(101, 0)
		displayz.drz_print(101, 0, mess(465, 0), 0, 0)
		
		intermin = "n"
		displayz.drz_print(101, 0, mess(728, 0) & Space(1) & intermin, 0, 0)
		displayz.drz_showmodal(10, 0, 0)
		If testkit(2) Then
			frm_ausladen(10)
			Exit Sub
		End If
		
		If intermed = "annul" Then
			rep = showmess(0, mess(29, 0), 64, mess(99, 0))
			GoTo 516
		End If
		
		chvarx = UCase(intermed)
		
		' chmano is set to "O" here but never reset, so a "no" answer keeps its previous value.
		If chvarx = "O" Then chmano = "O"
		
518: 	Feuille10.Texte1.Text = ""
		displayz.drz_cls(101, 0)
		displayz.drz_print(101, 0, mess(466, 0), 0, 0)
		
		intermin = "n"
		displayz.drz_print(101, 0, mess(728, 0) & Space(1) & intermin, 0, 0)
		displayz.drz_showmodal(10, 0, 0)
		If testkit(2) Then
			frm_ausladen(10)
			Exit Sub
		End If
		
		If intermed = "annul" Then
			rep = showmess(0, mess(29, 0), 64, mess(99, 0))
			GoTo 516
		End If
		
		chvary = UCase(intermed)
		
		' The x precision is asked only for data that is not dates.
		If UCase(qdat) <> "O" Then
519: 		Feuille10.Texte1.Text = ""
			displayz.drz_cls(101, 0)
			displayz.drz_print(101, 0, mess(161, 0), 0, 0)
			
			intermin = "5"
			displayz.drz_print(101, 0, mess(728, 0) & Space(1) & intermin, 0, 0)
			displayz.drz_showmodal(10, 0, 0)
			If testkit(2) Then
				frm_ausladen(10)
				Exit Sub
			End If
			
			If intermed = "annul" Then
				rep = showmess(0, mess(29, 0), 64, mess(99, 0))
				GoTo 516
			End If
			
			If isi13numerik(intermed) = True Then
520: 			sigx = intermed
				' Only values from 2 to 7 are accepted. For example, 8 shows message 236 and asks
				' again from label 519. A reply that is not numeric asks again without a message.
				If sigx < 2 Or sigx > 7 Then
					rep = showmess(0, mess(236, 0), 16, mess(98, 0))
					GoTo 519
				End If
			Else
				GoTo 519
			End If
			
525: 	End If
		
530: 	Feuille10.Texte1.Text = ""
		displayz.drz_cls(101, 0)
		displayz.drz_print(101, 0, mess(159, 0), 0, 0)
		
		intermin = "5"
		displayz.drz_print(101, 0, mess(728, 0) & Space(1) & intermin, 0, 0)
540: 	displayz.drz_showmodal(10, 0, 0)
		If testkit(2) Then
			frm_ausladen(10)
			Exit Sub
		End If
		
545: 	If intermed = "annul" Then
			rep = showmess(0, mess(29, 0), 64, mess(99, 0))
			GoTo 516
		End If
		
		If isi13numerik(intermed) = True Then
550: 		sigy = intermed
			' The y precision follows the same 2–7 rule and asks again from label 530.
			If sigy < 2 Or sigy > 7 Then
				rep = showmess(0, mess(236, 0), 16, mess(98, 0))
				GoTo 530
			End If
		Else
			GoTo 530
		End If
		
560: 	Feuille10.Texte1.Text = ""
		displayz.drz_cls(101, 0)
		displayz.drz_print(101, 0, mess(127, 0), 0, 0)
565: 	displayz.drz_print(101, 0, mess(128, 0), 0, 0)
		intermin = "75"
		displayz.drz_print(101, 0, mess(728, 0) & Space(1) & intermin, 0, 0)
570: 	displayz.drz_showmodal(10, 0, 0)
		
		If testkit(2) Then
			frm_ausladen(10)
			Exit Sub
		End If
		
572: 	If intermed = "annul" Then
			rep = showmess(0, mess(29, 0), 64, mess(99, 0))
			GoTo 560
		End If
		
		' The column value must be numeric and from 20 to 80. For example, 85 prints message 129
		' and asks again from label 560.
		If isi13numerik(intermed) = True Then
575: 		colon1 = intermed
600: 		If colon1 > 80 Or colon1 < 20 Then
610: 			Feuille10.Texte1.Text = ""
				displayz.drz_cls(101, 0)
				displayz.drz_print(101, 0, mess(129, 0), 0, 0)
620: 			GoTo 560
630: 		End If
		Else
			GoTo 560
		End If
		
640: 	Feuille10.Texte1.Text = ""
		displayz.drz_cls(101, 0)
		displayz.drz_print(101, 0, mess(130, 0), 0, 0)
650: 	displayz.drz_print(101, 0, mess(131, 0), 0, 0)
		intermin = "20"
		displayz.drz_print(101, 0, mess(728, 0) & Space(1) & intermin, 0, 0)
652: 	displayz.drz_showmodal(10, 0, 0)
		
		If testkit(2) Then
			frm_ausladen(10)
			Exit Sub
		End If
		
655: 	If intermed = "annul" Then
			rep = showmess(0, mess(29, 0), 64, mess(99, 0))
			' Cancelling the line prompt goes back to the column prompt, not to this prompt.
			GoTo 560
		End If
		
660: 	If isi13numerik(intermed) = True Then
665: 		ligne1 = intermed
680: 		If ligne1 > 25 Or ligne1 < 5 Then
690: 			Feuille10.Texte1.Text = ""
				' Reached when the line value is outside 5–25, for example 30. The prompt is asked
				' again from label 640.
				displayz.drz_cls(101, 0)
				displayz.drz_print(101, 0, mess(132, 0), 0, 0)
700: 			GoTo 640
			End If
		Else
			GoTo 640
		End If
		
710: 
720: 	Feuille10.Texte1.Text = ""
		displayz.drz_cls(101, 0)
		displayz.drz_print(101, 0, mess(133, 0), 0, 0)
		
		' The suggested default title is message 754 followed by the table name.
		intermin = mess(754, 0) & table
		displayz.drz_print(101, 0, mess(728, 0) & Space(1) & intermin, 0, 0)
730: 	displayz.drz_showmodal(10, 0, 0)
		
		If testkit(2) Then
			frm_ausladen(10)
			Exit Sub
		End If
		
735: 	If intermed = "annul" Then GoTo 710
		
740: 	titre = intermed
		
742: 	Feuille10.Texte1.Text = ""
		displayz.drz_cls(101, 0)
		displayz.drz_print(101, 0, mess(137, 0), 0, 0)
		
		intermin = "n"
		displayz.drz_print(101, 0, mess(728, 0) & Space(1) & intermin, 0, 0)
744: 	displayz.drz_showmodal(10, 0, 0)
		
		If testkit(2) Then
			frm_ausladen(10)
			Exit Sub
		End If
		
746: 	If intermed = "annul" Then
			rep = showmess(0, mess(29, 0), 64, mess(99, 0))
			GoTo 742
		End If
		
748: 	pondu = intermed
		
750: 	fiche3.nbci = nbc
		fiche3.chvarxi = chvarx
		fiche3.chvaryi = chvary
		fiche3.qdati = qdat
		fiche3.opdati = xdec
811: 	fiche3.ponderi = pondu
		fiche3.sigyi = sigy
		fiche3.sigxi = sigx
		fiche3.coloni = colon1
		fiche3.ligni = ligne1
		fiche3.titri = titre
		fiche3.chmani = chmano
		' These fields form the single header record, record 1 of file 3.
		fiche3.ynomi = 0
812: 	FilePut(3, fiche3, 1)
814: 	For f = 1 To nbc
816: 		Feuille10.Texte1.Text = ""
			displayz.drz_cls(101, 0)
			displayz.drz_print(101, 0, mess(288, 0) & Space(1) & CStr(f), 0, 0)
			' Each curve is offered a default name made from message 577 and its number.
			intermin = mess(577, 0) & Space(1) & CStr(f)
			displayz.drz_print(101, 0, mess(728, 0) & Space(1) & intermin, 0, 0)
818: 		displayz.drz_showmodal(10, 0, 0)
			
			If testkit(2) Then
				frm_ausladen(10)
				Exit Sub
			End If
			
820: 		If intermed = "annul" Then
				rep = showmess(0, mess(29, 0), 64, mess(99, 0))
				GoTo 816
			End If
			
822: 		nom(f) = intermed
			
824: 	Next f
		
834: 	If UCase(pondu) = "O" Then
836: 		For f = 1 To nbc
838: 			Feuille10.Texte1.Text = ""
				displayz.drz_cls(101, 0)
				displayz.drz_print(101, 0, mess(140, 0) & Space(1) & CStr(f), 0, 0)
				
840: 			displayz.drz_showmodal(10, 0, 0)
				If testkit(2) Then
					frm_ausladen(10)
					Exit Sub
				End If
				
842: 			If intermed = "annul" Then
					rep = showmess(0, mess(29, 0), 64, mess(99, 0))
					GoTo 838
				End If
				
				' A weight that is not numeric asks again for the same curve. When weighting is
				' off, pond keeps the values it got from the ReDim.
				If isi13numerik(intermed) = False Then GoTo 838
844: 			pond(f) = intermed
846: 		Next f
848: 	End If
		
850: 	pclose(2)
		' File 2 is deleted and reopened with fiche2's length, so record f holds curve f's point
		' count, name and weight.
		Kill(fichier2)
		
		err1 = popen(0, fichier2, 2, "r", Len(fiche2), 0)
		
		If testkit(4) Then Exit Sub
		
852: 	For f = 1 To nbc
854: 		fiche2.nopi = nop(f)
			fiche2.nomi = nom(f)
			fiche2.pondi = pond(f)
856: 		FilePut(2, fiche2, f)
858: 	Next f
		
860: 	For n1 = 1 To 25
			' File 4 always gets 25 empty records, numbered 1 to 25.
			fiche4.varnomi = ""
862: 		fiche4.texti = ""
			FilePut(4, fiche4, n1)
864: 	Next n1
		
865: 	ef_update(2, -1)
		ef_update(3, -1)
		ef_update(4, -1)
		
		' regroupall3 runs only after files 2 to 4 are fully written and ef_update has been called
		' on each.
		regroupall3()
		
		pclose(0)
		
866: 	Feuille10.Texte1.Text = ""
		displayz.drz_cls(101, 0)
		displayz.drz_print(101, 0, mess(467, 0), 0, 0)
		
868: 	final = "o"
		' Setting final to "o" makes a later pass through the dispatch after label 200 go straight
		' to label 870.
		varquit = "O"
870: 	repet = repet + 1
		' This jump skips the error handler and goes to the shared cleanup at label 890.
		GoTo 890
		
gesterror: 
880: 	errorplus()
		
		Select Case Err.Number
			Case 53
				Resume Next
			Case 76
				' Error 76 (path not found) creates the chosen folder, changes into it and
				' resumes.
				CreatePath(chemin)
				ChDir(chemin)
				Resume Next
			' Errors 53, 3426, 10 and 890 are resumed without asking the user.
			Case 3426
				Resume Next
			Case 3041, 3049
				message = mess(468, 0)
			Case 91
				message = mess(813, 0)
			Case 10, 890
				Resume Next
			Case Else
				message = ""
		End Select
				' If the user answers Yes, the form is unloaded and progimport is started again at
				' label 882, after which cleanup follows. If the user answers No, the routine goes
				' straight to cleanup.
				If showmess(1, ErrorToString() & Space(1) & message & Space(1) & mess(469, 0) & msgplus & Space(1) & "; " & mess(101, 0), 20, mess(454, 0)) = MsgBoxResult.Yes Then
					finsel = ""
					frm_ausladen(10)
					Resume 882
882: 				progimport()
				Else
					Resume 890
				End If
		
890: 	Feuille10.Adodc1.ConnectionString = ""
		' Cleanup clears the connection and closes the recordset before unloading the form and
		' calling sortie.
		Feuille10.Adodc1.Recordset.Close()
		frm_ausladen(10)
		sortie()
	End Sub
End Module
