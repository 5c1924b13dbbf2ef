' Redraws text panels in output area 11 of the drz drawing layer from values held in PRINCIPZ
' globals. The panels are the list of 22 global plotting parameters, the fields of one curve
' record, the data of a selected point, and 25 comment records read from file number 4. The first
' three routines pick French labels when PRINCIPZ.langue is "F" and English ones otherwise.
' rafraich, rafraich2 and rafraich4 clear area 11 first, while rafraich3 adds to what is already
' there. Callers must fill fiche, fiche2 and the date fields before calling, and the last three
' routines finish by setting keyp to "ena" and showing Feuille1.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module MODIFZ
	
	''' <summary>
	''' Prints a numbered menu of 22 parameters, each followed after its colon by the current value
	''' of a PRINCIPZ global. The numbers in the two language branches match entry for entry, so an
	''' entry added or moved in one list must be mirrored in the other.
	''' </summary>
	Sub rafraich()
		Dim c, i, a, texte As String
		Dim j As Short
		Dim col As Short
		' Only the exact value "F" selects French; any other value, including an empty one, falls
		' through to the English list.
		If PRINCIPZ.langue = "F" Then
			' Area 11 is cleared first, so the menu is not printed below output from an earlier
			' panel; one drz_print call is made per entry.
			drz_cls(11, 0)
			drz_print(11 + 0, 0 + 0, "votre choix de modification concerne une des valeurs ci-dessous ?", 0, 0)
			' The value is joined with &, which turns numeric and string globals alike into text
			' under Option Strict Off. The padding spaces are typed by hand, so the colons only
			' line up as far as the font allows.
			texte = "1: nombre de courbes                                                                :" & PRINCIPZ.nbcou
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "2: changement de variable x (o/n)                                              :" & PRINCIPZ.chvarxo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "3: changement de variable y (o/n)                                              :" & PRINCIPZ.chvaryo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "4: y-a-t-il pondération (o/n)                                                        :" & PRINCIPZ.pondero
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "5: abscisses = dates (o/n)                                                         :" & PRINCIPZ.qdato
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			' The label itself gives the accepted codes 1 to 4 for the date format; the value
			' shown is opdato as stored.
			texte = "6: dates complètes (1), sans jours (2), sans mois (3), sans année (4):" & PRINCIPZ.opdato
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "7: nombre de chiffres significatifs axe y                                       :" & PRINCIPZ.sigyinto
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "8: nombre de chiffres significatifs axe x                                       :" & PRINCIPZ.sigxinto
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "9: valeur changement variable axe x                                           :" & PRINCIPZ.delto
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "10 : nombre de lignes du graphique                                            :" & PRINCIPZ.ligno
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "11 : nombre de colonnes du graphique                                        :" & PRINCIPZ.colono
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "12 : option couleur                                                                       :" & PRINCIPZ.opcolo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "13 : filtre des données                                                              :" & PRINCIPZ.filtro
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "14 : ancrage du filtre des données                                               :" & PRINCIPZ.filpnto
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "15 : étendue du filtre des données                                               :" & PRINCIPZ.filscopo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "16 : position ancrage du filtre des données                                   :" & PRINCIPZ.filposo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "17 : mise à jour du changement de variable axe x                          :" & PRINCIPZ.chmano
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "18 : axe filtré                                                                            :" & PRINCIPZ.axefilo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "19 : nombre de points pour la variable non numérique                    :" & PRINCIPZ.ynumo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "20 : axe de la variable non numérique                                         :" & PRINCIPZ.yaxo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "21 : activation des commentaires étendus (o/n)                           :" & PRINCIPZ.xcomento
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "22 : titre du graphique                                                                :" & PRINCIPZ.titro
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
		Else
			' English branch with the same 22 entries in the same order and the same globals as
			' the French one.
			drz_cls(11, 0)
			drz_print(11 + 0, 0 + 0, "the parameter to modify belongs to the following list ?", 0, 0)
			texte = "1: number of curves                                                                            :" & PRINCIPZ.nbcou
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "2: shift of variable x (y/n)                                                               :" & PRINCIPZ.chvarxo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "3: shift of variable y (y/n)                                                               :" & PRINCIPZ.chvaryo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "4: weight (y/n)                                                                                   : " & PRINCIPZ.pondero
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "5: abscissae = dates (y/n)                                                                   :" & PRINCIPZ.qdato
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "6: complete dates (1), without days (2), without month (3), without year (4):" & PRINCIPZ.opdato
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "7: number of significative figures  axis y                                                :" & PRINCIPZ.sigyinto
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "8: number of significative fugures  axis x                                               :" & PRINCIPZ.sigxinto
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "9: value of the shift of variable on axis x                                               :" & PRINCIPZ.delto
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "10 : number of lines of the graph                                                          :" & PRINCIPZ.ligno
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "11 : number of columns of the graph                                                     :" & PRINCIPZ.colono
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "12 : color option                                                                                  :" & PRINCIPZ.opcolo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "13 : data filter                                                                                    :" & PRINCIPZ.filtro
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "14 : origin of the data filter                                                                   :" & PRINCIPZ.filpnto
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "15 : scope of the data filter                                                                  :" & PRINCIPZ.filscopo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			' The English label lists the values +, - and 0 for the filter origin position, which
			' the French label does not.
			texte = "16 : position of origin of data filter (+,-,0)                                                :" & PRINCIPZ.filposo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "17 : update of the shift of variable on axis x                                            :" & PRINCIPZ.chmano
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "18 : filtered axis                                                                                 :" & PRINCIPZ.axefilo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "19 : number of points for the non-numerical variable                            :" & PRINCIPZ.ynumo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "20 : axis for the non-numerical variable                                                 : " & PRINCIPZ.yaxo
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "21 : activation of extended comments (y/n)                                               :" & PRINCIPZ.xcomento
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "22 : graph title                                                                                    :" & PRINCIPZ.titro
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
		End If
	End Sub
	
	''' <summary>
	''' Shows the four fields of a single curve record from PRINCIPZ.fiche2. n2 is only printed as
	''' the curve number and is not used to fetch the record, so fiche2 must already hold that
	''' curve's data. n2 is passed ByRef but never changed here.
	''' </summary>
	Sub rafraich2(ByRef n2 As Short)
		Dim b, texte As String
		Dim a As Short
		drz_cls(11, 0)
		' The heading comes from message 618 of MESSAGIZ.mess and is printed before the language
		' test, so it appears in both branches.
		drz_print(11 + 0, 0 + 0, MESSAGIZ.mess(618, 0), 0, 0)
		If PRINCIPZ.langue = "F" Then
			' Space(1) puts exactly one blank between each label and its value.
			texte = "................courbe :" & Space(1) & n2
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "1 : nombre de points :" & Space(1) & PRINCIPZ.fiche2.nopi
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "2 : pondération        :" & Space(1) & PRINCIPZ.fiche2.pondi
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "3 : nom                   :" & Space(1) & PRINCIPZ.fiche2.nomi
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "4 : décalage abscissses :" & Space(1) & PRINCIPZ.fiche2.decalxi
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
		Else
			texte = "...................curve :" & Space(1) & n2
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "1 : number of points :" & Space(1) & PRINCIPZ.fiche2.nopi
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "2 : weight        :" & Space(1) & PRINCIPZ.fiche2.pondi
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "3 : name                   :" & Space(1) & PRINCIPZ.fiche2.nomi
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
			texte = "4 : shift of abscissae :" & Space(1) & PRINCIPZ.fiche2.decalxi
			drz_print(11 + 0, 0 + 0, texte, 0, 0)
		End If
		' Setting keyp to "ena" before showing Feuille1 is the same closing step used by rafraich3
		' and rafraich4.
		PRINCIPZ.keyp = "ena"
		Feuille1.Show()
	End Sub
	
	''' <summary>
	''' Prints the selected point's values without clearing area 11, so they are added below the
	''' current content. vy is the date value given to calcul.year2, month2 and day2 when a date has
	''' to be derived.
	''' </summary>
	Sub rafraich3(ByRef vy As Integer)
		Dim c, texte As String
		If PRINCIPZ.langue = "F" Then
			drz_print(11 + 0, 0 + 0, "valeur des données courantes du point sélectionné :", 0, 0)
			' When MESSAGIZ.eqiva reports that qdat matches "o", the abscissa is shown as year,
			' month and day instead of one number.
			If MESSAGIZ.eqiva(PRINCIPZ.qdat, "o") Then
				' The date is derived from vy only when anm2, moism2 and jourm2 are all zero. For
				' example, anm2 = 0, moism2 = 3 and jourm2 = 0 takes the other branch and prints
				' year 0, month 3 and day 0 as stored.
				If PRINCIPZ.anm2 = 0 And PRINCIPZ.moism2 = 0 And PRINCIPZ.jourm2 = 0 Then
					drz_print(11 + 0, 0 + 0, texte & "année               =" & vbTab & calcul.year2(vy), 0, 0)
					drz_print(11 + 0, 0 + 0, texte & "mois                 =" & vbTab & calcul.month2(vy), 0, 0)
					drz_print(11 + 0, 0 + 0, texte & "jour                  =" & vbTab & calcul.day2(vy), 0, 0)
				Else
					drz_print(11 + 0, 0 + 0, texte & "année               =" & vbTab & PRINCIPZ.anm2, 0, 0)
					drz_print(11 + 0, 0 + 0, texte & "mois                 =" & vbTab & PRINCIPZ.moism2, 0, 0)
					drz_print(11 + 0, 0 + 0, texte & "jour                  =" & vbTab & PRINCIPZ.jourm2, 0, 0)
				End If
			Else
				' Outside date mode the raw abscissa from fiche.absc is printed.
				drz_print(11 + 0, 0 + 0, texte & "abscisse      =" & vbTab & PRINCIPZ.fiche.absc, 0, 0)
			End If
			' Ordinate, point number and curve number are printed whichever abscissa mode was
			' used.
			drz_print(11 + 0, 0 + 0, texte & "ordonnée         =" & vbTab & PRINCIPZ.fiche.ordo, 0, 0)
			drz_print(11 + 0, 0 + 0, texte & "N° point           =" & vbTab & PRINCIPZ.fiche.ordpnt, 0, 0)
			drz_print(11 + 0, 0 + 0, texte & "N° courbe         =" & vbTab & PRINCIPZ.fiche.ordcorb, 0, 0)
		Else
			drz_print(11 + 0, 0 + 0, "current values of the selected point :", 0, 0)
			If MESSAGIZ.eqiva(PRINCIPZ.qdat, "o") Then
				If PRINCIPZ.anm2 = 0 And PRINCIPZ.moism2 = 0 And PRINCIPZ.jourm2 = 0 Then
					drz_print(11 + 0, 0 + 0, texte & "year                 =" & vbTab & calcul.year2(vy), 0, 0)
					drz_print(11 + 0, 0 + 0, texte & "month               =" & vbTab & calcul.month2(vy), 0, 0)
					drz_print(11 + 0, 0 + 0, texte & "day                   =" & vbTab & calcul.day2(vy), 0, 0)
				Else
					drz_print(11 + 0, 0 + 0, texte & "year                 =" & vbTab & PRINCIPZ.anm2, 0, 0)
					drz_print(11 + 0, 0 + 0, texte & "month               =" & vbTab & PRINCIPZ.moism2, 0, 0)
					drz_print(11 + 0, 0 + 0, texte & "day                   =" & vbTab & PRINCIPZ.jourm2, 0, 0)
				End If
			Else
				drz_print(11 + 0, 0 + 0, texte & "abscissa      =" & vbTab & PRINCIPZ.fiche.absc, 0, 0)
			End If
			drz_print(11 + 0, 0 + 0, texte & "ordinate         =" & vbTab & PRINCIPZ.fiche.ordo, 0, 0)
			drz_print(11 + 0, 0 + 0, texte & "N° point          =" & vbTab & PRINCIPZ.fiche.ordpnt, 0, 0)
			drz_print(11 + 0, 0 + 0, texte & "N° curve          =" & vbTab & PRINCIPZ.fiche.ordcorb, 0, 0)
		End If
		' Five empty strings are printed after the values in both languages.
		drz_print(11 + 0, 0 + 0, "", 0, 0)
		drz_print(11 + 0, 0 + 0, "", 0, 0)
		drz_print(11 + 0, 0 + 0, "", 0, 0)
		drz_print(11 + 0, 0 + 0, "", 0, 0)
		drz_print(11 + 0, 0 + 0, "", 0, 0)
		PRINCIPZ.keyp = "ena"
		Feuille1.Show()
	End Sub
	
	''' <summary>
	''' Lists records 1 to 25 of file number 4. repocx chooses the field: "C1" shows texti and "C2"
	''' shows varnomi. Any other value prints no rows, but the area is still cleared and the form is
	''' still hidden and shown. File 4 must be open for record access before this is called.
	''' </summary>
	Sub rafraich4()
		Dim texte As String
		Dim a As Short
		drz_cls(11, 0)
		' Image1 is widened to the scale width of area 1. CInt rounds a fractional width to the
		' nearest integer, with halves going to the even value.
		Feuille1.Image1.Width = CInt(drs_scalewidth(1, 0))
		Select Case PRINCIPZ.repocx
			Case "C1"
				' a is both the row label and the record number read. It is placed at row a - 1,
				' so with a = 3 the row is 2, "3 " is printed, and record 3 follows it.
				For a = 1 To 25
					drz_currentx(11 + 0, 0 + 0, 1, 0, 0)
					drz_currenty(11 + 0, 0 + 0, a - 1, 0, 0)
					drz_print(11 + 0, 0 + 0, a & Space(1), 1, 0)
					' An xcom of "1" reads the record into the fiche6 structure; any other value
					' uses fiche4. Both structures read the same file number 4, so each layout
					' must fit its records.
					If PRINCIPZ.xcom <> "1" Then
						FileGet(4, PRINCIPZ.fiche4, a)
						drz_print(11 + 0, 0 + 0, PRINCIPZ.fiche4.texti, 0, 1)
					Else
						FileGet(4, PRINCIPZ.fiche6, a)
						drz_print(11 + 0, 0 + 0, PRINCIPZ.fiche6.texti, 0, 1)
					End If
				Next a
			' Same 25-row loop as "C1", but it prints the varnomi field instead of texti.
			Case "C2"
				For a = 1 To 25
					drz_currentx(11 + 0, 0 + 0, 1, 0, 0)
					drz_currenty(11 + 0, 0 + 0, a - 1, 0, 0)
					drz_print(11 + 0, 0 + 0, a & Space(1), 1, 0)
					If PRINCIPZ.xcom <> "1" Then
						FileGet(4, PRINCIPZ.fiche4, a)
						drz_print(11 + 0, 0 + 0, PRINCIPZ.fiche4.varnomi, 1, 1)
					Else
						FileGet(4, PRINCIPZ.fiche6, a)
						drz_print(11 + 0, 0 + 0, PRINCIPZ.fiche6.varnomi, 1, 1)
					End If
				Next a
		End Select
		' After the rows are printed, Feuille1 is hidden and shown again; rafraich2 and rafraich3
		' only show it.
		Feuille1.Hide()
		PRINCIPZ.keyp = "ena"
		Feuille1.Show()
	End Sub
	
End Module
