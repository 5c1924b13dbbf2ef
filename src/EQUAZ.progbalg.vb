' Parses short condition text into operator codes and numbers, and runs the bellows calculation.
' parsif splits a condition on a single "and" or "or" and reads one comparison from each side.
' progbalg gets data from the bboxb dialog and prints it. It then derives frame and corner
' geometry into variables declared outside these procedures. Finally it calls the pattern routines
' that the solution flags in lesol select, in a fixed order, and ends through sortie.
Partial Module EQUAZ
    ''' <summary>
    ''' Returns -2 for more than one connective, 8 for "and", 9 for "or", or else the index of the
    ''' comparison operator found. It returns 0 when no operator is followed by a number.
    ''' </summary>
    Function parsif(ByVal conditex As String, ByRef tabnum() As Single, ByRef taboper() As Short) As Short
        'tratamiento de las condiciones logicas
        Dim chaine As String
        Dim chaine2() As String
        Dim i, posyou, tabsepar, posand, posor, sepyou, operat As Short
        Dim j, k As String
        '**************
        ReDim chaine2(10)
        ' Two-character operators come before "<", ">" and "=", so "<=" is matched whole instead
        ' of as "<". Index 0 and index 10 stay unused.
        chaine2(1) = "<=" : chaine2(2) = ">=" : chaine2(3) = "=<" : chaine2(4) = "=>" : chaine2(5) = "<"
        chaine2(6) = ">" : chaine2(7) = "=" : chaine2(8) = "and" : chaine2(9) = "or"
        ' InStr gives 0 when the keyword is absent, so any positive position means a connective is
        ' present.
        posand = InStr(conditex, chaine2(8)) : posor = InStr(conditex, chaine2(9))
        If posand > 0 Or posor > 0 Then
            ' A condition holding both "and" and "or" cannot be split into two comparisons, so it
            ' is rejected with -2.
            If posor > 0 And posand > 0 Then operat = -2 : parsif = operat : Exit Function
            ' tabsepar equals the keyword length, so the right part starts just after it. For "x<5
            ' or y>2", posor is 5, j is "x<5 " and k is " y>2".
            If posor > 0 Then sepyou = posor : tabsepar = 2 : operat = 9
            If posand > 0 Then sepyou = posand : tabsepar = 3 : operat = 8
            j = Left(conditex, sepyou - 1)
            k = Mid(conditex, sepyou + tabsepar, Len(conditex))
            posand = InStr(j, chaine2(8)) : posor = InStr(j, chaine2(9))
            ' Each side may hold only one comparison. A second connective on either side also
            ' gives -2.
            If posand > 0 Or posor > 0 Then operat = -2 : parsif = operat : Exit Function
            posand = InStr(k, chaine2(8)) : posor = InStr(k, chaine2(9))
            If posand > 0 Or posor > 0 Then operat = -2 : parsif = operat : Exit Function
            ' The left comparison fills slot 1 of taboper and tabnum, and the right one fills slot
            ' 2. A side with no numeric match leaves its slot as the caller passed it.
            For i = 1 To 7
                posyou = InStr(j, chaine2(i))
                If posyou > 0 Then
                    ' This keeps the text after the operator match. If it
                    ' does not read as a number, the search moves on to the next operator.
                    chaine = Right(j, Len(j) - posyou - Len(chaine2(i)) + 1)
                    chaine = decin(chaine)
                    If IsNumeric(chaine) Then taboper(1) = i : tabnum(1) = CSng(chaine) : Exit For
                End If
            Next i
            For i = 1 To 7
                posyou = InStr(k, chaine2(i))
                If posyou > 0 Then
                    chaine = Right(k, Len(k) - posyou - Len(chaine2(i)) + 1)
                    chaine = decin(chaine)
                    If IsNumeric(chaine) Then taboper(2) = i : tabnum(2) = CSng(chaine) : Exit For
                End If
            Next i
            parsif = operat
        Else
            '**************
            For i = 1 To 7
                ' For "x<=5", "<=" is found at position 2, and Right keeps 4-2-2+1 = 1 character,
                ' "5".
                posyou = InStr(conditex, chaine2(i))
                If posyou > 0 Then
                    chaine = Right(conditex, Len(conditex) - posyou - Len(chaine2(i)) + 1)
                    chaine = decin(chaine)
                    ' With no connective, the operator index is returned directly rather than
                    ' stored in taboper.
                    If IsNumeric(chaine) Then operat = i : tabnum(1) = CSng(chaine) : Exit For
                End If
            Next i
            parsif = operat
        End If
    End Function
    ''' <summary>
    ''' Runs one bellows job: intro, data entry, geometry, pattern output, closing text, then
    ''' sortie. An early exit through sortie happens on cancel or on error.
    ''' </summary>
    Sub progbalg()
        '--------------------------
        'module principal "balgomod"
        '--------------------------
        Dim pp, n, nbcol, nbrow, retour, reponse As Short
        'pp ieme indice du vecteur variables
        'n retour de la fonction bboxb
        Dim vecdon(12), donf As Single ' pour le retour et l'indice du tableau vecdon
        Dim lesol(6) As Short
        ' ReDim without Preserve empties both field arrays on every run before bboxb fills them.
        ReDim topflds(36)
        ReDim sideflds(36)
        ' Any run-time error from here on jumps to L0, which reports it and still ends through
        ' sortie.
        On Error GoTo L0
        Dim soldevelop, soloverlap, solcompact, soldevpct, solcomppct, solshape As Short
        '---------
        program = "progbalg"
        repinit = dinitial(7)
        Call f1mscreen()

        ' Only the "F" language code gets the French text. Every other value gets English.
        If langue = "F" Then
            Call drz_print(11, 0, "Ceci est un programme de calcul d'un soufflet photographique", 0, 0)
            Call drz_print(11, 0, "Le résultat est un/des fichier de données '.xy' et un/des script de dessin pour 'qcad'.", 0, 0)
        Else
            Call drz_print(11, 0, "This is a module to calculate a photographic bellows", 0, 0)
            Call drz_print(11, 0, "The result is data file(s) '.xy' and drawing script(s) for 'qcad'.", 0, 0)
        End If
        Feuille1.Show()
        ' message d'accueil puis problem

