' Checks a curve data set spread over several record files for consistency, step by step, and
' changes it only where the user agrees. détection first compares the curve count of the general
' record with the records of file 2, and the summed points per curve with the coordinate count
' nopi2. It then walks file 1 in curve order, marks records whose curve or point number disagrees,
' and offers to purge them or to renumber all records. Next it tests each curve's axis values for
' order and bounds and matches weight lines to points. When the point counts agree, it lets the
' user clear variable-name, comment and tuning lines. Each step fills rows of feuille1_image1 and
' shows them modally before the next begins; testkit can end the run after a dialog, and the
' counts nop, nopsumaj and nopi2 built early set the record positions the later steps read.
Partial Module AJOUTZ
''' <summary>
''' The checks run in a fixed order that the later ones depend on. Check 1 may cut file 2 and shift
''' file 1, and check 3 may purge or renumber records of file 1. The axis, weight, title, comment
''' and tuning steps then rely on the nop, nopsumaj, nopi2 and positions these earlier steps leave.
''' Report rows go to feuille1_image1, with text in column 1 and a code string in column 2. maj_f1
''' and drz_showmodal show a range of those rows before the next step starts.
''' </summary>
Public Sub détection()
Dim decal As Short
Dim etat As Short
Dim couleur As Integer
Dim novar As Short
Dim ligneAff As Short
Dim bornesup As Single
Dim deltai As Single
Dim borneinf As Single
Dim valeurreference As Single
Dim ligne5 As Short
Dim d1 As Short
Dim ligneVar As Short
Dim ligneCom As Short
Dim dejaSignale As Short
Dim lectureSeule As Short
Dim reponseMess As Short
Dim nbRecords As Short
Dim codeOuv As Short
Dim longFiche As Short
Dim i As Short
Dim ligne3 As Short
Dim retMess As Short
Dim reponse As String
Dim posDest As Integer
Dim posSource As Integer
Dim indice As Integer
Dim numRec As Integer
Dim compteur As Integer
Dim nbValides As Integer
Dim nbAnomalies As Integer
Dim nbAnoX As Integer
Dim nbValX As Integer
Dim nbLus As Integer
Dim posRec As Integer
Dim numCourbe As Short
Dim icouran As Short
Dim ligIdx As Short
Dim ques As String
Dim valeur As Double
Dim numPoint As Integer
Dim posSuiv As Integer
Dim decalage As Integer
Dim ixDecal As Integer
Dim posPrec As Integer
Dim numGlobal As Integer
Dim reponseListe As String
Dim indicCourbe As String
Dim indicPoint As String
Dim reponseCopie As String
Dim xmini As Single
Dim xmaxi As Single
Dim iPoint As Integer
Dim jPoint As Integer
Dim valAxe As Single
Dim chgtVar As String
Dim horsBorne As Short
Dim nbInapplic As Short
Dim horsOrdre As Short
Dim ligne4 As Short
Dim courbePond As Short
Dim posY As Short
Dim ajoutFc As Short
Dim courbeLue As Short
Dim posPt As Integer
Dim posPond As Integer
Dim posTitre As Integer
Dim nbPondOk As Integer
Dim nbPondAno As Integer
Dim debutPond As Integer
Dim iPond As Integer
Dim iPt As Integer
Dim absPond As Single
Dim trouve As String
Dim absLue As Single
Dim ligFin As Short
Dim posTiret As Short
Dim ligDebut As Short
Dim toutes As Short
Dim texteDebut As String
Dim ouinon As String
Dim texteFin As String
Dim posReglage As Integer
Dim retour As Short
Dim numDemande As Short
Dim errcod As Short
Dim attrib As Short
Dim iCourbe As Short
Dim jPt As Integer
Dim posLue As Integer
Dim numcorb() As Integer
Dim tab_titre(,) As String

' From here any runtime error jumps to 60000. This includes a curve number outside the bounds of
' nopsumaj or a CShort or CDbl conversion that fails. Error 75 does not stop the run: the handler
' switches it to lectureSeule instead.
On Error GoTo 60000

' coherent becomes "o" only when nopsum equals nopi2 in check 2. It gates the variable-name,
' comment and tuning steps at 20000, 30000 and 40000.
Dim coherent As String = ""
Dim sens As String = ""
Dim modifie As String = ""
short3 = "o"
Call raz_f1(0, 0)
Call f1cde1()
'16010:
program = "détection" : Call drz_cls(11, 0) : Call choofont1(3, 1)
If testkit(1) Then Exit Sub
feuille1_image1(1, 1) = mess(772, 0)
feuille1_image1(1, 2) = "0"
'16020:
feuille1_image1(2, 1) = mess(773, 0)
feuille1_image1(2, 2) = "0"
Call maj_f1(1, 2)
'16030:
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call drz_showmodal(1, 0, 0)
If testkit(2) Then Exit Sub

If etat < 1 Then
Call mnufileopen3() : If testkit(1) Then Exit Sub
If fileopen_Renamed = "n/a" Then Call findsa()
End If
'16110:
Call pclose(0)

' pocom and, further down, longFiche take the record length of fiche4 or fiche6 according to xcom.
' Every later read or write of the 25 title records makes the same xcom choice, so both must stay
' in step.
If xcom <> "1" Then pocom = Len(fiche4) Else pocom = Len(fiche6)
codeOuv = popena(0, "111110", pocom) : If testkit(4) Then Exit Sub

' nopi2 takes the count that numfic1 leaves in rajou. From here it stands for the number of
' coordinate records in file 1. It is compared with the per-curve sums, bounds most record loops,
' and is lowered by r3 after a purge.
Call numfic1() : nopi2 = rajou

'16140:
retour = fget(0, 3, 1, 0, 3, "r")

'16150:
nopsum = 0

' nbc sizes nom, nop, nopsumaj and numcorb with indexes 0 to nbc. Index 0 stays 0, so nopsumaj(f -
' 1) is valid for the first curve, and numcorb(0) can count records that claim curve 0.
nbc = fiche3.nbci : maxpt = 0 : qdat = UCase(fiche3.qdati) : ynumi = fiche3.ynomi

'16160:
ReDim nom(nbc) : ReDim nop(nbc) : ReDim nopsumaj(nbc)

ReDim numcorb(nbc)

If xcom <> "1" Then longFiche = Len(fiche4) Else longFiche = Len(fiche6)

'16170:
nbRecords = LOF(2) / Len(fiche2)
'16190:
nbc = fiche3.nbci : i = 0
'16200:
If nbRecords <> fiche3.nbci Then

' Check 1 is reached only when the count of file 2 records differs from nbci. Both counts are
' shown with code "12" on their rows; the equal case is reported in the Else branch further down.
If langue = "F" Then
'16210:
feuille1_image1(i + 1, 1) = "1) Ce contrôle vérifie la cohérence entre le nombre de courbes et le nombre de données par courbe"

'16220:
feuille1_image1(i + 2, 1) = "nombre de records fichiers données par courbe                = " & nbRecords

'16230:
feuille1_image1(i + 3, 1) = "nombre de courbes déclarées dans fichier données générales   = " & fiche3.nbci
Else
'16231:
feuille1_image1(i + 1, 1) = "1) This procedure checks the coherence between the number of curves and the number of lines in the curves file"

'16232:
feuille1_image1(i + 2, 1) = "number of records in curves file                = " & nbRecords

'16233:
feuille1_image1(i + 3, 1) = "number of declared curves in general data file   = " & fiche3.nbci
End If

feuille1_image1(i + 4, 1) = ""

feuille1_image1(i + 1, 2) = "0"

feuille1_image1(i + 2, 2) = "12"

feuille1_image1(i + 3, 2) = "12"

feuille1_image1(i + 4, 2) = "0"

'16240:
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(i + 1, i + 4) : Call drz_showmodal(1, 0, 0)
If testkit(2) Then Exit Sub

'16250:
If nbRecords > fiche3.nbci Then
' GetAttr values 1 and 33 are ReadOnly alone and ReadOnly with Archive. For such a file nothing is
' cut, and dejaSignale keeps check 3 from showing the same message again. Control then goes
' straight to the point counting at 16510.
attrib = GetAttr(fichiers)

If attrib = 1 Or attrib = 33 Then
retMess = showmess(0, mess(1312, 0), 48, "information")

dejaSignale = 1 : GoTo 16510
End If

'16260:
Call udrzload()

If langue = "F" Then
' Only a surplus of file 2 records leads to this offer; a shortfall is reported and left as it is.
' The cut needs an answer that noyes turns into "O", then a first confirmation returning 1, and a
' second reply other than 7.
Texte1 = concatext(1, "voulez-vous ajuster le nombre de records du fichier 2 " & mess(62, 1))
Else
Texte1 = concatext(1, "do you want to adjust the number of records in file 2 " & mess(62, 1))
End If
antwort = "n" : Feuille3.Commande2.Enabled = False : Call evalutext()

'16270:
If testkit(1) Then Exit Sub
reponse = noyes(intermed, "")
'16280:

feuille1_image1(i + 5, 1) = "" : feuille1_image1(i + 6, 1) = "" : feuille1_image1(i + 5, 2) = "0" : feuille1_image1(i + 6, 2) = "0"
'16290:
If reponse = "O" Then
'16295:
If showmess(1, mess(850, 0), 17, mess(37, 0)) = 1 Then
'16300:

'16310:
reponseMess = showmess(1, mess(19, 0), 276, mess(102, 0))
'16320:
If reponseMess = 6 Then
Else
'16330:
If reponseMess = 7 Then
'16340:
retMess = showmess(0, mess(20, 0), 64, mess(37, 0)) : GoTo 16510

'16350:
End If
End If
'16360:
codeOuv = popen(0, "transit", 4, "r", Len(fiche2), 0) : If testkit(4) Then Exit Sub
'16370:
For f = 1 To fiche3.nbci

'16380:
FileGet(2, fiche2, f) : FilePut(4, fiche2, f)
'16390:
Next f
'16400:
Call pclose(2) : Call pclose(4)
'16410:
Kill(fichier2)
'16420:
Rename("transit", fichier2)
' The first nbci records are copied into "transit", then file 2 is deleted and "transit" takes its
' name. Channel 2 therefore has to be reopened on the new file before ef_update marks it as
' changed.
codeOuv = popen(0, fichier2, 2, "r", Len(fiche2), 0) : If testkit(4) Then Exit Sub
Call ef_update(2, -1)

' This moves the nopi2 blocks of 30 that follow the curve area back by 62 positions. With nbc = 3,
' posSource starts at 104 + 4*62 + 2 = 354 and posDest at 104 + 3*62 + 2 = 292. Copying in
' ascending order is required: the destination lies before the source, so no block is overwritten
' before it has been read.
posSource = 104 + (nbc + 1) * 62 + 2 : posDest = (104 + (nbc * 62)) + 2 : For indice = 1 To nopi2 : FileGet(1, fiche, posSource + (indice - 1) * 30) : FilePut(1, fiche, posDest + (indice - 1) * 30) : Next indice
End If

'16430:
Else
'16440:

End If

'16450:
End If

'16460:
Else

' When the counts match, the same heading is shown with a single coherence line coded "10".
If langue = "F" Then
'16470:
feuille1_image1(i + 1, 1) = "1) ce contrôle vérifie la cohérence entre le nombre de courbes et le nombre de données par courbe"

'16480:
feuille1_image1(i + 2, 1) = "cohérence entre lignes de données fichier 2 et fichier 3"

Else
'16491:
feuille1_image1(i + 1, 1) = "1) This procedure checks the coherence between the number of curves and the number of lines in the curves file"

'16492:
feuille1_image1(i + 2, 1) = "coherence between number of records in file 2 and file 3"

'16500:
End If

feuille1_image1(i + 3, 1) = ""

feuille1_image1(i + 4, 1) = ""

feuille1_image1(i + 1, 2) = "0"

feuille1_image1(i + 2, 2) = "10"

feuille1_image1(i + 3, 2) = "0"

feuille1_image1(i + 4, 2) = "0"
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(i + 1, i + 4) : Call drz_showmodal(1, 0, 0)
End If

If testkit(2) Then Exit Sub

' decal tracks the last report row used by check 2. Through ligne3 it decides where the check 3
' report starts.
decal = 0

16510:
' The counts are rebuilt from file 2, which may have just been cut. nop(f) is read per curve,
' nopsum is their total and maxxpt the largest single count; nop is read again before check 3.
nopsum = 0
maxxpt = 0

'16520:
For f = 1 To fiche3.nbci
'16530:
FileGet(2, fiche2, f)
'16540:
nop(f) = fiche2.nopi
'16550:
If nop(f) > maxxpt Then
'16560:
maxxpt = nop(f)

'16570:
Else
'16580:
End If
'16590:
nopsum = nopsum + nop(f)

'16600:
Next f
'16602:
maxpt = maxxpt : limi = 1

' This loop splits the largest curve into blocks of 32766 points for coord. With maxxpt = 70000,
' limi goes to 2 (rest 37234), then to 3 (rest 4468), and maxpt becomes 32766. With maxxpt = 100,
' limi stays 1 and maxpt is 100. coord then gets limi blocks of maxpt slots per curve.
Do
'16604:
If maxpt > 32766 Then
'16605:
limi = limi + 1

'16606:
maxpt = maxpt - 32766

'16607:
Else
Exit Do
End If
Loop
'16608:
If limi > 1 Then maxpt = 32766 Else maxpt = maxxpt

'16610:
ReDim coord(nbc, limi, maxpt, 2)

' Check 2 is written in both languages with the same row layout. A mismatch lists every curve's
' count coded "12"; agreement shows one line coded "10" and sets coherent.
If langue = "F" Then
'16620:
If nopsum <> nopi2 Then
'16630:
feuille1_image1(decal + 5, 1) = "2) le nombre total de points est calculé par cumul du nombre de points par courbe (fichier 2)"

'16640:
feuille1_image1(decal + 6, 1) = "dans une boucle limitée par le nombre de courbes (fichier 3)"

'16650:
feuille1_image1(decal + 7, 1) = "nombre total de points d'après fichier 2 et 3      = " & nopsum

'16660:
feuille1_image1(decal + 8, 1) = "nombre de lignes de coordonnées fichier 1          = " & nopi2

feuille1_image1(decal + 5, 2) = "0" : feuille1_image1(decal + 6, 2) = "0" : feuille1_image1(decal + 7, 2) = "12" : feuille1_image1(decal + 8, 2) = "12"

' decal = 8 puts the first curve line on row 9. Once decal reaches 18, rows 1 to decal + 1 are
' shown, rows 1 to 18 are cleared and a three-line header is rewritten, so the listing resumes on
' row 4.
decal = 8
'16670:
For f = 1 To fiche3.nbci
'16680:
feuille1_image1(decal + 1, 1) = "courbe " & f & " nombre de points " & nop(f) : feuille1_image1(decal, 2) = "12"

If decal >= 18 Then
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(1, decal + 1) : Call drz_showmodal(1, 0, 0)
If testkit(2) Then Exit Sub
Call raz_f1(1, 18) : Call drz_cls(11, 0)
feuille1_image1(1, 1) = "2° contrôle (suite) :" : feuille1_image1(2, 1) = "nombre total de points d'après fichier 2 et 3      = " & nopsum : feuille1_image1(3, 1) = "nombre de lignes de coordonnées fichier 1          = " & nopi2
feuille1_image1(1, 2) = "0" : feuille1_image1(2, 2) = "0" : feuille1_image1(3, 2) = "0" : decal = 3
Else
decal = decal + 1
End If

'16690:
Next f

'16700:
feuille1_image1(decal + 1, 1) = "" : feuille1_image1(decal + 2, 1) = "" : feuille1_image1(decal + 1, 2) = "0" : feuille1_image1(decal + 2, 2) = "0"
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(1, decal + 2) : Call drz_showmodal(1, 0, 0)
If testkit(2) Then Exit Sub

'16720:
Else

'16730:
feuille1_image1(decal + 5, 1) = "2) ce contrôle vérifie la cohérence entre le nombre d'enregistrement du fichier 1 contenant les "

'16740:
feuille1_image1(decal + 6, 1) = "coordonnées des points et les paramêtres nombre de courbes (fichier 3) et nombre de points "

'16750:
feuille1_image1(decal + 7, 1) = "par courbe (fichier 2)"
feuille1_image1(decal + 5, 2) = "0" : feuille1_image1(decal + 6, 2) = "0" : feuille1_image1(decal + 7, 2) = "0"

'16760:
feuille1_image1(decal + 8, 1) = "cohérence entre lignes de coordonnées fichier 1 et fichiers 2 et 3"
feuille1_image1(decal + 9, 1) = "" : feuille1_image1(decal + 8, 2) = "10" : feuille1_image1(decal + 9, 2) = "0"
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(decal + 1, decal + 9) : Call drz_showmodal(1, 0, 0)
If testkit(2) Then Exit Sub
' This is the only place in the French text where coherent is set. The English branch below sets
' it on the same condition.
coherent = "o"
End If

Else
'16661:
If nopsum <> nopi2 Then

'16662:
feuille1_image1(decal + 5, 1) = "2) The number of points is calculated by cumul of the number of points by curve (file 2)"

'16663:
feuille1_image1(decal + 6, 1) = "in a loop limited by the number of curves (file 3)"

'16664:
feuille1_image1(decal + 7, 1) = "total number of points according to files 2 and 3      = " & nopsum

'16665:
feuille1_image1(decal + 8, 1) = "total number of coordinates file 1          = " & nopi2

feuille1_image1(decal + 5, 2) = "0" : feuille1_image1(decal + 6, 2) = "0" : feuille1_image1(decal + 7, 2) = "12" : feuille1_image1(decal + 8, 2) = "12"

decal = 8

'16666:
For f = 1 To fiche3.nbci
'16667:
feuille1_image1(decal + 1, 1) = "curve " & f & " number of points " & nop(f)

' The paging is the same as in the French listing, except that the window is not cleared with
' drz_cls here.
If decal >= 18 Then
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(1, decal + 1) : Call drz_showmodal(1, 0, 0)
If testkit(2) Then Exit Sub
Call raz_f1(1, 18)
feuille1_image1(1, 1) = "2° control (continued) :" : feuille1_image1(2, 1) = "total number of points according to files 2 and 3      = " & nopsum : feuille1_image1(3, 1) = "total number of coordinates file 1          = " & nopi2 : decal = 3
Else
decal = decal + 1
End If

'16668:
Next f

'16769:
feuille1_image1(decal + 1, 1) = "" : feuille1_image1(decal + 2, 1) = "" : feuille1_image1(decal + 1, 2) = "0" : feuille1_image1(decal + 2, 2) = "0"
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(1, decal + 2) : Call drz_showmodal(1, 0, 0)
If testkit(2) Then Exit Sub

'16771:
Else

'16772:
feuille1_image1(5, 1) = "2) This procedure checks coherence between the number of records in file 1 containing the "

'16773:
feuille1_image1(6, 1) = "coordinates of the points and the parameters number of curves (file 3) and number of points "

'16774:
feuille1_image1(7, 1) = "by curve (file 2)"
feuille1_image1(5, 2) = "0" : feuille1_image1(6, 2) = "0" : feuille1_image1(7, 2) = "0"

'16775:
feuille1_image1(8, 1) = "coherence between number of records in file 1 and files 2 and 3"
feuille1_image1(9, 1) = "" : feuille1_image1(8, 2) = "10" : feuille1_image1(9, 2) = "0" : coherent = "o"
' decal is still 0 on this path, so decal + 1 to decal + 9 covers exactly the fixed rows 5 to 9
' written above.
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(decal + 1, decal + 9) : Call drz_showmodal(1, 0, 0)
If testkit(2) Then Exit Sub
End If
End If

Call drz_forecolor(11, 0, couleur)

'16790:
nbAnomalies = 0 : nbValides = 0 : ligne3 = 0 : limita = nopi2 : compteur = 0

'16794:
corbi = 1 : compteur = 0 : nbLus = 0 : numcorb(0) = 0

'16795:
For f = 1 To fiche3.nbci
' nopsumaj(f) is the running total of points up to curve f. With nop = 3, 5, 2 it holds 0, 3, 8,
' 10, so the points of curve f occupy records nopsumaj(f - 1) + 1 to nopsumaj(f).
FileGet(2, fiche2, f) : nop(f) = fiche2.nopi : numcorb(f) = 0 : nopsumaj(f) = nopsumaj(f - 1) + nop(f)
Next f

'16800:
numRec = 1

' numRec runs from 1 to the total of nop in curve order. Each record of file 1 is therefore
' checked against the place it should hold, not against the curve it claims.
For iCourbe = 1 To fiche3.nbci
For jPt = 1 To nop(iCourbe)
'16810:
compteur = compteur + 1 : If nopi2 > 10000 Then Call ifprgri(limita, numRec, compteur, iCourbe)

If testkit(1) Then Exit Sub

posRec = calcnumpos1(nbc, numRec) : FileGet(1, fiche, posRec)
' The expected values come from the running totals. With nopsumaj = 0, 3, 8, 10, record 5 falls in
' curve 2 (5 > 3 and 5 <= 8), so it must carry ordcorb 2 and ordpnt 5 - 3 = 2. A wrong curve sets
' minrepi to "c", a wrong point keeps minrepi's first character and appends "p", and a match
' clears minrepi.
numCourbe = fiche.ordcorb

' Claimed curve numbers from 0 to nbc are tallied in numcorb for the delta list further down. Any
' other number is marked "c" at once and skips straight to the write-back at 17090.
If numCourbe <= nbc And numCourbe >= 0 Then
numcorb(numCourbe) = numcorb(numCourbe) + 1 : nbLus = nbLus + 1
Else
fiche.minrepi = "c" : nbAnomalies = nbAnomalies + 1

GoTo 17090
End If

'16850:
icouran = 1

'16855:
For f = icouran To fiche3.nbci
'16860:
If numRec <= nopsumaj(f) Then
'16870:
numpo = numRec - nopsumaj(f - 1)

'16880:
If fiche.ordcorb <> f Then
'16890:
fiche.minrepi = "c"
'16900:
nbAnomalies = nbAnomalies + 1

'16910:
Exit For

'16920:
Else
'16930:
If fiche.ordpnt <> numpo Then
'16940:
fiche.minrepi = Left(fiche.minrepi, 1) & "p"
'16950:
nbAnomalies = nbAnomalies + 1

'16960:
Exit For

'16970:
Else
'16980:
nbValides = nbValides + 1 : fiche.minrepi = ""
'16990:
End If
'17000:
End If
'17010:
Exit For

'17020:
Else
' icouran is set back to 1 for each record, so the search for the covering curve restarts from
' curve 1 every time.
icouran = icouran + 1
'17030:
If f = fiche3.nbci Then
'17040:
fiche.minrepi = "c"
'17050:
nbAnomalies = nbAnomalies + 1

'17060:
End If
'17070:
End If
'17080:
Next f
17090:
' Marks are written back only while lectureSeule is 0. Only the error handler sets lectureSeule,
' and only for error 75.
If lectureSeule = 0 Then posRec = calcnumpos1(nbc, numRec) : FilePut(1, fiche, posRec)

'17092:
numRec = numRec + 1

'17095:
Next jPt

'17100:
Next iCourbe

If langue = "F" Then
ques = "Nombre de points par courbe d'après indicateurs n° de courbe" : ques = ques & q & "Ecarts détectés par courbe : "
Else
ques = "Number of points per curve from indicators n° curve" : ques = ques & q & "Detected gaps by curves : "
End If

' Deltas are listed only when every record was tallied, that is when nbLus equals nopi2. Index 0
' is included, and nop(0) stays 0, so any record claiming curve 0 shows up. For example, six
' records claiming curve 2 with nop(2) = 5 add " - delta 2 = 1".
If nbLus = nopi2 Then
For f = 0 To nbc
If numcorb(f) <> nop(f) Then ques = ques & " - delta " & f & " = " & numcorb(f) - nop(f) : novar = 1
Next f

If novar = 0 Then ques = ques & " néant/nothing"
End If

Call drz_mousepointer(0, 0, 0)

' Check 3 starts right after the check 2 listing, but never above row 10.
If decal > 9 Then ligne3 = decal + 1 Else ligne3 = 10

If langue = "F" Then
'17110:
feuille1_image1(ligne3, 1) = "3) ce contrôle vérifie la cohérence des indicateurs n° courbe, n° point" : feuille1_image1(ligne3, 2) = "0"

'17120:
feuille1_image1(ligne3 + 1, 1) = "nombre de records fichier 1 marqués en anomalie par"

'17130:
feuille1_image1(ligne3 + 2, 1) = "rapport aux paramêtres nombre de courbes, nombre de points par courbe  = " & nbAnomalies

'17140:
feuille1_image1(ligne3 + 3, 1) = "nombre de records fichier 1 correspondant aux paramêtres "

'17150:
feuille1_image1(ligne3 + 4, 1) = "nombre de courbes, nombre de points par courbe                         = " & nbValides

feuille1_image1(ligne3 + 5, 1) = ques

feuille1_image1(ligne3 + 6, 1) = ""

Else
'17151:
feuille1_image1(ligne3, 1) = "3) this procedure checks coherence of indicators n° curve, n° point" : feuille1_image1(ligne3, 2) = "0"

'17152:
feuille1_image1(ligne3 + 1, 1) = "number of records file 1 considered in anomaly "

'17153:
feuille1_image1(ligne3 + 2, 1) = "in respect of parameters number of curves, number of points by curve  = " & nbAnomalies

'17154:
feuille1_image1(ligne3 + 3, 1) = "number of  records in file 1 coherent with parameters "

'17155:
feuille1_image1(ligne3 + 4, 1) = "number of curves, number of points by curve                         = " & nbValides

feuille1_image1(ligne3 + 5, 1) = ques

feuille1_image1(ligne3 + 6, 1) = ""

End If

' The six result rows get code "12" when at least one record was marked and "10" when none was.
If nbAnomalies > 0 Then
For ligIdx = ligne3 + 1 To ligne3 + 6 : feuille1_image1(ligIdx, 2) = "12" : Next ligIdx
Else
For ligIdx = ligne3 + 1 To ligne3 + 6 : feuille1_image1(ligIdx, 2) = "10" : Next ligIdx
End If

'17160:
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(1, ligne3 + 5) : Call drz_showmodal(1, 0, 0)
If testkit(2) Then Exit Sub

'17170:
If nbAnomalies > 0 Then
' On a read-only file the purge and renumber choice is not offered. The message appears here only
' if check 1 did not already show it.
attrib = GetAttr(fichiers)

If attrib = 1 Or attrib = 33 Then
If dejaSignale = 0 Then retMess = showmess(0, mess(1312, 0), 48, "information")
Else
17175:
' The user answers 1 to purge the marked records or 2 to renumber every record from the counts in
' file 2. A number other than 1 or 2 reports an error and asks again from 17175.
If langue = "F" Then
'17180:
Call udrzload()
Texte1 = concatext(1, "voulez-vous éliminer les records en anomalie par rapport aux paramêtres (1);")
'17181:
Texte1 = concatext(1, q & "ou recalculer tous les paramêtres n° courbe et n° point (2) ")
Texte1 = concatext(1, q & "(cliquez sur 'annul' pour abandonner cette opération)")
Else
'17182:
Call udrzload()
Texte1 = concatext(1, "do you want to eliminate records in anomaly according to parameters (1);")
'17183:
Texte1 = concatext(1, q & "or recalculate all parameters n° curve and n° point (2) ")
Texte1 = concatext(1, q & "(click on 'cancel' to give up this step)")
End If
'17184:
multilin = "o" : antwort = "o" : Call evalutext() : If testkit(1) Then Exit Sub
If intermed = "annul" Then
retMess = showmess(0, mess(21, 0), 64, mess(99, 0))
Else
' A non-numeric answer asks whether to try again. A reply of 6 returns to the prompt; any other
' reply increments repet and leaves détection without the later checks.
If Not isi13numerik(intermed) Then
If showmess(1, mess(9, 0), 36, mess(98, 0)) = 6 Then GoTo 17175

repet = repet + 1 : Exit Sub
End If
valeur = Val(intermed)
'17185:
If valeur <> 1 And valeur <> 2 Then
'17186:
retMess = showmess(0, mess(22, 0), 16, mess(98, 0))
'17188:
GoTo 17175

'17190:
End If
'17192:
If valeur = 1 Then
'17200:
msghead = mess(24, 0) & fichiers : Call findsa()
' When findsa leaves resfsa at "op1", the purge, the listing and the copy are all skipped.
If resfsa = "op1" Then
Else
'17230:
codeOuv = popena(0, "111000", 0)
If testkit(4) Then Exit Sub
'17260:
r3 = 0 : decalage = 0

'17105:
limita = nopi2
compteur = 0
'17270:
For numRec = 1 To nopi2
compteur = compteur + 1

If nopi2 > 10000 Then Call ifprgri(limita, numRec, compteur, 0)
If testkit(1) Then Exit Sub
'17280:
posLue = numRec + decalage
' decalage keeps posLue on the record that has moved into the freed slot. Take nopi2 = 10 and a
' purge at numRec = 4: records 5 to 10 shift down into 4 to 9 and decalage becomes -1. For numRec
' = 5, posLue is then 4, which now holds the old record 5.
posRec = calcnumpos1(nbc, posLue)
FileGet(1, fiche, posRec)
indicCourbe = Left(fiche.minrepi, 1)

' A record is purged when minrepi starts with "c" or its next-to-last character is "p". The shift
' copies the nopi2 - numRec records that follow it one place down.
indicPoint = Left(Right(fiche.minrepi, 2), 1)
'17290:
If indicPoint = "p" Or indicCourbe = "c" Then
'17300:
indice = 1

'17310:
For ixDecal = numRec + decalage To nopi2 - 1 + decalage
'17320:
posSuiv = numRec + decalage + indice

'17330:
posPrec = numRec + decalage + indice - 1
'17340:
posRec = calcnumpos1(nbc, posSuiv) : FileGet(1, fiche, posRec)

'17350:
posRec = calcnumpos1(nbc, posPrec) : FilePut(1, fiche, posRec)

'17360:
indice = indice + 1
'17370:
Next ixDecal
'17380:
r3 = r3 + 1 : decalage = decalage - 1
' The curve whose place the record held (nopsumaj, as the check found it) loses one point.
For f = 1 To nbc : If numRec <= nopsumaj(f) Then nop(f) = nop(f) - 1 : Exit For
Next f

'17390:
Else
'17400:
End If
'17410:
Next numRec

' Both counters lose the number of purged records, and file 2 the lowered count of each curve.
' Positions beyond the new nopi2 keep stale records until the file is rewritten.
nopi2 = nopi2 - r3 : rajou = rajou - r3
For f = 1 To nbc : FileGet(2, fiche2, f) : fiche2.nopi = nop(f) : FilePut(2, fiche2, f) : Next f

Call ef_update(1, -1)
Call drz_mousepointer(0, 0, 0)
'17420:
Call udrzload()

Texte1 = concatext(1, mess(26, 1))
antwort = "o" : Feuille3.Commande2.Enabled = False : Call evalutext()
If testkit(1) Then Exit Sub

' Only "O" shows the listing and then asks about the copy. Any other answer skips both and falls
' through to 17640, so the copy into "transit" then runs without a question.
reponseListe = noyes(intermed, "")
'17430:
If reponseListe = "O" Then
'17440:
ligneAff = 1

' ligneAff is incremented before each row is written. Once it passes 25, the filled rows are shown
' and cleared, and the next record starts again at row 1.
Call raz_f1(0, 0)
'17450:
For numPoint = 1 To nopi2
'17460:
posRec = calcnumpos1(nbc, numPoint) : FileGet(1, fiche, posRec)
'17470:
If ligneAff <= 25 Then
'17490:
ligneAff = ligneAff + 1

'17500:
Else
'17510:
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(1, ligneAff) : Call drz_showmodal(1, 0, 0)

If testkit(2) Then Exit Sub

'17520:
ligneAff = 1 : Call raz_f1(0, 0)
End If

'17530:
feuille1_image1(ligneAff, 1) = "courbe : " & fiche.ordcorb & " point : " & fiche.ordpnt & " absc = " & fiche.absc & " ordo = " & fiche.ordo

'17550:
Next numPoint

'17560:
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(1, ligneAff) : Call drz_showmodal(1, 0, 0)
If testkit(2) Then Exit Sub
'17570:
Call udrzload()

' The copy question includes r3, the number of records removed. Only "O" copies; any other answer
' jumps to 17760 and leaves file 1 as it is after the shift.
Texte1 = concatext(1, mess(27, 1) & Space(1) & r3 & Space(1) & mess(28, 1))
antwort = "n" : Feuille3.Commande2.Enabled = False : Call evalutext()
If testkit(1) Then Exit Sub

reponseCopie = noyes(intermed, "")
'17580:
If reponseCopie = "O" Then
'17590:
GoTo 17640

'17600:
Else
'17610:
GoTo 17760

'17620:
End If

'17630:
End If
17640:
' "transit" receives records 1 to nopi2 of file 1, numbered from 1, so the stale records left
' beyond the new nopi2 are not copied. Channels 1 and 4 are closed before regroupall2 runs.
codeOuv = popen(0, "transit", 4, "r", Len(fiche), 0)
If testkit(4) Then Exit Sub
'17650:
For indice = 1 To nopi2

'17660:
posRec = calcnumpos1(nbc, indice) : FileGet(1, fiche, posRec)

'17670:
FilePut(4, fiche, indice)

'17680:
Next indice
'17690:
Call pclose(1) : Call pclose(4)
'17700:
'17710:
'17720:
Call regroupall2()

'17730:
End If
17760:

Else
'17815:
limita = nopi2
' Renumbering rereads nop and nopsumaj from file 2 for every record and then gives the record the
' curve and point number of the place it holds. minrepi is cleared, and these writes do not check
' lectureSeule.
compteur = 0
'17820:
For numRec = 1 To nopi2
compteur = compteur + 1
If nopi2 > 10000 Then Call ifprgri(limita, numRec, compteur, 1)
If testkit(1) Then Exit Sub
'17830:
posRec = calcnumpos1(nbc, numRec) : FileGet(1, fiche, posRec)

'17840:
For f = 1 To fiche3.nbci
'17850:
FileGet(2, fiche2, f)

'17860:
nop(f) = fiche2.nopi

'17870:
nopsumaj(f) = nopsumaj(f - 1) + nop(f)

'17880:
If numRec <= nopsumaj(f) Then
'17890:
numpo = numRec - nopsumaj(f - 1)

'17900:
If fiche.ordcorb <> f Then fiche.ordcorb = f

'17950:
If fiche.ordpnt <> numpo Then fiche.ordpnt = numpo

fiche.minrepi = "" : posRec = calcnumpos1(nbc, numRec) : FilePut(1, fiche, posRec)
Exit For

'18040:
Else
'18050:
If f = fiche3.nbci Then
' A record beyond the last curve's total gets 99 as both its curve and its point number.
fiche.ordcorb = 99 : fiche.ordpnt = 99
Else
'18080:
End If
'18090:
End If
'18100:
Next f
'18110:
posRec = calcnumpos1(nbc, numRec) : FilePut(1, fiche, posRec)

'18120:
Next numRec
Call drz_mousepointer(0, 0, 0)
'18130:
End If

'18140:
End If
End If
End If

'19000:
nbAnoX = 0 : nbValX = 0 : numGlobal = 1 : xmini = 3.402823E+38 : xmaxi = -3.402823E+38

' mincord, maxcord, xmini and xmaxi start at plus or minus 3.402823E+38, the largest Single
' magnitude. The first value read therefore replaces them.
ReDim mincord(nbc)

ReDim maxcord(nbc)

' numGlobal reads file 1 from record 1 in curve order. The ranges assume that the points of curve
' f follow those of curve f - 1.
For f = 1 To nbc
mincord(f) = 3.402823E+38

maxcord(f) = -3.402823E+38

'19005:
limita = nop(f) : compteur = 0
For iPoint = 1 To nop(f)
compteur = compteur + 1

If nop(f) > 10000 Then Call ifprgri(limita, iPoint, compteur, f)
If testkit(1) Then Exit Sub

posRec = calcnumpos1(nbc, numGlobal) : FileGet(1, fiche, posRec)
' The axis value is absc when ynomi is 0. Otherwise yaxi = "Y" selects ordo, and any other yaxi
' value selects absc.
If fiche3.ynomi = 0 Then
valAxe = fiche.absc
Else
If fiche3.yaxi = "Y" Then valAxe = fiche.ordo Else valAxe = fiche.absc
End If

If valAxe < xmini Then xmini = valAxe

If valAxe > xmaxi Then xmaxi = valAxe

If valAxe < mincord(f) Then mincord(f) = valAxe

If valAxe > maxcord(f) Then maxcord(f) = valAxe

numGlobal = numGlobal + 1

Next iPoint
Next f

' deltai is minus delti on the absc path. On the ordo path it takes xmini when the whole range is
' positive and xmaxi when it is negative, and it is left unchanged when the range spans zero.
If fiche3.ynomi = 0 Then
chgtVar = fiche3.chvarxi : deltai = -fiche3.delti
Else
If fiche3.yaxi = "Y" Then
chgtVar = fiche3.chvaryi
If xmini > 0 Then deltai = xmini
If xmaxi < 0 Then deltai = xmaxi
Else
chgtVar = fiche3.chvarxi : deltai = -fiche3.delti
End If
End If
' nbInapplic counts the curves for which calcord returned "n/a". Those curves get no point marks,
' and the count is reported with code "13".
nbInapplic = 0
'19007:
For f = 1 To fiche3.nbci

'19010:
If xmini < 0 And xmaxi > 0 Then
' A range that spans zero takes its bounds from the global minimum and maximum, whatever chgtVar
' holds.
borneinf = xmini : bornesup = xmaxi
Else
' With a change of variable, a positive range takes its lower bound from the absolute value of
' deltai, and a negative range takes its upper bound from deltai.
If UCase(chgtVar) = "O" Then
If xmini > 0 Then borneinf = Math.Abs(deltai)
If xmaxi < 0 Then bornesup = deltai
Else
borneinf = xmini : bornesup = xmaxi
End If
End If
' Take a range of 2 to 9 without a change of variable: the reference is 2, on the ">= 0" path. A
' range of -3 to 4 gives -3, on the "<= 0" path with bornesup > 0. A range of -9 to -2 gives -2,
' with bornesup <= 0.
If bornesup <= 0 Then valeurreference = bornesup

If borneinf >= 0 Then valeurreference = borneinf

If borneinf <= 0 And bornesup > 0 Then valeurreference = borneinf

limi1 = 1

Texte1 = concatext(1, "")
' The progress line names curve f of nbc. DoEvents lets the window repaint while the point loop
' runs.
Texte1 = concatext(1, mess(367, 1) & " ; " & mess(577, 1) & f & "/" & nbc)
Call udrzload()

Call evalotext() : Application.DoEvents()
If testkit(1) Then Exit Sub

'19030:
For jPoint = 1 To nop(f)
' Points above 32766 are placed through modnlg in block limi1 at slot ijl. The previous point is
' at ijl2 in block limi2: for slot 1 of a block that is slot 32766 of the block before, otherwise
' the slot before in the same block.
If jPoint > 32766 Then limi1 = modnlg(limi1, jPoint, ijl) Else ijl = jPoint

If ijl = 1 Then ijl2 = 32766 : limi2 = limi1 - 1 Else ijl2 = ijl - 1 : limi2 = limi1

'19040:
If jPoint = 1 Then sens = calcord(nop(f))
' calcord is consulted only at the first point of each curve. "n/a" abandons that curve's
' remaining points; any other value keeps its first two letters for the order test.
If sens = "n/a" Then nbInapplic = nbInapplic + 1 : Exit For
'19050:
numPoint = jPoint + nopsumaj(f - 1)
'19060:
posRec = calcnumpos1(nbc, numPoint) : FileGet(1, fiche, posRec)
If fiche3.ynomi > 0 Then

' ax selects which coordinate column of coord is filled and compared, following the same ynomi and
' yaxi choice as the range pass.
If fiche3.yaxi = "Y" Then ax = 2 : coord(f, limi1, ijl, 2) = fiche.ordo Else ax = 1 : coord(f, limi1, ijl, 1) = fiche.absc

Else
ax = 1 : coord(f, limi1, ijl, 1) = fiche.absc
End If

'19070:
Select Case valeurreference
' A reference of 0 goes here, because Select Case takes the first Case that matches; the "<= 0"
' branch below therefore only sees negative references. The first point of a curve is marked "a"
' when it lies below the reference. Otherwise it becomes the first bound.
Case Is >= 0

'19080:
If jPoint = 1 And limi1 = 1 Then
'19090:
If coord(f, 1, jPoint, ax) < valeurreference Then

'19100:
fiche.minrepi = fiche.minrepi & "a" : If lectureSeule = 0 Then posRec = calcnumpos1(nbc, numPoint) : FilePut(1, fiche, posRec)

'19110:
nbAnoX = nbAnoX + 1

'19120:
Else
If Left(sens, 2) = "cr" Then
'19130:
borneinf = coord(f, limi1, ijl, ax)
Else
bornesup = coord(f, limi1, ijl, ax)
End If

'19140:
nbValX = nbValX + 1

'19150:
fiche.minrepi = Left(fiche.minrepi, 2) : If lectureSeule = 0 Then posRec = calcnumpos1(nbc, numPoint) : FilePut(1, fiche, posRec)

'19160:
End If
'19170:
Else
If Left(sens, 2) = "cr" Then
' horsOrdre and horsBorne are Shorts holding 0 or -1, so the test below is the same as horsBorne
' Or horsOrdre. Take a "cr" curve with borneinf = 2 and values 3, 5, 4, 6: 3 and 5 are accepted
' and raise borneinf to 5; 4 is marked "a"; 6 is compared with the stored 4 and with borneinf 5,
' so it is accepted.
horsOrdre = coord(f, limi1, ijl, ax) < coord(f, limi2, ijl2, ax) : horsBorne = coord(f, limi1, ijl, ax) < borneinf
Else
horsOrdre = coord(f, limi1, ijl, ax) > coord(f, limi2, ijl2, ax) : horsBorne = coord(f, limi1, ijl, ax) > bornesup
End If
'19180:
If horsBorne Or (Not horsBorne And horsOrdre) Then
'19190:
fiche.minrepi = Left(fiche.minrepi, 2) & "a" : If lectureSeule = 0 Then posRec = calcnumpos1(nbc, numPoint) : FilePut(1, fiche, posRec)

'19200:
nbAnoX = nbAnoX + 1

'19210:
Else
'19220:
borneinf = coord(f, limi1, ijl, ax)

'19230:
nbValX = nbValX + 1

'19240:
fiche.minrepi = Left(fiche.minrepi, 2) : If lectureSeule = 0 Then posRec = calcnumpos1(nbc, numPoint) : FilePut(1, fiche, posRec)

'19250:
End If
'19260:
End If

'19270:
Case Is <= 0
' For a negative reference with bornesup <= 0, the first point is marked when it lies above
' bornesup. For a "cr" curve, each accepted later point becomes the new bornesup.
If bornesup <= 0 Then

'19280:
If jPoint = 1 And limi1 = 1 Then
'19290:
If coord(f, 1, jPoint, ax) > bornesup Then
'19300:
fiche.minrepi = Left(fiche.minrepi, 2) & "a" : If lectureSeule = 0 Then posRec = calcnumpos1(nbc, numPoint) : FilePut(1, fiche, posRec)

'19310:
nbAnoX = nbAnoX + 1

'19320:
Else
'19330:
If Left(sens, 2) = "cr" Then
borneinf = coord(f, limi1, jPoint, ax)
Else
bornesup = coord(f, limi1, jPoint, ax)
End If
'19340:
nbValX = nbValX + 1

'19350:
fiche.minrepi = Left(fiche.minrepi, 2) : If lectureSeule = 0 Then posRec = calcnumpos1(nbc, numPoint) : FilePut(1, fiche, posRec)

'19360:
End If
'19370:
Else
' When the reference is negative and bornesup is positive, the Else branch below applies instead.
' There the first point is marked when it lies below borneinf, and on "cr" curves each accepted
' point raises borneinf.
If Left(sens, 2) = "cr" Then horsOrdre = coord(f, limi1, ijl, ax) < coord(f, limi2, ijl2, ax) : horsBorne = coord(f, limi1, ijl, ax) < borneinf Else horsOrdre = coord(f, limi1, ijl, ax) > coord(f, limi2, ijl2, ax) : horsBorne = coord(f, limi1, ijl, ax) > bornesup

'19380:
If horsBorne Or (Not horsBorne And horsOrdre) Then
'19390:
fiche.minrepi = Left(fiche.minrepi, 2) & "a" : If lectureSeule = 0 Then posRec = calcnumpos1(nbc, numPoint) : FilePut(1, fiche, posRec)

'19400:
nbAnoX = nbAnoX + 1

'19410:
Else
If Left(sens, 2) = "cr" Then
'19420:
bornesup = coord(f, limi1, ijl, ax)
Else
borneinf = coord(f, limi1, ijl, ax)
End If
'19430:
nbValX = nbValX + 1

'19440:
fiche.minrepi = Left(fiche.minrepi, 2) : If lectureSeule = 0 Then posRec = calcnumpos1(nbc, numPoint) : FilePut(1, fiche, posRec)

'19450:
End If
'19460:
End If
Else
'19480:
If jPoint = 1 And limi1 = 1 Then

'19490:
If coord(f, 1, jPoint, ax) < borneinf Then
'19500:
fiche.minrepi = Left(fiche.minrepi, 2) & "a" : If lectureSeule = 0 Then posRec = calcnumpos1(nbc, numPoint) : FilePut(1, fiche, posRec)

'19510:
nbAnoX = nbAnoX + 1

'19520:
Else
If Left(sens, 2) = "cr" Then
'19530:
borneinf = coord(f, limi1, jPoint, ax)
Else
bornesup = coord(f, limi1, jPoint, ax)
End If
'19540:
nbValX = nbValX + 1
'19550:
fiche.minrepi = Left(fiche.minrepi, 2) : If lectureSeule = 0 Then posRec = calcnumpos1(nbc, numPoint) : FilePut(1, fiche, posRec)

'19560:
End If
'19570:
Else
If Left(sens, 2) = "cr" Then horsOrdre = coord(f, limi1, ijl, ax) < coord(f, limi2, ijl2, ax) : horsBorne = coord(f, limi1, ijl, ax) < borneinf Else horsOrdre = coord(f, limi1, ijl, ax) > coord(f, limi2, ijl2, ax) : horsBorne = coord(f, limi1, ijl, ax) > bornesup

'19580:
If horsBorne Or (Not horsBorne And horsOrdre) Then
'19590:
fiche.minrepi = Left(fiche.minrepi, 2) & "a" : If lectureSeule = 0 Then posRec = calcnumpos1(nbc, numPoint) : FilePut(1, fiche, posRec)

'19600:
nbAnoX = nbAnoX + 1

'19610:
Else
If Left(sens, 2) = "cr" Then
'19620:
borneinf = coord(f, limi1, ijl, ax)
Else
bornesup = coord(f, limi1, ijl, ax)
End If

'19630:
nbValX = nbValX + 1

'19640:
fiche.minrepi = Left(fiche.minrepi, 2) : If lectureSeule = 0 Then posRec = calcnumpos1(nbc, numPoint) : FilePut(1, fiche, posRec)

'19650:
End If
'19660:
End If
End If
'19700:
End Select
'19710:
Next jPoint
'19720:
Next f

Call drz_mousepointer(0, 0, 0)
' Form 3, which held the per-curve progress text, is unloaded before the check 4 report is
' written.
vbcompat.frm_ausladen(3)

' Check 4 starts below whichever ends lower, the listing of remaining records or the check 3 rows.
If ligneAff > ligne3 + 6 Then ligne4 = ligneAff + 1 Else ligne4 = ligne3 + 7
feuille1_image1(ligne4, 2) = "0"

feuille1_image1(ligne4 + 1, 2) = "0"

If langue = "F" Then
'19730:
feuille1_image1(ligne4, 1) = "4) ce contrôle vérifie que les valeurs sur l'axe x sont croissantes "

'19740:
feuille1_image1(ligne4 + 1, 1) = " et supérieures à la valeur du changement de variable"
If nbAnoX > 0 Then
'19750:
feuille1_image1(ligne4 + 2, 1) = "nombre de points en anomalie sur l'axe x             = " & nbAnoX

'19760:
feuille1_image1(ligne4 + 3, 1) = "nombre de points validés dans le contrôle axe x      = " & nbValX
feuille1_image1(ligne4 + 2, 2) = "12"
feuille1_image1(ligne4 + 3, 2) = "12"
Else
feuille1_image1(ligne4 + 2, 1) = "nombre de points en anomalie sur l'axe x             = " & nbAnoX
feuille1_image1(ligne4 + 3, 1) = "nombre de points validés dans le contrôle axe x      = " & nbValX
feuille1_image1(ligne4 + 2, 2) = "10"
feuille1_image1(ligne4 + 3, 2) = "10"
End If

If nbInapplic > 0 Then
feuille1_image1(ligne4 + 4, 1) = "Ce contrôle a été trouvé inapplicable à certaines courbes au nombre de : " & nbInapplic
feuille1_image1(ligne4 + 4, 2) = "13"
End If
Else
'19761:
feuille1_image1(ligne4, 1) = "4) This procedure checks that values on 'ox' axis are in increasing order "

'19762:
feuille1_image1(ligne4 + 1, 1) = " and above the value of the shift of variable"
If nbAnoX > 0 Then
'19763:
feuille1_image1(ligne4 + 2, 1) = "number of points in anomaly on 'ox' axis             = " & nbAnoX

'19764:
feuille1_image1(ligne4 + 3, 1) = "number of points validated in this check-up     = " & nbValX
feuille1_image1(ligne4 + 2, 2) = "12"
feuille1_image1(ligne4 + 3, 2) = "12"
Else
feuille1_image1(ligne4 + 2, 1) = "number of points in anomaly on 'ox' axis            = " & nbAnoX
feuille1_image1(ligne4 + 3, 1) = "number of points validated in this check-up      = " & nbValX
feuille1_image1(ligne4 + 2, 2) = "10"
feuille1_image1(ligne4 + 3, 2) = "10"
End If

If nbInapplic > 0 Then
feuille1_image1(ligne4 + 4, 1) = "This check-out has been found inapplicable to the following number of curves : " & nbInapplic
feuille1_image1(ligne4 + 4, 2) = "13"
End If

End If

' ajoutFc shifts the two blank closing rows down by one when the "inapplicable" row was added.
If nbInapplic > 0 Then ajoutFc = 1 Else ajoutFc = 0
'19770:

feuille1_image1(ligne4 + 4 + ajoutFc, 1) = "" : feuille1_image1(ligne4 + 5 + ajoutFc, 1) = "" : feuille1_image1(ligne4 + 4 + ajoutFc, 2) = "0" : feuille1_image1(ligne4 + 5 + ajoutFc, 2) = "0"

posY = drs_currenty(11, 0)

'19780:
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(1, ligne4 + 5) : Call drz_showmodal(1, 0, 0)

If testkit(2) Then Exit Sub

If numpnd > 0 Then

' The weight records start after the curve area and the nopi2 blocks of 30. With nbc = 3 and nopi2
' = 10, debutPond is 104 + 186 + 2 + 300 + 2 = 594, and weight i is at 594 + (i - 1) *
' Len(fiche7).
nbPondOk = 0 : nbPondAno = 0 : debutPond = (104 + (nbc * 62)) + 2 + (nopi2 * 30) + 2 : ligne5 = ligne4 + 5 + ajoutFc

For iPond = 1 To numpnd
posPond = debutPond + (iPond - 1) * Len(fiche7)
FileGet(1, fiche7, posPond)
' courbePond has to lie in 1 to nbc, because nopsumaj(courbePond - 1) and nopsumaj(courbePond)
' bound the scan. A number outside that range raises an index error, which goes to the handler at
' 60000.
courbePond = fiche7.numcorbi : absPond = fiche7.pabsci : trouve = "n" : posPt = nopsumaj(courbePond - 1)

For iPt = nopsumaj(courbePond - 1) + 1 To nopsumaj(courbePond)
posRec = calcnumpos1(nbc, posPt + 1) : FileGet(1, fiche, posRec)

courbeLue = fiche.ordcorb : absLue = fiche.absc

' A weight line counts as found only when a point of its curve has exactly the same absc, compared
' as Single with no tolerance. posPt moves with iPt, so posPt + 1 is the record being read.
If courbeLue = courbePond And absLue = absPond Then trouve = "o" : nbPondOk = nbPondOk + 1 : Exit For Else posPt = posPt + 1

Next iPt
If trouve = "n" Then nbPondAno = nbPondAno + 1

Next iPond

If langue = "F" Then
'19830:
feuille1_image1(ligne5, 1) = "5) ce contrôle vérifie que les valeurs n° courbe et position des pondérations "

'19840:
feuille1_image1(ligne5 + 1, 1) = " correspondent effectivement à des coordonnées de points "
If nbPondAno > 0 Then
'19850:
feuille1_image1(ligne5 + 2, 1) = "nombre de lignes de pondération en anomalie              = " & nbPondAno

'19860:
feuille1_image1(ligne5 + 3, 1) = "nombre de lignes de pondération validées       = " & nbPondOk
feuille1_image1(ligne5 + 2, 2) = "12"
feuille1_image1(ligne5 + 3, 2) = "12"
Else
feuille1_image1(ligne5 + 2, 1) = "nombre de lignes de pondération en anomalie             = " & nbPondAno
feuille1_image1(ligne5 + 3, 1) = "nombre de lignes de pondération validées     = " & nbPondOk
feuille1_image1(ligne5 + 2, 2) = "10"
feuille1_image1(ligne5 + 3, 2) = "10"
End If

Else
'19861:
feuille1_image1(ligne5, 1) = "5) This procedure checks that values n° curve and position of the weights "

'19862:
feuille1_image1(ligne5 + 1, 1) = " are consistent with the coordinates of points"

If nbPondAno > 0 Then
'19863:
feuille1_image1(ligne5 + 2, 1) = "number of lines of weight in anomaly             = " & nbPondAno

'19864:
feuille1_image1(ligne5 + 3, 1) = "number of lines of weight validated     = " & nbPondOk
feuille1_image1(ligne5 + 2, 2) = "12"
feuille1_image1(ligne5 + 3, 2) = "12"
Else
feuille1_image1(ligne5 + 2, 1) = "number of lines of weight in anomaly            = " & nbPondAno
feuille1_image1(ligne5 + 3, 1) = "number of lines of weight validated      = " & nbPondOk
feuille1_image1(ligne5 + 2, 2) = "10"
feuille1_image1(ligne5 + 3, 2) = "10"
End If

End If

'19870:
feuille1_image1(ligne5 + 4, 1) = "" : feuille1_image1(ligne5 + 5, 1) = "" : feuille1_image1(ligne5 + 4, 2) = "0" : feuille1_image1(ligne5 + 5, 2) = "0"

posY = drs_currenty(11, 0)

'19880:
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(1, ligne5 + 5)
Call drz_showmodal(1, 0, 0)

If testkit(2) Then Exit Sub
End If

ReDim tab_titre(25, 4)

'20000:
If coherent = "o" And ynumi > 0 Then

' The title records follow the weights. With nbc = 3, nopi2 = 10 and numpnd = 2, posTitre = 104 +
' 186 + 2 + 300 + 4 + 28 = 624, and each of the 25 records advances it by longFiche.
posTitre = (104 + (nbc * 62)) + 2 + (nopi2 * 30) + 4 + (numpnd * 14)

' ligne5 is non-zero only when the weight check ran, so the title listing starts below whichever
' of check 4 or check 5 came last.
If ligne5 > 0 Then
ligneVar = ligne5 + 5
Else
ligneVar = ligne4 + 5 + ajoutFc
End If

'20100:
For ligIdx = 1 To 25
'20120:
If xcom <> "1" Then
FileGet(1, fiche4, posTitre)

lignec(ligIdx) = ligIdx & Space(5) & fiche4.varnomi
Else
FileGet(1, fiche6, posTitre)

lignec(ligIdx) = ligIdx & Space(5) & fiche6.varnomi
End If

posTitre = posTitre + longFiche

If xcom <> "1" Then
' tab_titre keeps all four fields of each record so that clearing varnomi can rewrite the record
' with its other fields unchanged.
tab_titre(ligIdx, 1) = fiche4.reperi : tab_titre(ligIdx, 2) = fiche4.varnomi : tab_titre(ligIdx, 3) = fiche4.texti : tab_titre(ligIdx, 4) = fiche4.disponi
Else
tab_titre(ligIdx, 1) = fiche6.reperi : tab_titre(ligIdx, 2) = fiche6.varnomi : tab_titre(ligIdx, 3) = fiche6.texti : tab_titre(ligIdx, 4) = fiche6.disponi
End If

Next ligIdx

For ligIdx = 1 To 25 : feuille1_image1(ligneVar + ligIdx, 1) = lignec(ligIdx) : feuille1_image1(ligneVar + ligIdx, 2) = "0" : Next ligIdx

'20150:
Feuille1.Commande1.Enabled = False : Feuille1.Hide() : keyp = "ena" : Call maj_f1(ligneVar, ligneVar + 25) : Feuille1.Show()

'20175:
If langue = "F" Then
'20180:
Call udrzload()

Texte1 = "Contrôle des valeurs de la variable non numérique :"

Texte1 = concatext(1, q & "Confirmez vous les lignes affichées comme noms de variable non numérique ?")

Texte1 = concatext(1, q & "Au delà de : " & ynumi & " les lignes devraient être vides.")
Else
'20182:
Call udrzload()

Texte1 = "Checking of the values of the non numerical variable :"

Texte1 = concatext(1, q & "Do you confirm the displayed lines as names of non numerical variable ?")

Texte1 = concatext(1, q & "Beyond : " & ynumi & " the lines should be empty.")
End If

'20200:
antwort = "n" : Call evalutext()
' Here testkit runs sortie before leaving. The earlier exits after check dialogs leave without it.
If testkit(1) Then Call sortie() : Exit Sub
ouinon = intermed
'20202:
If intermed = "annul" Then
retMess = showmess(0, mess(21, 0), 64, mess(99, 0))
Else
' Any answer other than "n", "N" or "annul" counts as confirmation and is reported with code "10".
Call raz_f1(ligneVar, ligneVar + 25)
'20204:
If ouinon = "n" Or ouinon = "N" Then
20205:
If langue = "F" Then
'20210:
Call udrzload()

Texte1 = concatext(1, "Entrez l'intervalle de lignes à supprimer sous la forme 'a-b' avec a et b compris entre 1 et " & 25)

Else
'20212:
Call udrzload()

Texte1 = concatext(1, "Enter the interval of the lines to delete according to the format 'a-b' with a & b between 1 & " & 25)

End If

'20214:
antwort = "n" : Call evalutext()
If testkit(1) Then Call sortie() : Exit Sub

ouinon = intermed

'20216:
If intermed = "annul" Then
' Cancelling the interval jumps to 30000 before d1 is set. The comment check that follows is then
' numbered 6.
retMess = showmess(0, mess(21, 0), 64, mess(99, 0)) : GoTo 30000
End If

'20218:
posTiret = InStr(ouinon, "-")
' An input such as "3-5" gives posTiret 2, texteDebut "3" and texteFin "5". A missing dash, a
' non-numeric part or a value outside 1 to 25 returns to the prompt at 20205.
If posTiret = 0 Then GoTo 20205
'20220:
texteDebut = Left(ouinon, posTiret - 1) : texteFin = Right(ouinon, Len(ouinon) - posTiret)

If Not isi13numerik(texteDebut) Or Not isi13numerik(texteFin) Then GoTo 20205

ligDebut = CShort(texteDebut) : ligFin = CShort(texteFin)

If ligDebut <> Val(texteDebut) Or ligFin <> Val(texteFin) Then GoTo 20205

If ligDebut < 1 Or ligDebut > 25 Then GoTo 20205

If ligFin < 1 Or ligFin > 25 Then GoTo 20205

' Only "1-25" counts as clearing every line, which selects the mess(1083) report instead of
' mess(1084).
If ligDebut = 1 And ligFin = 25 Then toutes = 1 Else toutes = 0

' A start above the end, such as "5-3", passes every test but runs the loop zero times, so nothing
' is written.
For ligIdx = ligDebut To ligFin
tab_titre(ligIdx, 2) = ""

If xcom <> "1" Then
' Each cleared line is written to channel 4 at the record number equal to its line number. Lines
' outside the interval are not rewritten.
fiche4.reperi = tab_titre(ligIdx, 1) : fiche4.varnomi = tab_titre(ligIdx, 2) : fiche4.texti = tab_titre(ligIdx, 3) : fiche4.disponi = tab_titre(ligIdx, 4) : FilePut(4, fiche4, ligIdx)
Else
fiche6.reperi = tab_titre(ligIdx, 1) : fiche6.varnomi = tab_titre(ligIdx, 2) : fiche6.texti = tab_titre(ligIdx, 3) : fiche6.disponi = tab_titre(ligIdx, 4) : FilePut(4, fiche6, ligIdx)
End If

Next ligIdx

If langue = "F" Then
'20470:
feuille1_image1(ligneVar, 1) = "6) ce contrôle vérifie le contenu de la zone variable non numérique du fichier de données"
Else
'20491:
feuille1_image1(ligneVar, 1) = "6) This procedure checks the content of the area of the non numerical variable in the data file"
'20500:
End If

'20502:
If toutes = 1 Then feuille1_image1(ligneVar + 1, 1) = mess(1083, 0) Else feuille1_image1(ligneVar + 1, 1) = mess(1084, 0)

feuille1_image1(ligneVar + 2, 1) = "" : feuille1_image1(ligneVar + 3, 1) = "" : feuille1_image1(ligneVar, 2) = "0" : feuille1_image1(ligneVar + 1, 2) = "2" : feuille1_image1(ligneVar + 2, 2) = "0" : feuille1_image1(ligneVar + 3, 2) = "0"
'20510:
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(1, ligneVar + 2) : Call drz_showmodal(1, 0, 0)
Call ef_update(4, -1)
If testkit(2) Then Exit Sub

Else
If langue = "F" Then
'26470:
feuille1_image1(ligneVar, 1) = "6) ce contrôle vérifie le contenu de la zone variable non numérique du fichier de données"
Else
'26491:
feuille1_image1(ligneVar, 1) = "6) This procedure checks the content of the area of the non numerical variable in the data file"
'26500:
End If

'26502:
feuille1_image1(ligneVar + 1, 1) = mess(1085, 0) : feuille1_image1(ligneVar + 2, 1) = "" : feuille1_image1(ligneVar + 3, 1) = "" : feuille1_image1(ligneVar, 2) = "0" : feuille1_image1(ligneVar + 1, 2) = "10" : feuille1_image1(ligneVar + 2, 2) = "0" : feuille1_image1(ligneVar + 3, 2) = "0"
'26510:
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(1, ligneVar + 2) : Call drz_showmodal(1, 0, 0)
If testkit(2) Then Exit Sub
End If

' d1 = 1 records that the variable-name step ran. It moves the numbers of the comment and tuning
' steps from 6 and 7 to 7 and 8.
d1 = 1
End If
Else
d1 = 0
End If

30000:
If coherent = "o" Then

' Without the name step, the comments start 5 rows below the later of check 4 (with its extra row)
' and check 5.
If ligneVar > 0 Then ligneCom = ligneVar + 3 Else ligneCom = maxumi(ligne4 + ajoutFc, ligne5) + 5

posTitre = (104 + (nbc * 62)) + 2 + (nopi2 * 30) + 4 + (numpnd * 14)

If xcom <> "1" Then
' The smaller font for fiche6 records is needed to fit their comment text in the listing.
Call drz_fontsize(11, 0, 10)
Else
Call drz_fontsize(11, 0, 8)
End If

'30100:
For ligIdx = 1 To 25
'30120:
If xcom <> "1" Then
FileGet(1, fiche4, posTitre)

lignec(ligIdx) = ligIdx & Space(5) & fiche4.texti
' Without the name check tab_titre is still empty: the records are kept here, so that clearing a
' comment rewrites the other three fields unchanged.
If ligneVar = 0 Then tab_titre(ligIdx, 1) = fiche4.reperi : tab_titre(ligIdx, 2) = fiche4.varnomi : tab_titre(ligIdx, 3) = fiche4.texti : tab_titre(ligIdx, 4) = fiche4.disponi
Else
FileGet(1, fiche6, posTitre)

lignec(ligIdx) = ligIdx & Space(5) & fiche6.texti
If ligneVar = 0 Then tab_titre(ligIdx, 1) = fiche6.reperi : tab_titre(ligIdx, 2) = fiche6.varnomi : tab_titre(ligIdx, 3) = fiche6.texti : tab_titre(ligIdx, 4) = fiche6.disponi
End If

posTitre = posTitre + longFiche

Next ligIdx

' The 25 comment lines go into rows ligneCom + 1 to ligneCom + 25 with code "0", beneath the
' heading row.
For ligIdx = 1 To 25 : feuille1_image1(ligneCom + ligIdx, 1) = lignec(ligIdx) : feuille1_image1(ligneCom + ligIdx, 2) = "0" : Next ligIdx

'30150:
Feuille1.Commande1.Enabled = False : Feuille1.Hide() : keyp = "ena" : Call maj_f1(ligneCom, ligneCom + 25) : Feuille1.Show()
'30175:
If langue = "F" Then
'30180:
Call udrzload()

Texte1 = concatext(1, "Confirmez vous les lignes affichées comme commentaires ?")
Else
'30182:
Call udrzload()

Texte1 = concatext(1, "Do you confirm the displayed lines as comments ?")
End If
'30200:
antwort = "n" : Call evalutext()
If testkit(1) Then Call sortie() : Exit Sub
ouinon = intermed
'30202:
If intermed = "annul" Then
retMess = showmess(0, mess(21, 0), 64, mess(99, 0))
Else
Call raz_f1(ligneCom, ligneCom + 25)
'30204:
If ouinon = "n" Or ouinon = "N" Then
30205:
If langue = "F" Then
'30210:
Call udrzload()

Texte1 = concatext(1, "Entrez l'intervalle de lignes à supprimer sous la forme 'a-b' avec a et b compris entre 1 et " & 25)
Else
'30212:
Call udrzload()

Texte1 = concatext(1, "Enter the interval of the lines to delete according to the format 'a-b' with a & b between 1 & " & 25)
End If

'30214:
antwort = "n" : Call evalutext()
If testkit(1) Then Call sortie() : Exit Sub

ouinon = intermed
'30216:
If intermed = "annul" Then
retMess = showmess(0, mess(21, 0), 64, mess(99, 0))

Else
'30218:
posTiret = InStr(ouinon, "-")
' The interval is parsed exactly as in the variable-name step; a bad input returns to 30205.
If posTiret = 0 Then GoTo 30205
'30220:
texteDebut = Left(ouinon, posTiret - 1) : texteFin = Right(ouinon, Len(ouinon) - posTiret)
If Not isi13numerik(texteDebut) Or Not isi13numerik(texteFin) Then GoTo 30205

ligDebut = CShort(texteDebut) : ligFin = CShort(texteFin)

If ligDebut <> Val(texteDebut) Or ligFin <> Val(texteFin) Then GoTo 30205
If ligDebut < 1 Or ligDebut > 25 Then GoTo 30205
If ligFin < 1 Or ligFin > 25 Then GoTo 30205

If ligDebut = 1 And ligFin = 25 Then toutes = 1 Else toutes = 0

For ligIdx = ligDebut To ligFin
' Only texti is cleared. The other fields come from tab_titre, which is filled either in the name
' step or just above.
tab_titre(ligIdx, 3) = ""

If xcom <> "1" Then
fiche4.reperi = tab_titre(ligIdx, 1) : fiche4.varnomi = tab_titre(ligIdx, 2) : fiche4.texti = tab_titre(ligIdx, 3) : fiche4.disponi = tab_titre(ligIdx, 4) : FilePut(4, fiche4, ligIdx)
Else
fiche6.reperi = tab_titre(ligIdx, 1) : fiche6.varnomi = tab_titre(ligIdx, 2) : fiche6.texti = tab_titre(ligIdx, 3) : fiche6.disponi = tab_titre(ligIdx, 4) : FilePut(4, fiche6, ligIdx)
End If
Next ligIdx

If langue = "F" Then
'30470:
feuille1_image1(ligneCom, 1) = d1 + 6 & ") Ce contrôle vérifie le contenu de la zone commentaires du fichier de données"
Else
'30491:
feuille1_image1(ligneCom, 1) = d1 + 6 & ") This procedure checks the content of the comments area in the data file"
'30500:
End If

'30502:
If toutes = 1 Then feuille1_image1(ligneCom + 1, 1) = mess(1083, 0) Else feuille1_image1(ligneCom + 1, 1) = mess(1084, 0)

feuille1_image1(ligneCom + 2, 1) = "" : feuille1_image1(ligneCom, 2) = "0" : feuille1_image1(ligneCom + 1, 2) = "2" : feuille1_image1(ligneCom + 2, 2) = "0"
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(1, ligneCom + 2) : Call drz_showmodal(1, 0, 0)
Call ef_update(4, -1)
If testkit(2) Then Exit Sub
End If
Else
If langue = "F" Then
'36470:
feuille1_image1(ligneCom, 1) = d1 + 6 & ") Ce contrôle vérifie le contenu de la zone commentaires du fichier de données"
Else
'36491:
feuille1_image1(ligneCom, 1) = d1 + 6 & ") This procedure checks the content of the comments area in the data file"
'36500:
End If

'36502:
feuille1_image1(ligneCom + 1, 1) = mess(1085, 0) : feuille1_image1(ligneCom + 2, 1) = "" : feuille1_image1(ligneCom, 2) = "0" : feuille1_image1(ligneCom + 1, 2) = "10" : feuille1_image1(ligneCom + 2, 2) = "0"
Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(1, ligneCom + 2) : Call drz_showmodal(1, 0, 0)
If testkit(2) Then Exit Sub
End If
End If
End If

'40000:
If coherent = "o" Then
ReDim tabfich5(20, 13)

' The tuning records follow the 25 title records. With nbc = 3, nopi2 = 10, numpnd = 2 and
' longFiche = 40, posReglage = 104 + 186 + 2 + 300 + 6 + 28 + 1000 = 1626.
ligne5 = ligneCom + 3 : posReglage = (104 + (nbc * 62)) + 2 + (nopi2 * 30) + 6 + (numpnd * 14) + (25 * longFiche)

numDemande = 1

' Each round shows the tunings and asks for confirmation. Declining lets the user mark an interval
' with "#" and then asks again. Confirming jumps to 46400, cancelling jumps to 49000, and marking
' 1 to 20 leaves the loop.
Do
'40100:
If numDemande = 1 Then
For ligIdx = 1 To 20
'40120:
retMess = fget(0, 1, 0, posReglage, 5, "b")
Call readfich5(ligIdx) : posReglage = posReglage + Len(fiche5)

Next ligIdx
Else
Call nreadfich5(ligIdx)
End If
For ligIdx = 1 To 20 : feuille1_image1(ligne5 + ligIdx, 1) = lignec(ligIdx) : feuille1_image1(ligne5 + ligIdx, 2) = "0" : Next ligIdx

' ligIdx is 21 once the display loop ends, so the legend lands on the row just after the twenty
' tunings.
feuille1_image1(ligne5 + ligIdx, 1) = "S/P: screen/printer ; Y/X: axis ; V/H: vertical/horizontal ; WXY : window XY)"

'40150:
Feuille1.Commande1.Enabled = False : Feuille1.Hide() : keyp = "ena" : Call maj_f1(ligne5, ligne5 + 20) : Feuille1.Show()
'40175:
If langue = "F" Then
'40180:
Call udrzload()

Texte1 = concatext(1, "Confirmez vous les lignes affichées comme réglages ?")
Texte1 = concatext(1, q & "(les lignes avec '#' en dernière position sont considérées comme non valides par le programme")
Texte1 = concatext(1, q & "(et seront ultérieurement supprimés du fichier des données et paramêtres)")
Texte1 = concatext(1, q & "('n/s' signifie valeur proche de zéro non utilisable en tant que réglage)")
Texte1 = concatext(1, q & "Si la zone ne contient que des 'n/s', cela correspond à une zone vide et elle peut être confirmée.")
Else
'40182:
Call udrzload()

Texte1 = concatext(1, "Do you confirm the displayed lines as tunings ?")
Texte1 = concatext(1, q & "(lines with a final '#' are considered as unvalid by the programme")
Texte1 = concatext(1, q & "(and will be soon erased from the data and parameters file)")
Texte1 = concatext(1, q & "('n/s' stands for quasi null value unusable as tuning)")
Texte1 = concatext(1, q & "If the area displays only some 'n/s' this is equivalent to an empty area and it should be confirmed.")
End If

'40200:
antwort = "n" : Call evalutext()
If testkit(1) Then Call sortie() : Exit Sub

ouinon = intermed
'40202:
If intermed = "annul" Then
retMess = showmess(0, mess(21, 0), 64, mess(99, 0)) : GoTo 49000
End If

'40204:
If ouinon <> "n" And ouinon <> "N" Then GoTo 46400
40205:
If langue = "F" Then
'40210:
Call udrzload()

Texte1 = concatext(1, "Entrez l'intervalle de lignes à supprimer sous la forme 'a-b' avec a et b compris entre 1 et " & 20)
Else
'40212:
Call udrzload()

Texte1 = concatext(1, "Enter the interval of the lines to delete according to the format 'a-b' with a & b between 1 & " & 20)
End If

'40214:
antwort = "n" : Call evalutext()
If testkit(1) Then Call sortie() : Exit Sub

ouinon = intermed
'40216:
If intermed = "annul" Then
retMess = showmess(0, mess(21, 0), 64, mess(99, 0)) : GoTo 49000
End If

'40218:
posTiret = InStr(ouinon, "-")
If posTiret = 0 Then GoTo 40205

'40220:
texteDebut = Left(ouinon, posTiret - 1) : texteFin = Right(ouinon, Len(ouinon) - posTiret)
If Not isi13numerik(texteDebut) Or Not isi13numerik(texteFin) Then GoTo 40205

ligDebut = CShort(texteDebut) : ligFin = CShort(texteFin)

If ligDebut <> Val(texteDebut) Or ligFin <> Val(texteFin) Then GoTo 40205
If ligDebut < 1 Or ligDebut > 20 Then GoTo 40205
If ligFin < 1 Or ligFin > 20 Then GoTo 40205

' Marked lines are not removed here. Column 13 receives "#", and the records are rewritten from
' tabfich5 below.
For ligIdx = ligDebut To ligFin : tabfich5(ligIdx, 13) = "#" : Next ligIdx

' Texte1 is reset to a request-number prefix for the next confirmation round.
numDemande = numDemande + 1 : If langue <> "A" Then Texte1 = "Demande de confirmation : " & numDemande & ". " Else Texte1 = "Confirmation request : " & numDemande & ". "
modifie = "o"

' Marking 1 to 20 ends the rounds and reports with mess(1083). Any smaller interval shows the
' tunings again.
If ligDebut = 1 And ligFin = 20 Then Exit Do

Loop

'40470:
If langue = "F" Then
feuille1_image1(ligne5, 1) = d1 + 7 & ") Ce contrôle vérifie le contenu de la zone réglages du fichier de données"
Else
'40491:
feuille1_image1(ligne5, 1) = d1 + 7 & ") This procedure checks the content of the tuningss area in the data file"
'40500:
End If

feuille1_image1(ligne5 + 1, 1) = mess(1083, 0) : feuille1_image1(ligne5 + 2, 1) = "" : feuille1_image1(ligne5, 2) = "0" : feuille1_image1(ligne5 + 1, 2) = "2" : feuille1_image1(ligne5 + 2, 2) = "0"

Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(1, ligne5 + 2) : Call drz_showmodal(1, 0, 0)
Call ef_update(5, -1)
If testkit(2) Then Exit Sub
' Once every line is marked, the confirmation report at 46400 is skipped.
GoTo 46600
46400:
If langue = "F" Then
'46470:
feuille1_image1(ligne5, 1) = d1 + 7 & ") Ce contrôle vérifie le contenu de la zone réglagess du fichier de données"
Else
'46491:
feuille1_image1(ligne5, 1) = d1 + 7 & ") This procedure checks the content of the tuningss area in the data file"
'46500:
End If

'46502:
If modifie = "" Then feuille1_image1(ligne5 + 1, 1) = mess(1085, 0) Else feuille1_image1(ligne5 + 1, 1) = mess(1084, 0)
feuille1_image1(ligne5 + 2, 1) = "" : feuille1_image1(ligne5, 2) = "0"
' A confirmation after earlier marks is reported with mess(1084) and code "4", and only then is
' channel 5 passed to ef_update.
If modifie = "" Then feuille1_image1(ligne5 + 1, 2) = "10" Else feuille1_image1(ligne5 + 1, 2) = "4"
feuille1_image1(ligne5 + 2, 2) = "0"

Feuille1.Commande1.Enabled = True : Feuille1.Hide() : keyp = "ena" : Call maj_f1(1, ligne5 + 2) : Call drz_showmodal(1, 0, 0)
If modifie <> "" Then Call ef_update(5, -1)
If testkit(2) Then Exit Sub
46600:
End If

' This runs when updated(5) is -1, the value passed to ef_update for channel 5 above. The twenty
' rows of tabfich5 become records 1 to 20 of channel 5.
If updated(5) = -1 Then
For ligIdx = 1 To 20
' Columns 1 and 2 are written back as Short and columns 4 to 12 as Double. A cell that does not
' convert raises an error handled at 60000.
fiche5.resohi = CShort(tabfich5(ligIdx, 1))
fiche5.screeni = CShort(tabfich5(ligIdx, 2))
fiche5.modi = tabfich5(ligIdx, 3)
fiche5.tuni1 = CDbl(tabfich5(ligIdx, 4))
fiche5.tuni2 = CDbl(tabfich5(ligIdx, 5))
fiche5.tuni3 = CDbl(tabfich5(ligIdx, 6))
fiche5.tuni4 = CDbl(tabfich5(ligIdx, 7))
fiche5.tuni5 = CDbl(tabfich5(ligIdx, 8))
fiche5.tuni6 = CDbl(tabfich5(ligIdx, 9))
fiche5.tuni7 = CDbl(tabfich5(ligIdx, 10))
fiche5.tuni8 = CDbl(tabfich5(ligIdx, 11))
fiche5.tuni9 = CDbl(tabfich5(ligIdx, 12))
fiche5.checki = tabfich5(ligIdx, 13)
FilePut(5, fiche5, ligIdx)
Next ligIdx
End If

49000:
vbcompat.frm_ausladen(1)

' The closing dialog is shown after form 1 is unloaded. Its answer is kept in suite for the caller
' before sortie runs.
Call udrzload() : Texte1 = "" : If langue = "F" Then Texte1 = concatext(1, "fin du module de détection des anomalies") Else Texte1 = concatext(1, "End of the anomalies detection module")
antwort = "n" : Feuille3.Commande2.Enabled = False : Call evalutext()

'49010:
If testkit(1) Then repet = repet + 1 : Exit Sub
' suite receives the answer of the closing dialog. program then becomes "fin" and repet is
' incremented before the files are closed.
suite = intermed
Call sortie()
'49820:
program = "fin" : repet = repet + 1 : etat = 0
'49830:
Call pclose(0)
Exit Sub
60000:
Call errorplus()
errcod = Err.Number

' Error 75 is not shown to the user. lectureSeule is set, so the lectureSeule-guarded marks of
' checks 3 and 4 are no longer written, and Resume Next continues after the failing statement.
If errcod <> 75 Then
Else
lectureSeule = 1 : Resume Next
End If
' Any other error is shown together with msgplus. A reply of 6 resumes after the failing
' statement; any other reply leads to the exit at 63460.
retour = showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0))
If retour = 6 Then Resume Next
' Resume 63460 clears the error state before the exit path, so sortie runs outside the handler.
Resume 63460
63460:
' varquit is set to "O" only on this abort path; the normal end at 49000 does not change it.
varquit = "O"
Call sortie()
End Sub
End Module
