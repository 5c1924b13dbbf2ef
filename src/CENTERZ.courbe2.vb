Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module CENTERZ
    Public Sub courbe2(ByRef snst As Short, ByVal disp As Short, ByVal prit As Short)


        '**preparation de la ligne interpolee avant passage à la fenetre
        'on prepare la ligne de base et la ligne en double trace
        'si enchainement il y a, chaque segment est repete trois fois:
        'une fois le nucleotide pour les calculs ulterieurs
        'pendant que litep=1 (neglige si delta=1), puis une fois le nucleotide
        'avec le segment suivant, pendant que litep=2, puis une troisieme fois avec le segment precedent
        'pendant que litep=0
        'la variable recpreced avec litep=2 permet de traiter l'angle du précédent avec lui-même
        'on balaie sur litep=1 pour tous les éléments, et sur litep=2 uniquement avec recpreced
        '147 boucle externe sur les f[i] valeurs enchainees
        'les variables avec i2 designent le "precedent", avec i3 le "successif"

        Dim vuResult, drawMode, seriesIndex, signFactor As Short
        Dim ntIndex As Integer
        Dim deltaY, weight, logPonder, deltaX As Single
        Dim hatchStep, widthPos, rawAngle, angleDeg, lineStep, hatchPos As Short
        Dim sinW, angleRad, cosW, hatchLength As Single
        Dim spare As Short
        Dim redrawFlag As Boolean
        Dim logCoord, slope As Single
        Dim sideSign As Short
        Dim surfFilled As Boolean

        On Error GoTo 121600

        mmodulo = "courbe2"
        msub = "courbe2"

        'optnu constitue l'indice d'angulation
        'pour déclencher un autoredraw debrayer cette ligne NORMALEMENT
114109:
        If "oui" = "non" And bacpic = "O" And f = 1 Then
            drz_autoredraw(191, snst, 0)
            redrawFlag = False
            backpic1(snst, prit)
            drz_autoredraw(191, snst, -1)
        End If

        '** cas des phases des sequences circulaires, pose d'un probleme de premiere et derniere liaison
        '** si l'affichage se fait par fenetre, cette sequence est sautee
        'l'indice du 1er nt doit etre 1, le 1er terme du tableau coord() num 0 etant inoperant
        '** chaque serie âbrite 2 positions supplementaires dans le tableau V(,,,)
        'sauf la première (soit f=1). acces possible dans le 1er segment, en position 0

        If progdisp = "O" Then
            ' drawMode is passed to every pointLine call below.
            drawMode = 1
            doc(snst).Show()
        Else
            drawMode = 0
        End If

        If llcnu = "O" Then optnu = 1 Else optnu = 0

        'MAJ **** pour le moment on reste avec les valeurs standard de pndcb= 1 ou = 0,
        'pour traiter la modulation de la largeur des barres, il faut passer ici à 0 ou -1
        'pndcb= -1 correspond à acn1, adoptés pour ponderation
        vuResult = testvu(0)
        ' And binds tighter than Or, so this reads pondu <> "O" Or vuResult = 1 Or (vuResult = 0
        ' And vupond = "final").
        If pondu <> "O" Or vuResult = 1 Or vuResult = 0 And vupond = "final" Then
            pndcb = -1
        Else
            pndcb = 0
        End If

