' Deletes point data from curves held in three open files: file 3 has a header with the curve
' count, file 2 has one record per curve with its point count, and file 1 has every point record,
' stored curve after curve. The routine reads the counts, then either removes a run of consecutive
' point records or a whole curve. To do so it shifts the later point records down inside file 1,
' lowers the stored counts, and copies the surviving records, renumbered, into a scratch file.
' Prompts are built with concatext and answered through evalutext, which leaves the reply in
' intermed. Most prompts are followed by a testkit check that leaves the routine. Control moves
' between the labels L1, SUITE, BONJOUR, B2, B1, AA1 and JUNKVAL by GoTo, so the two Case branches
' can send the user back to earlier prompts.
Option Strict Off
Option Explicit On
Partial Module AJOUTZ
	
	' **************************************************************
	Public Sub suppression()
        Dim func As Short
        Dim rep As String
        Dim ibid As String '30/04/2018
        Dim flag1 As String
        ' t must fit in a Short, which is why the block-size prompt rejects values above 32766.
        Dim a, b, c, t As Short
        Dim k, x1, x, u, kp, pos, np, npos, r, y, w, i, z, s, z1, ipos, nombre As Integer
        Dim zoneidx As Integer
        Dim zoneidy As Integer
        program = "suppression"
        detec = 1
        ' Zone (11, 0) is the text area that every drz_print and drz_cls call below writes to or
        ' clears.
        zoneidx = 11
        zoneidy = 0

        drz_autoredraw(zoneidx, zoneidy, -1)
        f1imag2.curtarget = 0
        f1imag2.ivisible()

        func = showmess(0, mess(344), 64, mess(37)) 'Suppression de données ,'confirmer : oui, non 'deletion of data  , confirm  : yes , non
        ' From here on a run-time error jumps to L2, which offers to carry on at the next
        ' statement or to quit.
        On Error GoTo L2

' L1 is re-entered when the first choice prompt is cancelled, so the files are reopened and all
' counts are reread.
L1:
        ' ***********************************************
        '5011
        mnufileopen3()
        If testkit(1) Then Exit Sub

        ' If the open step leaves the file name as "n/a", findsa is called before the files are
        ' opened.
        If fileopen_Renamed = "n/a" Then findsa()

        ' 5013
        a = popena(0, "111000", 0)
        ' If testkit reports a stop after the files are opened, the routine leaves before reading
        ' any record.
        If testkit(4) Then Exit Sub

        numfic1()
        ' nopi2 is the total number of point records in file 1; both deletion paths lower it and
        ' rajou by the same amount.
        nopi2 = rajou

        '5016
        FileGet(3, fiche3, 1)

        '5017
        nopsum = 0
        ' Record 1 of file 3 is the header: nbci gives the number of curves, and every per-curve
        ' array below is sized from it.
        nbc = fiche3.nbci
        maxpt = 0
        qdat = UCase(fiche3.qdati)
        ' ReDim to nbc gives indexes 0 to nbc, so the curve loops can run from 1 to nbc.
        ReDim nom(nbc)

        ReDim nop(nbc)
        ReDim nombre3(nbc)
        ReDim nopcum(nbc)
        ReDim nopsumaj(nbc)

        '5018
SUITE:
        '5021
        drz_cls(11, 0)
        ' x and y only hold the zone for the first summary line; later drz_print calls give 11, 0
        ' directly.
        x = 11
        y = 0

        '*** translation 30/04/2013

        If langue = "F" Then

            '5022
            ibid = "nombre de fiches du fichier coordonnées     =" & nopi2
            drz_print(x, y, ibid, 0, 0)

            '5030
            With fiche3
                ' Record f of file 2 describes curve f, and its nopi is that curve's point count,
                ' cached in nop(f) for both deletion paths.
                For f = 1 To .nbci

                    '5040
                    'pour la courbe f 
                    FileGet(2, fiche2, f)

                    '5050
                    nop(f) = fiche2.nopi

                    '5060
                    drz_print(11, 0, "courbe  " & vbTab & f & vbTab & "nombre de points  " & vbTab & nop(f), 0, 0)

                    '5070
                Next f

            End With

            '5072

            Feuille1.Commande1.Visible = False
            Feuille1.Hide()
            ' keyp is set to "ena" before each Feuille1.Show in this routine.
            keyp = "ena"
            Feuille1.Show()

        Else

            '5022
            ibid = "number of records in the coordinates file     =" & nopi2
            drz_print(x, y, ibid, 0, 0)

            '5030
            With fiche3
                For f = 1 To .nbci

                    '5040
                    'pour la courbe f 
                    FileGet(2, fiche2, f)

                    '5050
                    nop(f) = fiche2.nopi

                    '5060
                    drz_print(11, 0, "curve  " & vbTab & f & vbTab & "number of points  " & vbTab & nop(f), 0, 0)

                    '5070
                Next f

            End With

            '5072

            Feuille1.Commande1.Visible = False
            Feuille1.Hide()
            keyp = "ena"
            Feuille1.Show()

        End If

        '5080
