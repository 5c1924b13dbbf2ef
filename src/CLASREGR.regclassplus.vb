' Builds a scatter plot of grouped x,y data for a class regression. The data comes from one of
' three sources: records in already open files, a single series split into classes, or values the
' user types in. Whatever the source, x lands in tableau2(group, point, 1) and y in
' tableau2(group, point, 2), with nop holding each group's point count. After calcul2 and an
' optional statistic table, the routine finds the x and y extremes, derives the scale factors ex
' and ey and the x offset z, and passes them to the drawing routines. Errors jump to vberr, where
' the user chooses to resume or abandon.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module CLASREGR

    Public Sub regclassplus()

        On Error GoTo vberr

        modulo = "regclassplus"

        short3 = "o"
        openstat = ""
        debogview = 0

        '-----------------------------traitement d'une matrice
        program = "statistic2"
        Dim denom, xx, z As Double
        Dim aa As Single
        Dim p, s, k As Short
        Dim i, u, v, ri As Integer
        Dim j, l As String
        Dim b$, c$
        Dim cvals As Object
        Dim bo1, bo2 As Short
        Dim popres As Short
        ' anoabs becomes "o" when a group's abscissas are not all equal; condsiz becomes "n" when
        ' group sizes differ or there is only one group.
        anoabs = ""
        condsiz = ""
        '---------------------------ouverture fichier
        Dim rep1 As Short
5:          rep1 = showmess(0, mess(265, 0), vbInformation, mess(37, 0))
        f1imag2.ivisible(0, 0)

        displayz.drz_autoredraw(11, 0, -1)
        If debogview = 0 Then choofont(3, 1)
        displayz.drz_drawwidth(11, 0, 3)
        ' Halves the button height by converting to twips and back to pixels; the width is halved
        ' the same way below.
        feuille1.Commande1.Height = TwipsToPixelsY(PixelsToTwipsY(feuille1.Commande1.Height) / 2)

        feuille1.Commande1.Width = TwipsToPixelsX(PixelsToTwipsX(feuille1.Commande1.Width) / 2)

        ' When origin is "grille", the file question and file selection are skipped and reading
        ' starts at label 200.
        If origin = "grille" Then GoTo 200
        ' A reply of 6 (Yes) picks a file; any other reply switches to typed entry at saisie.
        If showmess(1, mess(103, 0), vbYesNo + vbQuestion, mess(506, 0)) = 6 Then

            pclose(0)

150:            mnufileopen3()
            If testkit(1) Then Exit Sub
            If fich = "" Then fich = fichier
        Else
            GoTo saisie
        End If

200:        If FreeFile() = 1 Then
            ' FreeFile returning 1 means no file number is in use yet, so the files are opened
            ' here before any record is read.
            popres = popena(0, "111000", 0)
            If testkit(4) Then Exit Sub
        End If

        'ouvrir le ficher en lecture
        FileGet(3, fiche3, 1)
        ' Record 1 of file 3 gives the group count; record p of file 2 gives the point count of
        ' group p, and maxpt keeps the largest count for sizing the arrays.
        nt1 = fiche3.nbci
        maxpt = 0

        ReDim nop(nt1)
        For p = 1 To nt1
            FileGet(2, fiche2, p)
            nop(p) = fiche2.nopi
            If nop(p) > maxpt Then maxpt = nop(p)
        Next p
        If nt1 > 1 Then
            For p = 1 To nt1
                If nop(p) <> maxpt Then condsiz = "n"
            Next p
        Else
            condsiz = "n"
        End If
        prfm = maxpt
220:
230:        '-----------------------------dimensions
235:        ReDim tabl2(nt1, maxpt, 3)

        ' Point records in file 1 start at record 106 + nbc * 62 and follow every 30 records,
        ' running through all groups in order.
        ri = 106 + nbc * 62
        Dim max1 As Double
240:        If nt1 > 1 Then
            ReDim tableau2(nt1, maxpt, 4)
            ReDim cumuly(nt1), mop(nt1)
            ReDim tabl1(nt1, 9)
            ReDim tably(nt1)
            ReDim tably2(nt1)
            ReDim tabl2(nt1, maxpt, 3)