114110:
        limi1 = 1
        ' On boucle sur les nt de la 1ère séquence
        For ntIndex = 1 To fil(f) - varlim
            ' Up to 32766 points, ijl equals ntIndex and limi1 stays 1. Beyond that, modnlg
            ' supplies the block and the offset within it.
            If ntIndex > 32766 Then ' pour eviter overflow avec integer
                limi1 = modnlg(limi1, ntIndex, ijl)
            Else
                ijl = ntIndex
            End If
            ' The previous point of the first slot in a later block is the last slot of the block
            ' before. For example, ijl = 1 with limi1 = 3 gives (2, 32766). For the very first
            ' point ijl2 is 0, which the filter test below excludes.
            If ijl = 1 And limi1 > 1 Then
                ijl2 = 32766
                limi2 = limi1 - 1
            Else
                ijl2 = ijl - 1
                limi2 = limi1
            End If
            ' nerst is assigned only when both filters are on and llcnu is not "O". Otherwise it
            ' keeps its earlier value.
            If filterxy2 = "o" And filterxy1 = "o" And ijl2 > 0 And llcnu <> "O" Then
                If recpreced(ntIndex, limi2, ijl2) = 1 Then nerst = "o" Else nerst = "n"
            End If

            '** differents cas de figure
            ' **On lance l'evaluation de sx(f,limi1,ijl) et sy(f,limi1,ijl)
            '**_si on est en mode standard ou en mode composite sans hist
            '** char 3 contient l'info des hist
            If llcemphist <> "O" Or (hstori = "histvert") Then
                ' And binds before Or, so a line histogram (llclinhist = "O") takes the offset
                ' branch whatever hstori is.
                If (llchist = "O" And hstori = "histvert" Or llclinhist = "O") Then
                    ' Each series is shifted by (f - 1) * dicval. With f = 3 and dicval = 10 the
                    ' shift is 20, and series 1 is not shifted.
                    seriesIndex = CShort(f - 1)
                    '*** horizontal hist?
                    'En mode vertical, on aggrandit ph1
                    sx(f, limi1, ijl) = CSng(ph1 + CShort(seriesIndex * dicval) + (coord(f, limi1, ijl, 1) + delta) * ex)
                Else
                    '**sinon version standard, nulle pour le traitement avec enchainement
                    '** simple trace
114120:
                    sx(f, limi1, ijl) = CSng(ph1 + (coord(f, limi1, ijl, 1) + delta) * ex)
                End If
114125:
                If llcimp > 0 Then
                    If llchist = "O" And hstori = "histvert" Or llclinhist = "O" Then
                        seriesIndex = CShort(f - 1)
                        sx2(f, limi1, ijl) = CSng(ph2 + CShort(seriesIndex * dicval) + (coord(f, limi1, ijl, 1) + delta) * ex2)
                    Else
                        sx2(f, limi1, ijl) = CSng(ph2 + (coord(f, limi1, ijl, 1) + delta) * ex2)
                    End If
                End If
                '** fin  If llchist="O" And hstori="histvert"
                '* les memes operations concernent le traitement de la brisure
                '* seuls sont donc proposes les calculs pour sx2

                '** cas du mode standard avec enchainement: on  n'hist pas
            Else
                '** dans ce cas pas de pointLine d'angle, traitement legerement different
                sx(f, limi1, ijl) = CSng(ph1 + (socoord(f, limi1, ijl, 1) + delta) * ex)
                If llcimp > 0 Then sx2(f, limi1, ijl) = CSng(ph2 + (socoord(f, limi1, ijl, 1) + delta) * ex2)
            End If

            '**differents cas de figure pour l'axe ordonnees avec affichage du true-probe, ou en dispersion, avec effet de grossissement ou non
            'ponder(limi1,v) est résolu avec 2 pour limi1 et v, donc les valeurs >0
            '**ds le cas circulaire e[v]=e[limi1]
            '** avance simple trace si pas de grossissement
            '**en cas de cumul, i.e. si llccumul="O", calcul de syc qui tient compte des valeurs precedentes de sy
            '  *** calcul du facteur d'ampli dans le cas d'un true-probe
            '   **en intensity plot le cas du coord=0 est envisage
            'cas particulier du composite histgrm, donc branchement success. dans le cas d'un esp non prevu ds l'histo-
            'l'origine du calcul d'interpolation change. il faut donc faire (sy(i.f,i.limi1,i.ijl) + pve)
            'au lieu de pve
            'on adopte une symetrie du caractere de l'espacement cumule: petit-gap espacement accepté negatif
            If echelle = "" Then
                weight = wfepnd(f, ntIndex)

                If sign(f, limi1, ijl) = 0 Then
                    signFactor = -1
                Else
                    signFactor = 1
                End If
                If llcemphist <> "O" Or (hstori = "histhori") Then
                    If llchist = "O" And hstori = "histhori" Then
                        seriesIndex = CShort(f - 1)
                        ' In horizontal histograms the series offset is subtracted from y instead
                        ' of being added to x.
                        sy(f, limi1, ijl) = CSng(pve + 0 - CShort(seriesIndex * dicval) + (coord(f, limi1, ijl, 2) + epsilon) * weight * ey * signFactor)
                    Else
                        '* version standard