255:    For pp = 0 To 12
            ' The result vector is reset so that values from an earlier run are not shown if bboxb
            ' leaves some unset.
            vecdon(pp) = 0.0#
        Next
        Call totab255("camera name")
        descrip = ""
        For pp = 0 To 6
            lesol(pp) = 0
        Next
        ' bboxb fills vecdon, the field arrays, tabval and the solution flags. A return of 2
        ' leaves with no output and without calling sortie.
        n = bboxb(ascp(langue), calvers(), vecdon, topflds, sideflds, tabval, lesol)
        'sinon calcul et sortie pour otenir eventuel fichier
        If n = 2 Then Exit Sub
        For pp = 1 To 255
            ' Only codes 48 to 122 ('0' through 'z') are kept, so spaces and most punctuation drop
            ' out of descrip.
            If tabval(pp) > 47 And tabval(pp) < 123 Then
                descrip = descrip & Chr(tabval(pp))
            End If
        Next pp
        ' en sortie le vecteur vecdon monte valeur de la solution resolue
        Call drz_print(11, 0, mess(1359, 0) & " : " & vecdon(1), 0, 0)
        Call drz_print(11, 0, mess(1360, 0) & " : " & vecdon(2), 0, 0)
        Call drz_print(11, 0, mess(1362, 0) & " : " & vecdon(3), 0, 0)
        Call drz_print(11, 0, mess(1363, 0) & " : " & vecdon(4), 0, 0)
        Call drz_print(11, 0, mess(1364, 0) & " : " & vecdon(5), 0, 0)
        Call drz_print(11, 0, mess(1361, 0) & " : " & vecdon(6), 0, 0)
        Call drz_print(11, 0, mess(1365, 0) & " : " & vecdon(7), 0, 0)
        Call drz_print(11, 0, mess(1366, 0) & " : " & vecdon(8), 0, 0)
        ' Indices 9 and 10, and 11 and 12, are printed in swapped order, matching the way they are
        ' unpacked below.
        Call drz_print(11, 0, mess(1422, 0) & " : " & vecdon(10), 0, 0)
        Call drz_print(11, 0, mess(1423, 0) & " : " & vecdon(9), 0, 0)
        Call drz_print(11, 0, mess(1424, 0) & " : " & vecdon(12), 0, 0)
        Call drz_print(11, 0, mess(1425, 0) & " : " & vecdon(11), 0, 0)
        '
        overlap = 10 ' le test if=0 est resté externe
        'overlap= minimum allowed matériel overlap
        '--------------
        'extraposer les varibles échangées avec l'appelant
        donf = vecdon(3) : wrf = vecdon(4) : hrf = vecdon(5) : nbribs = vecdon(6)
        hypodiag = vecdon(7) : interib = vecdon(8)
        'extraposer les variables demandées uniquement ici
        wff = donf - (hypodiag / 1.4142135623730951)
        empatx = (wrf - wff) / 2.0
        empaty = (hrf - wff) / 2.0
        'extraposer les varibles échangées avec l'appelant dépendant
        censectlentop = vecdon(10) : censectlensid = vecdon(9) : extralentop = vecdon(12) : extralensid = vecdon(11)
        'extraposer les variables spécifiques ici dépendantes
        maxextralen = maxumv(extralensid, extralentop)
        censectlentopfrm = censectlentop - extralentop
        censectlensidfrm = censectlensid - extralensid
        Dim ddtop, ddsid As Single
        ddtop = CSng((censectlentopfrm ^ 2 - empaty ^ 2) ^ 0.5) : ddsid = CSng((censectlensidfrm ^ 2 - empatx ^ 2) ^ 0.5)
        ' The corner length is the hypotenuse of the centre-section length and the offset on the
        ' other axis.
        cornlentopfrm = ((empatx ^ 2) + censectlentopfrm ^ 2) ^ 0.5
        cornlensidfrm = ((empaty ^ 2) + censectlensidfrm ^ 2) ^ 0.5
        Call drz_print(11, 0, mess(1429, 0), 0, 0)
        Call drz_print(11, 0, mess(1426, 0) & " : " & balgfmt((cornlentopfrm - cornlensidfrm), 4), 0, 0)
        ' The angles come from the offset over the frame centre-section length. A zero length
        ' there makes the tangent divide by zero.
        tgalphax = empatx / (censectlentopfrm) : tgalphay = empaty / (censectlensidfrm)
        alphax = Math.Atan(tgalphax) : alphay = Math.Atan(tgalphay)
        betax = 90 - rad2deg(alphax) : betay = 90 - rad2deg(alphay)
        deltempatx = CSng(Math.Tan(alphax) * extralentop)
        deltempaty = CSng(Math.Tan(alphay) * extralensid)
        deltadifx = CSng(Math.Tan(alphax) * (extralentop - extralensid))
        deltadify = CSng(Math.Tan(alphay) * (extralentop - extralensid))
        empatxex = empatx + deltempatx
        empatyex = empaty + deltempaty
        empatdifx = empatx + deltadifx
        empatdify = empaty + deltadify
        wffxex = wff - 2 * deltempatx
        wffyex = wff - 2 * deltempaty
        wffdifx = wff - 2 * deltadifx
        wffdify = wff + 2 * deltadify
        alphaxdeg = rad2deg(alphax)
        alphaydeg = rad2deg(alphay)
        ' cos·tan equals sin, so deltawrf is the corner-length difference times sin(alphax), taken
        ' from both sides of wrf.
        deltawrf = CSng(((cornlensidfrm - cornlentopfrm) * Math.Cos(alphax) * Math.Tan(alphax)))
        wrfdif = wrf - (2 * deltawrf) : deltahrf = CSng(((cornlensidfrm - cornlentopfrm) * Math.Cos(alphay) * Math.Tan(alphay)))
        hrfdif = hrf - (2 * deltahrf)
        ' Each side is widened by 5·tan(alpha). A tangent of 0.25 gives wrf + 2.5.
        wrfovr = wrf + ((2 * ((5 * Math.Tan(alphax)))))
        hrfovr = hrf + ((2 * ((5 * Math.Tan(alphay)))))
        cornlentop = ((empatxex ^ 2) + censectlentop ^ 2) ^ 0.5
        cornlensid = ((empatyex ^ 2) + censectlensid ^ 2) ^ 0.5
        cornlentopdif = CSng(((empatdifx ^ 2) + censectlentop ^ 2) ^ 0.5)
        ' These hold only the corner length added by the extra section, beyond the frame part.
        extracornlentop = cornlentop - cornlentopfrm : extracornlensid = cornlensid - cornlensidfrm
        Call drz_print(11, 0, mess(1430, 0), 0, 0)
        Call drz_print(11, 0, mess(1426, 0) & " : " & balgfmt((cornlentop - cornlensid), 4), 0, 0)
        soldevelop = lesol(1) : soloverlap = lesol(2) : solcompact = lesol(3)
        soldevpct = lesol(4) : solcomppct = lesol(5) : solshape = lesol(6)
        ' solshape 1 turns on diagonals and a pointed shape. Any other nonzero value gives a
        ' pointed shape without diagonals, and 0 gives a straight one.
        If solshape = 1 Then
            addDiagonals = 1
        Else
            addDiagonals = 0
        End If
        If solshape = 0 Then
            strait = shapstrait
        Else
            strait = shappoint
        End If
        ' Patterns are made in this order: develop, compact, overlap. A nonzero retour from a
        ' first form stops the run, so later patterns are skipped.
        If soldevelop <> 0 Then
            balgmodo = "develop"
            nbcol = 5 : nbrow = 13 : retour = 0
            Call balgdevelopform(nbcol, nbrow, retour)
            If retour = 0 Then
                Call balgdevelopformfrm(nbcol, nbrow, retour)
                If retour <> 0 Then varquit = ""
            Else
                repet = repet + 1
                Call sortie()
                Exit Sub
            End If
        End If
        If solcompact <> 0 Then
            balgmodo = "compact"
            nbcol = 5 : nbrow = 13 : retour = 0
            Call balgcompactform(nbcol, nbrow, retour)
            If retour = 0 Then
                Call balgcompactformfrm(nbcol, nbrow, retour)
                If retour <> 0 Then varquit = ""
            Else
                repet = repet + 1
                Call sortie()
                Exit Sub
            End If
        End If
        If soloverlap <> 0 Then
            balgmodo = "overlap"
            nbcol = 8 : nbrow = 22 : retour = 0
            Call balgdevovform(nbcol, nbrow, retour)
            If retour = 0 Then
                Call balgdevovformfrm(nbcol, nbrow, retour)
                If retour <> 0 Then varquit = ""
            Else
                repet = repet + 1
                Call sortie()
                Exit Sub
            End If
        End If
        ' The two percentage variants are called without a result check and cannot stop the run.
        If soldevpct <> 0 Then Call balgdevpct()
        If solcomppct <> 0 Then Call balgcomppct()
1508:   Call udrzload()
        ' The closing text is shown with Commande2 disabled, and evalutext waits for the answer.
        Texte1 = concatext(1, mess(1409, 0))
        antwort = "n"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        ' A cancel by testkit(1) or by intermed "annul" leaves through sortie with repet counted,
        ' as the pattern failures do.
        If testkit(1) Or intermed = "annul" Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
        'problem résolu fin de module
        Exit Sub
L0:     errorplus()
        reponse = showmess(0, ErrorToString() & msgplus, 16, mess(98, 0))
        ' Resume clears the error state before the jump. Without it, the handler would still be
        ' active at L1.
        Resume L1
L1:     varquit = "O"
        Call sortie()
    End Sub
End Module