BONJOUR:
        udrzload()

        '*** translation 30/04/2013
        If langue = "F" Then
            ' The reply is "2" for deleting a whole curve or "1" for deleting a block of point
            ' records; anything else goes to JUNKVAL.
            Texte1 = concatext(1, "voulez-vous supprimer une courbe (2) ou des données (1)  ")

        Else
            Texte1 = concatext(1, "do you want to suppress a curve (2) or data (1)  ")

        End If
        ' antwort holds the default answer that evalutext receives; the confirmation prompts set
        ' it to "n", matching their "no by default" text.
        antwort = "o"

        evalutext()
        ' Cancelling here goes back to L1 rather than to SUITE, so the files are reopened.
        If intermed = "annul" Then GoTo L1

        If testkit(1) Then '04/05/2018
            Call sortie() '04/05/2018
            Exit Sub '04/05/2018
        End If '04/05/2018

        ' c is a Short, so the reply is converted to a number before Select Case picks a branch.
        c = intermed

        '* test sur la validité du choix

        If IsNumeric(c) = False Then GoTo JUNKVAL

        '5090

        Select Case c
            Case 1

                ' The loop repeats until the block size is a positive number no larger than 32766
                ' and no larger than nopi2.
                Do
                    '5100
                    udrzload()
                    '*** translation 30/04/2013

                    If langue = "F" Then
                        '5101
                        Texte1 = concatext(1, "combien de fiches successives voulez-vous supprimer ?")
                        ' The text prefixed with q is appended to the same prompt as a second
                        ' line, which is why multilin is set just below.
                        Texte1 = concatext(1, q & "si les fiches sont disjointes vous devez répétez l'opération autant de fois qu'il y a de blocs")
                    Else
                        Texte1 = concatext(1, "How many consecutive records do you want to delete ?")
                        Texte1 = concatext(1, q & "if records are separated, you must repeat the process as many times as there are blocks")

                    End If

                    multilin = "o"
                    antwort = "o"
                    evalutext()
                    If intermed = "annul" Then GoTo BONJOUR
                    If testkit(1) Then '04/05/2018
                        Call sortie() '04/05/2018
                        Exit Sub '04/05/2018
                    End If '04/05/2018

                    If isi13numerik(intermed) = False Then

                        ' On a bad value the user is asked whether to retry; a result of 7 (No in
                        ' MsgBox numbering) counts a repeat and leaves without calling sortie.
                        If (showmess(1, mess(9), 36, mess(98))) = 7 Then
                            repet = repet + 1
                            Exit Sub
                        End If
                    Else
                        If CSng(intermed) <= 0 Then
                            If (showmess(1, mess(9), 36, mess(98))) = 7 Then
                                repet = repet + 1
                                Exit Sub
                            End If
                        Else
                            nombre = intermed
                            ' With nopi2 = 500, a reply of 600 is refused, while 40 ends the loop
                            ' with nombre = 40.
                            If nombre > 32766 Or nombre > nopi2 Then
                                If (showmess(1, mess(765), 36, mess(98))) = 7 Then
                                    repet = repet + 1
                                    Exit Sub
                                End If
                            Else
                                Exit Do
                            End If
                        End If
                    End If
                Loop

                t = nombre  'le nombre de fiches à supprimer

                '5101
                'je cherche à partir de quelle fiche je vais supprimer le bloc

                Do

                    '*** translation 30/04/2013

                    '5102
                    udrzload()
                    ' The first record of the block is asked for next; chekinteger must return
                    ' "ok" for a value between 1 and nopi2.
                    If langue = "F" Then
                        '5103
                        Texte1 = concatext(1, "à partir de quelle fiche voulez-vous supprimer ?")
                        Texte1 = concatext(1, q & "cette fiche sera la première suppression")
                    Else
                        Texte1 = concatext(1, "from which record do you want to delete ?")
                        Texte1 = concatext(1, q & "this record will be the first deletion")

                    End If

                    multilin = "o"
                    antwort = "o"
                    evalutext()
                    If intermed = "annul" Then GoTo BONJOUR
                    If testkit(1) Then '04/05/2018
                        Call sortie() '04/05/2018
                        Exit Sub '04/05/2018
                    End If '04/05/2018

                    If chekinteger(intermed, 1, nopi2) <> "ok" Then

                        ' Answering No here calls sortie and leaves, whereas the size prompt above
                        ' leaves without calling sortie.
                        If (showmess(1, mess(337), 36, mess(98))) = 7 Then
                            Call sortie() '04/05/2018
                            Exit Sub '04/05/2018
                        End If

                    Else

                        Exit Do

                    End If

                Loop

                'k la première fiche à supprimer
                k = intermed

                '5110
                fina(k, t)

                '5165
                keyp = "ena"
                Feuille1.Show()

                '5170
                udrzload()

                '*** translation 30/04/2013

                Feuille3.Commande2.Enabled = False
                If langue = "F" Then
                    Texte1 = concatext(1, "confirmez-vous la suppression  (non par défaut) ?    ")
                Else
                    Texte1 = concatext(1, "do you confirm deletion (no by default) ?   ")
                End If
                antwort = "n"
                evalutext()
                If testkit(1) Then '04/05/2018
                    Call sortie() '04/05/2018
                    Exit Sub '04/05/2018
                End If '04/05/2018

                ' The branches below compare noyes' result with "O" and "N".
                flag1 = noyes(intermed)
                '5172
                If nombre2 = 0 Then flag1 = "n"
                '5174
                If flag1 = "O" Then

                    '5176
                    np = 1
                    ' limita and the counter i feed the ifprgri progress display, which is only
                    ' used when there are more than 10000 records.
                    limita = nopi2

                    '5177
                    i = 0
                    '5178
                    For z = k + t To nopi2
                        i = i + 1
                        If nopi2 > 10000 Then
                            ifprgri(limita, z, i, 0)
                        End If
                        ' A stop requested during the shift leaves the routine with file 1 only
                        ' partly compacted.
                        If testkit(1) Then Exit Sub

                        '5180
                        kp = k + t + np - 1

                        '5182
                        ipos = k + np - 1

                        '5184
                        pos = 104 + nbc * 62 + 2 + (kp - 1) * 30
                        FileGet(1, fiche, pos)
                        f = fiche.ordcorb
                        ' Points after the block in the same curve lose one position number for
                        ' each deleted point of that curve; nombre3(f) is read here as that count.
                        fiche.ordpnt = fiche.ordpnt - nombre3(f)

                        '5186
                        npos = 104 + nbc * 62 + 2 + (ipos - 1) * 30
                        FilePut(1, fiche, npos)

                        '5188
                        np = np + 1
                        '5190
                    Next z

                    '5192
                    For f = 1 To nbc
                        '5194
                        If nombre3(f) > 0 Then

                            '5196
                            nop(f) = nop(f) - nombre3(f)

                            '5204
                            fiche2.nopi = nop(f)
                            ' Only the nopi field is written at record f of file 2, so the rest of
                            ' that curve record is left unchanged on disk.
                            FilePut(2, fiche2.nopi, f)
                            ef_update(2)
                            '5206

                        End If

                        '5208
                    Next f

                    '5210
                    a = popen(0, "transit", 6, "r", Len(fiche), 0)
                    If testkit(4) Then Exit Sub

                    '5211
                    np = 1

                    '5212
                    For f = 1 To nbc
                        '5213
                        For s = 1 To nop(f)
                            '5214
                            y = calcnumpos1(nbc, np)
                            FileGet(1, fiche, y)

                            '5215
                            fiche.ordcorb = f
                            fiche.ordpnt = s

                            '5216
                            FilePut(6, fiche, np)
                            np = np + 1

                            '5217
                        Next s

                        '5218
                    Next f

                    ' The totals drop by the requested block size t, while the per-curve counts
                    ' above dropped by nombre3; the check below compares the copied count with the
                    ' new nopi2.
                    nopi2 = nopi2 - t
                    rajou = rajou - t
                    ef_update(1)

                    ' * réactivation du sourceur

                    drz_mousepointer(0, 0, 0)
                    Feuille3.Commande1.Enabled = True
                    Feuille3.Commande2.Enabled = False
                    Feuille3.Commande3.Enabled = True
                    Feuille3.Commande4.Enabled = False

                    '*** translation 30/04/2013


                    If langue = "F" Then
                        '5219
                        If np - 1 > nopi2 Then

                            Texte1 = concatext(1, "le nouveau fichier comprend plus d'enregistrements que prévu")
                            Feuille3.Commande2.Enabled = False
                            antwort = "n"

                        End If

                        '5220
                        If np - 1 < nopi2 Then

                            Texte1 = concatext(1, "le nouveau fichier comprend moins d'enregistrements que prévu")
                            Feuille3.Commande2.Enabled = False
                            antwort = "n"

                        End If

                        '5221
                        If np - 1 = nopi2 Then

                            Texte1 = concatext(1, "le nouveau fichier comprend le nombre d'enregistrements prévu")
                            Feuille3.Commande2.Enabled = False
                            antwort = "n"

                        End If
                    Else
                        If np - 1 > nopi2 Then

                            Texte1 = concatext(1, "the new file contains more records than forecasted")
                            Feuille3.Commande2.Enabled = False
                            antwort = "n"

                        End If
                        If np - 1 < nopi2 Then

                            Texte1 = concatext(1, "the new file contains less records than forecasted")
                            Feuille3.Commande2.Enabled = False
                            antwort = "n"

                        End If
                        If np - 1 = nopi2 Then

                            Texte1 = concatext(1, "the new file contains the forecasted number of records")
                            Feuille3.Commande2.Enabled = False
                            antwort = "n"

                        End If
                    End If

                    ' Each of the three outcomes only prepares a message; evalutext shows it once
                    ' Feuille3 is hidden.
                    Feuille3.Hide()
                    evalutext()

                    If testkit(1) Then
                        Call sortie()
                        Exit Sub
                    End If

                    '5222
                    pclose(1)
                    pclose(6)

                    '5223
                    regroupall2()

                Else

                    udrzload()
                    '5230
                    Feuille3.Commande2.Enabled = False

                    '*** translation 30/04/2013

                    If langue = "F" Then

                        ' mess(63, 1) is appended to the question as its answer hint.
                        Texte1 = concatext(1, "voulez-vous refaire un autre choix de paramêtres ('o' ou 'n') ;" & mess(63, 1))
                    Else

                        Texte1 = concatext(1, "do you want to make another choice of parameters ('o' or 'n') ;" & mess(63, 1))

                    End If

                    antwort = "n"
                    evalutext()

                    If testkit(1) Then
                        Call sortie()
                        Exit Sub
                    End If

                    ' Here noyes receives "oui" as well, and any result other than "N" goes back
                    ' to SUITE, which redisplays the counts and asks again.
                    flag1 = noyes(intermed, "oui")

                    '5232
                    If flag1 <> "N" Then

                        '5234

                        GoTo SUITE

                        '5236

                    Else

                        '5238
                        '*** translation 30/04/2013

                        udrzload()

                        ' mess(760) is the same question B2 asks; a yes runs détection, otherwise
                        ' only repet is counted before AA1.
                        Texte1 = concatext(1, mess(760) & " ; " & mess(62, 1))

                        intermed = ""
                        Feuille3.Commande2.Enabled = False
                        antwort = "n"
                        evalutext()
                        If testkit(1) Then
                            Call sortie()
                            Exit Sub
                        End If
                        If noyes(intermed) = "O" Then

                            '5240
                            détection()

                        Else

                            repet = repet + 1
                            '5242

                        End If

                        '5244

                    End If

                End If

                '5246
                GoTo AA1

            Case 2

                ' The loop repeats until the curve number is between 1 and nbc; cancelling shows
                ' mess(29) and goes back to SUITE.
                Do
                    udrzload()

                    '*** translation 30/04/2013

                    If langue = "F" Then

                        '5248
                        Texte1 = concatext(1, "quel est le numéro de la courbe à supprimer ?")

                    Else

                        '5248
                        Texte1 = concatext(1, "what is the number of the curve to delete ?")

                    End If

                    antwort = "o"
                    evalutext()

                    If testkit(1) Then
                        Call sortie() '04/05/2018
                        Exit Sub '04/05/2018
                    End If

                    '5249
                    If intermed = "annul" Then
                        func = showmess(0, mess(29), 64, mess(99))
                        GoTo SUITE
                    End If


                    If chekinteger(intermed, 1, nbc) <> "ok" Then

                        If (showmess(1, mess(337), 36, mess(98))) = 7 Then
                            Call sortie() '04/05/2018
                            Exit Sub '04/05/2018
                        End If

                    Else

                        Exit Do

                    End If

                Loop


                ' x is the curve to delete and x1 its point count, read from its record in file 2.
                x = intermed
                '5250
                FileGet(2, fiche2, x)

                '5252
                x1 = fiche2.nopi

                '*** translation 30/04/2013

                If langue = "F" Then
                    '5254

                    drz_print(11, 0, "le nombre de points supprimés va être de " & vbTab & x1, 0, 0)
                    '5256

                    drz_print(11, 0, "les points supprimés ont les coordonnées suivantes ", 0, 0)

                Else

                    drz_print(11, 0, "the number of points deleted will be of " & vbTab & x1, 0, 0)
                    '5256

                    drz_print(11, 0, "points deleted have following coordinates ", 0, 0)
                End If

                '5260
                y = 1

                '5270
                For f = 1 To x - 1
                    '5280
                    FileGet(2, fiche2, f)

                    '5290
                    y = y + fiche2.nopi

                    '5300
                Next f

                '5310
                w = y + x1 - 1

                '5320
                z1 = 1

                '5330
                For i = y To w
                    '5340
                    u = calcnumpos1(nbc, i)
                    FileGet(1, fiche, u)

                    '5350
                    If z1 < 20 Then
                        '5360
                        drz_print(11, 0, "point nø :" & vbTab & i & vbTab & "abscisse/abscissa :" & vbTab & fiche.absc & vbTab & "ordonnée/ordinate :" & vbTab & fiche.ordo, 0, 0)
                        '5370
                        z1 = z1 + 1
                        '5380
                    Else
                        '5390
                        drz_cls(11, 0)
                        ' The line printed just after a clear leaves z1 at 1, so later pages hold
                        ' one line more than the first.
                        z1 = 1
                        '5400
                        drz_print(11, 0, "point nø :" & vbTab & i & vbTab & "abscisse/abscissa :" & vbTab & fiche.absc & vbTab & "ordonnée/ordinate :" & vbTab & fiche.ordo, 0, 0)
                        '5410
                    End If

                    '5412
                Next i

                '5413
                keyp = "ena"
                Feuille1.Show()

                '5420

                udrzload()
                Feuille3.Commande2.Enabled = False
                If langue = "F" Then

                    Texte1 = concatext(1, "confirmez-vous la suppression" & mess(62, 1))

                Else

                    Texte1 = concatext(1, "do you confirm deletion" & mess(62, 1))
                End If

                antwort = "n"
                evalutext()
                If testkit(1) Then
                    Call sortie()
                    Exit Sub
                End If
                flag1 = noyes(intermed)

                '5430
                If flag1 = "O" Then

                    '5440
                    np = 1
                    ' As in the block path, the shift loop only reports progress when there are
                    ' more than 10000 records.
                    limita = nopi2

                    '5442
                    i = 0
                    '5450
                    For z = y + x1 To nopi2
                        i = i + 1
                        If nopi2 > 10000 Then
                            ifprgri(limita, z, i, 0)
                        End If
                        If testkit(1) Then Exit Sub '04/05/2018

                        '5460
                        kp = w + np

                        '5470
                        ipos = y + np - 1

                        '5480
                        pos = 104 + nbc * 62 + 2 + (kp - 1) * 30
                        FileGet(1, fiche, pos)
                        ' All moved records belong to curves after x, so their curve number drops
                        ' by one to match the renumbered curve records.
                        fiche.ordcorb -= 1

                        '5490
                        npos = 104 + nbc * 62 + 2 + (ipos - 1) * 30
                        FilePut(1, fiche, npos)

                        '5500
                        np = np + 1

                        '5510
                    Next z

                    '5520
                    pos = popen(0, "transit", 6, "r", Len(fiche), 0)
                    If testkit(4) Then Exit Sub

                    '5530
                    For r = 1 To nopi2 - x1

                        '5540
                        np = calcnumpos1(nbc, r)
                        FileGet(1, fiche, np)

                        '5550
                        FilePut(6, fiche, r)

                        '5560
                    Next r

                    '5570
                    pclose(6)

                    '5580
                    nopi2 = nopi2 - x1
                    rajou = rajou - x1
                    ef_update(1)

                    '5610
                    pos = popen(0, "transit2", 6, "r", Len(fiche2), 0)
                    If testkit(4) Then Exit Sub

                    '5620
                    For f = 1 To x - 1

                        '5630
                        FileGet(2, fiche2, f)

                        '5640
                        FilePut(6, fiche2, f)

                        '5650
                    Next f

                    '5660
                    For f = x + 1 To nbc
                        '5670
                        FileGet(2, fiche2, f)

                        '5680
                        FilePut(6, fiche2, f - 1)

                        '5690
                    Next f

                    '5700
                    pclose(2)
                    ' File 2 must be closed before Kill, and the old file must be gone before
                    ' Rename can give transit2 its name.
                    pclose(6)

                    '5710
                    Kill(fichier2)
                    Rename("transit2", fichier2)

                    '5720
                    pos = popen(0, fichier2, 2, "r", Len(fiche2), 0)
                    If testkit(4) Then Exit Sub

                    '5730
                    FileGet(3, fiche3, 1)

                    '5740
                    fiche3.nbci = fiche3.nbci - 1

                    '5750
                    FilePut(3, fiche3, 1)
                    ef_update(3)
                    regroupall2()
                    drz_mousepointer(0, 0, 0)
                    ' After a curve deletion control goes to B1 and then AA1, skipping the
                    ' return-to-menu prompt.
                    frm_ausladen(3)
                    '5760
                    GoTo B1

                End If

                '5770
                '*** translation 30/04/2013
                udrzload()
                Feuille3.Commande2.Enabled = False
                If langue = "F" Then

                    ' Yes goes back to BONJOUR with the files still open; No goes to B2.
                    Texte1 = concatext(1, "voulez-vous revenir au menu initial ?")
                Else

                    Texte1 = concatext(1, "do yo want to come back to the initial menu ?")

                End If

                antwort = "o"
                evalutext()

                If testkit(1) Then
                    Call sortie()
                    Exit Sub
                End If
                rep = noyes(intermed)

                '5780
                If rep = "O" Then
                    '5790
                    GoTo BONJOUR
                Else
                    GoTo B2
                End If

            Case Else

                'un message d'erreur
                GoTo JUNKVAL

        End Select

        '5810