250:            For p = 1 To nt1
                limita = nop(p)
                i = 0

260:                For u = 1 To nop(p)
                    i = i + 1
                    ' Groups above 10000 points report progress through ifprgri.
                    If nop(p) > 10000 Then ifprgri(limita, u, i, p)

                    If testkit(1) Then Exit Sub
                    FileGet(1, fiche, ri)
                    ' max1 adds the first abscissa times the group size, and denom adds every
                    ' abscissa, both cumulatively across groups. They stay equal only while each
                    ' group's abscissas all match its first one. Example: x values 2, 2, 2 add 6
                    ' to both totals, but 2, 3, 2 add 6 against 7 and set anoabs.
                    If u = 1 Then max1 = max1 + fiche.absc * nop(p)

270:                    tableau2(p, u, 1) = fiche.absc
                    tableau2(p, u, 2) = fiche.ordo

                    ri = ri + 30
                    denom = denom + fiche.absc

                Next u
                If denom <> max1 Then anoabs = "o"

            Next p

            supregclas()
        Else
            ' A single group is split into classes by partitiom; tablexy(v) is the count of class
            ' v, tablex(v) its abscissa and cvals its y values.
            partitiom()
            cvals = lignes

            ReDim tableau2(xi, maxclasn, 4)
            ReDim cumuly(xi), mop(xi)
            ReDim tabl1(xi, 9)
            ReDim tably(xi)
            ReDim tably2(xi)
            ReDim tabl2(xi, maxclasn, 3)
            Dim kq As Short

            For v = 1 To xi
                ' kq counts empty classes seen so far, so when usexcrit is not 0 the abscissa
                ' comes from tablexi shifted back by that count. Example: if class 2 is empty,
                ' class 3 reads tablexi(2).
                If tablexy(v) = 0 Then kq = kq + 1
                For u = 1 To tablexy(v)
                    If u = 1 Then max1 = max1 + tablex(v) * tablexy(v)
                    If usexcrit = 0 Then
                        tableau2(v, u, 1) = tablex(v)
                    Else
                        tableau2(v, u, 1) = tablexi(v - kq)
                    End If
                    tableau2(v, u, 2) = cvals(v, u)

                    denom = denom + tablex(v)
                Next u

            Next v
            If denom <> max1 Then anoabs = "o"
        End If

        displayz.drz_mousepointer(0, 0, 0)
        If feuille3.Visible = True Then feuille3.Close()

        GoTo traite
saisie:
        ' Answering No (7) abandons typed entry after incrementing repet.
        If showmess(1, mess(267, 0), vbYesNo + vbQuestion, mess(37, 0)) = 7 Then repet = repet + 1 : Exit Sub
275:        j = InputBox(mess(268, 0))
        If j = "" Then
            If showmess(1, mess(101, 0), vbYesNo + vbQuestion, mess(98, 0)) = 6 Then GoTo 275 Else repet = repet + 1 : Exit Sub
        Else
            ' The group count must pass chekinteger between 2 and 32767, and the point count
            ' between 1 and 32767. A failed check offers a retry, and No sets varquit to "O" and
            ' exits.
            If chekinteger(j, 2, 32767) <> "ok" Then
                If showmess(1, mess(337, 0), vbYesNo + vbQuestion, mess(98, 0)) = 7 Then varquit = "O" : Exit Sub
                GoTo 275
            End If
        End If
        nt1 = j
278:        l = InputBox(mess(269, 0), mess(96, 0))
        If l = "" Then
            If showmess(1, mess(101, 0), vbYesNo + vbQuestion, mess(99, 0)) = 6 Then
                GoTo 278
            Else
                repet = repet + 1
                Exit Sub
            End If
        Else
            If chekinteger(l, 1, 32767) <> "ok" Then
                If showmess(1, mess(337, 0), vbYesNo + vbQuestion, mess(98, 0)) = 7 Then varquit = "O" : Exit Sub
                GoTo 278
            End If
        End If
        prfm = l
