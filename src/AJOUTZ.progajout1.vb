Partial Module AJOUTZ

    Sub progajout1(ByRef clstr As String, ByRef ajfrm As String)

        Dim exa, b, majaxech As String
        Dim cpexet As Integer
        Dim encode As Integer
        Dim i, j As Integer
        ' Static so the chosen curve survives between calls; the "redir" entry jumps past curve
        ' selection and reuses it.
        Static aj As Short

        b = ""

        'Liste des différentes parties
        '-----------------------------
        'alimentation / introduction
        '   1 Données
        '   2 Nouveau point
        '
        'dispatcher : clôture, jusqu'à la fin des points curve par curve
        'cloture : une par une, de la fin vers le début
        '
        'dans "insertion", un balisage avec une variable qui n'existe qu'au niveau local
        '   insertion
        '   insertion point zz   :validation, confirmation, ...: retour au début du balisage en cas de continuation du curve


        '----------------------------------
        '********** Alimentation des points
        '----------------------------------
        '
        If intermed = "annul" And clstr = "disp" Then
            exa = "o"
            GoTo cc
        End If

        ' Resuming with code 665 skips the count increment at insertion, so nop(aj) is not raised
        ' a second time.
        If varexit = 665 And clstr = "redir" Then 'En cas de reddition
            varexit = 0
            GoTo insertion1
        End If
        '
        '----------------------------------
        'en cas de chargement d'un habillage de courbe
        ' - clôture d'un habillage de courbe
        ' - introduction d'un nouvel habillage
dispatcher1:    '----------------------------------
        '
        Feuille1.Commande1.Visible = False
        drz_cls(11, 0)
        Dim cpsy, numx As Integer
        Dim x, y, adrform As Integer
        Dim aj1, k As Short
        Dim foreg, foreg1 As Integer
        Dim exi, exi1 As Integer
        Dim aex1 As Short
        Dim vect, rep1 As String

        foreg = drs_forecolor(11, 0)
        cpsy = 11 : numx = 0
        drz_forecolor(cpsy, numx, 12615935)
        drz_print(11, 0, mess(1125, 0), 0, 0)
        drz_forecolor(11, 0, foreg)

dispatcher2:    '---------------------
        'en cas de redditions d'un habillage de courbe
        'sans doute obsolete après le test  If varexit = 665 And clstr = "redir" avant l'affichage du message
        '
        If ajfrm = "frmsoap" Or ajfrm = "crtime" Then
            ' aex1 is zero only on the first pass of a call; jumps back to dispatcher2 keep the
            ' countdown. One point per column of resoaptab, e.g. UBound 3 gives points 1/3, 2/3,
            ' 3/3.
            If aex1 = 0 Then k = 1 : aex1 = UBound(resoaptab, 2) : aj1 = aex1
            drz_print(11, 0, "donnée/data : ", 1, 0)
            foreg1 = drs_forecolor(11, 0)
            drz_forecolor(11, 0, 12615935)
            drz_print(11, 0, k & "/" & aj1, 0, 0)
            drz_forecolor(11, 0, foreg1)
            If Feuille1.Visible = False Then Feuille1.Show()
        End If

        showcurv()
        aj = selcurv()
        If testkit(1) Then Exit Sub
        drz_cls(11, 0)
        drz_print(11, 0, mess(1342, 0) & fichiers, 0, 0)

insertion:      '--------------
        '*****************************************************
        'en cas d'introduction d'un nouveau point dans un curve
        '*****************************************************
        '
        nop(aj) = nop(aj) + 1
        majnop = "o"