B2:
        ' B2 counts a repeat and then falls through B1 into AA1, which counts another one before
        ' sortie.
        repet = repet + 1
        ' A result of 6 (Yes in MsgBox numbering) runs détection before the routine ends.
        If showmess(1, mess(760), 36, "option") = 6 Then
            Call détection()
        End If

        '5820
B1:
        '5830
        GoTo AA1

JUNKVAL:
        ' An invalid first choice offers a retry from SUITE; otherwise the routine counts a repeat
        ' and calls sortie.
        If (showmess(1, mess(9), 36, mess(98))) = 6 Then
            GoTo SUITE
        End If
        repet = repet + 1
        Call sortie()

        Exit Sub
        '5840
AA1:

        '5850
        repet = repet + 1
        ' The error handler is turned off before sortie, so an error raised inside sortie is not
        ' sent to L2.
        On Error GoTo 0
        Call sortie()

        Exit Sub
L2:
        '5860
        errorplus() '03/02/2019
        ' errorplus is called before msgplus is added to the error text; style 20 asks Yes or No.
        b = showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698), 20, mess(98)) '03/02/2019
        ' Yes resumes at the statement after the one that failed, so the deletion may go on with
        ' partial data.
        If b = 6 Then
            '5870
            Resume Next
        End If
        ' Resume L3 clears the error state before the jump, which a plain GoTo out of the handler
        ' would not do.
        Resume L3
L3:
        '5880
        varquit = "O" '03/02/2019
        Call sortie()
    End Sub

End Module