114130:
                        sy(f, limi1, ijl) = CSng(pve + 0 + (coord(f, limi1, ijl, 2) + epsilon) * weight * ey * signFactor)
                    End If
                    If llcimp > 0 Then
                        If llchist = "O" And hstori = "histhori" Then
                            seriesIndex = CShort(f - 1)
                            sy2(f, limi1, ijl) = CSng(pve + 0 - CShort(seriesIndex * dicval) + (coord(f, limi1, ijl, 2) + epsilon) * weight * ey * signFactor)
                        Else
                            sy2(f, limi1, ijl) = CSng(pve + 0 + (coord(f, limi1, ijl, 2) + epsilon) * weight * ey * signFactor)
                        End If
                    End If
                    ' syc keeps a running sum of each point's offset from pve. With pve = 100 and
                    ' sy values 90 and 95, syc becomes 90, then 85.
                    If cumul_y = "O" And tcuf(f) = 1 Then
                        If limi1 = 1 And ijl = 1 Then
                            syc(f, 1, ijl) = sy(f, 1, ijl)
                        Else
                            syc(f, 1, ijl) = syc(f, 1, ijl - 1) + sy(f, 1, ijl) - pve
                        End If
                    End If
                Else
                    '***calcul standard dans le cas du scale histogram composite
                    sy(f, limi1, ijl) = CSng(pve + 0 + (socoord(f, limi1, ijl, 2) + epsilon) * ey * signFactor)
                    'c'est un repositionnement du pt de depart du pic composite en hist standard
                    sy3(f, limi1, ijl) = CSng(pve + 0 + (socoord(f, limi1, ijl, 3) + epsilon) * ey * signFactor)
                    If llcimp > 0 Then sy2(f, limi1, ijl) = CSng(pve + 0 + (socoord(f, limi1, ijl, 2) + epsilon) * ey * signFactor)
                End If

                '*****traitement des differents cas de figure declenches ci-dessus.
                '** toutes les valeurs sont là:
                'soit on grossit (cause=0), donc l'epsilon est exprime par un facteur
                '** et affiche =0.1 si la ponderation n'a aucun effet,donc ce cas ne vient pas modifier la ligne de bse si epsilon =0,
                'soit on ne grossit pas (cause=1) donc pas de facteur multiplier l'epsilon.
                '** on met à jour la ligne de base, si epsilon = 0, epsilon en echelle log souff refont ligne
            Else
                '** phase preparatoire en PVXV
                If coord(f, limi1, ijl, 2) <> 0 And ponder(f) <> 0 Then
                    If ponder(f) <> 1 Then
                        '** si l'amplification s'est rajoutee sans qu'il y ait eu rien avant:
                        '** la ligne de base est nulle,donc on calcule tous les pics avec la
                        '**valeur nt selon log
                        logPonder = CSng(Math.Log(Math.Abs(ponder(f))))
                    Else
                        logPonder = 0
                    End If
                    ' coord is exponentiated here and converted back with Math.Log at the end of
                    ' this branch. Any code in between sees the exponentiated value. The round
                    ' trip through Single can change the last digits.
                    coord(f, limi1, ijl, 2) = CSng(Math.Exp(coord(f, limi1, ijl, 2)))
                    ' logCoord is taken only when the value exceeds Exp(|epsilon|). With epsilon =
                    ' 0 the threshold is 1, so any value at or below 1 gives logCoord = 0.
                    If coord(f, limi1, ijl, 2) - Math.Exp(Math.Abs(epsilon)) > 0 Then
                        logCoord = CSng(Math.Log(coord(f, limi1, ijl, 2)))
                    Else
                        logCoord = 0
                    End If
                    '*** returns to log scale for somme calculations
                    '* sign>0 comme false " comme enchain,'= 0 comme vrai

                    If sign(f, limi1, ijl) = 0 Then
                        sy(f, limi1, ijl) = CSng(pve + 0 - (logCoord + logPonder) * ey)
                        If llcimp > 0 Then sy2(f, limi1, ijl) = CSng(pve + 0 - (logCoord + logPonder) * ey)
                    Else
                        sy(f, limi1, ijl) = CSng(pve + 0 + (logCoord + logPonder) * ey)
                        If llcimp > 0 Then sy2(f, limi1, ijl) = CSng(pve + 0 + (logCoord + logPonder) * ey)
                    End If
                    coord(f, limi1, ijl, 2) = CSng(Math.Log(coord(f, limi1, ijl, 2)))
                Else
                    '** phase preparatoire PVXALXALD
                    logCoord = 0
                    If epsilon = 0 Then
                        sy(f, limi1, ijl) = pve + 0
                        If llcimp > 0 Then sy2(f, limi1, ijl) = pve + 0
                    Else
                        sy(f, limi1, ijl) = CSng(pve + 0 - logCoord * ey)
                        If llcimp > 0 Then sy2(f, limi1, ijl) = CSng(pve + 0 - logCoord * ey)
                    End If
                End If
            End If  '*** fin de if effet de grossissement


            '****** affichage true-probe du fragment selon conditions
            '***on teste to see if in careless mode  we include unit in the display list
            'on opère (donc les points et lignes sont affichés si la condition suivante n'est pas vérifiée)