insertion1:     '***************
        'cpexet : number of existing points before the introduction of a new point
        'encode : necœr lorsqu'il y a plusieurs points à créer consécutivement
        '****************


        For f = 1 To nbc
            ' maxxpt is only ever raised here, never lowered.
            If nop(f) > maxxpt Then maxxpt = nop(f)
        Next
        maxpt = maxxpt
        limi = 1
        ' Splits the largest count into blocks of 32766: maxxpt = 40000 gives limi = 2, and maxpt
        ' is then held at 32766.
        Do While maxpt > 32766
            limi = limi + 1
            maxpt = maxpt - 32766
        Loop
        If limi > 1 Then
            maxpt = 32766 ' 211215
        Else
            maxpt = maxxpt
        End If

        If eqiva(qdat, "O") Then
            ReDim Preserve an(nbc, limi, maxpt)
        End If
        ReDim Preserve mois(nbc, limi, maxpt)
        ReDim Preserve jour(nbc, limi, maxpt)

        npoint = nop(aj)
        b = mess(678, 0) & vbTab & npoint & vbTab & mess(679, 0) & Space(1) & CStr(aj) & vbTab & mess(661, 0) & Space(1) & nom(aj)

        drz_print(11, 0, b, 1, 0)

        ' nop(aj) already includes the new point, so subtracting 1 gives the records stored up to
        ' it. Example: nop = 3, 5 with aj = 2 gives 3 + 5 - 1 = 7, and the new point goes in
        ' record 8.
        cpexet = 0
        For f = 1 To aj
            cpexet = cpexet + nop(f)
        Next
        f = aj
        cpexet = cpexet - 1


        ' Block holding the new point's index: inum = 40000 gives limi1 = 2 and inum = 7234.
        limi1 = 1
        inum = nop(aj)
        Do While inum > 32766
            limi1 = limi1 + 1
            inum = inum - 32766
        Loop

        '
        If ajfrm = "" Then
            udrzload()
            Feuille3.Commande2.Enabled = True
            Texte1 = concatext(1, "point " & Space(1) & npoint & Space(1) & mess(577, 1) & Space(1) & CStr(aj) & q & nom(aj)) 'new point nn of curve
            If intermed = "annul" Then showmess(0, mess(29, 0), vbInformation, mess(99, 0)) : GoTo cc
        Else
        End If
        majaxech = ""
        If ajfrm = "" Then incoord(limi1, majaxech)
        drz_print(11, 0, majaxech, 0, 0)

        If ajfrm = "frmsoap" Or ajfrm = "crtime" Then
            incoord3(limi1, k)
        End If

        If (varquit = "O" Or varquit2 = "O") And varcont <> "O" Then
            sortie()
            Exit Sub
        End If

        '**********************************************************
        'boucle de report des points des courbes suivantes
        '**********************************************************

        If nbc > aj Then
            i = 0
            limita = nopsum
            encode = 0
            ' Runs nopsum - cpexet times, going from the last record backwards. Record n is copied
            ' to n + 1, so no record is overwritten before it is read.
            For j = cpexet + 1 To nopsum
                encode = encode + 1
                ' The progress display is only used above 10000 records.
                If nopsum > 10000 Then ifprgri(limita, j, encode, 1)
                If testkit(1) Then
                    Exit Sub
                End If
                exi = nopsum - i
                exi1 = nopsum - i + 1
                ' Records are 30 apart, after a header whose size grows by 62 per curve.
                adrform = 104 + (nbc * 62) + 2 + (exi - 1) * 30
                FileGet(1, fiche, adrform)
                ' A moved record that still belongs to curve aj gets its point number raised by
                ' one.
                If fiche.ordcorb = aj Then
                    fiche.ordpnt = fiche.ordpnt + 1
                End If
                adrform = 104 + (nbc * 62) + 2 + (exi1 - 1) * 30
                FilePut(1, fiche, adrform)
                i = i + 1
            Next
        End If

        drz_mousepointer(0, 0, 0)
        frm_ausladen(3)
        '**********************************************
        x = npoint
        f = aj
        fiche.ordcorb = f
        fiche.ordpnt = x
        fiche.absc = newabs
        fiche.ordo = newordo
        FileGet(3, fiche3, 1)
        '****************
        If fiche3.filtri <> "n" And fiche3.axefili = "X" And ascp(fiche3.filposi) >= 45 Then
            x = deposi(fiche3.filposi)
            If x <> 0 Then
                ' Only the last digit of x is kept.
                fiche.Filter_Renamed = (Right(CStr(x), 1))
            End If
            fiche3.filpnti = fiche.absc
            FilePut(3, fiche3, 1)
        End If

        ' The new record fills slot cpexet + 1, which the shift has freed.
        y = cpexet + 1
        adrform = calcnumpos1(nbc, y)
        FilePut(1, fiche, adrform)

        '
        ef_update(1, -1)
        rajou = rajou + 1
        '
        '****************
        nopi2 = nopi2 + 1
        FileGet(2, fiche2, f)
        '
        fiche2.nopi = nop(f)
        FilePut(2, fiche2, f)
        '**********************
        '
        ef_update(2, -1)
        '
