' Lets the user pick one record of random-access file 2 and change one of its fields (point count,
' weight, name or abscissa shift), then optionally write the record back. Control moves between
' labels with GoTo. miip50 lists every record and asks for a number, miip1 shows the chosen
' record, miip2 asks which field to change, and miip3 runs that edit. Each prompt goes through
' udrzload, concatext and evalutext, and the answer is read from intermed. A true testkit(1) ends
' the routine through sortie, and "annul" steps back a level. Between steps the record is held in
' the shared fiche2 and its position in numero2.
Option Strict Off
Option Explicit On
Partial Module MODIFZ

    Sub modip1()
        Dim t(0 To 5) As String
        'multip. modif. de points /parametres selectionnées
        Dim varso As String
        Dim inte As Integer
        Dim ni As Short
        Dim senti As Single
        Dim est, j As Short
        Dim vary As String
        Dim cuntr As String
        'SI ON EST DANS EDITION DE CRBES QUI VIENNENT DU SERVEUR
        If varprg = "278" Then GoTo miip2
miip50:
        DISPLAYZ.drz_cls(11, 0)
        Feuille1.Commande1.Enabled = True
        Feuille1.Hide()
        keyp = "ena"
        Feuille1.Show()
        'EC/MIIP60#/multilingue
        t(0) = mess(577, 0)
        t(1) = mess(661, 0)
        t(2) = mess(662, 0)
        t(3) = mess(757, 0)
        t(4) = mess(663, 0)
        j = 1
        ' Reads each record from 1 to nbc of file 2 into fiche2 and prints its number, name, point
        ' count, weight and shift over two lines. j counts the printed records and is handed to
        ' checkl with 20 before each increment.
        For f = 1 To nbc
            FileGet(2, fiche2, f)
            'EC*----------------------------------------------
            drz_print(11, 0, t(0) & Space(1) & CStr(f) & Space(4) & t(1) & fiche2.nomi & Space(1), 1, 0)
            drz_print(11, 0, Space(4) & t(2) & Space(1) & CStr(fiche2.nopi) & Space(4) & t(3) & Space(1) & CStr(fiche2.pondi) & Space(4) & t(4) & Space(1) & CStr(fiche2.decalxi), 0, 0)
            j = checkl(j, 20, "")
            j = j + 1
        Next
        ' Repeats until a usable record number is given. Input that isi13numerik rejects simply
        ' asks again. With nbc = 5, an answer of 0 or 7 shows the mess(89) box, and any reply
        ' other than 6 leaves through sortie. An answer from 1 to 5 ends the loop.
        Do
            Call udrzload()
            Texte1 = concatext(1, mess(40, 1)) : Rem "revenir au menu"
            Texte1 = concatext(1, q & mess(631, 1) & Space(1) & CStr(nbc)) : Rem "edition - aucun effet"
            multilin = "o"
            antwort = "o"
            Call evalutext()
            If testkit(1) Then
                sortie() : Exit Sub
            End If
            If intermed = "annul" Then
                est = showmess(0, mess(29, 0), 64, mess(99, 0)) : Rem "annuler"
                varquit = "parasel"
                Exit Sub
            End If
            If isi13numerik(intermed) Then
                numero2 = CShort(intermed)
                'point invalide (suppression par modif param superieur)
                If numero2 = 0 Or numero2 > nbc Then
                    If showmess(1, mess(89, 0), 20, mess(118, 0)) <> 6 Then
                        sortie() : Exit Sub
                    End If
                Else
                    Exit Do
                End If
            End If
        Loop
        ' The record is read here, before the miip1 label, so a later jump to miip1 redisplays the
        ' copy already in fiche2, including unsaved edits, without rereading the file.
        FileGet(2, fiche2, numero2)
miip1:

        DISPLAYZ.drz_cls(11, 0)
        DISPLAYZ.drz_print(11, 0, "..................." & mess(577, 0) & Space(1) & CStr(numero2), 0, 0)
        DISPLAYZ.drz_print(11, 0, "1 : " & mess(630, 0) & Space(1) & CStr(fiche2.nopi), 0, 0)
        DISPLAYZ.drz_print(11, 0, "2 : " & mess(632, 0) & Space(1) & CStr(fiche2.pondi), 0, 0)
        DISPLAYZ.drz_print(11, 0, "3 : " & mess(633, 0) & Space(1) & fiche2.nomi, 0, 0)
        DISPLAYZ.drz_print(11, 0, "4 : " & mess(634, 0) & Space(1) & CStr(fiche2.decalxi), 0, 0)
        keyp = "ena"
        Feuille1.Show()