114131:
            ' With disp = 0 only the coordinates are computed. Nothing is drawn for any point.
            If disp = 0 Then
                GoTo 114150
            End If
            If filterxy2 = "o" And filterxy1 = "o" Then
                ' A point hidden by filterz still has its sx and sy set above, so segments from
                ' the next point still use it.
                If filterz(f, limi1, ijl) = 0 Then
                    GoTo 114150
                End If
            End If


            '** affichage d'une forme Z, cas de l'enchainement simple
114132:
            If llchist <> "O" And llcemphist <> "O" Then
                pointset(snst, optnu, 0, sx(f, limi1, ijl), sy(f, limi1, ijl), couleur)
                If cumul_y = "O" And tcuf(f) = 1 Then
                    pointset(snst, optnu, 0, sx(f, limi1, ijl), syc(f, 1, ijl), couleur)
                End If
                'primitive line qui trace les seg ligne de bse pour true-probe cumul y
                If llclinhist = "O" And nodick = "O" Then
                    ' Draws a vertical drop from the point to the baseline pvee(snst).
                    pointLine(drawMode, 0, sx(f, limi1, ijl), sy(f, limi1, ijl), sx(f, limi1, ijl), pvee(snst), couleur, 0)
                End If
                ' A True from testkit(1) leaves the sub at once. Later points are neither computed
                ' nor drawn.
                If testkit(1) = True Then Exit Sub
            Else
                '** cas de l'histogramme ou du composite histo
                If hstori = "histvert" Then
                    Call hystov(f, limi1, ijl)
                Else
                    Call hystoh(f, limi1, ijl)
                End If
            End If

            '** on appelle marques pour afficher puis positionner les marques du gene, suppose anime
            'ds cours2:
            'select case de llcimp 0 et particulier livre de dotmed
            If maxpt < 100 And dicval < 3 And llc3d <> "O" And llcemphist <> "O" And llcsurf <> "O" Then marques((snst))

            '** trace des lignes verticales si cumul-y ou de chaque gene. l'instruction pour cumul y est déplacée ici:
            'dans le cadre du premier gene, inutile, car de toutes facons les syc(f,1,ijl)=syc(f,1,ijl-1)
            If cumul_y = "O" And bofirst(ntIndex) = 1 And tcuf(f) = 1 Then pointLine(drawMode, 0, sx(f, limi2, ijl2), syc(f, limi2, ijl2), sx(f, limi1, ijl), syc(f, limi1, ijl), couleur, 0)
            ' Segments between points and the band patterns are built only when llcnu is "N".
            If llcnu = "N" Then  ' linliac redessine par chainiac
                '++++++++++ phase de construction de l'angulaire
                If CBool(bofirst(ntIndex) = 1 And nodick = "O") Then
                    If CBool(llchist <> "O" And llcemphist <> "O") Then
                        If llc3d <> "O" Then
                            pointLine(drawMode, 0, sx(f, limi2, ijl2), sy(f, limi2, ijl2), sx(f, limi1, ijl), sy(f, limi1, ijl), couleur, 0)
                            If testkit(1) = True Then Exit Sub
                            If CBool(llcsurf = "O" And surfaca = "O") Then
                                '**le pb de sx(f,limi2,ijl2) subsiste avec limi2=limi1 et ijl=1.
                                'les positions 0 et 1 sont prises par le nt nu absolu existant par soucis d'harmonie.
                                tabpnt(snst, f, ntIndex - 1, 0) = CShort(sx(f, limi2, ijl2))
                                tabpnt(snst, f, ntIndex - 1, 1) = CShort(sy(f, limi2, ijl2))
                                ' tabpnt slots ntIndex - 1 to ntIndex + 2 hold four corners: the
                                ' previous point, the current point, the current x on the pvee
                                ' baseline, and the first point's x on the baseline. Each point
                                ' overwrites two slots written by the point before.
                                tabpnt(snst, f, ntIndex, 0) = CShort(sx(f, limi1, ijl))
                                tabpnt(snst, f, ntIndex, 1) = CShort(sy(f, limi1, ijl))
                                tabpnt(snst, f, ntIndex + 1, 0) = CShort(sx(f, limi1, ijl))
                                tabpnt(snst, f, ntIndex + 1, 1) = CShort(pvee(snst))
                                tabpnt(snst, f, ntIndex + 2, 0) = CShort(sx(f, 1, 1))
                                tabpnt(snst, f, ntIndex + 2, 1) = CShort(pvee(snst))
                                surfFilled = False
                            End If
                            If CBool(llcsurf = "O" And surfaca = "N") Then
                                pointLine(drawMode, 0, sx(f, limi1, ijl), sy(f, limi1, ijl), sx(f, limi1, ijl), pvee(snst), couleur, 0)
                                If testkit(1) = True Then Exit Sub
                            End If
                        Else
                            ' The depth direction is π/4 (about 45°) with a depth of 10.
                            line3d(sx(f, limi2, ijl2), sy(f, limi2, ijl2), sx(f, limi1, ijl), sy(f, limi1, ijl), CSng(3.1415 / 4), 10, couleur)
                        End If
                    Else
                        '** emphist="O" ou non linliac avec cumul-y
                    End If

                End If

                '*** animation conditionnelle de nus
                If bofirst(ntIndex) = 1 And dick = "O" And llchist <> "O" And llcemphist <> "O" Then
                    ' deltaY is negated so that a smaller sy gives a positive slope.
                    deltaX = sx(f, limi1, ijl) - sx(f, limi2, ijl2)
                    deltaY = -(sy(f, limi1, ijl) - sy(f, limi2, ijl2))

                    ' If both deltas are zero the points coincide. No angle exists, so only a code
                    ' is appended and no band is drawn for this point.
                    If deltaX <> 0 Then
                        '** calcul de la pente, discrimination des quatre quadrants
                        slope = deltaY / deltaX

                    Else
                        If deltaY > 0 Then
                            angleDeg = 90
                            angleRad = CSng(1.57)
                            enchain = enchain & "1"
                            GoTo 114134

                        ElseIf deltaY < 0 Then
                            angleDeg = 270
                            angleRad = CSng(-1.57)
                            enchain = enchain & "4"
                            GoTo 114134
                        ElseIf deltaY = 0 Then
                            If sx(f, limi1, ijl) >= sx(f, limi2, ijl2) Then
                                enchain = enchain & "1"
                            Else
                                enchain = enchain & "2"
                            End If
                            GoTo 114150
                        End If
                    End If

                    ' Atan returns -90° to 90°. CShort rounds the degrees, so a slope of 1 gives
                    ' 45.
                    angleRad = CSng(Math.Atan(slope))
                    angleDeg = CShort(angleRad * 180 / 3.141593)
                    rawAngle = angleDeg
                    '** test du cadrant dans le cas d'enchainement (triple traitement pour le repcedent de la 1ere sequence)
                    If sx(f, limi1, ijl) >= sx(f, limi2, ijl2) And sy(f, limi1, ijl) <= sy(f, limi2, ijl2) Then
                        If angleDeg > 45 Then
                            enchain = enchain & "1"
                        Else
                            enchain = enchain & "0"
                        End If
                    End If

                    If sx(f, limi1, ijl) <= sx(f, limi2, ijl2) And sy(f, limi1, ijl) <= sy(f, limi2, ijl2) Then
                        angleDeg = CShort(180 - angleDeg)
                        enchain = enchain & "2"
                    End If

                    ' Here deltaX > 0 and deltaY < 0, so Atan gave a negative angle. -30 becomes
                    ' 330, which is at least 315, so "0" is appended. -60 becomes 300, so "4" is
                    ' appended.
                    If sx(f, limi1, ijl) >= sx(f, limi2, ijl2) And sy(f, limi1, ijl) > sy(f, limi2, ijl2) Then
                        '2eme quadrant
                        angleDeg = CShort(angleDeg + 360)
                        If angleDeg < 315 Then
                            enchain = enchain & "4"
                        Else
                            enchain = enchain & "0"
                        End If
                    End If

                    ' Here deltaX < 0 and deltaY < 0, so the slope is positive. Atan gives 30, and
                    ' adding 180 makes it 210.
                    If sx(f, limi1, ijl) < sx(f, limi2, ijl2) And sy(f, limi1, ijl) > sy(f, limi2, ijl2) Then
                        '3eme quadrant
                        angleDeg = CShort(angleDeg + 180)
                        enchain = enchain & "3"
                    End If

