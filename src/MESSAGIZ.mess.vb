Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.Data
Imports System.Data.OleDb
Imports System.Web.Services.Protocols

Partial Module MESSAGIZ
    ''' <summary>
    ''' Returns the display text for a numeric message index. The return variable starts as an empty
    ''' string and is filled at most once per call. Indices below 600 are looked up in the inline
    ''' French table when the shared langue value is "F"; otherwise they go to messa. Indices of 600
    ''' and above always go to mess1, whatever the language. Several French entries add a coloured
    ''' default hint, either by calling mess again for index 62 or 63 or by calling infarb directly
    ''' with a colour converted by ColorTranslator.ToOle. The optional stil is a Short, so leaving
    ''' it out passes 0, and it is passed on to infarb, messa and mess1.
    ''' </summary>
    Function mess(ByVal ind As Short, Optional ByVal stil As Short = Nothing) As String
        'les conventions d'écriture utilisées sont les suivantes: pour les messages transmis utiliser les caractères initiaux suivants: "M","m","MS","ms","mms" ou "MMS" pour maintenir l'homogénité des messages sur la forme
        '  quitte à diluer la phrase sur plusieurs chaînes de texte, variables ou non. Ces chaînes commençant par les éléments précédement cités seront
        '  modifiables par les utilitaires de traduction (cf. MOD_VAR.BAS) ; variable d'appel, par les modules appelants : "i",num (ex. sum = i1 +... ) , la valeur numérique=ind.
        'une autre convention que les développeurs sont invités à respecter toutes fois que cela leur sera possible
        'les informations destinées à être données à l'utilisateur doivent être déclarées par "mess"
        'les messages informatifs, d'erreur etc doivent être déclarés par messa"
        'celles s'adressant au développeur commencent par "messa à supprimer ds version définitive"
        'les informations non destinées à être diffusée commencent j par ".." pour être repérées comme diffusables publiquement ; un colloque pour raison technique imposait de rendre l'application disponible
        '   en libre accès (ex. site), imaginez une application avec les conseils aux utilisateurs du genre .. attention si le bouton est rouge le plutonium sera libéré, etc.."
        mess = ""
        '  "mess .. contient les intitulés affichés dans les lignes de commandes barsxy" parfois sous une forme différente de celles du menu déroulant, à ajuster
        If ind < 600 Then
            ' Only the exact value "F" selects the inline table below. Any other langue value
            ' skips the whole Select and hands the same ind and stil to messa. A text added here
            ' therefore gives no other language anything for that number; what those languages get
            ' depends only on what messa returns for it.
            If langue = "F" Then
                ' There is no Case Else. A number without a Case, such as 3, 15, 48 or 59, or zero
                ' or a negative index, leaves mess as the empty string set above. Cases 1, 167,
                ' 168, 209 and 223 are listed but assign nothing, so they give the same empty
                ' result. The caller gets "" rather than an error for an unused number. Because
                ' ind is a Short, it cannot go above 32767.
                Select Case ind '-------------------------------------------------------------------
                    Case 1 'vide pour faire correspondre le n° ind au n° msg dans le tableau
                    Case 2
                        mess = "cette option ne permet que d'ajouter des fiches en bout de fichier coordonnées"
                    Case 4
                        mess = "veuillez recommencer ou confirmer l'annulation"
                    ' The trailing space after "enregistrement" keeps any text added after this
                    ' prompt separate from it. Case 95 is the matching abscissa prompt and ends
                    ' the same way, so edits to one usually belong in both.
                    Case 5
                        mess = "entrez la valeur de l'ordonnée : enregistrement "
                    Case 6
                        mess = "s'agit-il d'une nouvelle courbe ?"
                    ' Ends with a colon and a space so that a curve number joined after it stays
                    ' readable; no number is built in here.
                    Case 7
                        mess = "entrez le nombre de points restant à introduire pour cette courbe numéro : "
                    Case 8
                        mess = "valeur non numérique, voulez-vous recommencer ?"
                    ' Cases 8 and 9 differ in the action they offer: 8 asks to start again, 9 asks
                    ' to continue. The same split recurs between Cases 42 and 337.
                    Case 9
                        mess = "valeur erronnée, voulez-vous continuer ?"
                    Case 10
                        mess = "nombre de points dernière courbe"
                    Case 11
                        mess = "avertissement"
                    ' This Case joins its three parts with implicit line continuation after "&",
                    ' while most other multi-line Cases use " & _". Both forms build one string.
                    ' The first form needs a compiler that accepts implicit continuation. The same
                    ' form appears in Cases 185 and 296.
                    Case 12
                        mess = "le programme interprête mal les nombres à virgule, si vous devez saisir " &
                        "ou modifier des valeurs avec parties décimales, veuillez préalablement modifier les paramêtres du système pour que " &
                        "le séparateur soit le point et non la virgule. (Le système n'a pas besoin d'être relancé après cette modification). Voulez-vous continuer ?"
                    ' Shorter version of the decimal-point warning in Case 12. If the required
                    ' separator ever changes, both texts need the same change.
                    Case 13
                        mess = "Si vous devez entrer ou modifier des valeurs le programme requiert comme séparateur décimal le point. "
                    ' States a yes/no rule: answers starting with 'o', 'O' or '1' count as yes and
                    ' everything else as no. The string only describes this rule and enforces
                    ' nothing, so it has to stay in line with whatever code reads the answers.
                    Case 14
                        mess = "Le programme demande parfois des réponses par oui ou par non, toute réponse ne commençant pas par '" & _
                        "o' (oui) , 'O' (OUI) ou '1' (un) est interprétée comme non."
                    ' Names the three extensions '.xy', '.tms' and '.lin'. Cases 103, 297, 316 and
                    ' 594 name them again, so renaming an extension means editing each of these
                    ' texts.
                    Case 16
                        mess = "Les fichiers de ce module ont comme extension '.xy' (modules associés à un tracé), ou '.tms' (module désaison.)" & _
                        " ou '.lin' (2 critères quant.)"
                    Case 17
                        mess = "Vous devez sélectionner un fichier valide. Choisissez OK pour recommencer ou cancel pour sortir"
                    Case 18
                        mess = "IIax-Tracer : réponse incorrecte"
                    Case 19
                        mess = "attention, votre réponse va entrainer l'écrasement de données du fichier données par courbes, " & _
                        "alors que l'erreur peut éventuellement être mieux résolue par le module d'édition, continuez-vous ?"
                    Case 20
                        mess = "vous avez abandonné, poursuite du module de détection"
                    Case 21
                        mess = "Saut à une étape suivante par choix de l'utilisateur"
                    Case 22
                        ' The '&#' prefix appears only inside this text; it sets nothing. If
                        ' backup files are ever named differently, this wording has to follow.
                        mess = "votre réponse ne peut-être prise en compte, recommencez"
                    Case 23
                        mess = "avant de poursuivre une sauvegarde de vos anciens fichiers va être effectuée, ils commenceront par '&#'"
                    Case 24
                        mess = "élimination anomalies :  "
                    Case 25
                        mess = "annulation entrainant poursuite du module"
                    Case 26
                        mess = "voulez-vous visualiser le fichier avant sa reconstruction ?"
                    Case 27
                        ' Ends without a trailing space or a count, unlike Case 28, which starts
                        ' with "fiches ?". Any number placed between the two has to bring its own
                        ' spacing.
                        mess = "confirmez-vous la suppression de"
                    Case 28
                        ' Builds its result with a nested call. "fiches ?" is followed by mess(62,
                        ' 1). The inner call still sees langue = "F" and ind 62 < 600, so it
                        ' reaches Case 62 and returns infarb("(par défaut non)", red OLE colour,
                        ' 1). Case 62 does not call mess again, so the recursion stops after one
                        ' level.
                        mess = "fiches ?" & mess(62, 1)
                    Case 29
                        mess = "Retour à une étape précédente par choix de l'utilisateur"
                    Case 30
                        ' Same rejection idea as Case 8, but for non-integer input; it asks for a
                        ' new value instead of offering yes or no.
                        mess = "valeur non entière, veuillez redonner une autre valeur"
                    Case 31
                        mess = "entrez l'année"
                    Case 32
                        ' The range 1 to 12 stated here is the same as in the error text of Case
                        ' 64. Keep the two in step if either changes.
                        mess = "entrez le mois de l'année (de 1 à 12)"
                    Case 33
                        ' The range 1 to 31 stated here is the same as in Case 65; neither text
                        ' checks the real length of a month.
                        mess = "entrez le jour du mois (de 1 à 31)"
                    Case 34
                        mess = "entrez la valeur de l'abscisse"
                    Case 35
                        mess = "entrez la valeur de l'ordonnée"
                    Case 36
                        mess = "le fichier sélectionné ne présente pas le format attendu, veuillez sélectionner un autre fichier"
                    Case 37
                        mess = "information"
                    Case 38
                        mess = "ajout de données : "
                    Case 39
                        mess = "veuillez recommencer"
                    Case 40
                        mess = "entrez le numéro de la courbe "
                    Case 41
                        ' Shares the "outside the allowed range" wording with Cases 89 and 108.
                        ' Case 42 widens it to non-numeric and non-integer input.
                        mess = "valeur erronée car en dehors de la plage admise, voulez-vous continuer ?"
                    Case 42
                        mess = "valeur incorrecte car non numérique, non entière ou en dehors des limites, voulez-vous recommencer ?"
                    Case 43
                        mess = "suppression de données : "
                    ' Describes a default: with a range selected only the last row is removed, and
                    ' with no row specified the first row is selected. The text only describes
                    ' this behaviour.
                    Case 44
                        mess = "avant d'utiliser cette commande vous devez avoir sélectionné une cellule dont la ligne sera supprimée ; si une" & _
                        " plage de cellules est sélectionnée, seule la dernière ligne sera supprimée. Si vous " & _
                        "n'avez pas spécifié de lignes, c'est la première ligne qui est par défaut sélectionnée ; " & _
                        "voulez-vous continuer ?"
                    Case 45
                        mess = "message important"
                    Case 46
                        mess = "suppression de cellules de la grille : "
                    Case 47
                        ' Warns specifically about removing row 1. The number 1 is literal text,
                        ' not a value joined at run time.
                        mess = "la ligne en cours de suppression est la ligne 1, continuez-vous ?"
                    Case 49
                        mess = "annulation de l'opération de suppression (oui) ou conservation du nombre de points de la courbe :"
                    Case 50
                        mess = "confirmation de suppression refusée"
                    Case 51
                        mess = "le nombre de points de la courbe"
                    Case 52
                        mess = "suppression de la dernière courbe"
                    Case 53
                        mess = "annulation de l'opération de suppression"
                    Case 54
                        ' States that the record count has fallen to zero and that the last
                        ' point's coordinates are shown as 0,0. The pair is fixed text and is not
                        ' computed.
                        mess = "le nombre d'enregistrement devient nul, les fichiers sont conservés néanmoins ; les coordonnées du dernier point sont : 0,0"
                    Case 55
                        mess = "avant d'utiliser cette commande vous devez avoir sélectionné une plage de cellules qui seront copiées vers le presse papier : voulez-vous continuer ou changer la sélection"
                    Case 56
                        mess = "les données du fichier affiché seront modifiées lors de la liaison, continuez-vous ?"
                    Case 57
                        mess = "Les modifications que vous allez faire feront l'objet d'une demande de confirmation, si vous quittez avant cette confirmation les modifications ne seront pas sauvegardées"
                    Case 58
                        mess = "Anomalie fichier"
                    Case 60
                        mess = "Entrez le numéro d'ordre de la valeur à modifier "
                    Case 61
                        mess = "voulez-vous modifier la valeur (répondre 'o' ou 'n') ?"
                    Case 62
                        ' Returns only the red hint. The OLE colour comes from
                        ' ColorTranslator.ToOle(Color.Red), and stil goes straight to infarb. A
                        ' direct mess(62) passes 0 as stil. Nested uses from other Cases pass 1,
                        ' except Case 393, which passes its own stil on. Red also marks the 'n'
                        ' default in Case 356.
                        mess = infarb("(par défaut non)", ColorTranslator.ToOle(Color.Red), stil)
                    Case 63
                        ' Lime marks a default of yes, as red marks a default of no in Case 62.
                        ' Cases 66, 67 and 239 reach this entry through nested mess(63, 1) calls,
                        ' so in those cases infarb always receives 1 as stil.
                        mess = infarb("(par défaut oui)", ColorTranslator.ToOle(Color.Lime), stil)
                    Case 64
                        ' Error text for the month prompt in Case 32. Its bounds 1 and 12 are
                        ' literal.
                        mess = "vous devez entrer une valeur entière comprise entre 1 et 12"
                    Case 65
                        ' Error text for the day prompt in Case 33. Its bounds 1 and 31 are
                        ' literal.
                        mess = "Vous devez entrer une valeur entière entre 1 et 31"
                    Case 66
                        ' The lime hint sits inside parentheses. The result is "voulez-vous mettre
                        ' à jour la fiche (" + infarb output for "(par défaut oui)" + ", sinon
                        ' n/N)". Cases using Case 62 instead append the hint at the end.
                        mess = "voulez-vous mettre à jour la fiche (" & mess(63, 1) & ", sinon n/N)"
                    Case 67
                        ' Same layout as Case 66, again using the lime default-yes hint from Case
                        ' 63.
                        mess = "y-a-t-il d'autres valeurs à modifier (" & mess(63, 1) & ", sinon n/N)?"
                    Case 68
                        ' Appends the red default-no hint after the question mark through the
                        ' nested call.
                        mess = "Voulez-vous modifier des paramêtres ?" & mess(62, 1)
                    Case 69
                        mess = "Y-a-t-il d'autres paramêtres à modifier"
                    Case 70
                        mess = "Votre choix de modification concerne-t-il une des valeurs ci-dessous ?"
                    Case 71
                        mess = "entrez la nouvelle valeur"
                    Case 72
                        mess = "Fin du programme de modification"
                    Case 73
                        mess = "Les couleurs disponibles sont les suivantes"
                    Case 74
                        mess = "peu lisible : non disponible"
                    Case 75
                        mess = "Entrez le numéro de la couleur désirée"
                    Case 76
                        mess = "quel est le numéro de la ligne à modifier, la réponse doit être un entier"
                    Case 77
                        ' Uses the default-no hint through a nested call with stil fixed at 1, so
                        ' the caller's stil never reaches infarb for this message.
                        mess = "Y-a-t-il d'autres lignes à modifier ?" & mess(62, 1)
                    Case 78
                        mess = "Nouveau texte pour la plage définie"
                    Case 79
                        mess = "Texte du commentaire"
                    Case 80
                        mess = "Voulez-vous modifier globalement une plage de lignes ?"
                    Case 81
                        ' General title text. The many short Cases like this one (37, 45, 81, 98,
                        ' 102) have no punctuation, so they can be joined with other entries.
                        mess = "demande d'information"
                    Case 82
                        ' The letters p and c in this prompt are literal text; the letters
                        ' actually accepted depend only on the code that reads the reply.
                        mess = "voulez-vous modifier paramêtres (p) ou valeurs (c)"
                    Case 83
                        mess = "Entrez le n° d'ordre de la valeur à modifier"
                    Case 84
                        ' Appends the red hint after the question mark. Cases 84, 92, 166, 199,
                        ' 207, 230, 233 and 345 follow the same pattern.
                        mess = "voulez-vous modifier d'autres valeurs ou paramêtres ?" & mess(62, 1)
                    Case 85
                        mess = "Type de fichier non reconnu par ce module, voulez-vous en choisir un autre ?"
                    Case 86
                        ' Cases 86 and 87 together list the letters P, C, W, T and F. Case 87
                        ' starts with "Pondérations", so it continues the list begun in Case 86.
                        mess = "Voulez-vous modifier paramêtres (P), Coordonnées (C) ?"
                    Case 87
                        ' The "§" character inside this text is kept as it stands; it is part of
                        ' the string, not a separator that the function splits on.
                        mess = "Pondérations (W)§ Texte de commentaires (T) ou Couleurs (F) ?"
                    Case 88
                        mess = "(dans l'ensembe des points)"
                    Case 89
                        mess = "Réponse hors limite ou non valide, voulez-vous continuer ?"
                    Case 90
                        mess = "Fin de la modification des paramêtres"
                    Case 91
                        mess = "Fin de la modification des valeurs périodiques"
                    Case 92
                        ' Fixed text; unlike Cases 62 and 63 it carries no coloured hint, even
                        ' though it asks a yes-or-no question.
                        mess = "Y-a-t-il d'autres valeurs à modifier ?" & mess(62, 1)
                    Case 93
                        mess = "fin de la modification des valeurs"
                    Case 94
                        mess = "fin de la modification des critères"
                    Case 95
                        mess = "entrez la valeur de l'abscisse : enregistrement "
                    Case 96
                        mess = "entrée des données"
                    Case 97
                        mess = "voulez-vous resaisir la donnée ?"
                    Case 98
                        mess = "message d'erreur"
                    Case 99
                        mess = "annulation"
                    Case 100
                        mess = "nombre de points nouvelle courbe"
                    Case 101
                        mess = " Voulez-vous continuer ?"
                    Case 102
                        mess = "demande de confirmation"
                    Case 103
                        ' Mentions the 'racine.xy' pattern, which matches the '.xy' extension
                        ' named in Case 16.
                        mess = "Voulez-vous utiliser un fichier existant (les fichiers de ce module sont de type 'racine.xy') ?"
                    Case 104
                        mess = "Anomalie concernant le graphe n° "
                    Case 105
                        mess = "entrez un numéro de un à"
                    Case 106
                        ' Indicates that the number of graphs was set to its maximum value. That
                        ' maximum is not part of the string; the text ends at "de 1 à".
                        mess = "A la suite d'une anomalie le nombre de graphes à été affecté de la valeur maximale. Entrez un numéro de 1 à"
                    Case 107
                        mess = "numéro de graphe"
                    Case 108
                        mess = "valeur en dehors des limites, voulez-vous continuer ?"
                    Case 109
                        mess = "Pas de tracé à afficher"
                    Case 110
                        mess = "autre graphe ?"
                    Case 111
                        mess = "affichage"
                    Case 112
                        ' Points to a resolution module in the tools menu. The text only names it
                        ' and checks nothing.
                        mess = "La résolution actuelle n'est pas conforme aux paramêtres Windows, veuillez utilisez le module résolution (menu outils) ou modifier les paramêtres Windows."
                    Case 113
                        mess = "une erreur s'est produite, le programme va reprendre au début"
                    Case 114
                        mess = "numéro de ligne :"
                    Case 115
                        ' Joins three parts in order: the question, a blue default hint for 'l'
                        ' from infarb with the caller's stil, then q, then the note about
                        ' cancelling. Blue is used for defaults that are neither yes nor no, as in
                        ' Cases 234, 260, 396 and 399.
                        mess = "voulez-vous introduire ou lire des données sur fichier ('s', 'l')" & _
                        infarb("(par défaut 'l')", ColorTranslator.ToOle(Color.Blue), stil) & _
                        q & "(cliquez sur annulation si autre option) ?"
                    Case 116
                        ' Tied to Case 115: it says what happens when the answer is not 's'. If
                        ' the letters in Case 115 change, this text must change as well.
                        mess = "si vous n'optez pas pour 's' les données seront perdues ; confirmez-vous que vous ne sauvegardez ni ne rappeler un fichier"
                    Case 117
                        mess = "option fichier"
                    Case 118
                        mess = "réponse incorrecte"
                    Case 119
                        ' Lists the zero-value causes that the anomaly check reports: curve count,
                        ' significant digits on the y axis, or the x axis when abscissas are not
                        ' dates, and the line or column count. The list is text only.
                        mess = "Le fichier général contient des anomalies, veuillez vérifier et rectifier avant de continuer : la cause peut-être l'une des suivantes : nombre de courbes=0 ou chiffres significatifs axe y =0 (ou axe x si les abscisses ne sont pas des dates) ou nombre de lignes ou colonnes =0. (D'autres anomalies peuvent être signalées par le module détection)."
                    Case 120
                        mess = "Nouveau graphe"
                    Case 121
                        mess = "sélection de données"
                    Case 122
                        mess = "entrée erronée, acceptez-vous la valeur par défaut ('n') ?"
                    Case 123
                        mess = "il n'existe pas de données suffisantes concernant ce fichier"
                    Case 124
                        ' The literal 15 is joined with "&", which turns the number into its
                        ' digits. The result is "entrez le nombre de courbes (normalement
                        ' inférieur à 15) ?". Case 126 repeats the same 15, so the two must stay
                        ' equal.
                        mess = "entrez le nombre de courbes (normalement inférieur à " & 15 & ") ?"
                    Case 125
                        ' States a lower bound of 1 and requires an integer; Case 124 gives only a
                        ' soft upper bound of 15.
                        mess = "le nombre de courbe doit être supérieur ou égal à 1 et être un entier"
                    Case 126
                        ' Shares the literal 15 with Case 124. The result reads "vous avez entré
                        ' un nombre de courbes supérieur à 15, confirmez-vous ce nombre ?".
                        mess = "vous avez entré un nombre de courbes supérieur à " & 15 & ", confirmez-vous ce nombre ?"
                    Case 127
                        mess = "sur combien de colonnes voulez-vous tracer le graphique"
                    Case 128
                        ' The literal 80 becomes "80", giving "(plein écran 80 - maximum), valeur
                        ' actuelle=". The trailing "=" has no space, so any value joined after it
                        ' follows directly.
                        mess = "(plein écran " & 80 & " - maximum), valeur actuelle="
                    Case 129
                        ' Builds "vous devez entrer un nombre inférieur ou égal à 80, supérieur ou
                        ' égal à 20, cliquez sur 'ok'". The bounds 20 and 80 appear again in Case
                        ' 290, so a change to the column range has to be made in three places.
                        mess = "vous devez entrer un nombre inférieur ou égal à " & 80 & ", supérieur ou égal à " & 20 & ", cliquez sur 'ok'"
                    Case 130
                        mess = "sur combien de lignes voulez-vous tracer le graphique"
                    Case 131
                        ' Row-count counterpart of Case 128, with 25 as the full-screen value.
                        mess = "(plein écran " & 25 & " - maximum), valeur actuelle="
                    Case 132
                        ' Builds "... inférieur ou égal à 25, supérieur ou égal à 5, ...". The
                        ' bounds 5 and 25 appear again in Case 291.
                        mess = "vous devez entrer un nombre inférieur ou égal à " & 25 & ", supérieur ou égal à " & 5 & ", cliquez sur 'ok'"
                    Case 133
                        mess = "entrez le titre du graphique"
                    Case 134
                        ' The 50-character limit appears only as text here; the title length is
                        ' not checked by this function.
                        mess = "(nombre de caractères < 50), valeur actuelle = "
                    Case 135
                        mess = "entrez le nombre de points, courbe :"
                    Case 136
                        ' The minimum of 2 points is stated here as text only.
                        mess = "nombre minimum doit être 2, cliquez sur 'ok'"
                    Case 137
                        mess = "y-a-t-il une pondération ?"
                    Case 138
                        ' Text that another fragment continues: it ends with "caractères " plus a
                        ' space, and Case 139 starts with "doit être ...". A number placed between
                        ' them reads naturally.
                        mess = "entrez le nom de la courbe, le nombre de caractères "
                    Case 139
                        mess = "doit être inférieur ou égal à :"
                    Case 140
                        mess = "entrez la pondération courante, courbe"
                    Case 141
                        mess = "les coordonnées x sont-elles des dates ?"
                    Case 142
                        mess = "mois impossible, veuillez recommencer"
                    Case 143
                        mess = "jour de la date du point : "
                    Case 144
                        mess = "mois de la date du point : "
                    Case 145
                        mess = "jour impossible, veuillez recommencer"
                    Case 146
                        mess = "année de la date du point "
                    Case 147
                        mess = "valeur x, point : "
                    Case 148
                        mess = "valeur y, point : "
                    Case 149
                        mess = "pour la présentation des points il est préférable de débuter le tracé à la valeur minimale"
                    Case 150
                        ' Continues Case 149, starting mid-sentence with "de x ;". Case 156 is the
                        ' y version of the same continuation.
                        mess = "de x ; c'est ce qui sera effectué au cas d'option pour un changement de variable."
                    Case 151
                        mess = "Cliquez sur 'ok'"
                    Case 152
                        mess = "y-a-t-il lieu à changement"
                    Case 153
                        ' Cases 152/153 and 154/155 form x-axis sentence pairs, and Cases 157 and
                        ' 158 are their y versions. Each second half starts in lower case.
                        mess = "de variable x ?, valeur actuelle="
                    Case 154
                        mess = "confirmez-vous qu'il n'y a pas lieu à changement"
                    Case 155
                        mess = "de variable pour x"
                    Case 156
                        mess = "de y ; c'est ce qui sera effectué au cas d'option pour un changement de variable."
                    Case 157
                        mess = "de variable y ?, valeur actuelle="
                    Case 158
                        mess = "de variable pour y"
                    Case 159
                        ' Combines q-separated lines into one message. The input form a+b means
                        ' a+b digits in total, b of them decimals, with the total between 2 and 7.
                        ' For example, 3+2 totals 5 with two decimals, 6+1 reaches the upper bound
                        ' of 7, and 5+0 has no decimals.
                        mess = "nombre de chiffres significatifs échelle Y (2 à 7). " & q & "(Le nombre de chiffres inclut la partie entière et décimale," & _
                        q & "par défaut celle-ci est à 2 chiffres." & _
                        q & "Vous pouvez modifier cette valeur en entrant un chiffre sous la forme a+b" & _
                        q & "ou b est le nombre de chiffres décimaux et a+b compris entre 2 et 7 ex.: 3+2,5+2,6+1,5+0...) ?," & q & "valeur actuelle="
                    Case 160
                        ' The bounds 2 and 7 must stay the same as those stated in Cases 159 and
                        ' 161.
                        mess = "le nombre de chiffres doit être de 2 au minimum et 7 au maximum ; tapez enter"
                    Case 161
                        ' Same text as Case 159 except "échelle X" instead of "échelle Y". An edit
                        ' to either should usually be copied to the other.
                        mess = "nombre de chiffres significatifs échelle X (2 à 7). " & q & "(Le nombre de chiffres inclut la partie entière et décimale," & _
                         q & "par défaut celle-ci est à 2 chiffres." & _
                         q & "Vous pouvez modifier cette valeur en entrant un chiffre sous la forme a+b" & _
                         q & "ou b est le nombre de chiffres décimaux et a+b compris entre 2 et 7 ex.: 3+2,5+2,6+1,5+0...) ?," & q & "valeur actuelle="
                    Case 162
                        mess = "entrez pondération valeurs courbe"
                    Case 163
                        mess = "valeur actuelle = "
                    Case 164
                        mess = "voulez-vous initialiser le fichier commentaires ?"
                    Case 165
                        mess = "(la réponse normale et par défaut est oui)"
                    Case 166
                        ' Appends the red default-no hint through mess(62, 1), so saving is
                        ' presented with "no" as the default.
                        mess = "voulez-vous sauvegarder les changements ?" & mess(62, 1)
                    Case 167
                    ' Cases 167 and 168 fall through here with no assignment, so both return the
                    ' empty string, like unlisted numbers.
                    Case 168
                    Case 169
                        mess = "changement de variable axe x"
                    Case 170
                        mess = "voulez-vous mettre à jour la valeur du changement de variable non calculée pour l'axe x"
                    Case 171
                        ' Long informational text joined with " & _". It points the user to the
                        ' right-click options sheet and changes no setting.
                        mess = "Il n'existe aucun réglage enregistré pour les paramêtres actuels de résolution et police de caractères. Si nécessaire, " & _
                        "vous pouvez rémédier à des défauts de position des graduations des axes en utilisant le cadre réglage de la feuille d'options de tracé. Cette feuille apparaît par un clic droit sur l'écran lorsque le graphique est affiché."
                    Case 172
                        mess = "sur quel variable voulez-vous définir un filtre : abscisses 'x' ou ordonnées 'y' ?"
                    Case 173
                        mess = "axe de la sélection"
                    Case 174
                        ' Offers three choices, numbered 1 to 3. The numbers are text only.
                        mess = "vous pouvez définir un filtre à partir de la valeur maximale (1), minimale (2) ou d'une valeur de référence fournie (3), entrez votre choix"
                    Case 175
                        mess = "mode de sélection"
                    Case 176
                        ' Mentions the operators '>', '>=', '<' and '<=' as alternatives to a
                        ' range width. Only the wording is kept here.
                        mess = "veuillez introduire l'étendue de la plage de valeurs désirée (s'il s'agit de dates entrez un nombre de jours). L'étendue peut-être remplacée par '>', '>=', '<','<=' si il y a introduction d'une valeur de référence."
                    Case 177
                        mess = "étendue de la sélection"
                    Case 178
                        mess = "veuillez introduire la valeur de référence"
                    Case 179
                        mess = "valeur de référence"
                    Case 180
                        ' Uses the symbols '+', '-' and '*' for start, end and centre. Case 320
                        ' also uses '+' and '*', but for a different choice.
                        mess = "veuillez entrer la position de la valeur fournie par rapport à l'étendue : début (+), fin (-) ou centre (*)"
                    Case 181
                        mess = "sens de la sélection"
                    Case 182
                        mess = "vous avez choisi l'axe "
                    Case 183
                        ' Case 182 ends with a trailing space and Case 183 starts with one.
                        ' Whatever is placed between them, such as an axis name, is spaced on both
                        ' sides.
                        mess = " comme axe de sélection, l'option de changement de variable pour cet axe va être définie à oui, confirmez-vous ?"
                    Case 184
                        mess = "changement de variable"
                    Case 185
                        ' Another Case using implicit continuation after "&", like Cases 12 and
                        ' 296.
                        mess = "Le résultat du filtrage des données peut être maintenant visualisé grace au module 'lister' ou par la " &
                        "grille, les valeurs retenues présentent un numéro de filtrage à l'avant dernière position de chaque ligne de données. "
                    Case 186
                        mess = "fin de filtrage"
                    Case 187
                        mess = "le programme de filtrage n'a trouvé aucune donnée compatible avec les paramêtres de filtrage introduits, le programme de tracé ignorera ces paramêtres de filtrage "
                    Case 188
                        ' Wraps a word group between Chr(179) and Chr(180), placing each "&" at
                        ' the start of a continued line. Cases 489 and 513 use the same pair,
                        ' always opening with 179 and closing with 180.
                        mess = "ce module permet de transformer des dates en nombres de " & Chr(179) & "jours/secondes" _
                        & Chr(180) & "et inversement afin de contrôler la réciprocité des résultats."
                    Case 189
                        mess = "test des calculs sur les dates"
                    Case 190
                        mess = "voulez-vous introduire un nombre (au lieu d'une date) ?"
                    Case 191
                        mess = "annulation ou entrée incorrecte"
                    Case 192
                        mess = "voulez-vous entrer une autre date ?"
                    Case 193
                        mess = "entrez le nombre à évaluer, par défaut c'est le résultat précédent"
                    Case 194
                        mess = "voulez-vous entrer une date ?"
                    Case 195
                        mess = "date ou nombre ?"
                    Case 196
                        mess = "Voulez-vous recommencer ?"
                    Case 197
                        ' The date pattern jj/mm/aa is text; this function does not format any
                        ' date.
                        mess = "voici la date correspondante (jj/mm/aa) à :"
                    Case 198
                        mess = "voulez-vous entrer un autre nombre ?"
                    Case 199
                        ' Another default-no question built through mess(62, 1).
                        mess = "voulez-vous introduire/modifier des commentaires ?" & mess(62, 1)
                    Case 200
                        mess = "à quel endroit voulez-vous placer/modifier un commentaire :"
                    Case 201
                        ' Offers the letters m and b. As with the other letter prompts, the text
                        ' enforces nothing.
                        mess = "marge (m) ou bas (b)"
                    Case 202
                        mess = "entrez un numéro de 1 à"
                    Case 203
                        mess = "entrez-votre texte "
                    Case 204
                        mess = "texte trop long, doit être < à "
                    Case 205
                        mess = "caractères"
                    Case 206
                        mess = "réentrez votre réponse"
                    Case 207
                        ' Uses the nested default-no hint. Case 199 has the same suffix and opens
                        ' the comment-editing questions.
                        mess = "y-a-t-il d'autres commentaires à placer ?" & mess(62, 1)
                    Case 208
                        ' Names a limit of three curves. The number is literal and is not tied to
                        ' Case 124's value of 15.
                        mess = "Cette version est limitée à trois courbes, néanmoins l'échelle est calculée avec l'ensemble des données du fichier coordonnées"
                    Case 209 'sans utilité --
                    Case 210
                        ' Cases 210 and 211 report arithmetic edge cases, all y values zero and
                        ' division by zero, as fixed text with no value joined in.
                        mess = "Les valeurs de y (axe des ordonnées) sont toutes égales à zéro !"
                    Case 211
                        mess = "division par zéro ; souhaitez-vous quitter ?"
                    Case 212
                        mess = "voulez-vous imprimer le graphique ?"
                    Case 213
                        mess = "impression"
                    Case 214
                        mess = "disposez-vous d'une imprimante couleur ?"
                    Case 215
                        mess = "veuillez indiquer si vous avez choisi le mode portrait, si vous ne connaissez pas le mode en cours, cliquez sur 'annulation"
                    Case 216
                        mess = "configuration imprimante"
                    Case 217
                        mess = "assurez vous que l'imprimante est prête"
                    Case 218
                        mess = "voulez-vous passer aux valeurs pondérées ?"
                    Case 219
                        mess = "confirmez-vous le non affichage des valeurs pondérées"
                    Case 220
                        mess = "interruption utilisateur"
                    Case 221
                        mess = "sortie : X, autres paramêtres : P"
                    Case 222
                        mess = "les paramêtres vont vous être redemandés, vous n'êtes pas obligé de réintroduire ceux-ci s'il n'y a pas de changement"
                    ' Case 223 falls through here with no assignment, so index 223 returns "".
                    Case 223 'option supprimée
                    Case 224
                        mess = "voulez-vous sauvegarder les réglages concernant la position des traits de graduation ou de la fenêtre X,Y (seules les valeurs enregistrées sont reprises en cas de réglages successifs d'un même type) ?"
                    Case 225
                        mess = "sauvegarde des réglages"
                    Case 226
                        mess = "un réglage a déjà été sauvegardé pour les paramêtres actuels de résolution et taille de police, voulez-vous le remplacer ou le compléter ?"
                    Case 227
                        mess = "deux réglages ne peuvent être sauvegardés pour les mêmes paramêtres"
                    Case 228
                        mess = "type de fichier non reconnu par ce module, voulez-vous choisir un autre fichier ?"
                    Case 229
                        ' Opening fragment without a hint; Case 230 supplies the rest, ending with
                        ' the red default-no suffix.
                        mess = "voulez-vous visualiser seulement"
                    Case 230
                        ' Fragment that completes Case 229. The result is "les données générales
                        ' ?" followed by infarb's red hint with stil 1.
                        mess = "les données générales ?" & mess(62, 1)
                    Case 231
                        mess = "fichier données générales"
                    Case 232
                        mess = "fichier données par courbe"
                    Case 233
                        ' Nested default-no hint, as in Case 230.
                        mess = "voulez-vous entrer une (ou plusieurs) plage(s) de coordonnées ?" & mess(62, 1)
                    Case 234
                        ' Calls infarb directly instead of through Case 62, so the blue "(par
                        ' défaut 1)" hint uses the caller's stil rather than a fixed 1.
                        mess = "entrez le début de la plage de coordonnées ?" & infarb(" (par défaut 1)", ColorTranslator.ToOle(Color.Blue), stil)
                    Case 235
                        ' Ends on an open parenthesis after "défaut :". The default value is not
                        ' part of this string and has to follow it.
                        mess = "entrez la fin de la plage de coordonnées (par défaut :"
                    Case 236
                        mess = "réponse hors des limites, veuillez recommencer"
                    Case 237
                        mess = "fichier commentaires"
                    Case 238
                        mess = "fin des données, vous pouvez demander l'impression ou revenir au menu"
                    Case 239
                        ' Uses the lime default-yes hint through mess(63, 1), which differs from
                        ' the wording of the related Case 215.
                        mess = "veuillez indiquer si vous avez choisi le mode portrait ?" & mess(63, 1)
                    Case 240
                        mess = "en cliquant sur 'annul' vous pouvez revenir en arrière"
                    Case 241
                        mess = "voulez-vous imprimer :"
                    Case 242
                        ' Numbers six print choices, with 6 meaning all of them. q is joined
                        ' before the fifth option, so the list covers two parts.
                        mess = "données générales (1), données par courbes (2), coordonnées (3), commentaires (4)," & _
                        q & "variable non numérique (5) tout (6)"
                    Case 243
                        mess = "DONNEES PAR COURBES"
                    Case 244
                        mess = "COORDONNEES DES POINTS"
                    Case 245
                        mess = "appuyez sur 'enter' ou 'annul' pour lister à nouveau"
                    Case 246
                        mess = "les données ne permettent pas de poursuivre ce programme, veuillez vérifier la validité du fichier"
                    Case 247
                        mess = "Les calcul semblent signaler que la taille des classes n'est pas constante."
                    Case 248
                        mess = "contrôle"
                    Case 249
                        mess = "Une anomalie est apparue dans les calculs dont la cause peut-être une anomalie de données telle que par exemple : un élément positionné dans une classe erronée. Ecart =   :"
                    Case 250
                        mess = "Les calculs effectués confirment la cohérence des données réparties en classes."
                    Case 251
                        ' States a 5% error rate, the same value as in Cases 253, 534, 569 and
                        ' 570. The figure is literal text in each.
                        mess = "pourcentage d'erreur admis : seule valeur prise en compte : 5%"
                    Case 252
                        mess = "niveau de confiance"
                    Case 253
                        mess = "seul taux d'erreur disponible : 5%"
                    Case 254
                        ' Cases 254 and 255 form a heading pair: 254 ends with " ;" and 255
                        ' continues in capitals with a trailing space.
                        mess = "RESULTATS SUR L'AJUSTEMENT DES MOYENNES INTRA-CLASSES PAR RAPPORT A X ;"
                    Case 255
                        mess = "ET SUR L'AJUSTEMENT DES DONNEES BRUTES "
                    Case 256
                        mess = "un dépassement de capacité est survenu provenant peut-être des tables statistiques, vous pouvez peut-être rémédier à cette erreur en recréant ces tables avec des limites supérieures grace aux utilitaires fournis à ce propos. Voulez-vous continuer ?"
                    Case 257
                        mess = "erreur imprévue, voulez-vous tenter de poursuivre l'exécution du programme ?"
                    Case 258
                        mess = "voulez-vous effectuer des hypothèses en dehors des valeurs analysées :"
                    Case 259
                        mess = "tests et induction"
                    Case 260
                        ' Numbers three options, 1 to 3, with a blue "(par défaut 1)" hint from
                        ' infarb using the caller's stil. Case 261 names option 1 as the fallback,
                        ' so the default must stay the same in both.
                        mess = "prévision ponctuelle : entrer 1, prévision moyenne : entrer 2, appartenance d'une donnée à la série : entrer 3 " & _
                        infarb("(par défaut 1)", ColorTranslator.ToOle(Color.Blue), stil)
                    Case 261
                        mess = "entrée invalide, voulez-vous continuer avec la valeur par défaut (prévision ponctuelle) ?"
                    Case 262
                        mess = "entrer le nombre de valeurs recherchées"
                    Case 263
                        mess = "autres tests ou prévisions à effectuer ?"
                    Case 264
                        mess = "ceci termine l'analyse de la série : les données de celle-ci ne sont plus prises en compte"
                    Case 265
                        mess = "ce module permet de déterminer la meilleure estimation de la relation linéaire sous-jacente reliant 2 variables selon la méthode des moindres carrés : c'est à dire de fournir les coefficients a et b dans la relation y=ax+b"
                    Case 266
                        mess = "Données"
                    Case 267
                        mess = "pour sauvegarder les données de ce module utiliser le module 'tracer'; voulez-vous continuer ?"
                    Case 268
                        mess = "combien de classes de valeurs (minimum=2) ?"
                    Case 269
                        mess = "combien de valeurs par classe (minimum=1) ?"
                    Case 270
                        mess = "Voulez-vous continuer sans l'utilisation des tables statistiques ?"
                    Case 271
                        mess = "poursuite du programme"
                    Case 272
                        mess = "une erreur de donnée est apparue concernant une ou plusieurs classes n'ayant pas le critère x constant"
                    Case 273
                        mess = "ceci est un programme d'entrée de données liées par une fonction"
                    Case 274
                        mess = "vous devez entrer une valeur numérique"
                    Case 275
                        mess = "vous devez entrer une valeur positive et supérieure à :"
                    Case 276
                        ' The limits 20000 and 2000 are fixed text; Case 277 opens a separate
                        ' "(nombre limité à" fragment for a value joined at run time.
                        mess = "entrez le nombre de points (x,y) par courbe (limité à 20000 ou 2000 en version évaluation)."
                    Case 277
                        mess = "(nombre limité à "
                    Case 278
                        mess = "réponse non acceptée, veuillez recommencer"
                    Case 279
                        ' The minimum -16383 and the condition y>=1 for the semi-log display
                        ' appear only in this text.
                        mess = "entrez le point de départ des valeurs de x (valeur minimale=-16383)(A noter que les possibilités d'affichage en échelle semi-logarithmique ne concerne que les cas où y>=1)."
                    Case 280
                        mess = "entrez l'intervale entre deux valeurs x successives"
                    Case 281
                        mess = "plage des abscisses trop importante, veuillez donner un autre intervalle de valeurs"
                    Case 282
                        mess = "entrez le degré de a(x), courbe :"
                    Case 283
                        mess = "entrez le degré de b(x), courbe :"
                    Case 284
                        ' Rejects a denominator that is a constant zero. Case 294 covers division
                        ' by zero at a single point, with yes and no meaning different things.
                        mess = "le dénominateur ne peut être une constante nulle, vous pouvez redonner les coefficients ou tout recommencer en tapant sur 'annulation'"
                    Case 285
                        mess = "erreur de données"
                    Case 286
                        mess = "voici le libellé de la fonction que vous avez entré : "
                    Case 287
                        mess = "  confirmez-vous ?"
                    Case 288
                        mess = "entrez le nom de la courbe"
                    ' The existing note marks this entry as no longer suitable. The Case still
                    ' returns "paramêtres", so old callers keep receiving text.
                    Case 289 '"note: ce libellé ne devrait plus être utilisé, car incompatible avec l'usage du menu dans le nouveau programme de tracé (v3)
                        mess = "paramêtres"
                    Case 290
                        ' Builds "entrez le nombre de colonnes du graphique (entre 20 et 80)". It
                        ' must match the bounds in Cases 128 and 129.
                        mess = "entrez le nombre de colonnes du graphique (entre " & 20 & " et " & 80 & ")"
                    Case 291
                        ' Builds "entrez le nombre de lignes du graphique (entre 5 et 25)". It
                        ' must match the bounds in Cases 131 and 132.
                        mess = "entrez le nombre de lignes du graphique (entre " & 5 & " et " & 25 & ")"
                    Case 292
                        mess = "données issues du module : "
                    Case 293
                        mess = "réponse invalide, voulez-vous continuer (si non les données déjà entrées sont sauvegardées) ?"
                    Case 294
                        mess = "Division par zéro ; cliquez oui pour passer au point suivant ; non pour modifier la fonction"
                    Case 295
                        mess = "équation"
                    Case 296
                        ' Implicit continuation after "&" again; the two lines form one sentence.
                        mess = "ce module sert à déterminer la tendance de données périodiques en éliminant la composante saisonnière et à faire" &
                        " des tests ou des prévisions à partir de cette tendance. Il utilise la méthode des moyennes mobiles sur une base annuelle."
                    Case 297
                        mess = "Voulez-vous utiliser un fichier de données existant (les fichiers de ce module sont " & _
                        "du type 'racine.tms' ou 'racine.xy') ?"
                    Case 298
                        mess = "certains fichiers sont manquants ou ne sont pas reconnus, veuillez vérifier le fichier sélectionné et recommencer"
                    Case 299
                        mess = "entrez le n° de la courbe concernée (de 1 à"
                    Case 300
                        mess = "sélection de la chronique"
                    Case 301
                        ' The letters t, m and s are repeated in Case 313; change both together.
                        mess = "entrez la périodicité ('t'=trimestre, 'm'=mois, 's'=semaine)"
                    Case 302
                        mess = "périodicité chronique"
                    Case 303
                        mess = "périodicité non reconnue, assurez-vous que le fichier utilisé est correct"
                    Case 304
                        ' Case 304 ends with a colon and a space and Case 305 starts with a space.
                        ' A year count joined between them reads "... sur : N années".
                        mess = "le programme trouve des données sur : "
                    Case 305
                        mess = " années, confirmez-vous ?"
                    Case 306
                        mess = "erreur probable de périodicité"
                    Case 307
                        mess = "voulez-vous sauvegarder les données ? "
                    Case 308
                        mess = "sauvegarde des données"
                    Case 309
                        ' The limit of fewer than 8 characters exists only in this text.
                        mess = "entrez un nom pour votre fichier maître de moins de 8 caractères"
                    Case 310
                        mess = "nom invalide ou trop long, voulez-vous continuer ?"
                    Case 311
                        mess = "voulez-vous créer des fichiers au format standard (permettant le tracé et l'ajout de nouvelles données) ?"
                    Case 312
                        mess = "création de fichiers standards"
                    Case 313
                        mess = "vous devez entrer une valeur ('t', 'm' ou 's'), voulez-vous recommencer ?"
                    Case 314
                        mess = "nombre de données disponibles ?"
                    Case 315
                        mess = "donnée de la période"
                    Case 316
                        mess = "Vos données sont sauvegardées dans le fichier spécifique du programme de désaisonnalisation reconnaissable à l'extension '*.tms' et dans le fichier standard du module de tracé reconnaissable à l'extension '*.xy', ce dernier peut être mis à jour par les modules adéquats et est lisible par le module désaisonnalisation"
                    Case 317
                        mess = "anomalie de données : valeur maximale nulle"
                    Case 318
                        mess = "il existe 2 modèles de calcul : additif et multiplicatif, dont le choix résulte de la forme des droites qui vont " & _
                        "être maintenant affichées, si les droites sont parallèles ou presque le modèle a sélectionner est additif si elles sont plutôt" & _
                        " convergentes, il faut choisir le modèle multiplicatif"
                    Case 319
                        mess = "méthode de calcul"
                    Case 320
                        ' Uses '+' for additive and '*' for multiplicative, matching the advice in
                        ' Case 318.
                        mess = "type de modèle (additif : + (signe +) ou multiplicatif : * (étoile)"
                    Case 321
                        mess = "résultats issus du module désaisonnalisation"
                    Case 322
                        mess = "composante saisonnière"
                    Case 323
                        mess = "composante saisonnière logarithmique"
                    Case 324
                        mess = "VALEURS DESAISONNALISEES :"
                    Case 325
                        mess = "Méthode de la moyenne mobile sur :"
                    Case 326
                        mess = " périodes sauf information contraire"
                    Case 327
                        mess = " moyenne mobile sur :"
                    Case 328
                        mess = "période"
                    Case 329
                        ' Cases 328 and 329 are the singular and plural of one word, so a caller
                        ' can choose either by count.
                        mess = "périodes"
                    Case 330
                        mess = "donnée"
                    Case 331
                        mess = "Ce module comporte une possibilité d'impression, pour autant il peut être préférable de coller les données " & _
                        "sélectionnées dans un traitement de texte. Une fois la feuille de résultats affichée, vous pouvez sélectionner le " & _
                        "texte à imprimer (avec les touches Maj + flèches) pour le placer dans le " & _
                        "presse papier en utilisant la commande 'imprimer'. Vous pouvez également demander l'impression de la totalité " & _
                        "ou d'une sélection de pages grace à la boite de dialogue 'impression'."
                    Case 332
                        mess = "VALEURS BRUTES"
                    Case 333
                        mess = "VALEURS HORS SAISONNALITE"
                    Case 334
                        mess = "VALEURS LOG. BRUTES"
                    Case 335
                        mess = "VALEURS LOG. HORS SAISONNALITE "
                    Case 336
                        mess = "fonction y=ax +b, coefficient de corrélation"
                    Case 337
                        ' Same as Case 42 except that it ends with "continuer ?" instead of
                        ' "recommencer ?".
                        mess = "valeur incorrecte car non numérique, non entière ou en dehors des limites, voulez-vous continuer ? "
                    Case 338
                        mess = "entrer le n° de période par rapport aux données de la série"
                    Case 339
                        mess = "indice"
                    Case 340
                        mess = "entrer la valeur absolue correspondante au n° de période fourni (n° dans la périodicité="
                    Case 341
                        mess = "donnée à tester"
                    Case 342
                        mess = "Ce module vous permet de placer dans un même graphique des courbes relevant de plusieurs fichiers distincts."
                    Case 343
                        ' Puts q before a sentence in capitals, so the warning about files changed
                        ' in the current session stands apart in one string.
                        mess = "Vous allez sélectionner les fichiers :" & q & "NOTEZ QUE VOUS NE POUVEZ FUSIONNER UN FICHIER CREE OU MODIFIE DANS LA SESSION EN COURS."
                    Case 344
                        mess = "(les fichiers de ce module sont de type 'racine.xy')"
                    Case 345
                        ' Nested default-no hint via mess(62, 1).
                        mess = "y-a-t-il d'autres fichiers à fusionner ?" & mess(62, 1)
                    Case 346
                        mess = "entrez le nom du"
                    Case 347
                        ' Case 346 ends without a trailing space, and Case 347 starts with "ème"
                        ' with no leading space. Anything joined between them is placed directly
                        ' against both.
                        mess = "ème fichier à fusionner"
                    Case 348
                        mess = "entrez le nom du fichier résultant grace à"
                    Case 349
                        mess = " la boite de dialogue suivante, cliquez sur 'ok'"
                    Case 350
                        ' Case 350 ends with two spaces and Case 351 starts with two, so a file
                        ' name joined between them is well separated.
                        mess = "le fichier  "
                    Case 351
                        mess = "  ne présente pas un format reconnu, la fusion risque de ne pas aboutir, voulez-vous recommencer toute la sélection des fichiers ? "
                    Case 352
                        mess = "les fichiers présentent une incompatibilité à cause des abscisses dates et nombres ou parce qu'un des fichiers est altéré"
                    Case 353
                        mess = "échec de la fusion"
                    Case 354
                        mess = "voici le texte de la requête de tri de la base de donnée "
                    Case 355
                        mess = "si votre requête est plus complexe, vous pouvez la modifier"
                    Case 356
                        ' Calls infarb directly with red and the caller's stil for the 'n'
                        ' default, the same colour choice as Case 62.
                        mess = "voulez-vous modifier la requête de sélection (entrez 'O' ou 'N')" & infarb(" ('n' par défaut)", ColorTranslator.ToOle(Color.Red), stil)
                    Case 357
                        mess = "entrez dans la zone ci-dessous le texte de votre requête"
                    Case 358
                        mess = "sous la forme : 'select ... from' "
                    Case 359
                        ' Starts with a space so it can follow a field name.
                        mess = " mot clé SQL, rapporté à un champ de la table"
                    Case 360
                        mess = "entrez le nom du serveur"
                    Case 361
                        mess = "La clause SQL de sélection de données est erronée, veuillez recommencer"
                    Case 362
                        mess = "souhaitez-vous reprendre les sélections de données à zéro"
                    Case 363
                        mess = "format système non reconnu"
                    Case 364
                        mess = "vous avez fourni une date mais elle peut ne pas correspondre au format requis par le programme et " & _
                        "risque de provoquer des erreurs, il vous est conseillé de recommencer après avoir changé la configuration " & _
                        "de la date dans windows"
                    Case 365
                        mess = "enregistrement n°"
                    Case 366
                        mess = "fin de fichier"
                    Case 367
                        mess = "traitement en cours, veuillez patienter"
                    Case 368
                        mess = "il manque les abscisses pour la courbe :"
                    Case 369
                        mess = "il manque les ordonnées pour la courbe :"
                    Case 370
                        ' Five joined lines. They describe which date formats work with which SQL
                        ' comparisons; the function itself does not check any of them.
                        mess = "Une erreur a été provoquée par le format de la date, les méthodes utilisées dans ce module permettant l'accès " & _
                        "aux données dans les requêtes SQL exigent parfois pour les dates des formats particuliers : " & _
                        "pour les critères <, >, >=, <=, le format 'ansi' (aaaa-mm-jj) n'est pas reconnu, pour les critères 'between' et " & _
                        "'not between' seul le format 'us' (mm-jj-aaaa) semble être reconnu. Il vous appartient de faire les changements " & _
                        "au niveau de Windows et de votre base de données qui doivent être mis en conformité."
                    Case 371
                        mess = "recommencez la sélection des données depuis le début"
                    Case 372
                        mess = "pas de champ précédent"
                    Case 373
                        mess = "pas de champ suivant"
                    Case 374
                        mess = "sélection :"
                    Case 375
                        mess = "voulez-vous tout recommencer"
                    Case 376
                        mess = "annuler a été sélectionné, recommencez la sélection depuis le début"
                    Case 377
                        mess = "critère :"
                    Case 378
                        mess = "un champ abscisse a déjà été sélectionné pour cette courbe"
                    Case 379
                        ' Cases 378 and 379 are the abscissa and ordinate versions of the same
                        ' "already selected" warning.
                        mess = "un champ ordonné a déjà été sélectionné pour cette courbe"
                    Case 380
                        mess = "vous devez entrer x ou y, recommencez"
                    Case 381
                        ' Case 381 ends without a space and Case 382 starts without one. Any count
                        ' placed between them has to supply the spacing.
                        mess = "vous avez effectué"
                    Case 382
                        mess = "sélections,"
                    Case 383
                        mess = "vous pouvez continuer la sélection des données et critères; "
                    Case 384
                        mess = "ou appuyer sur finselect. "
                    Case 385
                        mess = "vous pouvez définir un critère ou poursuivre la sélection,"
                    Case 386
                        mess = "la sélection suivante doit être les abscisses de la courbe"
                    Case 387
                        mess = "la sélection suivante doit être les ordonnées de la courbe"
                    Case 388
                        mess = "sélectionner si besoin un champ comme critère de recherche,"
                    Case 389
                        mess = "poursuivez la sélection des données ou appuyez sur 'finselect'"
                    Case 390
                        mess = "poursuivez la sélection des données"
                    Case 391
                        mess = "le champ sélectionné peut-être le critère de recherche"
                    Case 392
                        mess = "utilisez la touche 'critère' ou poursuivez la sélection "
                    Case 393
                        ' The only nested call that passes stil on instead of 1. A plain mess(393)
                        ' gives infarb 0 inside Case 62, while mess(393, s) gives it s.
                        mess = "y-a-t-il un autre critère à ajouter ?" & mess(62, stil)
                    Case 394
                        mess = "sélections, vous pouvez continuer la sélection des données"
                    Case 395
                        mess = "(cette limite s'applique à la table après l'éventuel classement effectué)"
                    Case 396
                        ' Returns only the blue hint for the "last record" default, so it can be
                        ' appended after Case 397's "entrez la fin :".
                        mess = infarb("(par défaut dernier enregistrement)", ColorTranslator.ToOle(Color.Blue), stil)
                    Case 397
                        mess = "entrez la fin :"
                    Case 398
                        mess = "entrez le début (1 à"
                    Case 399
                        ' Blue hint for the "first record" default, paired with Case 398, which
                        ' ends on "(1 à" without closing the bracket.
                        mess = infarb("(par défaut premier enregistrement)", ColorTranslator.ToOle(Color.Blue), stil)
                    Case 400
                        mess = "le champ sélectionner est-t-il l'axe x ou l'axe y (entrez x ou y) ?"
                    Case 401
                        ' Four joined lines that end with a question. No yes or no default hint is
                        ' attached.
                        mess = "Votre sélection de texte est maintenant chargée dans le presse-papier, vous pouvez continuer dans le programme " & _
                        "'tracer', toutefois vous ne pourrez pas définir beaucoup de paramêtres d'impression aussi il vous est " & _
                        "possible de copier le contenu du presse-papier dans un autre programme de traitement de texte de votre choix. " & _
                        "Continuez-vous l'impression dans le programme 'tracer' ?"
                    Case 402
                        mess = "information sur le presse-papier"
                    Case 403
                        mess = "Le texte sélectionné est toujours dans le presse-papier ; vérifiez qu'il peut maintenant être vidé."
                    Case 404
                        mess = "Une fois la feuille d'assistance affichée, vous pouvez sélectionner le texte à imprimer (avec les touches Maj +" & _
                        " flèches) et le placer dans le presse papier grace à la commande 'imprimer'. Vous pouvez également imprimer la" & _
                        " totalité ou une sélection de pages grace à la boite de dialogue 'impression'."
                    Case 405
                        mess = "Voulez-vous quitter l'application ?"
                    Case 406
                        mess = "option prise en compte"
                    Case 407
                        mess = "vous devez entrer une valeur dans la liste déroulante"
                    Case 408
                        mess = "vos sélections de réglages paraissent incomplètes, voulez-vous recommencer ?"
                    Case 409
                        mess = "sélection erronée"
                    Case 410
                        mess = "vous n'avez pas sélectionné une valeur dans la liste déroulante, voulez-vous recommencer (sinon le réglage choisi  ne sera pas modifié) ?"
                    Case 411
                        ' Lists the resolutions 640, 800, 1024, 1152 and 1280 as text; the
                        ' function checks no input against them.
                        mess = "aucun choix de résolution en cours, veuillez entrer 640, 800, 1024, 1152 ou 1280"
                    Case 412
                        mess = "informations réglages"
                    Case 413
                        ' The font size range 8 to 12 is stated only in this text.
                        mess = "aucun choix de taille de police en cours, veuillez entrer une valeur entre 8  et 12"
                    Case 414
                        ' Uses q before the closing note. Says that a value of 2 is about 1 mm
                        ' vertically and 1/2 mm horizontally on screen in landscape, and the
                        ' reverse in portrait; the figures are text only.
                        mess = "Vous êtes dans le module 'tracer' vous ne pouvez définir qu'un seul réglage en même temps que les options de " & _
                        "tracé. Les valeurs positives indiquent plus bas et plus à droite pour la position des traits " & _
                        "de graduation par rapport aux axes. Une valeur 2 équivaut à peu près à 1 mm en sens vertical et 1/2 mm en sens horizontal" & _
                        " en format écran (mode paysage) et inversement en mode portrait. " & q & "NB : les réglages ne changent pas la position des axes "
                    Case 415
                        ' Same scale note as Case 414, for the settings module instead of the
                        ' 'tracer' module. Both texts contain the 1 mm and 1/2 mm figures, so they
                        ' should stay consistent.
                        mess = "Vous êtes dans le module réglage, vous pouvez définir un seul réglage et répéter si besoin l'appel du module" & _
                        " pour effectuer un autre réglage ou pour corriger un réglage déjà défini. Les valeurs positives indiquent plus bas " & _
                        "et plus à droite pour la position des traits " & _
                        "de graduation par rapport aux axes. Une valeur 2 équivaut à peu près à 1 mm en sens vertical et 1/2 mm en sens horizontal" & _
                        " en format écran (mode paysage) et inversement en mode portrait. La sauvegarde des réglages est disponible en quittant le programme" & _
                        " ou après le tracé."
                    Case 416
                        ' Cases 416, 417 and 418 start or end with spaces so that a file name,
                        ' resolution and font size can be joined between them.
                        mess = "Les réglages vont affecter la présentation des données suivantes : fichier = "
                    Case 417
                        mess = " résolution = "
                    Case 418
                        mess = " taille police = "
                    Case 419
                        mess = " (ce message n'a pour but que vous informer des données en cours; si ces données n'existent pas toutes" & _
                        ", vous pourrez les introduire, par contre si elles existent mais ne correspondent pas à ce que vous voulez vous " & _
                        "devez quitter en optant pour 'annuler')."
                    Case 420
                        mess = "Votre résolution écran horizontale n'est pas conforme aux résolutions standards, un redémarrage du système est peut-être nécessaire"
                    Case 421
                        mess = "Votre résolution écran verticale n'est pas conforme aux résolutions standards, un redémarrage du système est peut-être nécessaire"
                    Case 422
                        mess = "pour ce motif l'épaisseur est au minimum de 6"
                    Case 423
                        mess = "voulez-vous continuer à travailler avec ce fichier vide ?"
                    Case 424
                        mess = "aucun paramêtre général n'existe pour ce fichier, le tracé exigeant ces paramêtres vous devrez les introduire grace au module 'édition'. Des valeurs standard vont être automatiquement introduites dans le fichier général. Si aucune ligne n'est introduite dans la grille, les fichiers seront détruits par les commandes 'fermer' ou 'ok'."
                    Case 425
                        mess = "Les valeurs des abscisses sont-elles des dates ?"
                    Case 426
                        mess = "entrée des paramêtres"
                    Case 427
                        ' Cases 427 to 436 form one consecutive run of data type labels, from
                        ' boolean to memo. Inserting a label in the middle would mean renumbering
                        ' the Cases after it.
                        mess = "booléen"
                    Case 428
                        mess = "octet"
                    Case 429
                        mess = "entier"
                    Case 430
                        mess = "entier long"
                    Case 431
                        mess = "monétaire"
                    Case 432
                        mess = "réel simple"
                    Case 433
                        mess = "réel double"
                    Case 434
                        mess = "date/heure"
                    Case 435
                        mess = "texte"
                    Case 436
                        mess = "mémo"
                    Case 437
                        ' The three trailing spaces are part of the label and pad whatever follows
                        ' it.
                        mess = "taille en octets   "
                    Case 438
                        ' Same text as Case 365; the two numbers return identical strings.
                        mess = "enregistrement n°"
                    Case 439
                        mess = "il vous est conseillé de faire quelques essais préalables afin de vérifier qu'il n'y a aucune incompatibilité " & _
                        "entre la configuration système et la base de donnée. Si vous utilisez les dates, le format 'ansi' est recommandé (an, " & _
                        "mois, jour)."
                    Case 440
                        mess = "avertissement : accès aux données"
                    Case 441
                        mess = "choisir un type de fichier (sélectionner le chiffre correspondant dans la zone ci-dessous)"
                    Case 442
                        mess = "(non disponible)"
                    Case 443
                        mess = "entrez vos réponses dans la zone ci-dessous"
                    Case 444
                        ' Case 444 ends with an instruction to press 'ok'. Cases 447 and 448 split
                        ' a similar instruction into two lines.
                        mess = "Vous devrez sélectionner une table parmi celles ci-dessus, tapez 'ok' pour la suite"
                    Case 445
                        mess = "pas de tables suivantes"
                    Case 446
                        mess = "nombre de tables :"
                    Case 447
                        mess = "entrez le nom de la table dans la zone ci-dessous d'après la liste précédente,"
                    Case 448
                        mess = "(si besoin tapez 'annul' pour revenir en arrière)."
                    Case 449
                        mess = "les fichiers contenant les données commenceront par :"
                    Case 450
                        mess = "et se termineront par le suffixe '.xy'"
                    Case 451
                        mess = "appuyez sur 'ok' si vous confirmez ou sur 'annul' pour modifier la racine des fichiers "
                    Case 452
                        mess = "entrez une autre racine comme nom de fichiers"
                    Case 453
                        ' Starts with a space so it can be joined after another message. It refers
                        ' to the application's .ini file next to Windows.ini.
                        mess = " Vérifiez la présence et le contenu du fichier .ini de l'application dans le répertoire où se trouve Windows.ini."
                    Case 454
                        mess = "erreur d'accès aux données"
                    Case 455
                        mess = "Nombre d'enregistrements : "
                    Case 456
                        mess = "si besoin est, effectuez un tri préalable de la table en choisissant 'classement',"
                    Case 457
                        mess = "après avoir terminé le classement sur un champ adéquat,"
                    Case 458
                        mess = "commencez la sélection des données"
                    Case 459
                        mess = "continuez la sélection des données et critères ou cliquez sur 'finselect'"
                    Case 460
                        mess = "continuez la sélection des données et critères"
                    Case 461
                        mess = "le traitement suivant peut-être assez long, attendez la prochaine requête du programme"
                    Case 462
                        mess = "format de la date non reconnu"
                    Case 463
                        mess = "le programme ne peut convertir les données en dates"
                    Case 464
                        mess = "incompatibilité de formats des dates"
                    Case 465
                        mess = "y-a-t-il un changement de variable axe x ?"
                    Case 466
                        mess = "y-a-t-il un changement de variable axe y ?"
                    Case 467
                        mess = "ceci termine le module d'importation"
                    Case 468
                        mess = "Si la cause de l'erreur est une version de la base de donnée incompatible, essayez d'utiliser une version précédente de votre gestionnaire de base de donnée."
                    Case 469
                        ' Starts and ends with spaces, ready to surround a line value.
                        mess = " Erreur survenue ligne : "
                    Case 470
                        mess = "Ce module correspond à la commande de menu 'retraitement->intra-courbe'." & _
                        q & "Il sert à retraiter les valeurs 'x' ou 'y' selon une formule à introduire."
                    Case 471
                        mess = "retraitement : "
                    Case 472
                        mess = "opérateurs et fonctions disponibles :"
                    Case 473
                        mess = "La valeur 'x' ou 'y' sera transformée par changements de variable successifs"
                    Case 474
                        mess = "entrez 1 pour opérateur, 2 pour fonction"
                    Case 475
                        mess = "entrée formule"
                    Case 476
                        ' Uses the numbers 1 to 6 for six operators. Case 481 uses 1 to 8 for
                        ' eight functions; both lists are text only.
                        mess = "entrez 1 pour +, 2 pour -, 3 pour *, 4 pour /, 5 pour ^, 6 pour ="
                    Case 477
                        mess = "l'opération est-elle avec une constante ?"
                    Case 478
                        mess = "entrez la constante de l'opération"
                    Case 479
                        ' Case 479 states the zero-divisor rule as a message; no check happens in
                        ' this function.
                        mess = "la valeur zéro ne peut servir de diviseur, veuillez recommencer"
                    Case 480
                        mess = "erreur de formule"
                    Case 481
                        mess = "entrez 1 pour sin(), 2 pour cos(), 3 pour tan(), 4 pour abs(), 5 pour Log(), 6 pour Exp(), 7 pour atn(), 8 pour id()"
                    Case 482
                        mess = "Y-a-t-il d'autres transformation à effectuer ?"
                    Case 483
                        mess = "Confirmez-vous la formule de transformation suivante : "
                    Case 484
                        mess = "formule"
                    Case 485
                        ' Case 485 ends with ": " so that an item number can be joined after it,
                        ' and Case 486 does the same.
                        mess = "une valeur non définie remplacée par zéro, numéro : "
                    Case 486
                        mess = "Opération interrompue par l'utilisateur au numéro : "
                    Case 487
                        mess = "opération de retraitement terminée"
                    Case 488
                        mess = "   entrez l'application et les coordonnées du fichier source   " & _
                        q & "Vous pouvez soit utiliser les listes : lecteurs, répertoires, fichiers, soit la fenêtre fichier"
                    Case 489
                        mess = "Les tableaux double entrée ne sont pas compatibles avec ce programme," & _
                        Chr(179) & "le format du fichier source doit être : n° record; abscisse; ordonnée; n° courbe ; n° point. Les dates " & _
                        "doivent être converties en valeurs. Il ne doit pas y avoir de colonnes vides ni avant la 1° ni entre" & _
                        " les colonnes, " & Chr(180) & "les blancs doivent recevoir la valeur zéro, les séparateurs numériques" & _
                        " paramêtrés dans votre application source doivent être compatibles avec le format numérique reconnu par le " & _
                        "programme (selon les valeurs système)."
                    Case 490
                        mess = "vous n'avez pas sélectionné l'application source"
                    Case 491
                        mess = "manque de données"
                    Case 492
                        mess = "entrez le préfixe du fichier exécutable de votre application : 'ex. : excel'"
                    Case 493
                        mess = "application source"
                    Case 494
                        ' The path must end with '\', as stated in the text; the function does not
                        ' check it.
                        mess = "entrez le 'path' du fichier exécutable de l'application source (terminez par '\')"
                    Case 495
                        mess = "chemin d'accès"
                    Case 496
                        mess = "les données nombre de courbes, nombre de points par courbe ont été entrées, voulez-vous conserver les valeurs ?"
                    Case 497
                        mess = "entrées paramêtres courbes"
                    Case 498
                        mess = "application non reconnue, le format 'excel' va être employé sous toute réserve"
                    Case 499
                        mess = "vous devez sélectionner un nom de fichier. Choisissez 'OK' pour recommencer ou 'cancel' pour revenir au début"
                    Case 500
                        mess = "voulez-vous réellement invoquer un fichier vide ?"
                    Case 501
                        mess = "voulez-vous vérifier ou intervenir sur l'application source"
                    Case 502
                        mess = "application source ouverte"
                    Case 503
                        mess = "intervenez manuellement sur l'application source après l'avoir activée"
                    Case 504
                        mess = "l'application source est-elle prête ?"
                    Case 505
                        ' The file kinds .wk?, .123 and .sxc are named in text only.
                        mess = "veuillez entrer le numéro de feuille du fichier .wk? ou .123 ou le nom de feuille du fichier .sxc"
                    Case 506
                        mess = "données source"
                    Case 507
                        mess = "entrée erronée, la valeur doit être une lettre de l'alphabet latin"
                    Case 508
                        mess = "entrez le n° de ligne du début la zone liée (n° ligne du tableur)"
                    Case 509
                        mess = "entrez le n° de ligne de fin de la zone liée (n° ligne du tableur)"
                    Case 510
                        ' States that the end row must be greater than the start row for the pair
                        ' asked in Cases 508 and 509.
                        mess = "la valeur de fin doit être supérieure à la valeur de début, veuillez recommencer"
                    Case 511
                        mess = "les traitements suivants peuvent provoquer la perte de données, une sauvegarde des fichiers va être effectuée"
                    Case 512
                        mess = "sauvegarde fichier origine"
                    Case 513
                        ' Puts the warning sentences between Chr(179) and Chr(180), in the same
                        ' order as in Cases 188 and 489.
                        mess = "Y-a-t-il correspondance entre les positions de la zone liée du fichier source et les positions de la " & _
                               "zone liée du fichier destinataire ? (les données précédentes du fichier destination sont remplacées.)" & _
                               Chr(179) & "Si les données du tableau ne commencent pas à la 1° ligne la réponse probable est non. " & _
                               "Une corruption du fichier de données est certaine en cas de réponse incorrecte." & Chr(180)
                    Case 514
                        mess = "information données source"
                    Case 515
                        mess = "information fichier destinataire"
                    Case 516
                        mess = "données destination"
                    Case 517
                        mess = "Le champ source "
                    Case 518
                        ' Starts with a space; Case 517 ends with one, so a field name joined
                        ' between them is spaced on both sides.
                        mess = " n'est pas lisible par le programme, voulez-vous intervenir sur la source ('ok'), ou sortir ('annul') ?"
                    Case 519
                        mess = "La source est-elle rectifiée ?"
                    Case 520
                        mess = "contrôle de l'application source"
                    Case 521
                        mess = "entrez le nombre de courbes du nouveau fichier "
                    Case 522
                        ' Plain text equivalent of the red hint in Case 62, with no infarb
                        ' styling.
                        mess = "(la réponse par défaut est non)"
                    Case 523
                        mess = "les paramêtres obligatoires pour obtenir un tracé sont introduits d'office par le programme et pourront être modifiés dans le module 'édition'"
                    Case 524
                        mess = "APLLICATION SOURCE FERMEE OU REDUITE ; le programme va tenter de charger le fichier source une fois l'application" & _
                            " source lancée, (en cas d'échec ouvrez le fichier source manuellement)."
                    Case 525
                        mess = "source non prête"
                    Case 526
                        mess = "voulez-vous recommencer ('ok') ou retourner aux début ('cancel')"
                    Case 527
                        mess = "liaison impossible, si vous utilisez une application non reconnue, la cause de l'erreur est vraisemblablement l'adressage de l'élément. Contacter votre fournisseur. Retour au début."
                    Case 528
                        mess = "erreur nom fichier, nouvelle tentative ('ok') ou retour au début ('annul')"
                    Case 529
                        mess = "erreur chemin d'accès application source, nouvelle tentative ('ok') ou retour au début ('annul')"
                    Case 530
                        mess = "erreur imprévue du programme : "
                    Case 531
                        mess = "l'application source va être fermée procédez aux sauvegardes si nécessaire"
                    Case 532
                        mess = "la sauvegarde a-t-elle été effectuée (répondez oui si vous ne voulez pas conserver les changements dans l'application source) ?"
                    Case 533
                        mess = "taux d'erreur admis"
                    Case 534
                        ' The 5% rate in this text matches Cases 251 and 253.
                        mess = "au  taux d'erreur de : 5 % dans la fonction y=ax+b"
                    Case 535
                        mess = "valeur minimale de 'a' :"
                    Case 536
                        mess = "valeur centrale de 'a' :"
                    Case 537
                        mess = "valeur maximale de 'a' :"
                    Case 538
                        ' Cases 538 and 548 end with colons so that a computed statistic can
                        ' follow. The text itself holds no value.
                        mess = "signification du coefficient 'a' : 'T='  :"
                    Case 539
                        mess = "T doit être comparé à 't' :"
                    Case 540
                        mess = "Si la valeur de l'échantillon 'T' est supérieure à 't' c'est que"
                    Case 541
                        mess = "le coefficient de régression 'a' peut-être considéré significatif"
                    Case 542
                        mess = "Test de signification du coefficient 'a' impossible"
                    Case 543
                        mess = "La valeur du coefficient 'a' donnée ci-dessus peut-être considérée significative"
                    Case 544
                        mess = "La valeur du coefficient 'a' donnée ci-dessus ne peut-être considérée significative"
                    Case 545
                        mess = "valeur minimale de 'b' :"
                    Case 546
                        mess = "valeur centrale de 'b':"
                    Case 547
                        mess = "valeur maximale de 'b' :"
                    Case 548
                        mess = "signification du terme constant 'b'  :"
                    Case 549
                        ' Case 549 is the fixed variant of Case 548 for an undefined value.
                        mess = "signification du terme constant 'b'  : valeur indéfinie"
                    Case 550
                        mess = "doit être comparé à 't' :"
                    Case 551
                        mess = "si la valeur de l'échantillon 'T' est supérieure à 't' c'est que"
                    Case 552
                        mess = "la constante 'b' est significative sinon elle peut-être considérée comme nulle"
                    Case 553
                        mess = "Test de signification de la constante 'b' impossible"
                    Case 554
                        mess = "La valeur du coefficient 'b' donnée ci-dessus peut-être considérée significative"
                    Case 555
                        mess = "La valeur du coefficient 'b' donnée ci-dessus ne peut-être considérée significative"
                    Case 556
                        mess = "variance minimale du terme d'incertitude:"
                    Case 557
                        mess = "variance maximale du terme d'incertitude:"
                    Case 558
                        mess = "valeur ;"
                    Case 559
                        mess = "donnée x de prévision : ?"
                    Case 560
                        mess = "valeur évaluée :"
                    Case 561
                        mess = "prévision ponctuelle :"
                    Case 562
                        mess = "valeur minimale :"
                    Case 563
                        mess = "valeur maximale :"
                    Case 564
                        mess = "amplitude :"
                    Case 565
                        mess = "intervalle d'espérance mathématique :"
                    Case 566
                        mess = "données x testée : ?"
                    Case 567
                        mess = "données y testée : ?"
                    Case 568
                        ' Case 568 ends with a space, and Cases 569 and 570 start with two spaces.
                        ' A pair of values joined between them is spaced on both sides, and 569
                        ' and 570 differ only by "n'appartient pas".
                        mess = "le couple "
                    Case 569
                        mess = "  à 5% d'erreur n'appartient pas à la série étudiée"
                    Case 570
                        mess = "  à 5% d'erreur appartient à la série étudiée"
                    Case 571
                        mess = "nombre de points insuffisant pour cette courbe"
                    Case 572
                        mess = "voulez-vous sélectionner un autre fichier ?"
                    Case 573
                        mess = "sélection fichier"
                    Case 574
                        ' Minimum of 3 values, stated here as text only.
                        mess = "Nombre de valeurs (minimum :3):"
                    Case 575
                        mess = "valeur indice"
                    Case 576
                        mess = "NUAGE DE POINTS"
                    Case 577
                        mess = "courbe : "
                    Case 578
                        mess = "a: (dans ax+b) "
                    Case 579
                        mess = "b: (dans ax+b) "
                    Case 580
                        mess = "coefficient de corrélation :"
                    Case 581
                        ' Fixed wording for a correlation coefficient that is zero or undefined.
                        mess = "0 ou indéfini"
                    Case 582
                        mess = "il reste d'autres courbes, confirmez-vous l'arrêt du programme"
                    Case 583
                        mess = "le fichier "
                    Case 584
                        ' statpath is read when this line runs, so the message shows its current
                        ' value. The result is " est absent dans le répertoire :" + statpath + " ,
                        ' voulez-vous ...". Case 583 ends with a space to hold the file name in
                        ' front of it.
                        mess = " est absent dans le répertoire :" & statpath & " , voulez-vous abandonner (annul) ou rechercher à un autre endroit (ok)?"
                    Case 585
                        ' Four joined lines describing the sizing of the statistical tables. Cases
                        ' 586 and 590 then ask for the sizes.
                        mess = "les tables statistiques de Student de Fisher et de ki2 sont fonction de la taille des échantillons étudiés et ont une limite qui a été fixée lors de leur création. " & _
                        "Pour diminuer si nécessaire la taille des tables à manipuler vous pouvez limiter la dimension en fonction du nombre " & _
                        "de vos données, par contre si ces tables sont de taille insuffisante il se produira un dépassement de capacité nécessitant " & _
                        "une recréation des tables statistiques au moyen des utilitaires prévus à cet effet."
                    Case 586
                        mess = "taille pour Student, ki2 et dénominateur de Fisher (acceptez la valeur standard si nombre de données analysées <" & _
                        " 100) (si la valeur maximale ci-après, selon fichiers sélectionnés est trop faible sélectionner 'annul' : "
                    Case 587
                        mess = "degrés de liberté"
                    Case 588
                        mess = "vous devez resaisir la donnée demandée ('ok') ou confirmer l'abandon ('annul') ?"
                    Case 589
                        ' The range 0 to 1000 appears only in this text.
                        mess = "valeur non valide, doit être comprise entre 0 et 1000, veuillez recommencer"
                    Case 590
                        mess = "taille pour numérateur de Fisher (acceptez la valeur standart si nombre de classes <100 ) (si la valeur maximale ci-après, selon fichier sélectionné est trop faible sélectionner 'annul' :"
                    Case 591
                        mess = "Une erreur imprévue s'est produite :"
                    Case 592
                        mess = ". L' erreur ci-dessus est survenue dans le module de lecture des tables statistiques, ce qui risque d'affecter certains résultats produits par les modules 'statistique', voulez-vous continuer ?"
                    Case 593
                        ' Four joined lines. Case 593 introduces the '.lin' module, whose file
                        ' prompt is Case 594.
                        mess = "ce module sert à reconnaître l'existence d'une relation linéaire entre deux critères numériques à partir de" & _
                        " quantités correspondantes : exemple les critères poids et taille des élèves dans une classe, " & _
                        "ces critères étant regroupés par intervalles ; vous devrez d'abord introduire le nombre d'intervalles, les valeurs moyennes " & _
                        "de ces intervalles puis les quantités provenant de l'échantillon"
                    Case 594
                        mess = "Voulez-vous utiliser un fichier de données existant (les fichiers de ce module sont " & _
                        "du type 'racine.lin' ou 'racine.xy')?"
                    Case 595
                        mess = "le fichier sélectionné est vide, voulez-vous le supprimer ?"
                    Case 596
                        mess = "fichier vide"
                    Case 597
                        mess = "ce fichier ne contient pas les données recherchées, veuillez sélectionner un autre fichier"
                    Case 598
                        mess = "Nombre de valeurs x :"
                    Case 599
                        ' Last inline entry. Index 599 returns this text, and 600 fails the strict
                        ' "ind < 600" test, so it goes to mess1.
                        mess = "Entrée des critères"
                End Select '--------------------------------------------------------------------------
            Else
                ' Reached for every index below 600 when langue is not "F". The nested mess(62, 1)
                ' and mess(63, 1) calls in the French table are not made on this path; messa
                ' receives the caller's ind and stil unchanged.
                mess = messa(ind, stil)
            End If
        Else
            ' Every index from 600 to 32767 ends here, in any language, with the caller's stil
            ' passed on unchanged.
            mess = mess1(ind, stil)
        End If
    End Function

End Module
