Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports VB6 = Microsoft.VisualBasic.Compatibility
Imports System


Partial Module MESSAGIZ
    ''' <summary>
    ''' Returns the French text for message number ind, or hands the number to another table.
    ''' Numbers below 1300 stay in this function; the French texts here cover 600 to 1251. stil is
    ''' only forwarded, to infarb or to mess, and defaults to 0.
    ''' </summary>
    Function mess1(ByVal ind As Short, Optional ByVal stil As Short = 0) As String
        ' Starting from an empty string means a number with no Case below, or a Case with no
        ' assignment, comes back as "" in French. That includes any number below 600 and negative
        ' values of the Short.
        Dim msg As String = ""
        ' The range test comes before the language test. Every number from 1300 up goes to mess2
        ' whatever the language, and only lower numbers are split by language.
        If ind < 1300 Then
            ' Only the exact value "F" selects the French texts; any other langue value sends
            ' numbers below 1300 to messa1.
            If langue = "F" Then
                ' Select Case takes the first matching Case. A number listed twice would make the
                ' later text unreachable, so each message number must appear only once. The order
                ' of the Cases does not matter otherwise.
                Select Case ind
                    ' Each Case compares against ind after it is widened from Short, so a literal
                    ' such as 600 matches the Short value 600 exactly. The Cases here run in
                    ' ascending order, which makes a gap or a doubled number easy to spot when a
                    ' new text is added. With Option Strict Off, a caller that passes an Integer
                    ' above 32767 gets an OverflowException when the argument is converted to
                    ' Short, before this function runs.
                    Case 600
                        msg = "Nombre de valeurs y :"
                    ' Messages 601 and 602 are bare labels with no trailing colon or space. Any
                    ' value placed after them is joined directly to the last letter.
                    Case 601
                        msg = "valeur x"
                    Case 602
                        msg = "valeur y"
                    ' Messages 603 and 604, like 608, end in "=" with no space. A value appended
                    ' to them sits right against the equals sign, for example "critère y="
                    ' followed by 3 gives "critère y=3".
                    Case 603
                        msg = "quantité de l'échantillon critère x="
                    Case 604
                        msg = "critère y="
                    Case 605
                        msg = "entrée des quantités"
                    Case 606
                        msg = "valeurs de x : variable explicative"
                    Case 607
                        msg = "valeurs de y : variable expliquée"
                    Case 608
                        msg = "quantités pour le critère yi="
                    Case 609
                        ' This one string holds two headings, separated by three spaces, a hyphen
                        ' and three spaces. Both regression forms are therefore shown whenever 609
                        ' is requested; splitting them would need a new number.
                        msg = "coefficients de la fonction y=ax+b   -   coefficients de la fonction x=ay+b"
                    Case 610
                        ' Messages 610, 611 and 612 all end in " :" with no trailing space, unlike
                        ' the labels from 630 on, which end in ": ". Text joined after these three
                        ' touches the colon.
                        msg = "valeur centrale du coefficient directeur :"
                    Case 611
                        msg = "valeur centrale de la constante :"
                    Case 612
                        msg = "valeur du coefficient de regression :"
                    Case 613
                        ' The leading "; " and the trailing space are part of the text, because
                        ' this piece is joined between other values. Trimming it changes the
                        ' joined line.
                        msg = "; ligne : "
                    Case 614
                        ' Messages 614, 616 and 617 keep a trailing space so that a following
                        ' value does not touch the last word. Trimming these strings removes that
                        ' gap.
                        msg = "Entrez le nom de fichier dans la boite de dialogue suivante "
                    Case 615
                        msg = "voulez-vous modifier les valeurs des critères x ou y (entrer x ou y) ?"
                    Case 616
                        msg = "entrez le numéro d'ordre du critère x à modifier "
                    Case 617
                        msg = "entrez le numéro d'ordre du critère y à modifier "
                    Case 618
                        msg = "Vous souhaitez modifier une des valeurs suivantes concernant la courbe :"
                    Case 619
                        msg = "le point appartient à la courbe :"
                    Case 620
                        ' The run of spaces before the colon sits inside the string, not at either
                        ' end. Trim on the result would leave it in place; only an edit here
                        ' changes it.
                        msg = "c'est le point numéro              :"
                    Case 621
                        msg = "de cette courbe"
                    Case 622
                        ' Messages 622 and 623 form one sentence across two numbers. The second
                        ' begins in lower case and ends the sentence, so both must change
                        ' together.
                        msg = "Ceci est un programme d'édition des données et paramêtres"
                    Case 623
                        msg = "entrées pour un tracé de courbes ou pour les analyses des modules statistiques."
                    Case 624
                        ' Messages 624, 625, 664, 665 and 1119 all end with the same "de la fiche
                        ' :" wording. Each is a separate Case, so a change to that wording has to
                        ' be made in each one to keep them alike.
                        msg = "valeur abscisse de la fiche :"
                    Case 625
                        msg = "valeur ordonnée de la fiche :"
                    Case 626
                        msg = "fin de la modification des coordonnées"
                    Case 627
                        msg = "les paramêtres à modifier sont-ils :"
                    Case 628
                        ' The four parameters named in 628 reappear as the labels of 630, 632, 633
                        ' and 634. If a parameter is renamed in one place, the other labels still
                        ' show the old name.
                        msg = "pondération, nombre de points, nom, décalage abscisses"
                    Case 629
                        ' The default note is coloured through infarb. ColorTranslator.ToOle packs
                        ' a colour as &H00BBGGRR, so Color.Red gives 255 here, Color.Blue gives
                        ' 16711680 and Color.Lime gives 65280.
                        msg = "(répondre 'o' ou 'n'," + infarb(" par défaut non) ", ColorTranslator.ToOle(Color.Red), stil)
                    Case 630
                        ' Messages 630, 632, 633 and 634 are padded with dots to the same width of
                        ' 25 characters before " : ". For example, "nombre de points" has 16
                        ' characters plus 9 dots, and "nom" has 3 plus 22. A renamed label needs
                        ' its dots recounted to keep that width.
                        msg = "nombre de points......... : "
                    Case 631
                        ' The upper bound of the range is not part of this text. The string ends
                        ' in ": " so that a number joined after it is separated by one space.
                        msg = "entrez un nombre de 1 à : "
                    Case 632
                        msg = "pondération.............. : "
                    Case 633
                        msg = "nom...................... : "
                    Case 634
                        msg = "décalage abscisses ...... : "
                    Case 635
                        msg = "Entrez la nouvelle valeur."
                    Case 636
                        ' Message 636 begins with a space, while 637 and 638 end with a colon and
                        ' no trailing space. They are short fragments, so their spacing decides
                        ' how they read when joined with other values.
                        msg = " La valeur actuelle de :"
                    Case 637
                        msg = "de la courbe :"
                    Case 638
                        msg = "est :"
                    Case 639
                        ' Messages 639 and 640 are one question split over two numbers. 640
                        ' carries only its closing words.
                        msg = "y-a-t-il un autre paramêtre de la courbe"
                    Case 640
                        msg = "à modifier"
                    Case 641
                        msg = "y-a-t-il d'autres courbes concernées"
                    Case 642
                        msg = "voulez-vous mettre à jour le fichier ?"
                    Case 643
                        ' Messages 643 and 644 differ only in singular versus plural wording. They
                        ' are separate numbers, so the text itself does not choose between them.
                        msg = "y-a-t-il un autre paramêtre à modifier ?"
                    Case 644
                        msg = "y-a-t-il d'autres paramêtres à modifier ?"
                    Case 645
                        ' The text of message 62 from mess, with a fixed second argument of 1, is
                        ' appended here. The result therefore does not depend on the stil passed
                        ' in.
                        msg = "voulez-vous modifier les commentaires ?" + mess(62, 1)
                    Case 646
                        msg = "continuez par 'ok'"
                    Case 647
                        msg = "voici la couleur définie pour la courbe : "
                    Case 648
                        ' Message 648 is built the same way as 645: a question, then the text
                        ' returned by mess for 62 with a fixed 1. A change to message 62 therefore
                        ' alters both 645 and 648.
                        msg = "voulez-vous changer cette couleur ?" + mess(62, 1)
                    Case 649
                        ' The two trailing spaces after the colon are part of the literal. A value
                        ' joined after this text is separated by both spaces.
                        msg = "couleur n° :  "
                    Case 650
                        msg = "entrez-votre nouveau texte"
                    Case 651
                        msg = "première ligne à modifier"
                    Case 652
                        msg = "numéros de ligne"
                    Case 653
                        msg = "dernière ligne à modifier"
                    Case 654
                        ' The three letters p, c and v appear only as text. This function reads no
                        ' reply and checks no letter.
                        msg = "voulez-vous modifier paramêtres (p), critères (c), ou valeurs (v) ?"
                    Case 655
                        msg = "valeur du critère y :"
                    Case 656
                        msg = "valeur du critère x :"
                    Case 657
                        msg = "valeur pour les critères :   x, :"
                    Case 658
                        msg = "(numéro (=x), dans la ligne (=y);"
                    Case 659
                        msg = "valeur de la période :"
                    Case 660
                        msg = "imprimante"
                    Case 661
                        msg = "intitulée : "
                    Case 662
                        ' Messages 662 and 663 carry the wording of 630 and 634 without the dot
                        ' padding. The two sets are separate strings, so editing one set leaves
                        ' the other unchanged.
                        msg = "nombre de points :"
                    Case 663
                        msg = "décalage abscisses :"
                    Case 664
                        msg = "valeur numéro de point de la fiche :"
                    Case 665
                        msg = "valeur numéro de courbe de la fiche :"
                    Case 666
                        msg = "entrez les nouvelles valeurs"
                    Case 667
                        ' Messages 667 and 668 begin with " : ", so they are meant to follow
                        ' another value such as an error number. The leading space is part of the
                        ' text.
                        msg = " : tentative de 'resume' à la ligne suivante"
                    Case 668
                        msg = " : erreur imprévue"
                    Case 669
                        msg = "combien de courbes voulez-vous rajouter ?"
                    Case 670
                        msg = "nouvelle courbe numéro :  "
                    Case 671
                        msg = "nouvelle courbe :"
                    Case 672
                        msg = "Y-a-t-il d'autres points concernant la nouvelle courbe :"
                    Case 673
                        msg = "pondération, nouvelle courbe :"
                    Case 674
                        ' The colour ranges 0 to 6 and 8 to 14 appear only as text; nothing in
                        ' this function checks a colour number.
                        msg = "couleur, nouvelle courbe (nombre entre 0 à 6 et 8 à 14) :"
                    Case 675
                        msg = "erreur numéro de couleur, recommencez"
                    Case 676
                        msg = "entrez le nom de la nouvelle courbe :"
                    Case 677
                        msg = "à quelle courbe voulez-vous rajouter des données ?"
                    Case 678
                        msg = "nouveau point"
                    Case 679
                        msg = "courbe numéro :"
                    Case 680
                        msg = "Y-a-t-il d'autres points à ajouter concernant la courbe :"
                    Case 681
                        msg = "Y-a-t-il des données à rajouter à d'autres courbes ? "
                    Case 682
                        msg = "fin du programme de rajout de données"
                    Case 683
                        msg = "Quel est l'emplacement de la fiche à insérer (numéro d'ordre qu'aura la fiche une fois insérée)"
                    Case 684
                        msg = "ce sera le point numéro"
                    Case 685
                        ' The rule that entering 0 stops the process exists only as text here.
                        ' This function never sees the value entered.
                        msg = "entrez un nouvel emplacement, si vous entrez 0, cela arrêtera le programme"
                    Case 686
                        msg = "confirmez-vous que vous voulez ajouter un point à la courbe :"
                    Case 687
                        msg = "vos choix ne sont pas assez clairs, recommencez au début"
                    Case 688
                        ' Message 688 ends without a space. Anything joined directly after it
                        ' touches the last letter unless that joined text begins with a space.
                        msg = "passe de"
                    Case 689
                        ' The spaces around "à" are part of the text, because this piece goes
                        ' between two values.
                        msg = " à "
                    Case 690
                        msg = "la courbe va être supprimée ; confirmez-vous ?"
                    Case 691
                        msg = "est augmenté de 1"
                    Case 692
                        ' The text of message 63 from mess is appended, with a fixed second
                        ' argument of 1.
                        msg = "Y-a-t-il d'autres points à insérer ?" + mess(63, 1)
                    Case 693
                        msg = "Fin de l'insertion de données"
                    Case 694
                        msg = "Votre choix d'option est cohérent, continuez en cliquant sur 'ok'"
                    Case 695
                        msg = "Vous vous êtes trompé d'option, continuez en cliquant sur 'ok'"
                    Case 696
                        msg = "Entrez votre réponse : 1,2 ou 3"
                    Case 697
                        msg = "choisissez votre réponse et entrez la dans la zone réponse qui va s'afficher"
                    Case 698
                        msg = "Tentative de reprise ?"
                    Case 699
                        ' Messages 699 and 928 hold identical text in two separate Cases. Editing
                        ' one leaves the other as it was, and both numbers have to change to keep
                        ' the title the same.
                        msg = "IIax-Tracer : enregistrement"
                    Case 700
                        ' Messages 700 to 703 begin with runs of spaces that indent them. The
                        ' spaces are part of each literal, and 701 is mostly indentation followed
                        ' by a short phrase.
                        msg = "       Pour obtenir le logiciel complet, vous pouvez consulter le site 'traceur-graphique.example'"
                    Case 701
                        msg = "                              ou la page :"
                    Case 702
                        msg = "       https://traceur-graphique.example"
                    Case 703
                        msg = "           Nos autres produits sont visibles sur le site 'traceur-graphique.example'"
                    Case 704
                        ' identity is read each time this number is asked for. A string already
                        ' returned does not change if identity changes later.
                        msg = "           IIax-Tracer : licence attribuée à : " + identity
                    Case 705
                        msg = "Texte actuel : "
                    Case 706
                        msg = "Le nombre de données disponibles est trop faible pour la périodicité indiquée, voulez-vous indiquer une autre périodicité ('ok') ou abandonner ('annul.')"
                    Case 707
                        msg = "La périodicité doit être modifiée dans le module 'édition'"
                    Case 708
                        msg = "Le nombre de période paraît faible par rapport à la périodicité, vous pouvez continuer ('ok') ou changer la périodicité ('annul')"
                    Case 709
                        ' statpath is read twice in one expression, so both mentions of the
                        ' directory show the same value.
                        msg = "Le programme va maintenant chercher des tables intitulées : fisher95 , studnt95 et ki295 dans le répertoire : " + statpath + " . Vous devez avoir créé ces tables grâce aux utilitaires fournis à ce propos, placé ces tables dans le répertoire : " + statpath + " et affecté à ces tables les noms précités ou fournir les chemins d'accès corrects."
                    Case 710
                        msg = "Dimension pour tables de Student et du Ki2 et dénominateur de table de Fisher : "
                    Case 711
                        msg = "Dimension pour numérateur de table de Fisher : "
                    Case 712
                        ' The numbers 1, 2 and 3 for the three statistical modules are written
                        ' only in this prompt. Nothing here maps a reply to a module.
                        msg = "Entrez le module statistique à lancer : (régression simple : 1, régression par classe : 2, désaisonnalisation : 3)"
                    Case 713
                        msg = "Lancement statistiques"
                    Case 714
                        msg = "Voulez-vous mettre à jour la cellule, (vérifier au préalable l'exactitude des numéros de courbe et numéro de points, s'ils sont inexacts vous devrez les introduire) ?"
                    Case 715
                        msg = "Mise à jour de donnée"
                    Case 716
                        msg = "Entrez le nouveau contenu de la cellule"
                    Case 717
                        msg = "Les numéros de courbe et de point sont-ils exacts ?"
                    Case 718
                        msg = "Mise à jour fichier"
                    Case 719
                        msg = "Le numéro de fiche paraît incertain, veuillez le confirmer : "
                    Case 720
                        msg = "Entrez le numéro de fiche à mettre à jour"
                    Case 721
                        msg = "Voulez-vous prendre en compte le numéro de ligne dans la grille ?"
                    Case 722
                        msg = "Mise à jour impossible dans ce contexte"
                    Case 723
                        msg = "Le fichier coordonnées n'est pas cohérent avec les fichiers paramêtres, utilisez le module 'détection' pour identifier l'anomalie, voulez-vous continuer ?"
                    Case 724
                        ' Messages 724, 725 and 726 differ only in the name of the table. A change
                        ' to the shared wording should be made in all three so they read alike.
                        msg = "Table de Fisher non disponible voulez-vous  réessayer (), continuer sans la table (ignore), ou abandonner () ?"
                    Case 725
                        msg = "Table de Student non disponible voulez-vous  réessayer (), continuer sans la table (ignore), ou abandonner () ?"
                    Case 726
                        msg = "Table du Ki2 non disponible voulez-vous  réessayer (), continuer sans la table (ignore), ou abandonner () ?"
                    Case 727
                        ' Message 727 is a parenthesised fragment that ends with a full stop. It
                        ' has no subject of its own and reads only when placed after other text.
                        msg = "(après le choix d'un champ de classement)."
                    Case 728
                        ' This message is nothing but the infarb result. Its content and colour
                        ' depend entirely on infarb and on the stil passed in.
                        msg = infarb(". Par défaut : ", ColorTranslator.ToOle(Color.Blue), stil)
                    Case 729
                        msg = "Le fichier de données va être supprimés car il ne contient pas assez de données, confirmez-vous ?"
                    Case 730
                        ' Messages 730 and 929 differ only by the trailing space in 929. A string
                        ' comparison between the two results does not match, even though they look
                        ' the same on screen.
                        msg = "IIax-Tracer"
                    Case 731
                        ' Messages 730 to 737 are fixed notice lines. None of them reads a
                        ' variable or calls another function, so each returns the same text on
                        ' every call.
                        msg = "IDDN FR.010.0120666.000.R.C.2015.035.20700"
                    Case 732
                        msg = "logiciel développé par Paul MARTIN"
                    Case 733
                        msg = "12, rue des Exemples"
                    Case 734
                        msg = "75000 Villexemple - France "
                    Case 735
                        msg = "tél. : (33) (0)1.00.00.00.00"
                    Case 736
                        msg = "email : contact@traceur-graphique.example"
                    Case 737
                        msg = "dernière mise à jour 01/10/2023"
                    Case 738
                        ' Messages 738 to 741 are one paragraph cut mid-sentence into four
                        ' numbers. Renumbering or rewording one of them breaks the sentence shown
                        ' by the others.
                        msg = "Ce logiciel est protégé par la loi du copyright et par les conventions internationales."
                    Case 739
                        msg = "Toute reproduction ou distribution totale ou partielle de ce logiciel par quelque moyen que"
                    Case 740
                        msg = "ce soit est strictement interdite. Toute personne ne respectant pas ces dispositions se"
                    Case 741
                        msg = "rendra coupable du délit de contrefaçon et sera passible des peines prévues par la loi."
                    Case 742
                        msg = "utilisez svp la zone du bas pour entrer votre réponse"
                    Case 743
                        msg = "réponse non valide, recommencez"
                    Case 744
                        msg = "Vous avez sélectionner 'fermer', confirmez l'arrêt du traitement en cours (des données non encore prises en compte peuvent être perdues)"
                    Case 745
                        msg = "fermeture du programme en cours"
                    Case 746
                        msg = "impresssion a été sélectionnée, appuyez sur 'enter' pour confirmer ou sur 'annul' dans le cas inverse"
                    Case 747
                        ' The record count and memory figures are literal text. They do not follow
                        ' any limit used by the program.
                        msg = "Le fichier contient plus de 32766 enregistrements, la mémoire peut-être insuffisante pour sélectionner plusieurs courbes (à titre indicatif 166000 points occupent 4 Mo en taille de fichier coordonnée et en RAM environ 12 Mo)."
                    Case 748
                        ' Messages 748 and 751 both quote 2000 lines as the grid limit. The figure
                        ' is literal in each string and does not follow any constant.
                        msg = "La grille ne peut supporter plus de 2000 lignes de données, un affichage partiel va être effectué, par tranches de 2000 enregistrements."
                    Case 749
                        msg = "Le nombre de données ne permet de tracer les variations."
                    Case 750
                        msg = "Des dates dépassant certaines valeurs peuvent ne pas être importées, si le cas se présente, déclarez les abscisses commes des valeurs et non comme des dates."
                    Case 751
                        msg = "Vous ne pouvez pas ajouter de données par ce module, la grille ne pouvant afficher que 2000 lignes."
                    Case 752
                        msg = "Anomalie des données rendant impossible la poursuite de ce module"
                    Case 753
                        msg = "Recommencez la sélection pour la courbe : "
                    Case 754
                        msg = "données issues de : "
                    Case 755
                        msg = "Voulez-vous continuer avec le fichier en cours d'utilisation : "
                    Case 756
                        msg = "Sélection fichier"
                    Case 757
                        msg = "pondération : "
                    Case 758
                        ' Messages 757, 758 and 759 are short forms of the labels in 632, 633 and
                        ' 649, with a single space before the colon and one after it.
                        msg = "nom : "
                    Case 759
                        msg = "couleur : "
                    Case 760
                        msg = "Voulez-vous lancer le module de détection d'anomalies ?"
                    Case 761
                        msg = "Voulez-vous conserver la formule suivante (annul. pour passer à la courbe suivante ou sortir) :"
                    Case 762
                        msg = "Définition de formule"
                    Case 763
                        msg = "Définition invalidée, voulez-vous recommencer ?"
                    Case 764
                        ' The 10^15 bound and the four decimals are stated only in the text; this
                        ' function does not enforce them.
                        msg = "Voulez-vous faire les calculs en mode monétaire (nombre < 10^15, 4 chiffres après la virgule au maximum) ?"

                    Case 765
                        ' The 32766 figure is fixed text and is not computed here.
                        msg = "La valeur est refusée car supérieure à 32766 ou au nombre de points, voulez-vous entrer une autre valeur ?"
                    Case 766
                        msg = "Voulez-vous retraiter la variable 'x' (abscisses) ou 'y' (ordonnées) ?"
                    Case 767
                        msg = "Choix de la variable"
                    Case 768
                        ' The rule that only x and y are accepted is stated as text. This function
                        ' reads no reply, so the check it describes is not made here.
                        msg = "Seules les valeurs 'x' et 'y' sont acceptées, veuillez recommencer"
                    Case 769
                        msg = "Opération de retraitement des abscisses terminée."
                    Case 770
                        ' The 50 percent figure is fixed text. The message does not report any
                        ' measured progress.
                        msg = "Traitement en cours : 50% réalisé"
                    Case 771
                        msg = "Calcul d'échelles axe y, veuillez patienter"
                    Case 772
                        ' Messages 772 and 773 form one sentence: 772 stops after "comporte" and
                        ' 773 continues in lower case. Both must change together.
                        msg = "Vous êtes dans le module de détection ; ce module comporte"
                    Case 773
                        msg = "des instructions modifiant certaines données de contrôle du fichier de coordonnées"
                    Case 774
                        msg = "AJUSTES"
                    Case 775
                        msg = "Anomalie : les extrema des valeurs moyennes dépassent les extrema des valeurs brutes"
                    Case 776
                        msg = "Vous avez sélectionné un fichier dont le nom est trop long, cela compromet l'exécution correcte du programme car les fichiers de paramêtre associés peuvent ne pas être trouvés."
                    Case 777
                        ' Messages 777 and 778 state one rule across two numbers. Their limit of 7
                        ' characters matches the "moins de 8" wording of 782 and the "plus de 7"
                        ' wording of 814, so all four should move together if the limit is
                        ' restated.
                        msg = "Le nom de fichier doit avoir 7 caractères maximum, ne doit comporter que des chiffres"
                    Case 778
                        msg = "ou des lettres et ne pas être terminé par 2,3,4 ou 5"
                    Case 779
                        msg = "Le nom de fichier ne doit comporter que des chiffres"
                    Case 780
                        msg = "Entrez un nom pour votre fichier de données (sans extension)."
                    Case 781
                        msg = "Nom incorrect, voulez-vous recommencer ?"
                    Case 782
                        msg = "Entrez un nom pour votre fichier de données de moins de 8 car. et sans extension"
                    Case 783
                        ' The endings 2, 3, 4 and 5 quoted here are the same ones listed in 778.
                        ' Both texts must change together if that list changes.
                        msg = "Vous avez sélectionné un fichier dont le nom se termine par 2,3,4 ou 5, une confusion avec les fichiers de paramêtres est possible, confirmez-vous cette sélection ?"
                    Case 784
                        msg = "Droite d'ajustement non déterminable !"
                    Case 785
                        msg = "Les tables statistiques ne peuvent être ouvertes en raison du nombre de valeurs constituant les points de(s) courbe(s)."
                    Case 786
                        ' Messages 786, 787 and 788 label the three sums of a least-squares
                        ' decomposition, in which the total equals the explained part plus the
                        ' residual part. For example, a total of 10 with 8 explained leaves a
                        ' residual of 2. This function builds only the labels.
                        msg = "Somme des carrés totale= "
                    Case 787
                        msg = "Somme des carrés expliquée= "
                    Case 788
                        msg = "Somme des carrés résiduelle= "
                    Case 789
                        msg = "Résultats statistiques : "
                    Case 790
                        msg = "Estimateur terme de perturbation= "
                    Case 791
                        msg = "Les résultats suivants concernent pour la variable x, le premier élément de chaque classe et pour la variable y, la moyenne dans chaque classe."
                    Case 792
                        msg = "Rapport de corrélation= "
                    Case 793
                        ' Messages 793 to 800 label terms linked by the decomposition of variance:
                        ' marginal variance equals the variance of the conditional means plus the
                        ' mean of the conditional variances. For example, 5 = 3 + 2. The
                        ' correlation ratio of 792 and 801 is then commonly given by explained
                        ' over marginal, here 3/5 = 0,6.
                        msg = "Moyenne marginale X :"
                    Case 794
                        msg = "Moyenne marginale Y :"
                    Case 795
                        msg = "Variance marginale X :"
                    Case 796
                        msg = "Variance marginale Y :"
                    Case 797
                        msg = "Variance expliquée X (variance des moyennes cond.) :"
                    Case 798
                        msg = "Variance expliquée Y (variance des moyennes cond.) :"
                    Case 799
                        msg = "Variance résiduelle X (moyenne des var. cond.) :"
                    Case 800
                        msg = "Variance résiduelle Y (moyenne des var. cond.) :"
                    Case 801
                        msg = "Rapport de corrélation"
                    Case 802
                        msg = "Voulez-vous l'affichage du détail des moyennes et variances conditionnelles ?"
                    Case 803
                        msg = "Détail des résultats"
                    Case 804
                        msg = "indice :"
                    Case 805
                        msg = "Moyenne conditionnelle :"
                    Case 806
                        msg = "Variance conditionnelle :"
                    Case 807
                        msg = "Données du module : "
                    Case 808
                        msg = "Entrez le nom de l'utilisateur"
                    Case 809
                        msg = "Entrez le mot de passe"
                    Case 810
                        msg = "Entrez le nom de la zone de donnée"
                    Case 811
                        msg = "Zone donnée tableur"
                    Case 812
                        msg = "Vous devez entrer une valeur valide, voulez-vous recommencer ?"
                    Case 813
                        msg = "Source de donnée non identifiée, vérifiez fichier et nom de zone de données"
                    Case 814
                        msg = "Nom incorrect car ayant plus de 7 caractères, veuillez recommencer"
                    Case 815
                        msg = "Le code couleur enregistré est au delà des limites ou non valide, la valeur de remplacement est utilisée."
                    Case 816
                        msg = "Erreur code couleur"
                    Case 817
                        msg = "Paramêtre mis à jour par module filtrage, modification non autorisée."
                    Case 818
                        ' Messages 818 to 826 name data types, and 827 is the label for a type not
                        ' in that list. Each is a bare word with no trailing punctuation.
                        msg = "Entier signé"
                    Case 819
                        msg = "Binaire"
                    Case 820
                        msg = "Décimal"
                    Case 821
                        msg = "Non spécifié"
                    Case 822
                        msg = "Code erreur"
                    Case 823
                        msg = "GUID"
                    Case 824
                        msg = "Entier non signé"
                    Case 825
                        msg = "Défini par utilisateur"
                    Case 826
                        msg = "Variant"
                    Case 827
                        msg = "Type non reconnu"
                    Case 828
                        msg = "Entrez le nom de la source précédemment configurée"
                    Case 829
                        msg = "Accès données odbc"
                    Case 830
                        msg = "Une clé primaire doit être définie en cas d'utilisation de critères de sélection."
                    Case 831
                        msg = "Ce champ ne semble pas pouvoir servir de clé."
                    Case 832
                        ' The form "order by ..." is shown in quotes as a pattern. This function
                        ' builds no query and checks nothing against it.
                        msg = "Sous la forme : 'order by ...'"
                    Case 833
                        msg = "Clé primaire prise en compte"
                    Case 834
                        msg = "Voulez-vous calculer les droites de regression ?"
                    Case 835
                        msg = "Le calcul des droites de regression n'a pas abouti, le programme continu sans cette fonctionnalité."
                    Case 836
                        msg = "Ce module n'est pas fourni dans cette version d'évaluation, veuillez vous référer au menu aide, commande enregistrement."
                    Case 837
                        msg = "Entrée des paramêtres"
                    Case 838
                        msg = "Intégration des données, veuillez patienter"
                    Case 839
                        msg = "Anomalie fichier : fichier commentaire non initialisé, les commentaires et réglages sont perdus"
                    Case 840
                        msg = "Voulez-vous activer le regroupement de fichiers (les différents fichiers sont réunis sous un seul nom avec l'extension .xy) ?"
                    Case 841
                        msg = "Regroupement de fichiers"
                    Case 842
                        msg = "Entrez le nom du fichier de regroupement ou annuler"
                    Case 843
                        msg = "Nom fichier (option regroupement)"
                    Case 844
                        msg = "Voulez-vous supprimer les fichiers composés ?"
                    Case 845
                        msg = "Le système va s'arréter, voulez-vous quitter immédiatement le programme 'Tracer' ?"
                    Case 846
                        msg = "Poursuite du programme"
                    Case 847
                        ' The fill choices 1 to 4 are listed only in the text. Message 849 is the
                        ' wording for a reply outside them, but this function does not connect the
                        ' two.
                        msg = "Choisissez la couleur de remplissage du plan des axes : blanc=1, gris=2, gris coloré=3, jaune=4"
                    Case 848
                        msg = "Couleur des axes 3D"
                    Case 849
                        msg = "Réponse incorrecte, la valeur par défaut est utilisée"
                    Case 850
                        msg = "Attention : à la suite de cette procédure, seules les premières lignes du fichier 'données par courbes', à concurrence du nombre de courbes selon le fichier 'données générales' seront conservées. Vous pouvez annuler l'opération."
                    Case 851
                        ' Messages 851, 852 and 853 name file extensions as literal text. An
                        ' extension added to a module would have to be written into the matching
                        ' message by hand.
                        msg = "Les fichiers de ce module ont comme extension : '.lin', voulez-vous resélectionner un fichier ?"
                    Case 852
                        msg = "Les fichiers de ce module ont comme extension : '.tms' ou '.xy', voulez-vous resélectionner un fichier ?"
                    Case 853
                        msg = "Les fichiers de ce module ont comme extension : '.xy', voulez-vous resélectionner un fichier ?"
                    Case 854
                        msg = "L'erreur suivante est survenue : "
                    Case 855
                        msg = "Voulez-vous entrer une autre plage de coordonnées ?"
                    Case 856
                        msg = "Données de listage"
                    Case 857
                        msg = "Entrez la variable de la fonction : 'x' ou 'y'"
                    Case 858
                        msg = "Ce module va regrouper les fichiers temporaires afin d'éviter une perte des paramêtres ou données mis à jour en raison par exemple d'un arrêt du système."
                    Case 859
                        msg = "Regroupement fichiers"
                    Case 860
                        msg = "Anomalie fichier données ; réglages non reconnus et non repris : "
                    Case 861
                        msg = "Anomalie fichier : la partie du fichier réservée aux réglages semble contenir d'autres informations - cause possible : nombres de points des courbes erronés"
                    Case 862
                        msg = "Anomalie fichier : le fichier est beaucoup plus volumineux que le laissaient prévoir les paramêtres nombre de courbes, nombre de points par courbe, veuillez utiliser le programme de détection du menu 'mise à jour' pour y remédier."
                    Case 863
                        msg = "Anomalie fichier : le fichier est beaucoup moins volumineux que le laissaient prévoir les paramêtres nombre de courbes, nombre de points par courbe, voulez-vous continuer à travailler avec ce fichier ?"
                    Case 864
                        ' The two-point minimum stated here also appears in 932. Both are separate
                        ' literals, so the figure is repeated rather than shared.
                        msg = "Au moins un autre point doit être introduit, une courbe ayant au minimum 2 points"
                    Case 865
                        msg = "Voulez-vous mettre à jour un fichier de données existant ? Veuillez noter que pour mettre à jour un fichier existant vous devez fournir les informations sur le nombre de courbes, le nombre de points par courbes et où les données doivent être mises à jour (rang du point dans les données). Consulter l'assistance technique pour plus de précisions."
                    Case 866
                        msg = "Fichier destination"
                    Case 867
                        msg = "Entrez le numéro de la 1° ligne de la zone liée dans le fichier destination"
                    Case 868
                        msg = "Le nombre de points du fichier initial plus le nombre de points rajoutés par la liaison est de : "
                    Case 869
                        msg = "Le nombre de points selon les paramêtre nombre de courbes et nombre de points par courbe est de : "
                    Case 870
                        msg = "Voulez-vous réintroduire les paramêtres nombre de points et nombre de points par courbe (sinon l'opération est abandonnée) ?"
                    Case 871
                        msg = "Voulez-vous visualiser un fichier données existant ?"
                    Case 872
                        ' The conversions in the text follow from a full turn being 2π radians,
                        ' 360 degrees or 400 grads. One radian is therefore 180/π, about 57.3
                        ' degrees, or 200/π, about 63.66 grads.
                        msg = "Les fonctions trigo. utilisent des expressions en radians : 1 rad.= 180/pi deg. (ou 200/pi gra.)"
                    Case 873
                        msg = "Entrez le nom de la table"
                    Case 874
                        msg = "Entrez le répertoire du fichier données xy (il sera créé si nécessaire)"
                    Case 875
                        msg = "Chemin du fichier données"
                    Case 876
                        msg = "Cette version d'évaluation limite le nombre de lignes imprimées par pages."
                    Case 877
                        msg = "Le fichier n'a pas la taille prévisible : écart ="
                    Case 878
                        msg = "x ou y"
                    Case 879
                        ' The worked case in this text works as follows. Inserting record 100
                        ' first pushes every later record up by one, so the record first numbered
                        ' 110 is now 111. Inserting 110 first leaves record 100 where it was, so
                        ' 100 is still the number to give.
                        msg = "ATTENTION : avertissement concernant l'insertion de plusieurs fiches dont les numéros ont été lus dans le fichier avant mise à jour. Le numéro de la fiche à insérer doit tenir compte des fiches déjà insérées. Il en résulte que si deux fiches de numéro initiaux 100 et 110 doivent être insérées : lorsque le numéro 100 est inséré le premier le 2° numéro à fournir sera 111 et non 110. A l'inverse si la 2° fiche est insérée la première, il faudra toujours fournir le numéro 100 pour la 2° insertion."
                    Case 880
                        ' CStr(15) always yields "15". The bound in this prompt is fixed text and
                        ' will not follow a change to any curve limit.
                        msg = "Entrez le nombre de courbes APRES MISE A JOUR (nombre < " + CStr(15) + ")"
                    Case 881
                        msg = "Entrez le nombre de points APRES MISE A JOUR, courbe : "
                    Case 882
                        msg = "Bibliothèques messages : intégrées"
                    Case 883
                        msg = "Les données de ce fichier provoquent un dépassement de capacité non récupérable"
                    Case 884
                        msg = "Une erreur est survenue dont la cause semble être que le fichier de donnée réside sur un support en lecture seule, pour exécuter ce programme veuillez transférer le fichier de donnée et le rendre accessible en lecture/écriture."
                    Case 885
                        msg = "Ce programme utilise un fichier de données en lecture seule et ne peut continuer"
                    Case 886
                        msg = "ce module permet de déterminer la meilleure estimation de la relation linéaire sous-jacente reliant 2 variables selon la méthode des moindres carrés : c'est à dire de fournir les coefficients a et b dans la relation y=ax+b"
                    Case 887
                        msg = "un fichier du programme (center6.dll) manque ou est altéré"
                    Case 888
                    Case 889
                        ' Unlike the empty Case just above it, 889 assigns a text, so the two
                        ' neighbouring numbers return different results.
                        msg = "Ce module nécessite d'avoir sauvegardé et fermé les fichiers précédemment utilisés : sélectionnez quitter dans le menu principal et redémarrez le programme"
                    Case 890
                        ' datfile is read at call time, so the file name shown is its value when
                        ' the message is built.
                        msg = "fichier " + datfile + " manquant ou altéré, licence d'utilisation de 'Tracer' introuvable - Consulter l'assistance technique pour résoudre ce problème."
                    Case 891
                        msg = "entrez votre nom et prénom"
                    Case 892
                        ' The limits of 50 and 5 characters in 892 and 893 are literal. Neither
                        ' message computes or checks a length.
                        msg = "texte trop long doit être de moins de 50 caractères"
                    Case 893
                        msg = "texte trop court doit être de plus de 5 caractères"
                    Case 894
                        msg = "l'identité contient des caractères invalides, veuillez recommencer"
                    Case 895
                        ' Message 895 begins with " : ", like 667, 898 and 899, so the text reads
                        ' as a continuation of something placed before it. The space and colon are
                        ' part of the literal.
                        msg = " : entrez le code qui vous a été fourni (veuillez séparer les groupes de 3 chiffres par un espace)"

                    Case 896
                        msg = "code correct"
                    Case 897
                        msg = "code non valide, pour vous enregistrer veuillez utiliser le module 'enregistrement' du menu 'aide'"
                    Case 898
                        msg = " : version d'évaluation"
                    Case 899
                        ' Message 899 ends with ": " so that a name joined after it is separated
                        ' by one space. Message 949 repeats its "version personnelle" wording in a
                        ' separate literal.
                        msg = " : version personnelle ; licence accordée à : "
                    Case 900
                        msg = "les fichiers déjà ouverts vont être refermés, s'ils ont subi des modifications, celles-ci ne peuvent-être annulées"
                    Case 901
                        ' The file prefixes quoted in this text are plain characters inside the
                        ' string, not markup or escapes, so they appear exactly as written.
                        msg = "Un fichier de sauvegarde préfixé par '&#' existe déjà et ne peut être remplacé, le prefixe '?#' (?= caractère A,B,C...) va être utilisé à la place, veuillez vous assurer de la disponibilité de ce nom de fichier dans le répertoire courant"
                    Case 902
                        msg = "Le programme tente d'accéder un fichier en lecture seule, veuillez vérifier les fichiers dans le répertoire sélectionné. Voulez-vous accéder en lecture seule ? "
                    Case 903
                        ' fichiers and nbusr are read when the message is built, so the text
                        ' reflects their values at that moment. The count is placed between the
                        ' Chr(177) and Chr(178) characters, the same pair used by 919, 924 and
                        ' 925.
                        msg = "Le fichier : " + fichiers + " est déjà ouvert par " + Chr(177) + CStr(nbusr) + Chr(178) + " utilisateur ; son nouvel accès peut provoquer des erreurs ou corrompre les données ; voulez-vous quand même y accéder ? "
                    Case 904
                        msg = "Aucun mode d'impression défini : choisissez portrait (A4) ou paysage (A4r)"
                    Case 905
                        msg = "Y-at-il une variable non numérique ? "
                    Case 906
                        ' CStr(25) always yields "25". The point limit quoted is fixed text.
                        msg = "Dans le cas d'une variable non numérique sur l'axe oy, le nombre de points maximum est " + CStr(25) + ", en cas de dépassement le programme ignore l'option de variable non numérique"

                    Case 907
                        msg = "Dans le cas d'une variable non numérique, le nombre de points par courbe est en principe constant, voulez-vous conserver la valeur de la courbe précédente ?"
                    Case 908
                        msg = "Choisissez l'une des solutions proposées : garder la valeur saisie (ignorer), resaisir les nombres de points (réessayer) ou abandonner"
                    Case 909
                        msg = "Voulez-vous modifier commentaires ('C1') ou variable non numérique de l'axe ox ou oy ('C2')"
                    Case 910
                        msg = "Sélection de données"
                    Case 911
                        msg = "Variable non numérique"
                    Case 912
                        msg = "Ces données ne contiennent que des valeurs numériques"
                    Case 913
                        msg = "Ce module sert à interverser les ordonnées et les abscisses pour l'ensemble des points d'un fichier de données"
                    Case 914
                        msg = "Cette ligne de commentaire ne peut être visible que dans la marge droite, or actuellement cette marge est nulle, confirmez-vous le numéro de ligne ?"
                    Case 915
                        msg = "Texte en cours de modification"
                    Case 916
                        ' The default choice is coloured blue through infarb, using stil.
                        msg = "Choisissez l'axe de la variable non numérique ('x' ou 'y')" + infarb("('y' par défaut)", ColorTranslator.ToOle(Color.Blue), stil)
                    Case 917
                    Case 918
                        msg = "cumul de points"
                    Case 919
                        ' Chr with a fixed code gives the same character on every call. The
                        ' heading is wrapped in the pair 177 and 178, the same pair that surrounds
                        ' the count in 903.
                        msg = Chr(177) + "***** NOTIFICATION DES ECARTS SIGNIFICATIFS ENTRE 2 POINTS SUCCESSIFS *****" + Chr(178)
                    Case 920
                        ' Messages 920 and 921 differ only in "maximale" versus "minimale". Each
                        ' ends in "des " with its noun left out, and the trailing space keeps any
                        ' joined piece apart from that word.
                        msg = "le point suivant provoque une multiplication par 10 ou plus de la valeur maximale des "
                    Case 921
                        msg = "le point suivant provoque une multiplication par 10 ou plus de la valeur minimale des "
                    Case 922
                        msg = "valeurs respectives des abscisses/ordonnées du point signalé et du point précédent"
                    Case 923
                        ' q is inserted between the two parts of the sentence, so the text is
                        ' split at that point.
                        msg = "Cliquez sur 'fin' pour arrêter le calcul, cochez la case pour stopper la barre de progression" + q + "(pour accélérer le calcul)"
                    Case 924
                        ' Messages 924 and 925 wrap a single noun in the Chr(177) and Chr(178)
                        ' pair, each with a space just inside the opening character.
                        msg = Chr(177) + " absisses" + Chr(178)
                    Case 925
                        msg = Chr(177) + " ordonnées" + Chr(178)
                    Case 926
                        msg = "ensemble des courbes"
                    Case 927
                        msg = "Voulez-vous accéder à la boite de dialogue de débridage ?"
                    Case 928
                        msg = "IIax-Tracer : enregistrement"
                    Case 929
                        msg = "IIax-Tracer "
                    Case 930
                        msg = "Les dates ne peuvent être affichées sur l'axe oy, le paramêtre 'dates en abscisses' sera modifié"
                    Case 931
                        msg = "Cette option est déconseillée dans cet ensemble de données"
                    Case 932
                        msg = "La courbe concernée n'a pas plus de 2 points, supprimer un point dans ce cas n'est pas possible. Utiliser le module suppression pour supprimer une courbe"
                    Case 933
                        msg = "En utilisant un fichier déjà ouvert, la sauvegarde automatique du fichier des données avant certaines opérations sur les données est désactivée. Si une telle sauvegarde n'a pas été effectuée dans le cadre de votre précédente utilisation du fichier, il serait prudent de relancer le programme."
                    Case 934
                        ' Messages 934 and 935 each name one printer capability. They are fixed
                        ' text and do not query the printer.
                        msg = "Votre imprimante ne supporte pas le mode surface"
                    Case 935
                        msg = "Votre imprimante ne supporte pas le mode image de fond"
                    Case 936
                        msg = "Vous ne pouvez pas afficher les valeurs pondérées dans cette session en raison du trop grand nombre de graphiques déjà en mémoire, veuillez relancer le programme pour créer de nouveaux graphiques "
                    Case 937
                        msg = "Vous ne pouvez plus créer de nouveaux graphiques dans cette session en raison du trop grand nombre de graphiques déjà en mémoire, veuillez relancer le programme pour créer de nouveaux graphiques"
                    Case 938
                        msg = "L'opération que vous lancez va probablement altérer définitivement les commentaires présents dans ce fichier, voulez-vous continuer ?"
                    Case 939
                        msg = "Paramêtre de commentaires rétabli à sa valeur antérieure"
                    Case 940
                        ' The comment parameter numbered 21 in this text is also the parameter 21
                        ' named in 1038. The number is literal in both messages.
                        msg = "Incohérence du paramêtre de commentaire (n°21) avec fichier de données"
                    Case 941
                        ' Messages 941 to 946 each pair one chart option with one condition it
                        ' does not suit. They are independent strings, and nothing here tests any
                        ' of the conditions.
                        msg = "option droite régression inadaptée aux échelles logarithmiques"
                    Case 942
                        msg = "option droite régression inadaptée aux variations"
                    Case 943
                        msg = "option histo empilé inadaptée aux échelles logarithmiques"
                    Case 944
                        msg = "option histo empilé inadaptée aux valeurs non uniquement positives ou négatives"
                    Case 945
                        msg = "option barres horizontales inadaptée à pondération"
                    Case 946
                        msg = "option barres horizontales inadaptée aux dates"
                    Case 947
                        ' sns is read when the message is built, so the option name shown is its
                        ' current value.
                        msg = "option sens " + sns + " inadaptée aux critères non numériques"
                    Case 948
                        msg = "Paramêtre mis à jour par modules ajout, suppression : modification non autorisée"
                    Case 949
                        ' Messages 949 to 952 are four edition titles sharing the product name
                        ' prefix. Each one has to be edited on its own if the prefix changes.
                        msg = "IIax-Tracer : version personnelle"
                    Case 950
                        msg = "IIax-Tracer : version base de données"
                    Case 951
                        msg = "IIax-Tracer : version statistiques"
                    Case 952
                        msg = "IIax-Tracer : version data-statistiques"
                    Case 953
                        msg = "Vous avez sélectionné 'annuler', voulez-vous abandonner ?"
                    Case 954
                        ' direct is appended at the end with no separator. The drive name follows
                        ' the colon and space directly.
                        msg = "Un lecteur réseau semble être défini comme dernier répertoire de travail, si le réseau n'est pas disponible actuellement, le programme peut-être mis en attente pour une durée indéterminée, vous devez confirmer l'accessibilité du lecteur : " + direct
                    Case 955
                        msg = "Confirmation de l'accès au réseau local"
                    Case 956
                        msg = "Aucune imprimante installée"
                    Case 957
                        msg = "Impression non disponible dans cette version pour les options sélectionnées"
                    Case 958
                        msg = "Echelle fixe n'est pas disponible avec les valeurs non numériques et avec l'echelle semi-logarithmique"
                    Case 959
                        msg = "Entrée de l'intervalle pour le calcul des classes"
                    Case 960
                        ' q separates the three sentences, so the text is split there.
                        msg = "Ce module répartit les données d'un fichier '.xy' en classes." + q + "Le programme définit tout d'abord les limites des classes" + q + "puis calcule le nombre de données dans chacune d'elles."
                    Case 961
                        ' q is joined twice here, so the text falls into three parts. Keeping the
                        ' same pattern as 960 means the pieces stay apart in the same way wherever
                        ' the result is shown.
                        msg = "Le programme va vous demander une borne inférieure pour la 1° classe et une largeur de classes pour les valeurs x et y," + q + "ce qui définira le nombre de classes." + q + "Les classes seront désignées selon leurs bornes inférieures et supérieures."
                    Case 962
                        msg = "Entrez la borne inférieure de la 1° classe "
                    Case 963
                        ' Message 963 ends in ": " with no variable name, so the name of the
                        ' variable is left to whatever follows it.
                        msg = "Entrez la largeur des classes pour les valeurs : "
                    Case 964
                        ' If x1 and x2 are numeric, CStr formats them with the current culture's
                        ' decimal separator. The same text can therefore differ between machines.
                        msg = "les valeurs x s'étendent de :" + CStr(x1) + " à : " + CStr(x2) + ". "
                    Case 965
                        ' y1 and y2 are formatted the same way as x1 and x2 in 964.
                        msg = "les valeurs y s'étendent de :" + CStr(y1) + " à : " + CStr(y2) + ". "
                    Case 966
                        msg = "Nombre de valeurs non affectées pour la courbe :"
                    Case 967
                        msg = "La borne inférieure dépasse la plus petite valeur, confirmez-vous ?"
                    Case 968
                        msg = "Le fichier de données contient plusieurs courbes ; vous pouvez choisir de les analyser séparément ou ensemble. Voulez-vous analyser toutes les courbes ensemble ?"
                    Case 969
                        msg = "Paramêtres d'analyse"
                    Case 970
                        ' ventilxy is joined into the middle of the sentence at call time.
                        msg = "(La valeur est proposée à titre d'exemple pour " + ventilxy + " classes)"
                    Case 971
                        msg = "Le programme de retraitement peut-il continuer à affecter la valeur nulle en cas d'erreur sans vous avertir ?"
                    Case 972
                        ' The rule in the text accepts values such as 0,25, which is 1/4, and
                        ' rejects 0,3, whose inverse is not an integer. This function only carries
                        ' the sentence and checks no value.
                        msg = "La valeur inférieure à 1 doit être l'inverse d'un entier, veuillez entrer une autre valeur "
                    Case 973
                        msg = "L'écran ne semble pas permettre l'affichage de graphiques"
                    Case 974
                        msg = "Les données en cours ont le format permettant le type de graphique 'polaire', adoptez-vous ce type de représentation ?"
                    Case 975
                        msg = "L'écran ne semble pas permettre l'affichage des polygones"
                    Case 976
                        msg = "Le fichier de données est fortement corrompu : les coordonnées des points sont affectées ; voulez-vous continuer avec ce fichier ?"
                    Case 977
                        msg = "Le fichier de données est partiellement corrompu : cependant les parties altérées peuvent être secondaires ; voulez-vous continuer avec ce fichier ?"
                    Case 978
                        msg = "teste stop : le programme signale un problème - continuer ? "
                    Case 979
                        msg = "teste interrogation : le programme demande une information à l'utilisateur - continuer ?"
                    Case 980
                        ' Messages 978 to 981 are four test texts, one for each kind of notice
                        ' named in them. Each ends by asking whether to continue, and all are
                        ' fixed literals.
                        msg = "teste exclamation : le programme signale quelque chose d'inhabituel ou appelle l'attention de l'utilisateur - continuer ?"
                    Case 981
                        msg = "teste information : le programme fournit de l'information à l'utilisateur - continuer ?"
                    Case 982
                        msg = "Les paramêtres de dates semblent incohérent et sont laissés de coté (verifiez si les données sont bien des dates calculées en nombre de jours)"
                    Case 983
                        msg = "Conseil : dans l'entrée des paramêtres d'un nouveau fichier en cas de doute sur le nombre de points par courbe et le nombre de courbes, mettez sous forme de points une variable numérique et sous forme de courbe une variable non numérique."
                    Case 984
                        msg = "Cliquez sur ok ou appuyer sur enter"
                    Case 985
                        msg = "En cliquant avec le bouton droit vous pouvez passer à une autre partie des données"
                    Case 986
                        msg = "Vous pouvez lister à partir d'un point ou d'une courbe en entrant un numéro précédé de 'P' ou 'C'"
                    Case 987
                        msg = "Ces données pourraient être affichées en logarithmes - Dans ce but les ordonnées (axe oy) doivent être filtrées avec un seuil égal à 1. Vous pouvez aussi les retraiter (cf menu outils)."
                    Case 988
                        msg = "Fichier déjà sélectionné :"

                    Case 989
                        msg = "Vous avez sélectionné l'opérateur :"

                    Case 990
                        msg = "Ce fichier de données a dejà fait l'objet d'un filtrage : voulez-vous conserver les filtrages antérieurs ?"
                    Case 991
                        msg = "Tracer : filtrage de coordonnées"
                    Case 992
                        msg = "Tracer : anomalie du programme de filtrage"

                    Case 993
                        msg = "Le fichier données en cours ne peut plus recevoir de filtrage : si vous continuez, les filtrages précédent seront perdus. Voulez-vous continuer ?"
                    Case 994
                        msg = "La description du filtre qui vient d'être introduit va être enregistrée dans la zone commentaire du fichier."

                    Case 995
                        msg = "La description du filtrage n'a pu être enregistrée car toutes les zones de commentaires sont occupées : vous pourrez introduire manuellement l'information suivante : "

                    Case 996
                        msg = "Plusieurs filtres ont été définis dans ce fichier, vous pouvez utiliser un d'entre eux ou les combiner"
                    Case 997
                        msg = "Choisissez entre les options suivantes :"
                    Case 998
                        msg = "La réponse doit être exactement conformes aux options proposées."
                    Case 999
                        ' q is joined five times, splitting the text into six parts. The rule it
                        ' states can be traced as follows: Z(1) with modulus 2 and argument 30
                        ' degrees, times K with modulus 3 and argument 10 degrees, gives Z(2) with
                        ' modulus 6 and argument 40 degrees.
                        msg = "Ceci est un programme d'entrée de données représentées par une suite : Z(n)=K*Z(n-1)." + q + "Les valeurs demandées à l'utilisateur sont les coordonnées du 1° terme puis celles de la constante K." + q + "Dans ce programme les données sont exprimées comme nombres complexes avec une partie réelle et une partie imaginaire. " + q + "Les valeurs demandées à l'utilisateur sont les coordonnées polaires d'un nombre complexe exprimées" + q + "avec une longueur (module), et un angle (argument)." + q + "(l'opération de multiplication multiplie les modules et additionne les arguments à chaque itération)."
                    Case 1000
                        msg = "entrez le module du 1° terme Z(1) de la suite Z(n) "
                    Case 1001
                        msg = "entrez l'argument du 1° terme Z(1) de la suite Z(n) (en degrés)"
                    Case 1002
                        msg = "Entrez le module du rapport 'K' de la suite Z(n)"
                    Case 1003
                        msg = "Entrez l'argument du rapport 'K' de la suite Z(n) en degrés"
                    Case 1004
                        ' The codes 1 for Julia and 2 for Mandelbrot exist only in this text.
                        ' Messages 1048 and 1049 use 0 for Mandelbrot instead, and nothing here
                        ' links these numbers.
                        msg = "entrez le type d'ensemble : (1 = Julia ou 2 = Mandelbrot) "
                    Case 1005
                        msg = "Nombre d'instructions réalisées en 5 secondes = "
                    Case 1006
                        ' The range 1 for slow to 10 for fast is stated in the prompt only. This
                        ' function neither reads nor limits the rate.
                        msg = "Entrez un taux d'accélération de 1 (lent) à 10 (rapide)"

                    Case 1007
                        msg = "benchmark du programme IIax-Tracer"
                    Case 1008
                        ' Messages 1008, 1009 and 1010 describe three states of the axes and of
                        ' the scale line. They differ only in their closing words, and 1010 has no
                        ' final full stop.
                        msg = "Les axes sont visibles et gradués la ligne d'information d'échelles est affichée."
                    Case 1009
                        msg = "Les axes sont visibles et gradués la ligne d'information d'échelles est masquée."
                    Case 1010
                        msg = "Les axes sont masqués la ligne d'information d'échelles est masquée"
                    Case 1011
                        msg = "entrez la partie réelle du 1° terme Z(1) de la suite Z(n) "
                    Case 1012
                        msg = "entrez la partie imaginaire du 1° terme Z(1) de la suite Z(n) "
                    Case 1013
                        ' The sequence named here adds K after raising to the power n. For n = 2,
                        ' Z = 1 and K = 1, the next term is 1^2 + 1 = 2. Message 1017 states that
                        ' 2 is the only power available.
                        msg = "entrez le degré 'n' de la suite Z(n)=Z(n-1)^n + K"
                    Case 1014
                        msg = "entrez le module de la constante 'K' de la suite  Z(n) "
                    Case 1015
                        msg = "entrez l'argument de la constante 'K' de la suite Z(n) (en degrés)"

                    Case 1016
                        msg = "Divergence apparue au terme : "
                    Case 1017
                        msg = "Actuellement la seule puissance disponible est 2, voulez-vous continuez avec cette valeur ? "
                    Case 1018
                        msg = "L'option 'marques de points' est désactivée en raison du grand nombre de points, excepté avec le type de graphique 'nuage de points'"
                    Case 1019
                        ' The example '2,5-3,0' uses a comma as the decimal mark and '-' between
                        ' the bounds. Its width is 0,5, which is below the 2,5 limit quoted in
                        ' 1023.
                        msg = "Entrez la raison 'r' de la suite sous forme d'un intervalle de valeurs séparées par '-' ex. : '2,5-3,0' "
                    Case 1020
                        msg = "Entrez le 1° terme de la suite"
                    Case 1021
                        msg = "Une anomalie est survenue, due peut-être au fait que le fichier : " + fuldatfile + " n'est pas trouvé ou est en accès protégé"
                    Case 1022
                        msg = "Veuillez utiliser les zones en surbrillance pour les informations et l'entrée des données"
                    Case 1023
                        msg = "L'interval de valeurs est trop large  (doit être inférieur à 2,5)"
                    Case 1024
                        msg = "Erreur de dépassement de capacité non gérée, voulez-vous continuer ?"
                    Case 1025
                        ' The worked case in this text is exact. After inserting record 100, the
                        ' record that was 110 has moved to 111.
                        msg = "entrez le nombre fixe de cycles (valeur entre 3 et 100)."
                    Case 1026
                        ' The range from 1 to 5 in this text is literal and is not checked here.
                        msg = "Ce nombre représente le nombre de valeurs du rapport de la suite entre 1 et 5"
                    Case 1027
                        msg = "Ce nombre représente le nombre de courbes du graphique."
                    Case 1028
                        msg = "Veuillez ne rien mentionner se référant au n° de courbe, le programme le rajoute automatiquement."
                    Case 1029
                        msg = "Les noms des courbes ne seront pas totalement affichés, à cause d'un dépassement de longueur."
                    Case 1030
                        msg = "Selon vos priorités et en fonction des possibilités logicielles et matérielles les paramêtres nombre de cycles et nombre de points ont été ajustés à :"
                    Case 1031
                        ' The letters p and c in this text stand for the two values that can be
                        ' reduced. The reply itself is read elsewhere, not in this function.
                        msg = "Erreur de dimension de tableaux, vous pouvez ajustez (en diminution) le nombre de points 'p' ou de cycles 'c'. Que préférez-vous ajuster ? "
                    Case 1032
                        msg = "Un test sur l'utilisation de l'imprimante en mode portrait et paysage a été effectué."
                    Case 1033
                        msg = "Voulez vous changer l'orientation de l'imprimante ?"
                    Case 1034
                        msg = "L'orientation de l'imprimante n'a pas pu être déterminée. Le mode 'paysage' doit-il être présumé ?"
                    Case 1035
                        ' The limit of 127 characters covers the path and the file name together.
                        ' For example, a 100-character directory leaves 27 characters for the
                        ' name. The figure is literal.
                        msg = "La longueur du nom de fichier et du chemin d'accès ne doit pas dépasser 127 caractères, voulez-vous saisir un autre nom  (sinon imprimer directement) ?"
                    Case 1036
                        msg = "Enregistrement et calcul de constante de Faigenbaum dans le fichier "
                    Case 1037
                        msg = "Enregistrement et calcul de constante de Faigenbaum désactivé"
                    Case 1038
                        msg = "erreur sur le paramêtre 21"

                    Case 1039
                        msg = "Entrez le nombre décimal à convertir vers une autre base"
                    Case 1040
                        msg = "Programme de conversion"
                    Case 1041
                        ' The base range from 2 to 16 in 1041 and 1043 is text only. As a worked
                        ' case, decimal 255 is FF in base 16 and 11111111 in base 2.
                        msg = "Entrez la nouvelle base (nombre entre 2 & 16)"
                    Case 1042
                        msg = "Entrez le nombre à convertir en décimal"
                    Case 1043
                        msg = "Entrez la base du nombre à convertir en décimal (nombre entre 2 & 16)"
                    Case 1044
                        msg = "Le nombre entré contient des caractères illégaux, voulez-vous recommencer ?"
                    Case 1045
                        msg = "Le nombre entré contient des caractères au dessus de la limite déterminée par sa base, voulez-vous recommencer ?"
                    Case 1046
                        ' 2147483647 is Int32.MaxValue, the largest signed 32-bit integer. The
                        ' limit is only stated here, not checked.
                        msg = "le nombre doit être inférieur à 2147483647"
                    Case 1047
                        msg = "Votre nombre est hors limite, entrez moins de chiffres svp !"
                    Case 1048
                        msg = "Entrez l'abscisse du point M (Julia) ou 0 (Mandelbrot)"
                    Case 1049
                        msg = "Entrez l'ordonnée du point M (Julia) ou 0 (Mandelbrot)"
                    Case 1050
                        ' Message 1051 begins with ". " so that it continues a sentence after the
                        ' time or figure placed before it.
                        msg = "Calculs terminés avec succès en : "
                    Case 1051
                        msg = ". Graphique en mémoire."
                    Case 1052
                        ' The blue default note comes from infarb, and q then splits the prompt
                        ' before the final line.
                        msg = "voulez-vous introduire des données ou lire des données fichiers ou mémoire ('s', 'l', 'm')" + infarb("(par défaut 'm')", ColorTranslator.ToOle(Color.Blue), stil) + q + "(cliquez sur 'annul' si autre option) ?"
                    Case 1053
                        ' extmdl and director are read when the message is built.
                        msg = "Aucun fichier du type défini : " + extmdl + ", nommé mdl.. n'a été trouvé dans : " + director
                    Case 1054
                        ' director is read twice in this function, here and in 1053, 1096 and
                        ' 1157. Each message shows its value at the moment the message is built.
                        msg = "Le nombre de fichiers créés  dans " + director + " dont les noms commencent par 'mdl' (mdl?.bmp et mdl?.txt) dépasse la limite autorisée, veuillez supprimer ou déplacer les fichiers inutiles"
                    Case 1055
                        msg = "Voulez-vous définir vos propres valeurs d'intervalles des abscisses et ordonnées ou sinon conserver celles définies par défaut ?"
                    Case 1056
                        msg = "veuillez entrer la valeur demandée"
                    Case 1057
                        ' Messages 1057 and 1058 end with a colon and no trailing space. A name
                        ' joined after them touches the colon unless it brings its own space.
                        msg = "Le fichier nommé :"
                    Case 1058
                        msg = "n'a pas pu être renommé avec le nom :"
                    Case 1059
                        msg = "la cause peut être un accès refusé à l'un ou l'autre des fichiers"
                    Case 1060
                        msg = "Mémoire disponible insuffisante pour continuer"
                    Case 1061
                        ' nl separates the reference figures, while most other messages use q.
                        msg = "Vitesses comparatives : " + nl + "486 DX2=290" + nl + "pentium 3 1.2 Ghz=12975"
                    Case 1062
                        msg = "Vous êtes sur le point d'afficher un graphique inexistant, si vous souhaitez réafficher un graphique déjà tracé veuillez utiliser le module 'affichage' ! voulez-vous continuer ?"
                    Case 1063
                        msg = "Le graphique a été affiché sur votre écran en : "
                    Case 1064
                        msg = "La couleur choisie a la valeur : "
                    Case 1065
                        ' The expression in the text can be traced. With r = 2 and S = 0,5, the
                        ' next term is 2 × 0,5 × 0,5 = 0,5, so the value stays put. With r = 4 and
                        ' S = 0,3, it is 4 × 0,3 × 0,7 = 0,84.
                        msg = "Les suites logistiques ont l'expression suivante : S(n)=r* S(n-1)* (1-S(n-1))." + q + "Elles permettent de prévoir par exemple la croissance d'une population" + q + "ayant un taux de natalité 'r'." + q + "Pour r>3, la courbe se dissocie en plusieurs bifurcations" + q + "Pour r=4 apparait une évolutiion chaotique."
                    Case 1066
                        ' Messages 1066, 1067 and 1155 share one layout of three parts joined by
                        ' q: what the module shows, what each curve stands for, and what the axes
                        ' carry.
                        msg = "Ce module permet de faire apparaître l'effet du rapport 'r'" + q + "Chaque valeur de ce rapport est représentée par une courbe." + q + "en abscisse se trouve le terme n et en ordonnée la valeur S(n)."
                    Case 1067
                        msg = "Ce module permet de faire apparaître l'effet du temps représenté par le nombre de cycles." + q + "Chaque durée en nombre de cycles est représentée par une courbe." + q + "en abscisse se trouve le rapport 'r' et en ordonnée la valeur S(n)."
                    Case 1068
                        msg = "Ce module permet de représenter une suite d'expression S(n)= y1(S(n-1))* y2(S(n-1)) ou y1 et y2 sont des fonctions polynomiales de degré quelconque."
                    Case 1069
                        msg = "Version d'évaluation de IIax-Tracer : dépassement des fonctionnalités disponibles"
                    Case 1070
                        msg = "N'avez-vous pas omis l'utilitaire 'postinst' (cf instructions d'installation) ? "
                    Case 1071
                        msg = "L'association des fichiers 'xy' a réussi"
                    Case 1072
                        msg = "Une anomalie est survenue durant l'association des fichiers 'xy' : l'opération demande sans doute une élévation."
                    Case 1073
                        ' sysdir is joined here with a space only before it, while 1102 places a
                        ' space on each side. The spacing around the directory name in each result
                        ' comes only from these literals.
                        msg = "Le répertoire systême :" + sysdir + "ne contient pas le fichier 'vbprndlg.dll', veuillez corriger cette anomalie ou réinstaller le programme."
                    Case 1074
                        ' Message 1074 begins with ". " so that it reads as the continuation of a
                        ' sentence placed before it.
                        msg = ". Une grande partie des fonctionnalités du programme sont hors d'usage. "
                    Case 1075
                        ' The whole bracketed note is passed to infarb, so its colour depends on
                        ' stil.
                        msg = "Une mesure corrective peut être tentée." + infarb(" (Si vous choisissez oui, un message sera affiché par le système, veuillez attendre son apparition, SVP)", ColorTranslator.ToOle(Color.Blue), stil)
                    Case 1076
                        msg = "La tentative de résolution a échoué, désolé !"
                    Case 1077
                        msg = "A partir du point ci-après, les valeurs numériques dépassent les capacités de calcul. Vous pouvez interrompre à ce stade pour la courbe concernée ('ok') ou abandonner le traitement totalement ('cancel')"
                    Case 1078
                        msg = "Option surface incompatible en raison du nombre de points"
                    Case 1079
                        msg = "Le fichier en cours va être redimensionné à sa taille utilisée par les données et paramêtres"
                    Case 1080
                        msg = "Ce fichier ne contient aucune coordonnées, veuillez sélectionner un autre fichier de données"
                    Case 1081
                        msg = "Une valeur de référence (précédente option '3') va vous être demandé à l'étape suivante. Le signe de l'étendue est important : s'il est identique à celui de la valeur de référence ou si celle-ci est nulle, sa position vous sera demandée sinon, la position sera fixée automatiquement."
                    Case 1082
                        ' The exponent range -45 to +38 is stated only in the text; this function
                        ' does not check it.
                        msg = "Vous pouvez entrer un format scientifique respectant le modèle présenté comme valeur par défaut : 'e+' ou 'e-' doivent être précédés d'un nombre décimal et suivi d'un nombre entier entre -45 et +38."
                    Case 1083
                        msg = "contenu annulé par utilisateur"
                    Case 1084
                        msg = "contenu partiellement annulé par utilisateur"
                    Case 1085
                        msg = "contenu confirmé par utilisateur"
                    Case 1086
                        msg = "l'entrée de zéro provoque la sortie"
                    Case 1087
                        ' q is joined twice, giving three parts. The choice numbers (1) and (2)
                        ' are literal and are not interpreted here.
                        msg = "Vous disposez de deux options : positionnement manuel des données (1)" + q + "ou positionnement automatique (2), veuillez entrer votre choix" + q + "(le choix (1) nécessite de connaître le numéro d'ordre du nouveau point dans l'ensemble des données)"
                    Case 1088
                        msg = "Vous disposez de deux options : entrée de dates (date) ou entrée de nombre date (nombre), veuillez entrer votre choix"
                    Case 1089
                        ' The date pattern in 1089 and the day count in 1090 are instructions
                        ' only. This function parses no date.
                        msg = "Veuillez entrer la date sous le format suivant : jj/mm/aaaa)"
                    Case 1090
                        msg = "Veuillez entrer la date en nombres de jours depuis le 1/1/1)"
                    Case 1091
                        msg = "insertion de données"
                    Case 1092
                        msg = "Le numéro de courbe parmi les données analysées est erroné : veuillez utiliser le module de détection pour corriger cette incohérence."
                    Case 1093
                        msg = "La courbe n'est pas ordonnée de manière croissante en ce qui concerne les abscisses ou contient plusieurs points ayant la même valeur en abscisse : veuillez utiliser le module de détection pour corriger cette anomalie"
                    Case 1094
                        msg = "Cette version limitée nécessite de fournir la position d'insertion ; vous pouvez la trouver en utilisant la grille ou le module 'lister'"
                    Case 1095
                        msg = "Ce fichier a été créé par le module grille mais ne contient pas de données suffisantes, veuillez utiliser la grille pour le compléter"
                    Case 1096
                        ' director is read when the message is built.
                        msg = "Certains fichiers existent en double avec les extensions '.bmp' and '.bmc' in " + director + ", veuillez vérifier et éliminer un d'eux"
                    Case 1097
                        msg = "Opération terminée avec succès"
                    Case 1098
                        msg = "calcul approché"
                    Case 1099
                        msg = "vous devez entrer une valeur dans la liste déroulante"
                    Case 1100
                        msg = "valeur par défaut d'une option non reconnue"
                    Case 1101
                        ' The directory named in this text is a literal path. It does not follow
                        ' director, sysdir or any other variable.
                        msg = "Le répertoire : c:\temp\313n'est pas trouvé et n'a pu être créé : veuillez le créer manuellement pour éviter des erreurs du programme"
                    Case 1102
                        ' sysdir is read when the message is built. The path shown is therefore
                        ' the value at that moment, as with 1073.
                        msg = "Le répertoire systême : " + sysdir + " ne contient pas le fichier center6b.dll, veuillez corriger cette anomalie (éventuellement en réinstallant le programme) ou décocher l'option 'affichage par bitmap' du sous menu 'outils/environnement'  "
                    Case 1103
                        ' The unit choices 1, 2 and 3 are offered only as text. Nothing here
                        ' converts between days and seconds.
                        msg = "Veuillez choisir l'unité du nombre : jours (1) ou secondes (2), vous pouvez dans ce dernier cas opter pour le départ au 1.1.1970 à 0:0:0 (3)"
                    Case 1104
                        ' Message 1104 offers an h:m:s pattern, with 0:0:0 as the value when the
                        ' user cancels. This function reads no time.
                        msg = "Vous pouvez entrer l'heure au format h:m:s ou choisir 0:0:0 en annulant"
                    Case 1105
                        msg = "Votre nombre est trop grand"
                    Case 1106
                        msg = "(Vous pouvez insérer +/- sans espaces pour ajouter ou soustraire une valeur)"
                    Case 1107
                        ' The 20 to 1000 range is fixed text and is not checked here.
                        msg = "Entrez une longueur de texte entre 20 et 1000"
                    Case 1108
                        msg = "Vous devez vous positionner sur la ligne et la colonne où doit être introduite/supprimée la valeur de pondération"
                    Case 1109
                        msg = "Entrez la valeur de pondération (valeur positive)"
                    Case 1110
                        msg = "Cette colonne ne peut être modifiée par l'utilisateur dans ce contexte"
                    Case 1111
                        msg = "Cette cellule ne peut être modifiée car la mise à jour est actuellement désactivée par l'utilisateur"
                    Case 1112
                        ' Messages 1112 and 1113 end with ": ", so a count joined after either one
                        ' is separated by one space.
                        msg = "Incohérence sur le nombre de pondérations (taille fichier/données courbe) : "
                    Case 1113
                        msg = "Nombre de pondérations : "
                    Case 1114
                        msg = "Cette donnée présente une anomalie : non trouvée en fichier"
                    Case 1115
                        msg = "Erreur interne, veuillez contacter l'éditeur du programme"
                    Case 1116
                        msg = "fichier pondération"
                    Case 1117
                        msg = "abscisse du point : "
                    Case 1118
                        msg = "poids : "
                    Case 1119
                        msg = "valeur poids de la fiche :"
                    Case 1120
                        msg = "Le numéro de courbe de l'entrée sélectionnée présente une anomalie (ci-après valeur trouvée et valeur attendue) :"
                    Case 1121
                        msg = "L'entrée sélectionnée n'a actuellement aucune pondération attribuée"
                    Case 1122
                        msg = "La donnée en cours dont une pondération est introduite/supprimée correspond à courbe-point :"
                    Case 1123
                        msg = "pondération historique, point : "
                    Case 1124
                        msg = "Voulez-vous entrez les pondérations de chaque point ?"
                    Case 1125
                        msg = "Veuillez noter que dans ce mode les données doivent généralement être entrées de manière chronologique/croissante"
                    Case 1126
                        msg = "Le fichier sélectionné existe et contient des données : veuillez choisir un autre fichier"
                    Case 1127
                        ' The text ends with "inférieur à : " and no figure. The limit is not part
                        ' of this string.
                        msg = "Entrez deux nombres (les 2 termes de l'intervalle par ex. 1-10) séparés par '-' sans espaces intermédiaire ou le numéro du message, inférieur à : "
                    Case 1128
                        msg = "Informations du périphérique indisponibles"
                    Case 1129
                        msg = "Identification courbe en échec"
                    Case 1130
                        msg = "Un dépassement de capacité est survenu : la procédure ne peut continuer ; veuillez vérifier la conformité de la feuille de calcul source."
                    Case 1131
                        msg = "En cochant cette case les colonnes de la grille restent à la taille définie par l'utilisateur sinon elles se réajustent selon leur contenu"
                    Case 1132
                        msg = "Pour modification le contenu de la grille il faut au préalable cocher cette case"

                    Case 1133
                        msg = "Selectionnez 'poids' ou 'points' avant d'utiliser les boutons 'ajouter' ou 'supprimer' car leur effet change en conséquence"
                    Case 1134
                        msg = "Affiche le nombre d'enregistrement correspondant aux critères numériques fournis par l'utilisateur : cf zone de texte à droite"
                    Case 1135
                        msg = "Permet de filtrer le contenu de la grille en fonction des critères de recherche définis par le bouton 'recherche'"
                    Case 1136
                        msg = "Permet de restaurer le contenu initial de la grille : l'ensemble complet des enregistrements"
                    Case 1137
                        msg = "Un numéro de courbe existant dans les données de pondération est incohérent, veuillez utilisez le modulé 'détection' ou 'édition' pour corriger cette anomalie"
                    Case 1138
                        msg = "Cette case commande la couleur de fond des cadres : une couleur personnalisée peut-être obtenue en bougeant la souris au dessus de la case"
                    Case 1139
                        msg = "Une anomalie de synchronisation est survenue en ce qui concerne les pondérations par points"
                    Case 1140
                        msg = "réponse invalide, voulez-vous recommencer sinon une valeur par défaut sera utilisée ?"
                    Case 1141
                        ' The format described, numbers joined by commas without spaces, is not
                        ' parsed in this function.
                        msg = "Veuillez entrer les numéros des courbes à cumuler, séparés par des virgules sans espaces, selon le modèle fourni en exemple"
                    Case 1142
                        msg = "IIax-Tracer : courbes cumulées"
                    Case 1143
                        ' The options 1, 2 and 3 for the start, end and middle of a period are
                        ' text only.
                        msg = "Vous pouvez préciser si la période couverte est à considérer dans son début (1), sa fin (2) ou son milieu (3)"
                    Case 1144
                        msg = "Nouvelle couleur définie pour la courbe : "
                    Case 1145
                        msg = "Le fichier exécutable désignant l'application source n'existe pas dans le répertoire indiqué"
                    Case 1146
                        msg = "Veuillez sélectionner le fichier des données source en vous assurant de la conformité avec l'application source sélectionnée"
                    Case 1147
                        msg = "(valeur par défaut est le nombre de courbe actuel du fichier)"
                    Case 1148
                        msg = "Le fichier base de données bmc est vide"
                    Case 1149
                        msg = "Veuillez entrer le n° de ligne correspondant aux paramêtres à sélectionner"
                    Case 1150
                        msg = "Sélection des paramêtres"
                    Case 1151
                        msg = "Dans cette version la sélection des paramêtres est limitée aux lignes 1 et 2"
                    Case 1152
                        msg = "Entrez le point de départ des 1° termes des suites"
                    Case 1153
                        ' The choice in the text selects a negative power of 10. For example, 3
                        ' means 10^-3, or 0,001, and the range 1 to 7 runs from 0,1 down to
                        ' 0,0000001.
                        msg = "Entrez le paramêtre de variation des 1° termes des suites : 1 to 7 (puissances négatives de 10)"
                    Case 1154
                        msg = "Vous pouvez faire varier le coefficient de la suite (choix 1, par défaut) ou le 1° terme (choix 2)"
                    Case 1155
                        msg = "Ce module permet de faire apparaître l'effet du 1° terme t1." + q + "Chaque valeur de ce 1° terme est représentée par une courbe." + q + "en abscisse se trouve le terme n et en ordonnée la valeur S(n)."
                    Case 1156
                        msg = "Entrez le coefficient 'r' des suites"
                    Case 1157
                        ' director is read when the message is built, so the path in the text is
                        ' the one current at that moment.
                        msg = "Erreur affectant la sélection et l'utilisation des fichiers dans : " + director + ". Pour résoudre cette erreur il est conseillé de redémarrer l'ordinateur"
                    Case 1158
                        msg = "Les options couleurs actuellement définies diffèrent de celles reproduites, confirmez-vous les options reproduites ?"
                    Case 1159
                        ' ijl goes through CStr when the message is built. The '*' reply described
                        ' in the text is not handled in this function.
                        msg = "La date de l'enregistrement " + CStr(ijl) + " est erronée et sera remplacée par 0." + q + "Veuillez consulter les données avant de lancer le tracé." + q + "Entrez '*' pour ne plus afficher ce message."
                    Case 1160
                        msg = "Une propriété ou méthode d'affichage échoue en raison de la valeur du sélecteur de l'objet inconnue, voulez-vous continuer néanmoins ?"
                    Case 1161
                        msg = "Un objet inconnu dans cette version a été utilisé : veuillez signaler ce bog à l'adresse affichée dans la boite de dialogue 'à propos' "
                    Case 1162
                        msg = "Un paramêtre incorrect a été utilisé dans un appel de procédure"
                    Case 1163
                        msg = "Veuillez confirmer l'ajout du point à la courbe : "
                    Case 1164
                        msg = "Veuillez noter que le fichier de données n'est mis à jour à chaque courbe que si l'opération est terminée."
                    Case 1165
                        msg = "Détermination du modèle de calcul de désaisonnalisation : additif/multiplicatif (courbes parallèles,non parallèles) "
                    Case 1166
                        msg = "La valeur que vous voulez introduire se trouve déjà dans les données : veuillez le cas échéant utiliser le module d'édition"
                    Case 1167
                        msg = "La valeur que vous voulez introduire correspond à l'ajout de points non intercalés : veuillez utiliser l'option 1 du module 'ajout'"
                    Case 1168
                        msg = "La procédure de calcul automatique de la position d'insertion a échoué pour une cause inconnue, veuillez choisir l'option manuelle"

                    Case 1169
                        msg = "Vous pouvez activer la suggestion de valeurs pour les abscisses lors de la saisie des coordonnées." + nl + "Deux possibilités sont offertes : identité de valeur inter courbes (1) ; identité de valeurs intra courbe (2) ; pas de suggestion (0) ou annulation"
                    Case 1170
                        msg = "Ce module permet de supprimer le verrou d'un fichier de données provoquant le message 'fichier déjà ouvert par X utilisateurs'"
                    Case 1171
                        msg = "Ce module concerne des fichiers contenant des données : pour créer un fichier utilisez les modules 'grille' ou 'tracer', si le fichier en cours n'est pas vide utilisez le module 'détection' pour identifier la cause de ce message."
                    Case 1172
                        ' The map in the text doubles the previous value and keeps the fractional
                        ' part. For example, 0,3 → 0,6 → 0,2 → 0,4 → 0,8 → 0,6, after which the
                        ' last four values repeat.
                        msg = "Ce module met en évidence l'aspect chaotique de la suite de Bernouilli : y(n)=(y(n-1)*2) mod 1"
                    Case 1173
                        ' In binary, doubling shifts the fraction left by one bit. A value with a
                        ' finite binary fraction therefore reaches zero, for example 0,375 → 0,75
                        ' → 0,5 → 0 → 0, which is the case the random adjustment in the text is
                        ' about.
                        msg = "Pour éviter que toutes les valeurs suivantes égalent zéro, un ajustement aléatoire peut être fait, rompant cependant avec l'exactitude mathématique"
                    Case 1174
                        msg = "(Choisissez 'annul' pour ne plus afficher cette information). Ajustement aléatoire est effectué "
                    Case 1175
                        msg = "Valeur non acceptée"
                    Case 1176
                        msg = "Bien que valide votre valeur paraît particulièrement élevée, en effet des données doivent être ultérieurement entrées pour chaque point, veuillez confirmer !"
                    Case 1177
                        ' The bound in the text matches the signed 32-bit range of 2147483647
                        ' quoted in 1046. The rounding to the nearest integer is described here,
                        ' not carried out.
                        msg = "Vous devez entrer un nombre (+/-2,147 milliard environ), s'il comporte une partie décimale, le nombre entier le plus approchant est retenu"
                    Case 1178
                        msg = "Une fonctionalité utilisant les numéros de points et numéros de courbes (pondération par points) est partiellement compromise : le module de détection peut fournir des précisions et réparer le fichier de données."
                    Case 1179
                        msg = "Nombre de points concernés par erreur de pondération"

                    Case 1180
                        ' q is joined twice, giving three parts that describe the input, the
                        ' outputs and the use of the script.
                        msg = "Ceci est un programme de calcul de fonctions à partir de points." + q + "Il calcule les équations des droites et produit en sortie un script et un fichier de données 'xy'." + q + "Vous pouvez utiliser le script dans un logiciel DAO pour tracer les lignes."
                    Case 1181
                        msg = "(l'extension '.xy' sera ajoutée)"
                    Case 1182
                        msg = "(l'extension '.txt' sera ajoutée)"
                    Case 1183
                        ' The number 1199 given to mess is the same as the input format case
                        ' defined below in this table. Changing that format text changes what 1183
                        ' shows.
                        msg = "Pour chaque ligne vous devez entrer 2 points " + mess(1199, 0)
                    Case 1184
                        ' The separators '&' and ':' named in 1184 and 1185 are the same ones
                        ' shown in the format text of 1199. A change to that format should be
                        ' carried into these two messages as well.
                        msg = "le séparateur de points '&' manque dans votre saisie ! "
                    Case 1185
                        msg = "un  séparateur de coordonnées ': ' manque dans l'un des points ou les deux"
                    Case 1186
                        msg = "entrez ligne : "
                    Case 1187
                        ' Unlike 645, 648 and 1200, this call forwards the caller's stil to mess
                        ' instead of a fixed 1.
                        msg = "Vous pouvez entrer en pourcentage (entre 0 et 100), des points de liaison et les numéros des lignes concernées (sous la forme : x%:c1:c2)" + q + "(entrez 'O' ou 'N')" + mess(62, stil)
                    Case 1188
                        msg = "Une ligne n'a pas pu être déterminée"
                    Case 1189
                        msg = "Veuillez ouvrir le fichier des données de liaison, d'extension 'pct' ou 'txt'. Cliquez sur 'ok'." + q + "Ces données sont introduites seulement à partir d'un fichier extérieur préalablement créé au moyen d'un éditeur de texte tel notepad." + q + "Ce fichier peut contenir des lignes de commentaires commençant par '*' ou des lignes vides."
                    Case 1190
                        msg = "Le nombre maximum de points de liaisons est atteint"

                    Case 1191
                        msg = "Veuillez ouvrir le fichier de sortie des résultats, d'extension 'qs' ou 'txt'. Cliquez sur 'ok'."
                    Case 1192
                        ' The special replies '1' and '0' are described inside the prompt only.
                        ' This function acts on neither of them.
                        msg = "Veuillez entrer le nombre de lignes dont vous souhaitez calculer les équations" + q + "(entrez '1' pour analyser un fichier source gcode)" + q + "(entrez '0' si le fichier possède le nombre de lignes dans son en-tête)"
                    Case 1193
                        msg = "Le fichier script a été créé et son emplacement est : "
                    Case 1194
                        ' The second text is chosen through the same stil forwarding as 1187.
                        msg = "Vous pouvez créer un fichier de données .xy, chaque ligne représentée par une courbe ?" + mess(62, stil)
                    Case 1195
                        ' Two colour notes come from infarb, both using stil.
                        msg = "Veuillez entrer le nom des lignes : " + infarb("(par défaut c'est leur équation)", ColorTranslator.ToOle(Color.Blue), stil)

                    Case 1196
                        ' The manual entry option embeds the text of message 1199 through mess
                        ' with a fixed 0. The default note is coloured blue.
                        msg = "Voulez-vous entrer les points manuellement ('s') " + mess(1199, 0) + " ou indiquer le fichier texte contenant ces données ('l') ?" + infarb("(par défaut 'l')", ColorTranslator.ToOle(Color.Blue), stil)
                    Case 1197
                        msg = "Le fichier des coordonnées n'a pu être validé pour la raison suivante : "
                    Case 1198
                        ' This default note uses Color.Lime, which ToOle turns into 65280.
                        msg = "Vous pourrez réutiliser ces données en les sauvegardant dans un fichier : oui/non " + infarb("(par défaut oui)", ColorTranslator.ToOle(Color.Lime), stil)
                    Case 1199
                        ' This format text is also embedded in 1183 and 1196, so its wording must
                        ' suit both sentences.
                        msg = "(sous la forme : 'x1: y1&x2:y2')"
                    Case 1200
                        msg = "Voulez-vous réutiliser un fichier de paramêtres ?" + mess(62, 1)
                    Case 1201
                        msg = "Vous devez sélectionner un service/port/operation"
                    Case 1202
                        msg = "Vous devez fournir l'URL d'un fichier 'wsdl' de service web"
                    Case 1203
                        msg = "Une erreur est survenue en essayant de charger le fichier 'wsdl'"
                    Case 1204
                        msg = "Vous devez sélectionner : "
                    Case 1205
                        msg = "Veuillez remplacer les champs de la zone de texte par vos propres paramêtres, les valeurs sont à introduire sans apostrophes ou guillemets avec un signe '=' suivant immédiatement le nom du paramêtre "
                    Case 1206
                        msg = "Un ou plusieurs champs de paramêtres ne sont pas renseignés, veuillez compléter le formulaire"
                    Case 1207
                        msg = "Voulez-vous permettre la mise à jour du fichier de paramêtres"
                    Case 1208
                        msg = "Un fichier 'wsml' normalement requis n'a pu être trouvé : vous risquer une anomalie lors de l'appel de fonction"
                    Case 1209
                        msg = "Vous devrez définir l'espace de nom à chaque fois qu'il vous sera demandé"
                    Case 1210
                        msg = "Veuillez fournir votre nom d'utilisateur"
                    Case 1211
                        msg = "Veuillez fournir votre mot de passe"
                    Case 1212
                        msg = "Données d'identification et de requête"
                    Case 1213
                        msg = "Veuillez entrer le symbole de la valeur boursière"
                    Case 1214
                        msg = "L'accès au service a échoué pour une raison inconnue"
                    Case 1215
                        msg = "Vos paramêtres d'identification n'ont pu être sauvegardés dans : "
                    Case 1216
                        msg = "La valeur du cours n'a pas pu être trouvée parmi les balises 'value/valeur', 'last/dernier'; la liste des balises de l'ensemble de la réponse figure dans la boite de liste : veuillez préciser le champ valeur dans la zone résultat du formulaire et refaire la requête"
                    Case 1217
                        msg = "Voulez-vous effectuer d'autres cotations "
                    Case 1218
                        msg = "Les données téléchargées appartiennent-elles à une courbe existante (1) ou à une nouvelle courbe (2) ? "
                    Case 1219
                        msg = "Veuillez définir les numéros correspondant aux abscisses et ordonnées, en les séparant par ':'"
                    Case 1220
                        ' The examples '-1:0' and '10:11' use ':' between the two numbers, the
                        ' same separator that 1219 asks for.
                        msg = "Entrez les numéros correspondant aux abscisses et ordonnées : ex. '-1:0','10:11'"
                    Case 1221
                        msg = "Le champ sélectioné ne correspond pas à une valeur numérique, voulez-vous recommencer ?"
                    Case 1222
                        msg = "Le champ sélectionné ne correspond pas à une date, voulez-vous recommencer ?"
                    Case 1223
                        msg = "Veuillez indiquer le format de date de la source de données : "
                    Case 1224
                        ' These are the replies 1 to 6 offered after prompt 1223, separated by
                        ' "**". Renumbering them changes what each reply means to the user.
                        msg = "1=AAAA MM JJ**2=AA MM JJ**3=MM JJ AA**4=MM JJ AAAA**5=JJ MM AA**6=JJ MM AAAA"
                    Case 1225
                        msg = "Votre nouvelle courbe n'a qu'un seul point : cela constitue une anomalie dans ce programme. Voulez-vous insérer un autre point manuellement ou laisser le programme simuler un 2° point (mêmes coordonnées que le 1°) ?"
                    Case 1226
                        ' The length limit and the localhost default appear only as text.
                        msg = "Veuillez indiquer l'adresse IP de votre serveur intranet (longueur limitée à 25 car.)" + infarb("(par défaut : localhost)", ColorTranslator.ToOle(Color.Blue), stil)
                    Case 1227
                        msg = "Voulez-vous sauvegarder ces paramêtres de service internet ? "
                    Case 1228
                        msg = "Paramêtres d'accès SOAP"
                    Case 1229
                        msg = "Voulez-vous faire une "
                    Case 1230
                        ' This piece begins with "°", so it follows 1229 with an ordinal number
                        ' joined in between.
                        msg = "° requête de service internet ?"
                    Case 1231
                        msg = "Votre premier paramêtre doit recevoir une valeur, veuillez recommencer"
                    Case 1232
                        msg = "Vous paraissez utiliser un séparateur décimal invalide, voulez-vous continuer quand même ?"
                    Case 1233
                        msg = "Tableau des résultats : libellé, valeur"
                    Case 1234
                        msg = "Données de service internet ajoutées au fichier : "
                    Case 1235
                        ' This piece continues the question in 1218 with a third choice, so it is
                        ' shown after 1218.
                        msg = "ou appartiennent-elles à diverses courbes existantes (3) ? "
                    Case 1236
                        msg = "Veuillez noter que différentes nouvelles courbes et courbes nouvelles et non n'est pas disponible"
                    Case 1237
                        msg = "Sauvegarde des paramêtres de connexion :"
                    Case 1238
                        msg = "Sauvegarde des valeurs dans un fichier '.xy'"
                    Case 1239
                        msg = "Veuillez vérifier que les champs sont séparés par : "
                    Case 1240
                        ' Message 1240 ends with ": ", and 1241 and 1242 each hold only the end of
                        ' a question. Their wording reads as completions of that opening.
                        msg = "Voulez-vous mettre à jour les paramêtres : "
                    Case 1241
                        msg = "utilisateur ou symbole de valeur ? "
                    Case 1242
                        msg = "emplacement des champs abscisses et ordonnées ou format de date utilisé par le service web ? "
                    Case 1243
                        msg = "Votre requête n'a pas abouti, voulez-vous recommencer ? "
                    Case 1244
                        msg = "Cause présumée : "
                    Case 1245
                        msg = "utilisateur ou symboles de devises"
                    Case 1246
                        msg = "Voulez-vous mettre à jour un fichier de données ?"
                    Case 1247
                        msg = "Mise à jour de données par service web"
                    Case 1248
                        msg = "Appuyer sur le bouton connect : si la zone de texte devient verte appuyer sur les boutons activés successivement en bas de page. Sinon il y a un problème de connection ou le service ne fonctionne pas."
                    Case 1249
                        msg = "Erreur de connection au service. Il n'est peut-être plus en activité. Veuillez essayer un autre service."
                    Case 1250
                        ' This text states where the result is placed. The function itself only
                        ' returns the string.
                        msg = "le résultat de la requête est dans le presse papier"
                    Case 1251
                        ' This is the last French Case. A number from 1252 to 1299 still passes
                        ' the ind < 1300 test but matches no Case. For example, ind = 1260 with
                        ' langue = "F" returns "", while ind = 1300 goes to mess2.
                        msg = "Une erreur non ratrappable a été rencontrée : les services SOAP semblent inutilisables sur cet ordinateur. Essayer de réinstaller le programme ou d'installer le SOAP Toolkit 3.0 (consultez l'aide)."

                End Select
            Else '==============anglais
                ' messa1 receives every number below 1300 when langue is not "F", including 600 to
                ' 1251, along with the same stil.
                msg = messa1(ind, stil)
            End If
        Else
            ' mess2 gets the number unchanged, along with stil, for every language.
            msg = mess2(ind, stil)
        End If
        ' The result can be "" for numbers this table leaves unassigned.
        Return msg
    End Function

End Module
