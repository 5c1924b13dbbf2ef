' Helpers used by the rest of the program for user answers, number text, small dialogs and French
' message text. noyes turns the first character of a typed answer into "O", "N" or "undef"; the
' module-level langue decides whether "O" or "Y" counts as yes. useval swaps the decimal separator
' in a number string, choosing the direction from whether isi13numerik accepts "0.5". dinputbox
' hands its arguments to a modal form through the shared f13partab array and reads the answer back
' from slot 3, so that array must be filled before the form is loaded. mess2 returns French text
' for message ids 1300–1502 when langue is "F" and passes every other language to messa2.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Module MESSAGIZ
	
	''' <summary>
	''' Only the first character of param1 is read, uppercased, so "yes", "Yup" and "y" are the same
	''' answer. param2 sets what happens to input that is not recognised: "" and "non" make it "N",
	''' "oui" makes it "O", and "undef" returns the string "undef". Yes is always returned as "O",
	''' whatever the language. For example, with langue "A", noyes("yes") gives "O", but with langue
	''' "F" the same call gives "N".
	''' </summary>
	Function noyes(ByVal param1 As String, Optional ByVal param2 As String = "") As String
		
		' Stays "" if param2 is not "", "non", "oui" or "undef", because none of the blocks below
		' runs in that case; such a call returns an empty string.
		Dim toto As String = ""

		Dim x As String
		' Left of an empty param1 gives "", so x matches nothing. An empty answer then becomes "N"
		' for ""/"non", "O" for "oui" and "undef" for "undef".
		x = UCase(Left(param1, 1))

		' Default mode. Only an explicit yes letter or "1" produces "O"; everything else,
		' including blanks and stray text, falls to "N".
		If param2 = "" Then
			' Any langue value other than "A" uses the "O" letter for yes. Under "A" the letter is
			' "Y".
			If langue <> "A" Then
				If x = "O" Or x = "1" Then
					toto = "O"
				Else
					toto = "N"
				End If
			Else
				' Under langue "A", typing "O" is not a yes and gives "N". Under other languages,
				' typing "Y" is not a yes.
				If x = "Y" Or x = "1" Then
					toto = "O"
				Else
					toto = "N"
				End If
			End If

		End If

		' Same result as the default block, written with negated tests: x is "N" unless it is the
		' yes letter or "1". "" and "non" are therefore interchangeable.
		If param2 = "non" Then
			If langue <> "A" Then
				If x <> "O" And x <> "1" Then
					toto = "N"
				Else
					toto = "O"
				End If
			Else
				If x <> "Y" And x <> "1" Then
					toto = "N"
				Else
					toto = "O"
				End If
			End If
		End If

		' Default-yes mode. Both language branches test the same "N"/"0" pair, so "No" is
		' recognised in either language, and any other character (for example "Y" under French, or
		' "?") becomes "O".
		If param2 = "oui" Then
			If langue <> "A" Then
				If x <> "N" And x <> "0" Then
					toto = "O"
				Else
					toto = "N"
				End If
			Else
				If x <> "N" And x <> "0" Then
					toto = "O"
				Else
					toto = "N"
				End If
			End If
		End If

		' Three-way mode for callers that need to tell a real answer from an unrecognised one.
		' "N"/"0" map to "N", the language's yes letter or "1" maps to "O", and anything else maps
		' to "undef". For example, "x" gives "undef", where the default mode would give "N".
		If param2 = "undef" Then
			If langue <> "A" Then
				If x = "N" Or x = "0" Then
					toto = "N"
				Else

					' This test runs only after the no letters have been ruled out, so "0" can
					' never reach it.
					If x = "O" Or x = "1" Then
						toto = "O"
					Else
						toto = "undef"
					End If

				End If
			Else
				If x = "N" Or x = "0" Then
					toto = "N"
				Else
					If x = "Y" Or x = "1" Then
						toto = "O"
					Else
						toto = "undef"
					End If
				End If
			End If
		End If
		' Returned values are only "O", "N", "undef" or "" (the last for an unknown param2).
		noyes = toto

	End Function

	''' <summary>
	''' Makes Feuille3 taller when the bottom edge of Texte2, plus the value from drs_nutilheight(3,
	''' 0, ""), does not fit within the value from drs_utilheight(3, 0, ""). The form is never
	''' shrunk. Worked numbers: if Texte2.Top is 100 and Height is 400, the bottom is 500; with
	''' nutilheight 60 and utilheight 520, 520 &lt; 560, so the new height is 500 × 1.1 + 60 = 610.
	''' </summary>
	Sub testf3()
		Dim ht As Single
		Dim ynew As Single
		ht = drs_utilheight(3, 0, "")
		' ynew is the bottom edge of Texte2 in the form's coordinate units.
		ynew = Feuille3.Texte2.Height + Feuille3.Texte2.Top
		' drs_nutilheight is called again here and on the next line rather than cached, so both
		' calls must return the same value for the test and the resize to agree.
		If ht < ynew + drs_nutilheight(3, 0, "") Then
			' The 1.1 factor adds 10% of the text box's bottom edge as margin below it, rather
			' than resizing to an exact fit.
			Feuille3.Height = (Feuille3.Texte2.Height + Feuille3.Texte2.Top) * 1.1 + drs_nutilheight(3, 0, "")
		End If
	End Sub
	''' <summary>
	''' Case-insensitive equality returned as a Short flag (1 or 0) instead of a Boolean. For
	''' example, eqiva("abc", "ABC") is 1. UCase follows the current culture's casing rules.
	''' </summary>
	Function eqiva(ByVal para1 As String, ByVal para2 As String) As Short
		If (UCase(para1) = UCase(para2)) Then
			eqiva = 1
		Else
			eqiva = 0
		End If
	End Function

	''' <summary>
	''' Swaps the first decimal separator in chaine for the other one. If isi13numerik accepts
	''' "0.5", the first comma becomes a point ("3,14" → "3.14"); otherwise the first point becomes
	''' a comma ("3.14" → "3,14"). Only the first occurrence changes, so "1,234,5" becomes
	''' "1.234,5". chaine is passed ByRef but is not modified.
	''' </summary>
	Function useval(ByRef chaine As String) As String

		Dim sepos As Short
		Dim amsep As String
		Dim toto As String
		Dim testz As String
		' A fixed sample using a point decimal. Whether isi13numerik accepts it decides the
		' direction of the swap, so the same input can give different output on differently
		' configured machines.
		testz = "0.5"
		If isi13numerik(testz) Then
			sepos = InStr(chaine, ",")
			amsep = "."
		Else
			sepos = InStr(chaine, ".")
			amsep = ","
		End If
		' If the separator is absent, InStr returns 0 and the text is returned unchanged,
		' including an empty string.
		If sepos > 0 Then
			' The text is rebuilt as everything before the separator, the new separator, and the
			' Len − sepos characters after it. For "3,14", sepos is 2, which gives "3" + "." +
			' "14".
			toto = Mid(chaine, 1, sepos - 1) + amsep + Mid(chaine, sepos + 1, Len(chaine) - sepos)
		Else
			toto = chaine
		End If

		useval = toto
	End Function

	Function cntmes() As Short
		cntmes = 1238
	End Function

	''' <summary>
	''' Formats t1 with the VB6-style pattern in t3, unless t2 is exactly "n/a"; in that case the
	''' marker "n/a" itself is returned and t1 is ignored. For example, t1 = 3.14159 with t3 "0.00"
	''' gives "3.14". t2 is used only for this test, so any other value in it leads to formatting.
	''' </summary>
	Function Formatmor(ByRef t1 As Double, ByRef t2 As String, ByRef t3 As String) As String
		
		If t2 <> "n/a" Then
			Formatmor = VB6.Format(t1, t3)
		Else
			Formatmor = t2
		End If
	End Function

	''' <summary>
	''' Shows a modal input form driven entirely through shared state. The five arguments go into
	''' f13partab slots 1–5, form 130 is loaded, and the dialog is shown modally. On return,
	''' testkit(2) signals cancel and gives "". Otherwise the result is whatever slot 3 holds after
	''' the form has closed.
	''' </summary>
	Function dinputbox(ByRef s1 As String, Optional ByRef s2 As String = "", Optional ByRef s3 As String = "", Optional ByRef s4 As Single = 0, Optional ByRef s5 As Single = 0) As String
		
		' The slots must be filled before drz_load, because the form can only see these values
		' through f13partab. Slot 3 starts with s3, which is the text the result is later read
		' from.
		f13partab(1) = s1
		f13partab(2) = s2
		f13partab(3) = s3
		' The Single arguments are stored as text through CStr, so they follow the current
		' culture's number format (for example "0,5" or "0.5").
		f13partab(4) = CStr(s4)
		f13partab(5) = CStr(s5)
		drz_load(130, 0)
		drz_showmodal(13, 0, 0)
		' Checked right after the modal call returns, so testkit(2) must reflect the state the
		' dialog left it in.
		If testkit(2) = True Then 'cancel
			dinputbox = ""
		Else
			' Slot 3 is read before frm_ausladen(130) is called.
			dinputbox = f13partab(3)
			frm_ausladen(130)
		End If
        End Function

    ''' <summary>
    ''' With stil = 1, text is wrapped in markers: Chr(179), the text, Chr(180), the col value
    ''' written as decimal digits, Chr(180). For example, infarb("abc", 255, 1) gives Chr(179) &amp;
    ''' "abc" &amp; Chr(180) &amp; "255" &amp; Chr(180). Any other stil value returns the text
    ''' unchanged.
    ''' </summary>
    Function infarb(ByVal str_Renamed As String, ByVal col As Integer, ByVal stil As Short) As String
		' The literal comparison is always true, so only stil decides which branch runs.
		If "win32" = "win32" And stil = 1 Then
			infarb = Chr(179) & str_Renamed & Chr(180) & col & Chr(180)
		Else
			infarb = str_Renamed
		End If
    End Function
    ''' <summary>
    ''' Returns the module-level Texte1, with stra appended only when opt is 1; any other opt
    ''' returns Texte1 alone. Neither ByRef argument is changed.
    ''' </summary>
    Function concatext(ByRef opt As Short, ByRef stra As String) As String

        If opt = 1 Then
            concatext = Texte1 & stra
        Else
            concatext = Texte1
        End If

    End Function
    ''' <summary>
    ''' Message lookup by numeric id, with French text held here and every other language passed to
    ''' messa2. stil is passed through to the nested mess and messa2 calls. The test is an exact
    ''' match on "F", so any other value of langue goes to messa2.
    ''' </summary>
    Function mess2(ByVal ind As Short, Optional ByVal stil As Short = 0) As String
        Dim chaine As String = ""


        ' EN COURS DE DEVELOPPEMENT POUR ANGLAIS 1300-1399; 1400-1499
        If langue = "F" Then
            ' Ids with no Case here return "" in French. Among these are 1397–1399 and 1485–1500,
            ' as well as any id below 1300 or above 1502.
            Select Case ind
                Case 1300
                    chaine = "Certaines données du fichier ne sont pas prises en compte : "

                Case 1301
                    chaine = "Il n'y a pas le compte de données dans le fichier : "

                Case 1302
                    chaine = "Une/des ligne(s) du fichier des liaisons est invalidée : " & _
                             "s'il s'agit d'un fichier avec sections, une incohérence d'information " & _
                             "peut en être la cause (l'info de ligne prévaut mais invalide l'info de " & _
                             "section ce qui peut entrainer le rejet de lignes sans info ultérieures)"

                Case 1303
                    chaine = "La sélection du fichier a échoué. "

                Case 1304
                    chaine = "feuille inexistante : "

                Case 1305
                    ' The text begins with a space, so it reads as the tail of something the
                    ' caller puts in front, such as a count. q joins the two sentences, and the
                    ' text returned by mess(62, stil) is appended at the end.
                    chaine = " lignes de liaison  trouvées." & q & _
                             "Voulez-vous définir des calques en fonction des valeurs de pourcentage : (oui/non)" & mess(62, stil)

                Case 1306
                    chaine = "Entrez la condition avec les signes '>,<,=,<=,>=' et les mots clé éventuels 'and','or'"

                Case 1307
                    chaine = "Echec de l'interprétation de la condition : un signe doit être associé à une valeur."

                Case 1308
                    chaine = "Subdivision en calques de l'ensemble comprenant : "

                Case 1309
                    chaine = "Le fichier des données provoque une erreur de mémoire insuffisante : il a peut-être été créé avec une version ultérieure du programme."

                Case 1310
                    chaine = "Confirmez vous ? (oui/non/abandon)"

                Case 1311
                    chaine = "Des changements dans le fichier données ont été effectuées mais ne peuvent être conservées en raison d'un problème d'accès : veuillez corriger ce problème puis relancer la sauvegarde"

                Case 1312
                    chaine = "Le fichier de données étant non accessible en écriture aucune mesure corrective ne peut être proposée"

                Case 1313
                    chaine = "Veuillez entrer les symboles des devises après les zones from et to : ex : from USD to EUR"

                Case 1314
                    chaine = "Vos devises à convertir ne sont pas reconnues : veuillez entrer les symboles à nouveau"

                Case 1315
                    chaine = "Voulez-vous obtenir la liste des devises disponibles ?"

                Case 1316
                    chaine = "Le nombre maximal de devises est dépassé"

                Case 1317
                    chaine = "Paramêtre de requête manquant, voulez-vous le ré-introduire ?"

                Case 1318
                    chaine = "L'un au moins des codes devise n'est plus valide, veuillez ré-introduire les codes"

                Case 1319
                    chaine = "L'un au moins des codes devise est erroné, veuillez ré-introduire les codes"

                Case 1320
                    ' Asks for a three-way choice (1, 2 or 0 for none). The text from mess(1322,
                    ' stil) is appended at the end.
                    chaine = " lignes de liaison  trouvées." & q & _
                             "Vous pouvez définir des calques en fonction des valeurs de pourcentage (1), ou des attributs de ligne (2), (pas de calque =0) : (1/2/0)" & mess(1322, stil)

                Case 1321
                    chaine = "Les données de liaison contiennent des attributs trop nombreux, ils ne peuvent être pris en compte"

                Case 1322
                    chaine = "'0' par défaut"

                Case 1323
                    chaine = "Veuillez relancer le programme"

                Case 1324
                    chaine = "Les fichiers installés pour IIax-Tracer ne sont pas de versions compatibles, veuillez corriger ce problème"

                Case 1325
                    chaine = "Installation défectueuse"

                Case 1326
                    chaine = "Ce module permet de définir un ensemble de points (courbe) à partir de deux ensembles de points (courbes) pré-existants. Le fichier doit avoir 2 courbes d'abscisses identiques."

                Case 1327
                    chaine = "Le fichier a deux courbes mais ne respecte pas la condition sur les abscisses"

                Case 1328
                    chaine = "Le fichier ne respecte pas la condition sur le nombre de courbes"

                Case 1329
                    chaine = "Une nouvelle courbe va être ajoutée ayant mêmes abscisses et en ordonnée le résultat de l'opération sur les ordonnées des 2 premières courbes"

                Case 1330
                    chaine = "Le fichier ne respecte pas la condition sur le même nombre de points dans chaque courbe"

                Case 1331
                    chaine = "entrez 1 pour +, 2 pour -, 3 pour *, 4 pour /, 5 pour ^"

                Case 1332
                    chaine = "Le fichier n'était pas verrouillé"

                Case 1333
                    chaine = "Un ou plusieus autres utilisateurs peuvent utiliser ce fichier : les fichiers temporaires sont conservés dans le répertoire de travail "

                Case 1334
                    chaine = "Veuillez donner un nom (20 car. maximum) à la liste des paramêtres,  (par défaut : horodatage)"

                Case 1335
                    chaine = "Nombre maximum de chiffres : "

                Case 1336
                    chaine = "Veuillez préciser la version Excel : avant 95 (95-),95,97,2000,2002, après 2002 (2002+)"

                Case 1337
                    chaine = "Precisez svp si la 1° ligne est le nom des colonnes"

                Case 1338
                    chaine = "Compléments pour Excel"

                Case 1339
                    chaine = "veuillez effectuer des sélections ou fermer svp"

                Case 1340
                    chaine = "Evaluation des critères : erreur imprévue"

                Case 1341
                    chaine = "Votre imprimante n'accepte pas les bitmaps de taille supérieure à 64Ko"

                Case 1342
                    chaine = "Fichier en cours d'ajouts de données : "

                Case 1343
                    chaine = "Point ultime (abscisses) : "

                Case 1344
                    chaine = "Accès à l'enregistrement des performances indisponible"

                Case 1345
                    chaine = "Certaines limites supérieures ou inférieures ont été dépassées ; nombre de points concernés en abscisse et ordonnées respectivement : "

                Case 1346
                    chaine = "Selon une première estimation la limite supérieure des nombres va être dépassée. Vous devriez soit diminuer le nombre de points ou diminuer le module de la constante (facteur de dépassement : "

                Case 1347
                    chaine = "Vous pouvez soit continuer malgré cet avertissement (o/y), soit revenir au début (annul), soit définir une autre constante (n)." & q & "Voulez-vous continuer ?"

                Case 1348
                    chaine = "Deux bornes ont déjà été définies; choisissez (1) pour redéfinir la borne inférieure ou (2) pour la borne supérieure"

                Case 1349
                    chaine = "Filtrage des courbes"

                Case 1350
                    chaine = "On recherche une relation linéaire entre 2 variables (expliquée : y et explicative :x) telle que y=ax+b"

                Case 1351
                    chaine = "Valeurs des critères : "

                Case 1352
                    chaine = "Quantités selon les critères (données double entrées) : "

                Case 1353
                    chaine = "entrez : x + (dim x* y) ou " & q & "indices (base 1) x,y sous la forme : 'x-y'"

                Case 1354
                    chaine = "Vos sélections de filtrage conduisent à éliminer quasi complètement les données à tracer. Voulez-vous refaire la sélection ?"

                Case 1355
                    chaine = "Le fichier bmp/bmc n'a pas pu être converti en fichier bmc/bmp"

                Case 1356
                    chaine = "Un seul 'and/or' est autorisé dans la ligne de conditions"

                Case 1357
                    chaine = "Procédure d'annulation"

                Case 1358
                    chaine = "Paramêtres de l'application soufflet"

                Case 1359
                    chaine = "Focale :"

                Case 1360
                    chaine = "Coefficient d'extension :"

                Case 1361
                    chaine = "Nombre de plis (sommets):"

                Case 1362
                    chaine = "Largeur du corps avant :"

                Case 1363
                    chaine = "Largeur du corps arrière :"

                Case 1364
                    chaine = "Hauteur du corps arrière :"

                Case 1365
                    chaine = "Espace inter-cotés"

                Case 1366
                    chaine = "Largeur inter-ribs"

                Case 1367
                    chaine = "Voulez-vous reprendre au stade précédent ?"

                Case 1368
                    chaine = "Veuillez indiquer les courbes dont les données seront les opérandes : "

                Case 1369
                    chaine = "sous la forme : "

                Case 1370
                    chaine = "retraitement inter-courbes"

                Case 1371
                    chaine = "pas d'autres retraitement (0), sur la même courbe (1), sur une nouvelle courbe (2)"

                Case 1372
                    chaine = "Voulez-vous créer une nouvelle courbe (1) ou retraiter la deuxième courbe (2) ?"

                Case 1373
                    chaine = "l'opération : opérande1 operateur opérande2 sera effectuée"

                Case 1374
                    chaine = "Quelle courbe sera remplacée avec les nouvelles valeurs ordonnées ?"

                Case 1375
                    chaine = "erreur dans les propriétés d'impression, voulez-vous continer ?"

                Case 1376
                    chaine = "Le fichier semble avoir un format gcode et peut-être analysé comme tel, oui/non ? "

                Case 1377
                    chaine = "Aucune donnée exploitable n'a été trouvée."

                Case 1378
                    chaine = "rapport d'échelle pour option logarithme : (1 =1000; 2 =500; 3 =250; 4=100; 5=50)"

                Case 1379
                    chaine = "Environnement : rapport échelle logarithme"

                Case 1380
                    chaine = "Quel est la langue à utiliser : Français (f), Anglais (a), Américain (u) ?"

                Case 1381
                    chaine = "Environnement : language"

                Case 1382
                    chaine = "Opération abandonnée par utilisateur"

                Case 1383
                    chaine = "Les numéros de courbe et de points sont apparemment faux dans le fichier de données mis à jour. Veuillez employer le module de détection pour remédier à cela."

                Case 1384
                    chaine = "Certaines valeurs sont invalides en raison du dépassement de temps lors de la liaison aux données"

                Case 1385
                    chaine = "impossible d'initialiser la liaison DDE"

                Case 1386
                    chaine = "Erreur de connection. L'application source est peut-être fermée. Voulez-vous lancer l'ouverture de l'application source ?"

                Case 1387
                    chaine = "fin du listage des paramêtres fichiers." & q & "Un fichier texte listant les fichiers a été créé/mis à jour dans le répertoire listé."

                Case 1388
                    chaine = "listage de : "

                Case 1389
                    chaine = "Veuillez sélectionner le répertoire cible." & q & "Vous devez éventuellement sélectionner un fichier du répertoire, tous les fichiers 'xy' dans le répertoire seront traités (non-récursivement)."

                Case 1390
                    chaine = "liste des valeurs x,y selon les critères"

                Case 1391
                    chaine = "liste des valeurs et paramêtres"

                Case 1392
                    chaine = "listage des coordonnées"

                Case 1393
                    chaine = "Sélection répertoire"

                Case 1394
                    chaine = "Erreur dans" & q & "la définition des paramêtres de l'impression ou" & q & "fichier d'impression ou imprimante non accessible ou" & q & "appels de méthode graphiques"

                Case 1395
                    ' The folder path is read from the environment on each call, so the message
                    ' shows the current user's local application-data folder.
                    chaine = "Répertoire des Données Personnelles : " & System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)

                Case 1396
                    chaine = "un ou plusieurs fichiers n'ont pas été trouvés/copiés"

                Case 1400
                    chaine = "Vous pouvez ajouter une bordure, en indiquant une largeur (par défaut 0 = pas de bordure)"

                Case 1401
                    chaine = "Anomalie dans le nombre de courbes : veuillez vérifier le fichier xy."

                Case 1402
                    ' The Single 0.0001F is turned into text by the & operator, so its decimal
                    ' separator follows the current culture.
                    chaine = "Des courbes principales sont trouvées en mauvaise position : elles doivent toujours être en premier ou être identifiées par des tags (voir l'aide intégrée)." & q & "Veuillez vérifier qu'il n'y a pas des coordonnées de points identiques différent de plus de : " & 0.0001F

                Case 1403
                    chaine = "Limite de précision (cette valeur devrait être très faible) : "

                Case 1404
                    chaine = "largeur empattement sur x"

                Case 1405
                    chaine = "largeur empattement sur y"

                Case 1406
                    chaine = "longueur centre section top/bottom"

                Case 1407
                    chaine = "longueur centre section side L/R"

                Case 1408
                    chaine = "longueur uniforme des bords"

                Case 1409
                    chaine = "fin du programme pour calcul des soufflets"

                Case 1410
                    chaine = "angle alpha (radians) side L/R"

                Case 1411
                    chaine = "angle alpha (radians) top/bottom"

                Case 1412
                    chaine = "Fin du programme points->equation cas général"

                Case 1413
                    chaine = "Le fichier des coordonnées textuelles a été créé ici : "

                Case 1414
                    chaine = "Veuillez utiliser le programme 'points->equation cas soufflet' pour obtenir le fichier script qcad et le fichier xy. Cliquez sur 'ok'."

                Case 1415
                    chaine = "Veuillez ouvrir le fichier de sortie des coordonnées textuelles, d'extension 'txt'. Cliquez sur 'ok'"

                Case 1416
                    chaine = "DONNEES DU SOUFFLET : "

                Case 1417
                    chaine = "DETAIL DES LIGNES : "

                Case 1418
                    chaine = "longueur de ligne moins longeur uniforme des bords : "

                Case 1419
                    chaine = "Veuillez SVP entrer une description pour ces  "

                Case 1420
                    chaine = "coordonnées des points de la ligne : "

                Case 1421
                    chaine = "longueur de ligne vs largeur de cadre AV/AR : "

                Case 1422
                    chaine = "longueur milieu section top/bottom"

                Case 1423
                    chaine = "longueur milieu section left/right"

                Case 1424
                    chaine = "supplément de longueur section top/botton"

                Case 1425
                    chaine = "supplément de longueur section left/right"

                Case 1426
                    chaine = "Incohérence dans la longueur des côtés aux angles : "

                Case 1427
                    chaine = "Cadre 1 : niveau objectif"

                Case 1428
                    chaine = "Cadre 2 : longueur totale"

                Case 1429
                    chaine = "au niveau du cadre : "

                Case 1430
                    chaine = "sur longueur totale : "

                Case 1431
                    chaine = "Différence dans le nombre de lignes des calques : "

                Case 1432
                    chaine = "Limites selon unités : mm=20 ; cm=2 ; inch/pouce=1"

                Case 1433
                    chaine = "Incohérence entre modèle de forme et de liaisons : choisissez un autre fichier liaison"

                Case 1434
                    chaine = "Modele de fichier pct non reconnu."

                Case 1435
                    chaine = "Modele de fichier lignes non reconnu."

                Case 1436
                    chaine = "Incohérence dans le tracé des armatures entre forme et liaisons : veuillez rendre identique le paramêtre 'shape' "

                Case 1437
                    chaine = "Vous devez choisir la forme d'armature : les options sont : '"

                Case 1438
                    chaine = "Nota : En mode cut-off les deux premières valeurs sont nulles, en mode shaped la deuxième valeur est nulle, les deux autres non nulles et égales."

                Case 1439
                    chaine = "Forme d'armature indéfinie"

                Case 1440
                    chaine = "Erreur dans l'en-tête de fichier pct"

                Case 1441
                    chaine = "Erreur dans l'en-tête de fichier lignes"

                Case 1442
                    chaine = " : des valeurs par défaut peuvent être essayées ou l'analyse prendra fin"

                Case 1443
                    chaine = "Plusieurs répertoires contiennent des contenus relatifs aux dessins"

                Case 1444
                    chaine = "Cette opération va réinitialiser certains répertoires de travail"

                Case 1445
                    chaine = "_v3 est un suffixe rajouté le nom de fichier est modifié automatiquement"

                Case 1446
                    chaine = "Un fichier xy du nom choisi existe déjà, veuillez indiquer un autre répertoire cible"

                Case 1447
                    chaine = "Le numéro de courbe est supérieur au nombre de courbes ; le numéro maximum sera utilisé ou bien vous pouvez revoir le fichier de données et annuler le traitement. Dans le premier cas le fichier xy pourra être corrigé avec les commandes du menu mise à jour."

                Case 1448
                    chaine = "Le numéro de point est supérieur au nombre de points de la courbe ; vous pouvez annuler l'opération et revoir le fichier de données ou sinon rectifier le fichier xy grace à la commande détection."

                Case 1449
                    chaine = "Erreur pour établir la liaison, fermez la source et/ou le programme appelant et réessayer."

                Case 1450
                    chaine = "Erreur imprimante : choisissez une autre imprimante par défaut"

                Case 1451
                    chaine = "Les données statistiques sont résumées dans le fichier : "

                Case 1452
                    chaine = "entrez la valeur de la table de Student pour 95 % et "

                Case 1453
                    chaine = " degré de liberté"

                Case 1454
                    chaine = "Test de signification à 95%"


                Case 1455
                    chaine = "Entrez la valeur de la table de Fisher pour 95% et "

                Case 1456
                    chaine = " au dénominateur et 1 au numérateur"

                Case 1457
                    chaine = "Veuillez entrer les valeurs de la table Fisher à 95% suivantes : "

                Case 1458
                    chaine = "Numérateur : "

                Case 1459
                    chaine = "Dénominateur : "

                Case 1460
                    chaine = "Entrez S pour student, K pour kie2, F pour fisher suivi du/des degré(s) de liberté entre parenthèses"

                Case 1461
                    chaine = "Exemple F(6,30) pour Fisher 95% 6 ddl au numérateur et 30 au dénominateur, S(6) pour Student 95% 6ddl, K(5) pour Kie2 95% 5 ddl."

                Case 1462
                    chaine = "Table statistique non reconnue"
                Case 1463
                    chaine = "Degrés de liberté non trouvés (doivent être inclus entre parenthèses et séparés pour Fisher par une virgule sans espaces)"

                Case 1464
                    chaine = "Valeur trouvée pour la requête suivante "

                Case 1465
                    chaine = "Voulez-vous une autre valeur ?"

                Case 1466
                    chaine = "Accès en écriture impossible pour le fichier numéro : "

                Case 1467
                    chaine = "Voulez-vous réessayer ?"

                Case 1468
                    chaine = " est-elle suffisante ?"

                Case 1469
                    chaine = " sont-elles suffisantes ?"

                Case 1470
                    chaine = "La ventilation par classe est aussi visible dans : "

                Case 1471
                    chaine = "Erreur : toutes les classes sont vides"

                Case 1472
                    chaine = "L'application serveur identifiée par le fichier de données est la suivante :"

                Case 1473
                    chaine = "Application serveur DDE"

                Case 1474
                    chaine = "L'option de forme des armatures est absente : le type cut-off est retenu par défaut." & q & "Veuillez noter que si le modèle soufflet est 'overlap' il n'y a pas d'armatures."

                Case 1475
                    chaine = "Vous ne disposez pas de droit d'accès en lecture sur le répertoire source."

                Case 1476
                    ' Both folder paths are resolved when the message is built: the shared
                    ' application-data folder first, then the user's local one.
                    chaine = "Le contenu du répertoire de l'application dans : " & System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "doit être recoopié dans votre répertoire utilisateur : " & System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)

                Case 1477
                    chaine = "Certains fichiers utilisateur manquent veuillez utiliser la commande menu prévue pour corriger cette situation (menu outil>environnement>restaurer données personnelles) "

                Case 1478
                    chaine = "Certains fichiers manquent vous devriez refaire l'installation du programme."

                Case 1479
                    chaine = " fichiers ont été restaurés"

                Case 1480
                    chaine = "fichiers utilisateurs standards non disponibles"

                Case 1481
                    chaine = "fichiers de demonstration non disponibles"

                Case 1482
                    chaine = "tables statistiques non disponibles"

                Case 1483
                    chaine = "nom de fichier incorrect dans : "

                Case 1484
                    chaine = "Un dépassement de capacité s'est produit : une valeur entrée est incorrecte"

                ' Both ids share one generic text that ends with the id itself. For example,
                ' mess2(1501) gives "Une condition d'erreur a été rencontrée : 1501".
                Case 1501 To 1502
                    chaine = "Une condition d'erreur a été rencontrée : " & CStr(ind)

            End Select
        Else
            ' Every non-French language, including an empty langue, takes this path, so mess2
            ' returns whatever messa2 returns for the same id and stil.
            chaine = messa2(ind, stil)
        End If


        ' The result is "" for any French id without a Case.
        mess2 = chaine
    End Function
End Module
