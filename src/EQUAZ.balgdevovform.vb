Option Strict Off
Option Explicit On

Partial Module EQUAZ
	
	Public Sub balgdevovform(ByVal nbmq As Short, ByVal nblq As Short, ByRef retval As Short)
        'calcul des coordonnées si la forme appréhendée est développée overlap
        '--------
        '-size data from the model
        '-calcul des coordonnées projetées des 22 pts
        'sauvegarde dans le tableau de la structure copoints
        'sauvegarde dans fichier pour utilisation ultérieure
        '--------
        'cnt=2D-array(1-2,1-2)
        'top=top frame ; bord=frame to frame
        'coord : 1A-1B ; 1A-2A ; 1B-2B ;
        '2A-2B ; 1A-2B ; 1B-2A
        '1A-2B-1B-2A sert à calculer effet de pente
        'correspond à centrage inverse ; overlap=0

        '-frame grid sizes
        '-projection du cadre 1 tracé ci-dessous
        '-vue arrière
        '-non utilisé: censectlens=distance minimale sans recouvrement avec le cadre suivant
        'seul cornlens=distance min. sans recouvrement avec le bord des 4 cadres est utilisable
        '------------

        'copoints(i).calw=flag pour lignes coincidantes
        'code=flag/ spécial overlap profile
        Dim ma As Boolean = False 'sert à obtenir cette fois-ci la ligne code=4
        Dim i As Short
        Dim j As Short
        Dim codif As Short
        Dim cf As Single
        Dim cfb As Single

        ReDim copoints(nblq)
        ReDim comment(18)
        ReDim comlin(nblq)
        ReDim cordlin(nblq)
        Dim k As Single
        k = alphay
        'variables :k=coefft ; l=longueur de la projection
        '---calcul du cadre A=1 (devant) ; B=2 (derrière) ---
        '-front frame A (left=1A, right=2A)
        copoints(1).pnt1x = 0
        copoints(1).pnt1y = wffyex / 2
        copoints(1).pnt2x = censectlensid + 5
        copoints(1).pnt2y = copoints(1).pnt1y + (censectlensid + 5) * Math.Tan(k)
        '-(correction du 13/2/2002 censectlen au lieu de censectlentop)
        '-(correction du 23/02/2002 5 mm plus long)
        '-rear frame B (left=1B, right=2B)
        copoints(2).pnt1x = 0
        copoints(2).pnt1y = -wffyex / 2
        copoints(2).pnt2x = censectlensid + 5
        copoints(2).pnt2y = copoints(2).pnt1y - (censectlensid + 5) * Math.Tan(k)
        '--centrage1B-2B sans inclinaison initiale (code=1)
        '--calcul des inclinaisons du cadre A par rapport à B---
        '1-2, 1-3, 2-4, 3-5
        k = CSng(k + alphax)
        '-left 1-2A side
        copoints(3).pnt1x = copoints(1).pnt1x - wffxex * Math.Sin(k)
        copoints(3).pnt1y = copoints(1).pnt1y + wffxex * Math.Cos(k)
        '-side 1-2A, right side 1-3A
        copoints(3).pnt2x = copoints(1).pnt2x - wrfovr * Math.Sin(k)
        copoints(3).pnt2y = copoints(1).pnt2y + wrfovr * Math.Cos(k)
        '-52B left side (1-2B)
        copoints(4).pnt1x = copoints(2).pnt1x - wffxex * Math.Sin(k)
        copoints(4).pnt1y = copoints(2).pnt1y - wffxex * Math.Cos(k)
        '-right side 2-4B (1-3B)
        copoints(4).pnt2x = copoints(2).pnt2x - wrfovr * Math.Sin(k)
        copoints(4).pnt2y = copoints(2).pnt2y - wrfovr * Math.Cos(k)
        '--calcul des inclinaisons du cadre A par rapport à B---
        'La1-3A-2B-4B 2A-5A-4B-6B 2A-5A correction de géométrie
        k = CSng(k + alphax + alphay)
        Dim l, m, ll, mm As Double 'longueurs des moitiés latérales
        'longueur de projection de la moitié avant gauche
        l = wffyex * Math.Sin(k)
        'longueur de projection de la moitié avant droite
        Dim r As Double
        r = wffyex * Math.Cos(k)
        ll = hrfovr * Math.Sin(k)
        Dim rr As Double
        rr = hrfovr * Math.Cos(k)
        mm = wffyex * Math.Sin(k)
        Dim n As Double
        n = wffyex * Math.Cos(k)
        m = hrfovr * Math.Sin(k)
        Dim nn As Double
        nn = hrfovr * Math.Cos(k)
        '-halves left/right 3A-4A
        copoints(5).pnt1x = copoints(3).pnt1x - l / 2
        copoints(5).pnt1y = copoints(3).pnt1y + r / 2
        copoints(5).pnt2x = copoints(3).pnt2x - ll / 2
        copoints(5).pnt2y = copoints(3).pnt2y + rr / 2
        '-halves left/right 3B-4B
        copoints(6).pnt1x = copoints(4).pnt1x - mm / 2
        copoints(6).pnt1y = copoints(4).pnt1y - n / 2
        copoints(6).pnt2x = copoints(4).pnt2x - m / 2
        copoints(6).pnt2y = copoints(4).pnt2y - nn / 2
        '-ligne de recouvrement (overlap) 5A-7A 6A-8A 5B-7B 6B-8B
        k = k + CSng(Math.PI / 2)
        '-calcul de 7
        copoints(7).pnt1x = copoints(5).pnt1x + overlap * Math.Cos(k)
        copoints(7).pnt1y = copoints(5).pnt1y + overlap * Math.Sin(k)
        copoints(7).pnt2x = copoints(5).pnt2x + overlap * Math.Cos(k)
        copoints(7).pnt2y = copoints(5).pnt2y + overlap * Math.Sin(k)
        '-calcul de 8
        copoints(8).pnt1x = copoints(6).pnt1x + overlap * Math.Cos(k)
        copoints(8).pnt1y = copoints(6).pnt1y - overlap * Math.Sin(k)
        copoints(8).pnt2x = copoints(6).pnt2x + overlap * Math.Cos(k)
        copoints(8).pnt2y = copoints(6).pnt2y - overlap * Math.Sin(k)
        'frame 1A=left side 1A-2A, right side 1B-2B
        copoints(9).pnt1x = copoints(1).pnt1x
        copoints(9).pnt1y = copoints(1).pnt1y
        copoints(9).pnt2x = copoints(2).pnt1x
        copoints(9).pnt2y = copoints(2).pnt1y
        copoints(9).tag = "side"
        '-frame 1B=left side 1A-2A, right side 1B-2B
        copoints(10).pnt1x = copoints(1).pnt2x
        copoints(10).pnt1y = copoints(1).pnt2y
        copoints(10).pnt2x = copoints(2).pnt2x
        copoints(10).pnt2y = copoints(2).pnt2y
        copoints(10).tag = "side"
        '-left side 1A-1B and right side 2A-2B (verify also displayed lines)
        copoints(11).pnt1x = copoints(1).pnt1x
        copoints(11).pnt1y = copoints(1).pnt1y
        copoints(11).pnt2x = copoints(3).pnt1x
        copoints(11).pnt2y = copoints(3).pnt1y
        copoints(11).tag = "top"
        copoints(12).pnt1x = copoints(1).pnt2x
        copoints(12).pnt1y = copoints(1).pnt2y
        copoints(12).pnt2x = copoints(3).pnt2x
        copoints(12).pnt2y = copoints(3).pnt2y
        copoints(12).tag = "top"
        copoints(13).pnt1x = copoints(2).pnt1x
        copoints(13).pnt1y = copoints(2).pnt1y
        copoints(13).pnt2x = copoints(4).pnt1x
        copoints(13).pnt2y = copoints(4).pnt1y
        copoints(13).tag = "top"
        copoints(14).pnt1x = copoints(2).pnt2x
        copoints(14).pnt1y = copoints(2).pnt2y
        copoints(14).pnt2x = copoints(4).pnt2x
        copoints(14).pnt2y = copoints(4).pnt2y
        copoints(14).tag = "top"
        '-overlap side lines frame 1 3-5 et 4-6
        copoints(15).pnt1x = copoints(3).pnt1x
        copoints(15).pnt1y = copoints(3).pnt1y
        copoints(15).pnt2x = copoints(5).pnt1x
        copoints(15).pnt2y = copoints(5).pnt1y
        copoints(15).tag = "overl-side"
        copoints(16).pnt1x = copoints(3).pnt2x
        copoints(16).pnt1y = copoints(3).pnt2y
        copoints(16).pnt2x = copoints(5).pnt2x
        copoints(16).pnt2y = copoints(5).pnt2y
        copoints(16).tag = "overl-side"
        'overlap lines 5-7
        copoints(17).pnt1x = copoints(5).pnt1x
        copoints(17).pnt1y = copoints(5).pnt1y
        copoints(17).pnt2x = copoints(7).pnt1x
        copoints(17).pnt2y = copoints(7).pnt1y
        copoints(17).tag = "overl"
        copoints(18).pnt1x = copoints(5).pnt2x
        copoints(18).pnt1y = copoints(5).pnt2y
        copoints(18).pnt2x = copoints(7).pnt2x
        copoints(18).pnt2y = copoints(7).pnt2y
        copoints(18).tag = "overl"
        'overlap lines 6-8
        copoints(19).pnt1x = copoints(4).pnt1x
        copoints(19).pnt1y = copoints(4).pnt1y
        copoints(19).pnt2x = copoints(6).pnt1x
        copoints(19).pnt2y = copoints(6).pnt1y
        copoints(19).tag = "overl-side"
        copoints(20).pnt1x = copoints(4).pnt2x
        copoints(20).pnt1y = copoints(4).pnt2y
        copoints(20).pnt2x = copoints(6).pnt2x
        copoints(20).pnt2y = copoints(6).pnt2y
        copoints(20).tag = "overl-side"
        copoints(21).pnt1x = copoints(6).pnt1x
        copoints(21).pnt1y = copoints(6).pnt1y
        copoints(21).pnt2x = copoints(8).pnt1x
        copoints(21).pnt2y = copoints(8).pnt1y
        copoints(21).tag = "overl"
        copoints(22).pnt1x = copoints(6).pnt2x
        copoints(22).pnt1y = copoints(6).pnt2y
        copoints(22).pnt2x = copoints(8).pnt2x
        copoints(22).pnt2y = copoints(8).pnt2y
        copoints(22).tag = "overl"
        '-FIN DE LA CONSTRUITION COORDONNEE DES LIGNES
        Dim segmen, suffixe As String
        Dim copointsparams As Short
        'boucle de calcul coefficients horizontaux et verticaux
        'par rapport à l'axe center=board. Stocke droite fictive verticale
        For j = 1 To nblq 'si ligne verticale
            codif = axb(j, cf, cfb)
            If codif = 1 Then 'si ligne y=ax+b
                copoints(j).coefa = cf
                copoints(j).coefb = cfb
                copoints(j).equation = "y=" & cf & "* x + " & cfb
            Else
                copoints(j).equation = "indéterminé/undefined"
            End If
            'calcul des longueurs=long
            copoints(j).Length = linlength(copoints(j).pnt1x, copoints(j).pnt1y, copoints(j).pnt2x, copoints(j).pnt2y)
        Next
        'ecriture du fichier!!!!!!:cadr.txt si cadrage raccord existe
        '-ecriture des paramètres d'entrée dans la fenêtre
        'doublement du nombre d'éléments affichés à l'ecran
        copointsparams = 20

        displayz.drz_cls(11, 0)
        displayz.drz_print(11, 0, MESSAGIZ.mess(1416, 0), 0, 0)
        displayz.drz_print(11, 0, MESSAGIZ.mess(1404, 0) & " : " & empatx, 0, 0)
        displayz.drz_print(11, 0, MESSAGIZ.mess(1405, 0) & " : " & empaty, 0, 0)
        displayz.drz_print(11, 0, MESSAGIZ.mess(1406, 0) & " : " & balgfmt(censectlentop, 5), 0, 0)
        displayz.drz_print(11, 0, MESSAGIZ.mess(1407, 0) & " : " & balgfmt(censectlensid, 5), 0, 0)
        displayz.drz_print(11, 0, MESSAGIZ.mess(1408, 0) & " : " & balgfmt(cornlentop, 5), 0, 0)
        displayz.drz_print(11, 0, MESSAGIZ.mess(1410, 0) & " : " & balgfmt(alphax, 5), 0, 0)
        displayz.drz_print(11, 0, MESSAGIZ.mess(1411, 0) & " : " & balgfmt(alphay, 5), 0, 0)
        displayz.drz_print(11, 0, "", 0, 0)
        displayz.drz_print(11, 0, MESSAGIZ.mess(1417, 0), 0, 0)
        displayz.drz_print(11, 0, "", 0, 0)
        i = CShort(i + 11)

        'ecriture une 1ère fois des coordonnées si cornlentop<>cornlensid
        If Not cpequ(cornlentop, cornlensid) Then
            For j = 1 To nbmq
                segmen = balgfmt(copoints(j).pnt1x, 4) & " , " & balgfmt(copoints(j).pnt1y, 4) & " ; " & balgfmt(copoints(j).pnt2x, 4) & " , " & balgfmt(copoints(j).pnt2y, 4)
                displayz.drz_print(11, 0, MESSAGIZ.mess(1420, 0) & (j) & ", " & segmen, 0, 0)
                displayz.drz_print(11, 0, MESSAGIZ.mess(295, 0) & " of line : " & j & " ; " & copoints(j).equation, 0, 0)
                If j <= 4 Then
                    'comparaison longueur avec la longueur minimale
                    cf = CSng(copoints(j).Length - cornlensid)
                    If cpequ(copoints(j).Length, cornlensid) Then displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue)) : displayz.drz_print(11, 0, MESSAGIZ.mess(1418, 1) & balgfmt(cf, 4), 0, 0) Else displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red)) : displayz.drz_print(11, 0, MESSAGIZ.mess(1418, 1) & balgfmt(cf, 4), 0, 0)
                    displayz.drz_forecolor(11, 0, 0)
                    i = CShort(i + 1)
                End If
                If j > 4 Then
                    cf = CSng(copoints(j).Length - censectlensid)
                    If cpequ(copoints(j).Length, censectlensid) Then displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue)) : displayz.drz_print(11, 0, MESSAGIZ.mess(1418, 1) & balgfmt(cf, 4), 0, 0) Else displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red)) : displayz.drz_print(11, 0, MESSAGIZ.mess(1418, 1) & balgfmt(cf, 4), 0, 0)
                    displayz.drz_forecolor(11, 0, 0)
                    i = CShort(i + 1)
                End If
                i = CShort(i + 2)
                displayz.drz_print(11, 0, "", 0, 0)
            Next
        End If
        If cpequ(cornlentop, cornlensid) Or ma Then
            'boucle pour ecrire le résultat à l'écran et dans le fichier
            For j = 1 To nblq
                segmen = balgfmt(copoints(j).pnt1x, 4) & " , " & balgfmt(copoints(j).pnt1y, 4) & " ; " & balgfmt(copoints(j).pnt2x, 4) & " , " & balgfmt(copoints(j).pnt2y, 4)
                displayz.drz_print(11, 0, MESSAGIZ.mess(1420, 0) & (j) & ", " & segmen, 0, 0)
                displayz.drz_print(11, 0, MESSAGIZ.mess(295, 0) & " of line : " & j & " ; " & copoints(j).equation, 0, 0)

                If j <= 4 Then
                    If copoints(j).tag = "top" Then cf = CSng(copoints(j).Length - cornlentop) Else cf = CSng(copoints(j).Length - cornlensid)
                    If cpequ(cf, 0) Then
                        displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
                        If copoints(j).tag = "top" Then
                            displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " top : " & balgfmt(copoints(j).Length, 4) & " ; " & balgfmt(cornlentop, 4), 0, 0)
                        Else
                            displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " side : " & balgfmt(copoints(j).Length, 4) & " ; " & balgfmt(cornlensid, 4), 0, 0)
                        End If
                    Else
                        displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
                        If copoints(j).tag = "top" Then
                            displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " top : " & balgfmt(copoints(j).Length, 4) & " ; " & balgfmt(cornlentop, 4), 0, 0)
                        Else
                            displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " side : " & balgfmt(copoints(j).Length, 4) & " ; " & balgfmt(cornlensid, 4), 0, 0)
                        End If
                    End If
                    displayz.drz_forecolor(11, 0, 0)
                    i = CShort(i + 1)
                End If
                If j > 4 And j <= nbmq Then
                    cf = CSng(copoints(j).Length - censectlensid)
                    If cpequ(copoints(j).Length, censectlensid) Then displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue)) : displayz.drz_print(11, 0, MESSAGIZ.mess(1418, 1) & balgfmt(cf, 4), 0, 0) Else displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red)) : displayz.drz_print(11, 0, MESSAGIZ.mess(1418, 1) & balgfmt(cf, 4), 0, 0)
                    displayz.drz_forecolor(11, 0, 0)
                    i = CShort(i + 1)
                End If
                If j > nbmq And InStr(copoints(j).tag, "overl") = 0 Then
                    If Not ispair(j) Then
                        If copoints(j).tag = "top" Then cf = CSng(copoints(j).Length - wffxex) Else cf = CSng(copoints(j).Length - wffyex)
                        If cpequ(cf, 0) Then
                            displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
                            If copoints(j).tag = "top" Then
                                displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " top : " & copoints(j).Length & " ; " & wffxex, 0, 0)
                            Else
                                displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " side : " & copoints(j).Length & " ; " & wffyex, 0, 0)
                            End If
                        Else
                            displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
                            If copoints(j).tag = "top" Then
                                displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " top : " & copoints(j).Length & " ; " & wffxex, 0, 0)
                            Else
                                displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " side : " & copoints(j).Length & " ; " & wffyex, 0, 0)
                            End If
                        End If
                        displayz.drz_forecolor(11, 0, 0)
                    Else
                        If copoints(j).tag = "top" Then cf = CSng(copoints(j).Length - wrf) Else cf = CSng(copoints(j).Length - hrf)
                        If cpequ(cf, 0) Then
                            displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Blue))
                            If copoints(j).tag = "top" Then
                                displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " top : " & copoints(j).Length & " ; " & wrf, 0, 0)
                            Else
                                displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " side : " & copoints(j).Length & " ; " & hrf, 0, 0)
                            End If
                        Else
                            displayz.drz_forecolor(11, 0, ColorTranslator.ToOle(Color.Red))
                            If copoints(j).tag = "top" Then
                                displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " top : " & copoints(j).Length & " ; " & wrf, 0, 0)
                            Else
                                displayz.drz_print(11, 0, MESSAGIZ.mess(1421, 1) & " side : " & copoints(j).Length & " ; " & hrf, 0, 0)
                            End If
                        End If
                        displayz.drz_forecolor(11, 0, 0)
                    End If
                    i = CShort(i + 1)
                End If
                i = CShort(i + 2)
                displayz.drz_print(11, 0, "", 0, 0)
                segmen = Space(20) & MESSAGIZ.mess(1417, 0)
                i = checkl(i, copointsparams, segmen)
                'fin de l'ecriture à l'écran des lignes
                'sortie si escape a été passé
                If testkit(1) Then
                    sortie2()
                    retval = 9
                    Exit Sub
                End If
                i = CShort(i + 1)
            Next
        End If
        'fin de l'affichage de toutes les coordonnées du cadre A-B ?
        Call udrzload()
        Texte1 = concatext(1, MESSAGIZ.mess(1415, 0))
        antwort = "n"
        Feuille3.Commande2.Enabled = False
        evalutext()
        If testkit(1) Then
            repet = CShort(repet + 1)
            sortie()
            retval = 9
            Exit Sub
        End If

        If intermed = "annul" Then
            codif = PRINCIPZ.showmess(0, MESSAGIZ.mess(21, 0), 64, MESSAGIZ.mess(99, 0))
            retval = 1508
            Exit Sub
        End If

        'stockage des données
        '---------------------
        'ecriture du fichier de coordonnées pour l'utilisation ultérieure
        Dim flaglen As Boolean = False
        ftitl = Trim(descrip) & "devov-form-coord-shifting.txt"
        ofile3 = outputfile("belines", ftitl, repinit)
        If testkit(1) Or ofile3 = "" Then
            repet = CShort(repet + 1)
            sortie()
            retval = 9
            Exit Sub
        End If

        ntf = CShort(FreeFile())
        resof = popen(0, ofile3, ntf, "o", 0, 1)


        comment(1) = "**"
        comment(2) = "* From : IIax-Tracer"
        comment(3) = "* created on : " & Today & " ; " & TimeOfDay
        comment(4) = "* (ne pas modifier ce fichier/do not edit this file)"
        comment(5) = "* (séparateur de points = & )"
        comment(6) = "* " & descrip & " : forme développée overlap"
        comment(7) = "* (Fichier à utiliser avec le module equation-->calculer (pnt->fonction)-->cas soufflet)"
        comment(8) = "* width at front frame = " & wff & " ; width/height at rear frame = " & wrf & "/" & hrf
        comment(9) = "* median length top/side = " & censectlentop & "/" & censectlensid
        comment(10) = "* corner length top/side (frame to frame) = " & cornlentopfrm & "/" & cornlensidfrm
        comment(11) = "**"
        comment(12) = "Unit=mm"
        comment(13) = "Nblines=44"
        comment(14) = "Diagonal=" & hypodiag
        comment(15) = "Model=overlap"
        comment(16) = "Type=lines"
        comment(17) = "Camera=" & descrip
        Dim flagall As Boolean = True
        suffixe = "-spt"
        For j = 1 To nblq
            'code additionnel : code
            If j <= nbmq Then
                comlin(j) = "*line " & j & suffixe
            Else
                Select Case j
                    Case 9 : comlin(j) = "*line 1-2o" & suffixe
                    Case 10 : comlin(j) = "*line 1-2c" & suffixe
                    Case 11 : comlin(j) = "*line 1-3o" & suffixe
                    Case 12 : comlin(j) = "*line 1-3c" & suffixe
                    Case 13 : comlin(j) = "*line 2-4o" & suffixe
                    Case 14 : comlin(j) = "*line 2-4c" & suffixe
                    Case 15 : comlin(j) = "*line 3-5o" & suffixe
                    Case 16 : comlin(j) = "*line 3-5c" & suffixe
                    Case 17 : comlin(j) = "*line 5-7o" & suffixe
                    Case 18 : comlin(j) = "*line 5-7c" & suffixe
                    Case 19 : comlin(j) = "*line 4-6o" & suffixe
                    Case 20 : comlin(j) = "*line 4-6c" & suffixe
                    Case 21 : comlin(j) = "*line 6-8o" & suffixe
                    Case 22 : comlin(j) = "*line 6-8c" & suffixe
                End Select
            End If
            'ligne de coordonnées : cordlin (dans l'ordre : décimal normal : 2 décimales)
            cordlin(j) = balgfmt(copoints(j).pnt1x, 4) & ":" & balgfmt(copoints(j).pnt1y, 4) & "&" & balgfmt(copoints(j).pnt2x, 4) & ":" & balgfmt(copoints(j).pnt2y, 4)
        Next
        For j = 1 To 18
            PrintLine(ntf, comment(j))
        Next
        Dim flagcode As Boolean = True
        PrintLine(ntf, "**")
        PrintLine(ntf, "* " & MESSAGIZ.mess(1428, 0))
        PrintLine(ntf, "$$color1")
        PrintLine(ntf, "**")
        For j = 1 To nblq
            PrintLine(ntf, comlin(j))
            If j <= nbmq Then
                Select Case j
                        Case 1, 2, 3, 4
                            PrintLine(ntf, CStr(cordlin(j) & " <bord>"))
                        Case 5, 6
                            PrintLine(ntf, CStr(cordlin(j) & " <bordinf>"))
                        Case 7, 8
                            PrintLine(ntf, CStr(cordlin(j)))
                    End Select
            Else
                PrintLine(ntf, CStr(cordlin(j)))
            End If
        Next
        Dim flagfin As Boolean = False
    End Sub

End Module