280:        '-----------RAZ------------
        ReDim tableau2(nt1, prfm, 4)
        ReDim tabl1(nt1, 9)
        ReDim tably(nt1)
        ReDim tably2(nt1)
        ReDim nop(nt1)
        ReDim cumuly(nt1)
        ReDim tabl2(nt1, prfm, 3)
        ReDim tabl2(nt1, prfm, 3)
        ' Typed data gives every group the same number of points, prfm.
        maxpt = prfm
        For k = 1 To nt1
            nop(k) = prfm
        Next k

282:        '-------saisie variables---------
        For p = 1 To nt1
            ' One x value is asked per group and copied to all of its points; prfm y values
            ' follow.
            b$ = InputBox("valeur indice/value index" & Space(1) & p & Space(1) & "variable x", mess(96, 0))
            If b$ = "" Then
                ' Retrying an empty x returns to label 282, which restarts entry from the first
                ' group. An empty or invalid y only asks for that value again at 286.
                If showmess(1, mess(101, 0), vbYesNo + vbQuestion, mess(99, 0)) = 6 Then
                    GoTo 282
                Else
                    repet = repet + 1
                    Exit Sub
                End If
            Else
                If cheksingle(b$, -3.402823E+38, 3.402823E+38) <> "ok" Then
                    If showmess(1, mess(337, 0), vbYesNo + vbQuestion, mess(98, 0)) = 7 Then varquit = "O" : Exit Sub
                    GoTo 282
                End If
            End If
            For u = 1 To prfm
                tableau2(p, u, 1) = CSng(b$)
            Next u
284:            '---- saisie y
            For s = 1 To prfm
286:                c$ = InputBox("valeur indices/value index" & Space(1) & p & Space(2) & s & Space(3) & "variable y", mess(96, 0))
                If c$ = "" Then
                    If showmess(1, mess(101, 0), vbYesNo + vbQuestion, mess(98, 0)) = 6 Then
                        GoTo 286
                    Else
                        repet = repet + 1
                        Exit Sub
                    End If
                Else
                    If cheksingle(c$, -3.402823E+38, 3.402823E+38) <> "ok" Then
                        If showmess(1, mess(337, 0), vbYesNo + vbQuestion, mess(98, 0)) = 7 Then varquit = "O" : Exit Sub
                        GoTo 286
                    End If
                End If
                tableau2(p, s, 2) = CSng(c$)
288:            Next s

290:        Next p
traite:
        pclose(0)
        If debogview = 0 Then
            ' tabstat runs once, as soon as any group has 1000 points or fewer. If none does,
            ' openstat stays "n" and the user is told.
            For p = 1 To nt1
                If nop(p) <= 1000 Then
                    tabstat()
                    openstat = "o"
                    Exit For
                Else
                    openstat = "n"
                End If
            Next p

            If openstat = "n" Then
                rep1 = showmess(0, mess(785, 0), vbInformation, mess(37, 0))
            End If
            ' When the statistic table fails, Yes carries on without it by setting usetab to "n";
            ' No leaves through sortie.
            If stattab = "echec" Then
                If showmess(1, mess(270, 0), vbYesNo + vbQuestion, mess(271, 0)) = 6 Then
                    usetab = "n"
                Else
                    repet = repet + 1
                    sortie()
                    Exit Sub
                End If
            End If
        Else
            usetab = "n"
        End If
        Dim min2, max2 As Double
300:        Call calcul2()
        If testkit(1) Then Exit Sub

        On Error GoTo vberr
        modulo = "regclassplus"

        If debogview >= 0 Then
            ' With debogview set to 0 above, this branch prints the series through printseri2 and
            ' then closes file newfn(10, 1).
            printseri2(xi)
            rep1 = showmess(0, mess(1451, 0) & newfm(10), vbInformation, mess(37, 0))

            FileClose(newfn(10, 1))

        End If
320:        hecr = resov
        lecr = resoh

330:        '----------traitement des donnees
340:        max2 = tableau2(1, 1, 1)
        ' Despite their names, max2 ends holding the smallest abscissa and min2 the largest, with
        ' bo1 and bo2 recording the groups where they occur. y1 and y2 take the smallest and
        ' largest ordinates. These loops run over mt1 and mop rather than nt1 and nop.
        min2 = tableau2(1, 1, 1)
        y1 = tableau2(1, 1, 2)
        y2 = tableau2(1, 1, 2)

345:        bo1 = 1
        bo2 = 1
