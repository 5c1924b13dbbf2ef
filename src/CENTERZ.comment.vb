' Lets the user enter, and later draws, comments kept in 25 records of file 4. Records 1 to 25 −
' lbl hold column comments and the last lbl records hold bottom-line comments. In entry mode the
' routine loads all 25 records into v, asks whether to comment, which kind and which slot, and
' shows the old text. It then keeps the typed text in colon or ligne and, for fic values l/L/s/S,
' writes it back with FilePut. In display mode it draws the same texts with the drz_* calls and,
' when imprimif(prevline) is positive, repeats them on the printer with the prz_* calls; xcom
' picks the fiche4 or fiche6 record layout throughout.
Partial Module CENTERZ

    ''' <summary>
    ''' lbl is the number of bottom-line slots, cbl the longest column comment kept, ia enables the
    ''' opening prompt and prit is passed to detcca to get the printer state tested by every
    ''' imprimif call.
    ''' </summary>
    Public Sub comment(lbl As Short, cbl As Short, ia As Short, prit As Short)
        On Error GoTo ERREUR

        Dim rep As Short
        Dim f, g, h, i, j, k, dpl, dplaff As Short
        Dim z1 As String
        Dim result As String = ""
        Dim resul As String = ""
        Dim resultx As String
        Dim x1 As String
        Dim largcom As Single
        Dim prevline As Short

        prevline = detcca(prit)
116990:
        ' Splits the 25 slots: with lbl = 5, g = 20, so column comments use records 1 to 20 and
        ' bottom line j uses record 20 + j.
        g = 25 - lbl
        ' Scratch copy of all 25 records, used only to show the current text before each edit.
        Dim v(25) As String
        ' ReDim Preserve keeps the entries made by an earlier call. Indices used run from 1 to lbl
        ' and from 1 to g, and slot 0 is never used.
        ReDim Preserve ligne(lbl), colon(g)
        Dim insertion As Boolean : insertion = False

117005:
        ' Entry happens only when neither imprim nor final is "o"; otherwise the Else branch only
        ' draws the stored comments.
        If imprim <> "o" And final <> "o" Then

117010:
            ' With no bottom lines and no column width there is nothing to edit, so the routine
            ' leaves at once.
            If lbl > 0 Or cbl > 0 Then

                '' etape 1 : recuper les commentaires de toutes les lignes sous forme de V(fich) un vecteur
                For f = 1 To 25

                    ' xcom = "1" reads through the fiche6 layout, anything else through fiche4;
                    ' fget loads the record into the chosen structure, whose texti is copied.
                    If xcom <> "1" Then
                        rep = fget(0, 4, f, 0, 4, "r")
                        v(f) = fiche4.texti
                    Else
                        rep = fget(0, 4, f, 0, 6, "r")
                        v(f) = fiche6.texti
                    End If

                Next f

                '              LA SAISIE

117240:
                ' The opening question is asked only on a first run of program "center" with ia =
                ' 1; otherwise result stays empty and the test below sends control to sortie.
                If relance <> "o" And program = "center" And ia = 1 Then
                    udrzload()
                    Texte1 = concatext(1, mess(199, 1)) ' Date et heure
                    antwort = "n" ' force appel utilisateur()
                    evalutext()
                    ' Cancelling here leaves the whole routine, while cancelling a later slot
                    ' prompt returns to this question.
                    If intermed = "annul" Then GoTo sortie
                    If testkit(1) = True Then Exit Sub
                    result = intermed
                    result = UCase(result)
                End If
117250:
                ' The answer was upper-cased, so typing "o" or "O" both start editing.
                If result = "O" Then
117255:
                    ' The kind is asked only when both kinds exist; with one kind it is chosen
                    ' directly, "B" for bottom lines and "M" for columns.
                    If lbl > 0 And cbl > 0 Then
117260:
                        udrzload()
                        Texte1 = concatext(1, mess(200, 1)) ' choix type de commentaire
                        Texte1 = concatext(1, q & mess(201, 1))
                        antwort = "o"
                        multilin = "o"
                        evalutext()
                        If intermed = "annul" Then GoTo sortie
                        If testkit(1) = True Then Exit Sub
                        resul = intermed
                        resul = UCase(resul)
                    ElseIf lbl > 0 Then
                        resul = "B"
                    ElseIf cbl > 0 Then
                        resul = "M"
                    End If

117270:

                    If resul = "M" Then

117280:
                        udrzload()
                        Texte1 = concatext(1, mess(202, 1) & Space(1) & g) ' ligne

                        antwort = "o"
                        evalutext()
                        If intermed = "annul" Then GoTo 117240
                        If testkit(1) = True Then Exit Sub
117290:
                        ' chekinteger bounds the answer to 1..g; any other input asks for the
                        ' number again.
                        If chekinteger(intermed, 1, g) <> "ok" Then GoTo 117280

                        i = intermed

117300:
                        ' PRINCIPZ.f counts edit attempts for this slot, so that an over-long
                        ' entry gets exactly one retry.
                        PRINCIPZ.f = 0
117310:
                        udrzload()
                        Texte1 = concatext(1, mess(705, 1) & Space(1) & v(i)) ' laisser le commentaire initial s'il commence par
                        Texte1 = concatext(1, q & mess(203, 1)) ' un blanc
                        antwort = "n"
                        Feuille3.Commande2.Enabled = False ' pour pouvoir editer la 1e ligne
                        multilin = "o"
                        evalutext()
                        If testkit(1) = True Then Exit Sub
                        ' intermed holds the edited text; the old text from v(i) was only shown in
                        ' the prompt.
                        colon(i) = intermed
                        PRINCIPZ.f = PRINCIPZ.f + 1
117320:
                        ' A column comment no longer than cbl skips the warning and truncation and
                        ' goes straight to the save step.
                        If Len(colon(i)) > cbl Then
117330:
                            udrzload()
                            Texte1 = concatext(1, mess(204, 1) & Space(1) & cbl - 1 & Space(1) & mess(205, 1))

                            Texte1 = concatext(1, q & mess(646, 1)) ' longueur max de ligne est
                            antwort = "n"
                            Feuille3.Commande2.Enabled = False ' pour relire la 1e ligne
                            multilin = "o"
                            evalutext()
                            If testkit(1) = True Then Exit Sub
                            suite = intermed
117340:
                            ' After the first over-long entry the counter is 1 and the edit is
                            ' asked again; after a second over-long entry it is 2, so the text is
                            ' cut instead.
                            If PRINCIPZ.f = 1 Then
117350:
                                GoTo 117310
                            End If
117360:
                        Else
                            GoTo 117400
                        End If
117370:
                        ' Keeps the first cbl characters, for example 12 of 18 typed when cbl =
                        ' 12.
                        colon(i) = Left(colon(i), cbl)
117380:
117390:
117400:
117410:
                        ' Only these fic values keep comments in file 4; in other modes the text
                        ' lives only in colon and ligne until drawn.
                        If fic = "l" Or fic = "L" Or fic = "s" Or fic = "S" Then
                            If xcom <> "1" Then
117420:
                                fiche4.texti = colon(i)
                                FilePut(4, fiche4, i)
                            Else
                                fiche6.texti = colon(i)
                                FilePut(4, fiche6, i)
                            End If
117430:
                        End If
                        ' Runs even when nothing was written to file 4.
                        ef_update(4, -1)
117440:
                    ElseIf resul = "B" Then
117450:
117460:

                        udrzload()
                        Texte1 = concatext(1, mess(202, 1) & Space(1) & lbl) ' ligne
                        antwort = "o"
                        evalutext()
                        ' Cancelling the slot number goes back to the opening question, not out of
                        ' the routine.
                        If intermed = "annul" Then GoTo 117240
                        If testkit(1) = True Then Exit Sub
117470:
                        If (chekinteger(intermed, 1, lbl) <> "ok") Then GoTo 117460

                        ' j is a bottom-line index from 1 to lbl; its record is g + j, which is
                        ' why v(g + j) is shown next.
                        j = intermed
117480:
                        PRINCIPZ.f = 0
117490:
                        udrzload()
                        Texte1 = concatext(1, mess(705, 1) & Space(1) & v(g + j)) ' laisser le commentaire initial s'il commence par
                        Texte1 = concatext(1, q & mess(203, 1)) ' un blanc
                        antwort = "n"
                        Feuille3.Commande2.Enabled = False ' pour pouvoir editer la 1e ligne
                        multilin = "o"
                        evalutext()
                        If testkit(1) = True Then Exit Sub
                        ligne(j) = intermed
                        PRINCIPZ.f = PRINCIPZ.f + 1
                        ' Bottom-line limit depends on the record layout: 70 characters for fiche4
                        ' and 200 for fiche6.
                        If xcom <> "1" Then dpl = 70 Else dpl = 200
117500:
                        If Len(ligne(j)) > dpl Then
117510:
                            udrzload()
                            Texte1 = concatext(1, mess(204, 1) & Space(1) & dpl & Space(1) & mess(205, 1))
                            Texte1 = concatext(1, q & mess(646, 1)) ' longueur max de ligne est
                            antwort = "n"
                            Feuille3.Commande2.Enabled = False ' pour relire la 1e ligne
                            multilin = "o"
                            evalutext()
                            If testkit(1) = True Then Exit Sub
                            suite = intermed
117520:
                            ' Same one-retry rule as for column comments, using the counter reset
                            ' before this edit.
                            If PRINCIPZ.f = 1 Then
117530:
                                GoTo 117490
                            End If

117540:
                        Else
                            GoTo 117580
                        End If

117550:
                        ligne(j) = Left(ligne(j), dpl)

117560:
117570:
117580:
117590:
                        If fic = "l" Or fic = "L" Or fic = "s" Or fic = "S" Then
                            If xcom <> "1" Then
117600:
                                fiche4.texti = ligne(j)
                                ' Stores the line after the g column records, for example record
                                ' 22 for j = 2 when lbl = 5.
                                FilePut(4, fiche4, g + j)
                            Else
                                fiche6.texti = ligne(j)
                                FilePut(4, fiche6, g + j)
                            End If
                        End If
                        ef_update(4, -1)
117620:
                    Else
117635:
                        ' Reached when the typed kind is neither "B" nor "M"; after the message
                        ' the kind is asked again.
                        z1 = mess(206, 0) ' une erreur s est produite
                        rep = showmess(0, z1, vbInformation, "information")
                        GoTo 117255
117640:
                    End If
117650:
117660:
                    udrzload()
                    Texte1 = concatext(1, mess(207, 1)) ' autre corps
                    antwort = "n"
                    evalutext()
                    If intermed = "annul" Then GoTo sortie
                    If testkit(1) = True Then Exit Sub
                    resultx = intermed
                    resultx = UCase(resultx)
117670:
                    ' "O" loops back to the kind choice for another comment; any other answer ends
                    ' the entry.
                    If resultx = "O" Then
117680:
                    Else
                        GoTo 117700
                    End If
117690:
                    GoTo 117255
117700:
117710:
                Else
117720:
                    GoTo sortie
117730:
                End If
117740:
            Else
117750:
                GoTo sortie
117760:
            End If

117770:
            '           L' AFFICHAGE
        Else ' imprim<> o
            ' Same 70/200 width as in entry, used to cut bottom lines read from file 4.
            If xcom <> "1" Then dpl = 70 Else dpl = 200
            dplaff = 3
            k = 3

117780:
            If lbl > 0 Then
117790:

                For f = 1 To lbl
117800:
                    ' Bottom line f is placed three rows below hliu, at 16 units per row scaled by
                    ' cores: hliu = 40, cores = 1, f = 1 gives (40 + 3 + 1) × 16 = 704.
                    drz_currenty(191, inst, ((hliu + dplaff) + f) * 16 * cores, 0, 0)
                    drz_currentx(191, inst, 8, 0, 0)
117810:
                    ' The printer gets the same position and text only when imprimif reports it
                    ' active for prevline.
                    If imprimif(prevline) > 0 Then
117820:
                        prz_currenty(((hliu + k) + f) * 16 * cores, 0, 0)
                        prz_currentx(8, 0, 0)
117830:
                    End If

117840:
                    If fic = "l" Or fic = "L" Or fic = "s" Or fic = "S" Then
117850:
                        If xcom <> "1" Then
                            ' Record g + f is the file slot of bottom line f, the same mapping
                            ' used when saving.
                            rep = fget(0, 4, g + f, 0, 4, "r")
                            x1 = fiche4.texti
                        Else
                            rep = fget(0, 4, g + f, 0, 6, "r")
                            x1 = fiche6.texti
                        End If
                        ' comfil receives the line number f here, while column comments pass 0.
                        x1 = comfil(x1, f)
117852:
                        ' Empty results are not drawn, so an empty record leaves its row blank.
                        If x1 <> "" Then
117854:
                            '' pour linux : space(1)
                            drz_print(191, inst, Left(x1, dpl) & Space(1), 1, 0)
117856:
                        End If
117860:
                        If imprimif(prevline) > 0 And x1 <> "" Then
                            prz_print(Left(x1, dpl), 1)
                        End If
117870:
                    Else
117880:
                        ' Without a file the in-memory ligne entries are drawn, including empty
                        ' ones.
                        drz_print(191, inst, ligne(f) & Space(1), 1, 0)
117890:
                        If imprimif(prevline) > 0 Then prz_print(ligne(f), 1)
117900:
                    End If
117910:
                Next f
117920:
            End If
117930:
            If cbl > 0 Then
                ' Column text width: cbl = 20 with screenv2 = 8 gives 25, and CInt rounds the
                ' result when it is used in Left.
                largcom = cbl / screenv2 * 10 ' xcom 1 15
117940:
                For h = 1 To g
117950:
                    ' When x2 is positive the column is drawn right of position lcou, at (lcou +
                    ' 1) × 8; otherwise at the left margin, x = 8.
                    If x2 > 0 Then
117960:
                        drz_currenty(191, inst, h * 16 * cores, 0, 0)
                        ' Column row h sits at h × 16 × cores, without the hliu offset used for
                        ' bottom lines.
                        drz_currentx(191, inst, (lcou + 1) * 8, 0, 0)
117970:
                        If imprimif(prevline) > 0 Then
117980:
                            prz_currenty(h * 16 * cores, 0, 0)
                            prz_currentx((lcou + 1) * 8, 0, 0)
117990:
                        End If
118000:
                        If fic = "l" Or fic = "L" Or fic = "s" Or fic = "S" Then
                            If xcom <> "1" Then
118010:
                                rep = fget(0, 4, h, 0, 4, "r")
                                x1 = fiche4.texti
                            Else
                                rep = fget(0, 4, h, 0, 6, "r")
                                x1 = fiche6.texti
                            End If
                            ' comfil gets 0 for column comments; non-empty results are cut to the
                            ' rounded largcom width.
                            x1 = comfil(x1, 0)
                            If x1 <> "" Then
                                drz_print(191, inst, Left(x1, CInt(largcom)) & Space(1), 1, 0)
                            End If
118020:
                            If imprimif(prevline) > 0 And x1 <> "" Then
                                prz_print(Left(x1, CInt(largcom)), 1)

                            End If
118030:
                        Else
118040:
                            ' Without a file the in-memory colon entry is drawn as entered.
                            drz_print(191, inst, colon(h) & Space(1), 1, 0)
118050:
                            If imprimif(prevline) > 0 Then
                                prz_print(colon(h), 1)
                            End If
118060:
                        End If
118070:
                    Else
118080:
                        ' In this branch the screen position is set again below for the non-file
                        ' case, just before drawing.
                        drz_currenty(191, inst, h * 16 * cores, 0, 0)
                        drz_currentx(191, inst, 8, 0, 0)
118090:
                        If fic = "l" Or fic = "L" Or fic = "s" Or fic = "S" Then
                            If xcom <> "1" Then
118100:
                                rep = fget(0, 4, h, 0, 4, "r")
                                x1 = fiche4.texti
                            Else
                                rep = fget(0, 4, h, 0, 6, "r")
                                x1 = fiche6.texti
                            End If
                            x1 = comfil(x1, 0)
                            If x1 <> "" Then
                                drz_print(191, inst, Left(x1, CInt(largcom)) & Space(1), 1, 0)
                            End If
118110:
                            If imprimif(prevline) > 0 And x1 <> "" Then
118120:
                                prz_currenty(h * 16 * cores, 0, 0)
                                prz_currentx(8, 0, 0)
118130:
                                ' Printer output in this branch passes 0 as the last argument,
                                ' where the x2 branch passes 1.
                                prz_print(Left(x1, CInt(largcom)), 0)
118140:
                            End If
118150:
                        Else
118160:
                            drz_currenty(191, inst, h * 16 * cores, 0, 0)
                            drz_currentx(191, inst, 8, 0, 0)
                            ' Unlike the other branches, this draw adds no trailing space and
                            ' passes 0 as its fourth argument.
                            drz_print(191, inst, colon(h), 0, 0)
118170:
                            If imprimif(prevline) > 0 Then
118180:
                                prz_currenty(h * 16 * cores, 0, 0)
                                prz_currentx(8, 0, 0)
                                prz_print(colon(h), 0)
118190:
                            End If
118200:
                        End If
118210:
                    End If
118220:
                Next h
118230:
            End If
118240:
            ' Display ends through sortie, like a cancelled entry.
            GoTo sortie
118250:
        End If
        Exit Sub

ERREUR:
118400:
        ' Only error 52 is handled; any other error falls through to sortie and ends the routine.
        Select Case Err.Number
            Case 52
                ' Reopens file 4 for reading with the fiche4 record length.
                rep = popen(0, fichier4, 4, "r", Len(fiche4), 0)
                If (testkit(4) = True) Then Exit Sub
                ' Resume retries the statement that failed, now with file 4 open, unless
                ' testkit(4) has already ended the routine.
                Resume
        End Select
sortie:
118500:
    End Sub

End Module