114134:

                    '** le calcul des coordonnees paramétriques  est fait une fois pour toutes,
                    '**le signe de v etant corrige ici par q,dans le 4eme quadrant
                    cosW = CSng(Math.Cos(angleRad))
                    sinW = CSng(Math.Sin(angleRad))
                    'si angle positif en d°
                    If angleDeg <= 90 And angleDeg >= 0 Then sinW = -sinW
                    If angleDeg <= 270 And angleDeg > 90 Then cosW = -cosW
                    If angleDeg <= 360 And angleDeg > 270 Then sinW = -sinW
                    If angleDeg <= 180 And angleDeg > 90 Then sinW = -sinW
                    'on ajuste -x si en 3  ou 4 quadrant

                    'pointLine 0:vraie 1:normale, signe(cas enchainement)
                    'si q =0 ni "1" ni "4" n'est apparu, et donc r:=0
                    If sideSign <> -1 Then
                        '** r constitue le parametre d'ajustement du signe dans les deux cas:
                        '*** q = 180 x(f,limi1,ijl-1)<x(f,limi1,ijl) soit par ex position 1 (entre 0 et 90° du trigo angle)
                        '  ** ET q=0 x(f,limi1,ijl-1)<x(f,limi1,ijl)
                        If Right(enchain, 2) = "41" Then
                            sideSign = -1
                        Else
                            sideSign = 1
                        End If
                    Else
                        'on teste le sign du antepenultieme par rapaport au dernier
                        If Mid(enchain, Len(enchain), 1) = Mid(enchain, Len(enchain) - 1, 1) Then
                            sideSign = -1
                        Else
                            sideSign = 1
                        End If
                    End If

                    '******************tracage proprement dit