350:        s = 1
360:        For p = 1 To mt1
            limita = mop(p)
            i = 0
            For u = 1 To mop(p)
                i = i + 1
                If mop(p) > 10000 Then ifprgri(limita, u, i, p)

                If testkit(1) Then Exit Sub
370:                'abscisse
                If tableau2(p, u, 1) < max2 Then
                    max2 = tableau2(p, u, 1)
                    bo1 = p
                End If
380:                If tableau2(p, u, 1) > min2 Then
                    min2 = tableau2(p, u, 1)
                    bo2 = p
                End If
            Next u
390:        Next p
400:        For p = 1 To mt1
410:            For u = 1 To mop(p)
420:                'ordonnees
                If tableau2(p, u, 2) <= y1 Then y1 = tableau2(p, u, 2)
430:                If tableau2(p, u, 2) >= y2 Then y2 = tableau2(p, u, 2)
440:            Next u
445:        Next p
        ' And binds tighter than Or, so xx is half the x range only when all abscissas lie on one
        ' side of zero, farther from it than the range itself. Example: x from 100 to 110 gives xx
        ' = 5, ex = (lecr - 40) / 15 and z = 95, so the plot starts just left of the data instead
        ' of at zero.
        If max2 > 0 And Math.Abs(max2) > Math.Abs(min2 - max2) Or
            min2 < 0 And Math.Abs(min2) > Math.Abs(min2 - max2) And min2 - max2 <> 0 Then
            xx = (min2 - max2) / 2
        Else
            xx = 0
        End If
        ' Without an offset, the x scale spans from zero to the farthest abscissa. The mixed-sign
        ' test comes last so it overrides both one-sided cases. ey is set the same way from y1 and
        ' y2, always from zero, leaving a quarter of resov free.
        If xx = 0 Then
450:            If max2 >= 0 Then ex = (lecr - 40) / (min2 - 0)
455:            If min2 <= 0 Then ex = (lecr - 40) / Math.Abs(max2)
            z = 0
        Else
460:            If max2 >= 0 Then ex = (lecr - 40) / (min2 - max2 + xx) : z = max2 - xx
465:            If min2 <= 0 Then ex = (lecr - 40) / (min2 - max2 + xx) : z = min2 + xx
        End If
470:        If max2 < 0 And min2 > 0 Then ex = (lecr - 40) * 1 / (Math.Abs(max2) + Math.Abs(min2))
480:        If y1 >= 0 Then ey = (hecr - resov / 4) / y2
490:        If y2 <= 0 Then ey = (hecr - resov / 4) / Math.Abs(y1)
500:        If y1 < 0 And y2 > 0 Then ey = (hecr - resov / 4) * 1 / (Math.Abs(y1) + Math.Abs(y2))

        tracpoints(max2, min2, z)
        If testkit(1) Then GoTo fin

        ' With a single partitioned series, the y scale is reset to the class count maxclasn
        ' before tracclass draws the classes.
        If nt1 = 1 Then
            ey = (hecr - resov / 4) / maxclasn
            tracclass(max2, min2, z)
        End If
        If testkit(1) Then GoTo fin
        displayz.drz_drawwidth(11, 0, 1)
        ' Intervals are drawn only when a statistic table was opened and is still usable.
        If openstat <> "n" And usetab <> "n" Then interval2()

        ' tracpointsa is skipped when coefdir2alt is "n/a".
        If coefdir2alt <> "n/a" Then
            tracpointsa(max2, min2, z, bo1, bo2, aa)
        End If
fin:

        ' Both a normal finish and a cancelled drawing pass here to restore the scale mode, run
        ' sortie and close feuille1.
        scalemodef(1)
        sortie()

        feuille1.Close()
        Exit Sub
vberr:
4500:
        errorplus()
        ' Yes resumes at the statement after the one that failed. No goes to 4530, which counts a
        ' repetition, sets varquit to "O" and runs sortie.
        If showmess(1, ErrorToString() & msgplus & Space(1) & ". " & mess(698, 0), vbYesNo + vbCritical, mess(98, 0)) = vbYes Then
4510:
            Resume Next
        End If
        Resume 4530
4530:
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub
End Module