miip2:
        Do
            Call udrzload()
            Texte1 = concatext(1, mess(76, 1) & "(1 -> 4)") : Rem "choix"
            antwort = "o"
            Call evalutext()
            If testkit(1) Then
                sortie() : Exit Sub
            End If
            If intermed = "annul" Then
                est = showmess(0, mess(29, 0), 64, mess(99, 0)) : Rem "annuler"
                GoTo miip50
            End If
            ' chekinteger must answer "ok" for a whole number from 1 to 4. Any other answer shows
            ' mess(337), and a reply of 7 leaves through sortie3. Otherwise the menu is asked
            ' again.
            If chekinteger(intermed, 1, 4) <> "ok" Then
                If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
                    Call sortie3() : Exit Sub
                End If
            Else
                GoTo miip3
            End If
        Loop
miip3:
        ' intermed still holds the menu answer here, because nothing has prompted since the check.
        ni = CShort(intermed)

        '--------------------------------------------------------
        'EC/MODIFIE 110 ABSCISSES
        If ni = 1 Then

            Do
                Call udrzload()
                Texte1 = concatext(1, mess(635, 1) & mess(636, 1)) : Rem "suppression non autorisee"
                'EC/MIIP60#/multilingue
                Texte1 = concatext(1, q & "nombre de points/number of points" _
               & Space(1) & mess(637, 0) & Space(1) & fiche2.nomi & Space(1) _
                & mess(638, 0) & Space(1) & CStr(fiche2.nopi)) : Rem "ancienne valeur"
                multilin = "o"
                antwort = "o"
                Call evalutext()
                If testkit(1) Then
                    sortie() : Exit Sub
                End If
                If intermed = "annul" Then
                    est = showmess(0, mess(29, 0), 64, mess(99, 0)) : Rem "annuler"
                    GoTo miip2
                End If
                ' The new point count must be at least 2, with the Integer maximum as the only
                ' upper bound.
                If chekinteger(intermed, 2, Int32.MaxValue) = "ok" Then
                    Exit Do
                Else
                    If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
                        Call sortie3() : Exit Sub
                    End If
                End If

            Loop    'sortie de la do fin

            '++++++++++++++MODIFIE+++++++++++++++++++++++++++++ 
            inte = CInt(intermed)
            ' The accepted count is kept in inte and acknowledged with mess(948). Unlike choices 2
            ' to 4, this branch assigns no field of fiche2 and does not call rafraich2.
            est = showmess(0, mess(948, 0), 64, mess(37, 0))
        End If
        '----------------------------------------------------------
        If ni = 2 Then
            Do
                Call udrzload()
                Texte1 = concatext(1, mess(635, 1) & mess(636, 1)) : Rem "suppression non autorisee"
                'EC/MIIP60#/multilingue
                Texte1 = concatext(1, q & "pondération/weight" & mess(637, 1) & Space(1) & fiche2.nomi & Space(1) _
                & mess(638, 0) & Space(1) & CStr(fiche2.pondi)) : Rem "ancienne valeur"
                multilin = "o"
                antwort = "O"
                Call evalutext()
                If testkit(1) Then
                    sortie() : Exit Sub
                End If
                If intermed = "annul" Then
                    est = showmess(0, mess(29, 0), 64, mess(99, 0)) : Rem "annuler"
                    GoTo miip2
                End If
                ' Any value within the Single range is accepted as a weight, including zero and
                ' negative values.
                If cheksingle(intermed, -3.402823E+38, 3.402823E+38) = "ok" Then
                    Exit Do
                Else
                    If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
                        Call sortie3() : Exit Sub
                    End If
                End If

            Loop    'sortie de la do fin

            '++++++++++++++MODIFIE+++++++++++++++++++++++++++++ 
            senti = CSng(intermed)
            fiche2.pondi = senti
            ' The extra parentheses pass numero2 as a value, so rafraich2 cannot change the record
            ' number even if its parameter is ByRef.
            Call rafraich2((numero2))
        End If
        '----------------------------------------------------------
        If ni = 3 Then
            Call udrzload()
            Texte1 = concatext(1, mess(635, 1) & mess(636, 1)) : Rem "suppression non autorisee"
            Texte1 = concatext(1, q & "courbe/curve n° :" & Space(1) _
            & CStr(numero2) & Space(1) & mess(638, 1) & Space(1) & fiche2.nomi)  'EC/MIIP60#/multilingue
            Rem "ancienne valeur"
            multilin = "o"
            antwort = "o"
            Call evalutext()
            If testkit(1) Then
                sortie() : Exit Sub
            End If
            ' The name is taken with no check, so an empty answer becomes an empty name. Only the
            ' exact text "annul" cancels.
            varso = intermed
            If intermed = "annul" Then
                est = showmess(0, mess(29, 0), 64, mess(99, 0)) : Rem "annuler"
                GoTo miip2
            End If
            fiche2.nomi = varso
            Call rafraich2((numero2))
        End If
        '----------------------------------------------------------
        If ni = 4 Then

            Do
                Call udrzload()
                Texte1 = concatext(1, mess(635, 1) & mess(636, 1)) : Rem "suppression non autorisee"
                Texte1 = concatext(1, q & "décalage abscisse/shift of abscissae " & mess(637, 1) & Space(1) & fiche2.nomi & Space(1) _
                    & mess(638, 1) & Space(1) & CStr(fiche2.decalxi)) : Rem "ancienne valeur"
                multilin = "o"
                antwort = "o"
                Call evalutext()
                If testkit(1) Then
                    sortie() : Exit Sub
                End If
                If intermed = "annul" Then
                    est = showmess(0, mess(29, 0), 64, mess(99, 0)) : Rem "annuler"
                    GoTo miip2
                End If
                ' The shift may be any Integer, whether negative, zero or positive.
                If chekinteger(intermed, Int32.MinValue, Int32.MaxValue) = "ok" Then
                    Exit Do
                Else
                    If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
                        Call sortie3() : Exit Sub
                    End If
                End If

            Loop    'sortie de la do fin

            inte = CInt(intermed)
            fiche2.decalxi = inte
            Call rafraich2((numero2))
        End If
        '':EC/MIIP60#/
        If CStr(ni) <> "1" And CStr(ni) <> "2" And CStr(ni) <> "3" And CStr(ni) <> "4" Then
            ' A reply of 6 redisplays the record at miip1, and any other reply leaves through
            ' sortie.
            If showmess(1, mess(89, 0), 36, mess(118, 0)) = 6 Then
                GoTo miip1
            Else
                sortie() : Exit Sub
            End If
        End If

        'EC/SAUVEGARDE DE LA COURBE MODIFIEE/EDITE#
        Call udrzload()
        Texte1 = concatext(1, mess(66, 1)) : Rem "sauvegarde modif. oui/o (non/n par defaut)"
        antwort = "n"
        Call evalutext()
        If testkit(1) Then
            sortie() : Exit Sub
        End If
        vary = intermed
        If intermed = "annul" Then
            est = showmess(0, mess(29, 0), 64, mess(99, 0)) : Rem "annuler"
            GoTo miip2
        End If
        ' Any answer not starting with n or N writes the record, so only an explicit no discards
        ' the edit.
        If LCase(Left(vary, 1)) <> "n" Then 'enregistrement du fichier
            ' Writes fiche2, edited or not, back at position numero2 and then calls ef_update for
            ' file 2. Choosing no skips both calls, but the edit stays in fiche2 for the rest of
            ' this routine.
            FilePut(2, fiche2, numero2)
            ef_update(2, -1)
        Else 'abandon de l'edition
        End If

        Call udrzload()
        Texte1 = concatext(1, mess(639, 1) & Space(1) & CStr(numero2) & Space(1) & mess(640, 1)) ' EC/MIIP60#/multilingue
        Texte1 = concatext(1, q & mess(62, 1) & " ?") : Rem "int/int"
        multilin = "o"
        antwort = "n"
        Call evalutext()
        If testkit(1) Then
            sortie() : Exit Sub
        End If
        If intermed = "annul" Then
            est = showmess(0, mess(29, 0), 64, mess(99, 0))
            GoTo miip2
        End If
        If testkit(1) Then
            sortie() : Exit Sub
        End If
        ' noyes turns the answer into "O" for yes. Yes returns to miip1 to change another field of
        ' the same record, and anything else moves on.
        cuntr = noyes(intermed, "")
        If cuntr = "O" Then
            GoTo miip1
        End If

        Call udrzload()
        Texte1 = concatext(1, mess(641, 1)) : Rem "d'autres courbes"
        Texte1 = concatext(1, q & mess(62, 1) & " ?") : Rem "int/int"
        multilin = "o"
        antwort = "n"
        Call evalutext()
        If testkit(1) Then
            sortie() : Exit Sub
        End If
        ' Cancelling at this prompt ends the routine with varquit set, whereas cancelling at the
        ' other late prompts returns to the field menu.
        If intermed = "annul" Then
            est = showmess(0, mess(29, 0), 64, mess(99, 0))
            varquit = "parasel"
            Exit Sub
        Else
            cuntr = noyes(intermed, "")
        End If
        ' Yes goes back to miip50, which clears the screen, relists every record and rereads the
        ' chosen one from the file.
        If cuntr = "O" Then
            GoTo miip50
        End If

        Call udrzload()
        Texte1 = concatext(1, mess(69, 1))  'EC/MIIP60#/multilingue
        Texte1 = concatext(1, q & mess(62, 1)) : Rem "int/int"
        multilin = "o"
        antwort = "n"
        Call evalutext()
        If testkit(1) Then
            sortie() : Exit Sub
        End If
        If intermed = "annul" Then
            est = showmess(0, mess(29, 0), 64, mess(99, 0)) : Rem "annuler"
            GoTo miip2
        End If

        cuntr = noyes(intermed, "")
        ' A yes sets varquit to "parasel" before returning. Any other answer reaches the end of
        ' the routine with varquit left as it was.
        If cuntr = "O" Then

            varquit = "parasel"
            Exit Sub
        End If
    End Sub

End Module