114142:
                    'boucle de l'affectation de la largeur de base selon motif
                    If (motif = "plein" Or motif = "solid") Then
                        ' One pass is made per unit of width, so dicval = 5 redraws the centre
                        ' segment five times. The offset (sinW, -cosW) * widthPos * sideSign runs
                        ' perpendicular to the segment.
                        For widthPos = 1 To dicval
                            '** 1ere opération: tracage d'un segment blanc pour remettre à zéro le pointLine
                            'de la ligne précédente, pendant qu'on forme la ligne suivante
                            pointLine(drawMode, 0, sx(f, limi2, ijl2), sy(f, limi2, ijl2), sx(f, limi1, ijl), sy(f, limi1, ijl), couleur, 0)
                            pointLine(drawMode, 1, 0, 0, sinW * widthPos * sideSign, -cosW * widthPos * sideSign, couleur, 0)
                            pointLine(drawMode, 1, 0, 0, -(sx(f, limi1, ijl) - sx(f, limi2, ijl2)), -(sy(f, limi1, ijl) - sy(f, limi2, ijl2)), couleur, 0)
                            pointLine(drawMode, 1, 0, 0, -sinW * widthPos * sideSign, cosW * widthPos * sideSign, couleur, 0)
                            If testkit(1) = True Then Exit Sub
                        Next widthPos
                    End If
                    '** fin du cas "plein" ou "solid"
                    If (motif = "hachures longitudinales" Or motif = "longitudinal lines") Then
                        '**on utilise une cadence relative pour la modulation de la largeur par rapport au cas plein.
                        'tenant compte de la longueur du segment, on adopte une modulation du lre, ou 1/2 du trait*

                        If dicval > 15 Then
                            lineStep = 4
                        Else
                            lineStep = 2
                        End If
                        For widthPos = 1 To dicval Step lineStep
                            If widthPos = 1 Then
                                drz_line(191, snst, sx(f, limi2, ijl2), sy(f, limi2, ijl2), sx(f, limi1, ijl), sy(f, limi1, ijl), 0, 0, couleur, "")
                                '** pour remediaer a un bug deja signale dans Linliac, maintenant corrige
                            Else
                                ' Changing the loop counter realigns the later steps to multiples
                                ' of lineStep. With lineStep 2 and dicval 8 the steps run 1, 3→2,
                                ' 4, 6, 8. With lineStep 4 and dicval 20 they run 1, 5→4, 8, 12,
                                ' 16, 20.
                                If widthPos = lineStep + 1 Then
                                    widthPos = widthPos - 1
                                End If
                                '** meme trace que plein mais avec 1 trait sur 2
                                pointLine(drawMode, 0, sx(f, limi1, ijl), sy(f, limi1, ijl), sx(f, limi1, ijl) + sinW * widthPos * sideSign, sy(f, limi1, ijl) - cosW * widthPos * sideSign, couleur, 0)
                                pointLine(drawMode, 1, 0, 0, -(sx(f, limi1, ijl) - sx(f, limi2, ijl2)), -(sy(f, limi1, ijl) - sy(f, limi2, ijl2)), couleur, 0)
                                pointLine(drawMode, 1, 0, 0, -sinW * widthPos * sideSign, cosW * widthPos * sideSign, couleur, 0)
                                If testkit(1) = True Then Exit Sub
                            End If
                        Next widthPos
                    End If
                    '**cas des hachures latérales
                    If (motif = "hachures latérales" Or motif = "lateral side lines") Then
                        '** dessin du trait original
                        pointLine(drawMode, 0, sx(f, limi2, ijl2), sy(f, limi2, ijl2), sx(f, limi1, ijl), sy(f, limi1, ijl), couleur, 0)
                        pointLine(drawMode, 1, 0, 0, sinW * dicval * sideSign, -cosW * dicval * sideSign, couleur, 0)
                        If testkit(1) = True Then Exit Sub
                        'dessin d'une serie de lignes obliques remplissant l'espace entre les series
                        '** si h est nul -> trait vertical, la pente est non calculable
                        If sinW <> 0 Then
                            ' Dividing the vertical difference by sinW gives the length along the
                            ' segment. Its sign picks the hatch step direction: a length of 10
                            ' gives hatches at 3, 6 and 9, and -10 gives -3, -6 and -9. A length
                            ' between -3 and 3 draws no hatches.
                            hatchLength = (sy(f, limi1, ijl) - sy(f, limi2, ijl2)) * 1 / sinW
                            If hatchLength > 0 Then hatchStep = 3 Else hatchStep = -3
                        Else
                            ' With sinW = 0 the division is impossible, so the horizontal span
                            ' serves as the length.
                            hatchLength = Math.Abs(sx(f, limi1, ijl) - sx(f, limi2, ijl2))
                            hatchStep = 3
                        End If
                        For hatchPos = hatchStep To CShort(hatchLength) Step hatchStep
                            pointLine(drawMode, 0, sx(f, limi1, ijl) + cosW * (-hatchPos), sy(f, limi1, ijl) + sinW * (-hatchPos), sx(f, limi1, ijl) + cosW * (-hatchPos) + sinW * dicval * sideSign, sy(f, limi1, ijl) + sinW * (-hatchPos) - cosW * dicval * sideSign, couleur, 0)
                            If testkit(1) = True Then Exit Sub
                        Next hatchPos
                        ' These two lines close the band: the cap at the previous point and the
                        ' outer edge.
                        pointLine(drawMode, 0, sx(f, limi2, ijl2), sy(f, limi2, ijl2), sx(f, limi2, ijl2) + sinW * dicval * sideSign, sy(f, limi2, ijl2) - cosW * dicval * sideSign, couleur, 0)
                        pointLine(drawMode, 0, sx(f, limi2, ijl2) + sinW * dicval * sideSign, sy(f, limi2, ijl2) - cosW * dicval * sideSign, sx(f, limi1, ijl) + sinW * dicval * sideSign, sy(f, limi1, ijl) - cosW * dicval * sideSign, couleur, 0)
                        If testkit(1) = True Then Exit Sub
                    End If
                    '**fin du cas des hachures latérales

                End If

            End If

114150:
        Next ntIndex

114160:
        Exit Sub
        'end traitement  d'erreur

121600:
        ' Error 6 is Overflow, for example a coordinate above 32767 passed to CShort. After
        ' fractalin, Resume retries the same statement.
        If Err.Number = 6 Then
            Call fractalin()
            Resume
        Else
            errorplus()
            ' A Yes answer skips the failing statement and carries on with the next one. Any other
            ' answer falls through to the exit path.
            If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = vbYes Then
121610:
                Resume Next
            End If
        End If
        ' Resume clears the pending error before the exit steps run. The exit steps count the
        ' repeat, set varquit and call sortie.
        Resume 121630
121630:
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub
End Module