cc:

        If ajfrm = "" Then
            udrzload()
            Feuille3.Commande2.Enabled = True
            '
            If exa = "o" Then
                Texte1 = concatext(1, mess(1163, 1) & Space(1) & aj)
            Else
                Texte1 = concatext(1, mess(680, 1) & Space(1) & CStr(aj)) 'nbre of subsequent points to be created for the curve
            End If
            exa = "" ' ajouté le 01/09/2011 pour ne faire le test qu'une seule fois.

            Texte1 = concatext(1, q & mess(63, 1))
            multilin = "o"
            antwort = "n"
            evalutext()
            If testkit(1) Then
                sortie()
                Exit Sub
            End If

            If intermed = "annul" Then
                '
                showmess(0, mess(29, 0), vbInformation, mess(99, 0))
                ' 105 tells the caller the input was cancelled.
                varexit = 105
                Exit Sub
            End If

            vect = noyes(intermed, "oui")
        Else
            ' In batch mode, insertion goes on while data columns remain, and k moves on to the
            ' next one.
            If aex1 > 1 Then
                vect = "O"
                aex1 = aex1 - 1
                k = k + 1
            Else
                vect = "N"
            End If
        End If

        If vect <> "N" Then
            'insertion de points jusqu'à la fin de la courbe
            nopsum = nopsum + 1
            majnopsum = "o"
            If ajfrm = "" Then GoTo insertion
            If opan = 1 Then GoTo insertion
            ' opan 3 goes back to dispatcher2, which asks for a curve again.
            If opan = 3 Then GoTo dispatcher2
        Else
            '**********************************************************
            ' si l'utilisateur choisit de clôturer l'enregistrement 
            ' des points des courbes suivantes
            '**********************************************************

            If ajfrm = "" Then
                udrzload()
                Feuille3.Commande2.Enabled = False
                Texte1 = concatext(1, mess(681, 1))
                Texte1 = concatext(1, q & mess(63, 1))
                multilin = "o"
                antwort = "n"
                evalutext()
                If testkit(1) Then
                    sortie()
                    Exit Sub
                End If

                rep1 = noyes(intermed, "oui")
                '
                If rep1 <> "N" Then
                    nopsum = nopsum + 1
                    GoTo dispatcher1
                End If
            End If
        End If


        If ajfrm = "frmsoap" Or ajfrm = "crtime" Then
            foreg = drs_forecolor(11, 0)
            drz_forecolor(11, 0, 8388613)
            drz_print(11, 0, mess(1234, 0) & fichiers, 0, 0)
            drz_forecolor(11, 0, foreg)
            drz_print(11, 0, b, 0, 0)
        End If

        udrzload()
        Feuille3.Commande2.Enabled = False
        Texte1 = concatext(1, mess(682, 1))
        Feuille3.Commande2.Enabled = False
        antwort = "n"
        Feuille3.Commande4.Enabled = False
        Feuille3.Commande3.Enabled = False
        evalutext()
        If testkit(1) Then
            sortie()
            Exit Sub
        End If

    End Sub

End Module
