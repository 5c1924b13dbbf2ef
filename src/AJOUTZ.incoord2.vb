' Collects one data point from the user and rebuilds the main data file. incoord2 prompts step by
' step and leaves its results in shared globals: the date parts go into the an, mois and jour
' arrays at (f, limi1, inum), and the point itself goes into newabs and newordo. Every prompt
' works the same way: udrzload and concatext set Texte1, then evalutext leaves the answer in
' intermed, and testkit(1) is checked before that answer is used. regroupall2 copies the open
' files into a new file and puts it in place of fichiers. spond sets the weight pond(f) for the
' current series.
Imports VB = Microsoft.VisualBasic
Partial Module AJOUTZ

    '---------------------------------------ajoute une coordonnee (date ou abscisse) et une ordonnee--------
    Public Sub incoord2(ByRef limi1 As Short, ByRef paj As Short)
8:      Dim vjour, rmess, vmois As Short
9:      Dim answert2 As String
10:     Dim DonneeNumerique As String
' Cancelling at the ordinate prompt jumps back here, so the whole point, coordinate included, is
' asked for again.
jumpw:
02441:      If UCase(PRINCIPZ.qdat) = "O" Then
02443:         If PRINCIPZ.fiche3.opdati = 1 Or PRINCIPZ.fiche3.opdati = 0 Then
' For opdati 0 or 1 the full date is asked as year, then month (1–12), then day (1–31). "annul" at
' the year sets varquit2 and varcont and abandons the entry; at the month or day it restarts from
' the year. When an answer is invalid and showmess returns 7, repet is incremented and the sub
' exits; any other reply asks again.
jumpan:
02445:            Do
02446:               MESSAGIZ.udrzload() : Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(31, 1))
02447:               antwort = "o" : guessme(1) : evalutext()
02448:               If testkit(1) Then Exit Sub
02449:               If intermed = "annul" Then varquit2 = "O" : rmess = showmess(0, MESSAGIZ.mess(29, 0), 64, MESSAGIZ.mess(99, 0)) : varcont = "O" : Exit Sub
02450:               If chekinteger(intermed) = "ok" Then Exit Do
02451:               If showmess(1, MESSAGIZ.mess(337, 0), 36, MESSAGIZ.mess(98, 0)) = 7 Then repet += 1 : Exit Sub
02452:            Loop
02453:            an(f, limi1, inum) = intermed
02454:            Do
02455:               MESSAGIZ.udrzload() : Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(32, 1))
02456:               antwort = "o" : guessme(2) : evalutext()
02457:               If testkit(1) Then Exit Sub
02458:               If intermed = "annul" Then GoTo jumpan
02459:               If chekinteger(intermed, 1, 12) = "ok" Then Exit Do
02460:               If showmess(1, MESSAGIZ.mess(337, 0), 36, MESSAGIZ.mess(98, 0)) = 7 Then repet += 1 : Exit Sub
02461:               MESSAGIZ.udrzload() : Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(64, 0) & Space(1) & MESSAGIZ.mess(39, 1))
02462:            Loop
02463:            mois(f, limi1, inum) = intermed
02464:            Do
02465:               MESSAGIZ.udrzload() : Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(33, 1))
02466:               antwort = "o" : evalutext()
02467:               If testkit(1) Then Exit Sub
02468:               If intermed = "annul" Then GoTo jumpan
02469:               If chekinteger(intermed, 1, 31) = "ok" Then Exit Do
02470:               If showmess(1, MESSAGIZ.mess(337, 0), 36, MESSAGIZ.mess(98, 0)) = 7 Then repet += 1 : Exit Sub
02471:               MESSAGIZ.udrzload() : Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(65, 0) & Space(1) & MESSAGIZ.mess(39, 1))
02472:            Loop
02473:            jour(f, limi1, inum) = intermed
02474:         End If
02477:         If PRINCIPZ.fiche3.opdati <> 2 Then GoTo jumpg
' Only opdati 2 reaches here, because every other value jumps to jumpg. Year and month are asked,
' and the day is fixed at 15.
jumpe:         MESSAGIZ.udrzload() : Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(31, 1)) : antwort = "o" : guessme(1) : evalutext()
02480:         If testkit(1) Then Exit Sub
02481:         If intermed = "annul" Then varquit2 = "O" : rmess = showmess(0, MESSAGIZ.mess(29, 0), 64, MESSAGIZ.mess(99, 0)) : varcont = "O" : Exit Sub
02482:         If chekinteger(intermed) <> "ok" Then If showmess(1, MESSAGIZ.mess(337, 0), 36, MESSAGIZ.mess(98, 0)) = 7 Then repet += 1 : Exit Sub Else GoTo jumpe
02483:         an(f, limi1, inum) = CShort(intermed)
jumpf:         MESSAGIZ.udrzload() : Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(32, 1)) : antwort = "o" : guessme(2) : evalutext()
02485:         If testkit(1) Then Exit Sub
02486:         If intermed = "annul" Then GoTo jumpe
02487:         If chekinteger(intermed, 1, 12) <> "ok" Then If showmess(1, MESSAGIZ.mess(337, 0), 36, MESSAGIZ.mess(98, 0)) = 7 Then repet += 1 : Exit Sub Else MESSAGIZ.udrzload() : Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(64, 0) & Space(1) & MESSAGIZ.mess(39, 1)) : GoTo jumpf
02488:         mois(f, limi1, inum) = intermed
02489:         jour(f, limi1, inum) = 15
' For opdati 3 only the year is asked, and the point is dated month 6, day 15.
jumpg:
02493:         If PRINCIPZ.fiche3.opdati = 3 Then
jumpz:            MESSAGIZ.udrzload() : Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(31, 1)) : antwort = "o" : guessme(1) : evalutext()
02495:            If testkit(1) Then Exit Sub
02496:            If intermed = "annul" Then varquit2 = "O" : rmess = showmess(0, MESSAGIZ.mess(29, 0), 64, MESSAGIZ.mess(99, 0)) : varcont = "O" : Exit Sub
02497:            If chekinteger(intermed) <> "ok" Then If showmess(1, MESSAGIZ.mess(337, 0), 36, MESSAGIZ.mess(98, 0)) = 7 Then repet += 1 : Exit Sub Else GoTo jumpz
02498:            an(f, limi1, inum) = intermed
02499:            mois(f, limi1, inum) = 6
02500:            jour(f, limi1, inum) = 15
02501:         End If
02504:         If PRINCIPZ.fiche3.opdati = 4 Then
' For opdati 4 the month and day are asked and the current year is used. Here a 7 from showmess
' sets varquit instead of incrementing repet. After every date branch, day, month and year go to
' calcul.prog1nnj, whose result becomes newabs. An opdati outside 0–4 asks nothing and converts
' the values already stored for this point.
jumpp:            MESSAGIZ.udrzload()
02507:            Feuille3.Commande2.Enabled = True 'ok y to Nn
02508:            Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(32, 1))
02509:            antwort = "o" : guessme(2) : evalutext()
02510:            If testkit(1) Then Exit Sub
02511:            If intermed = "annul" Then varquit2 = "O" : rmess = showmess(0, MESSAGIZ.mess(29, 0), 64, MESSAGIZ.mess(99, 0)) : varcont = "O" : Exit Sub
02512:            If chekinteger(intermed, 1, 12) <> "ok" Then If showmess(1, MESSAGIZ.mess(337, 0), 36, MESSAGIZ.mess(98, 0)) = 7 Then varquit = "O" : Exit Sub Else MESSAGIZ.udrzload() : Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(64, 0) & Space(1) & MESSAGIZ.mess(39, 1)) : GoTo jumpp
02513:            mois(f, limi1, inum) = intermed
' Cancelling the day goes back to the month prompt, not the year.
jumpq:            MESSAGIZ.udrzload()
02516:            Feuille3.Commande2.Enabled = True 'ok y to Nn
02517:            Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(33, 1))
02518:            antwort = "o" : evalutext()
02519:            If testkit(1) Then Exit Sub
02520:            If intermed = "annul" Then GoTo jumpp
02521:            If chekinteger(intermed, 1, 31) <> "ok" Then If showmess(1, MESSAGIZ.mess(337, 0), 36, MESSAGIZ.mess(98, 0)) = 7 Then varquit = "O" : Exit Sub Else MESSAGIZ.udrzload() : Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(65, 0) & Space(1) & MESSAGIZ.mess(39, 1)) : GoTo jumpq
02522:            jour(f, limi1, inum) = intermed
02523:            an(f, limi1, inum) = Year(Now)
02524:         End If
02525:         vjour = jour(f, limi1, inum) : vmois = mois(f, limi1, inum) : Dim van As Integer = an(f, limi1, inum)
02526:         newabs = calcul.prog1nnj(vjour, vmois, van)
02527:      Else
02528:         drz_print(11, 0, "point " & Chr(9) & inum & Chr(9) & mess(670, 0) & Chr(9) & f2, 0, 0)
' Without dates, a tab-separated line with the point number and series is printed first. The
' abscissa is then read as a real number, and the text is kept in answert2 before the cancel test.
jumpx:
02531:         MESSAGIZ.udrzload() : Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(34, 1)) : antwort = "o" : evalutext()
02532:         If testkit(1) Then Exit Sub
02533:         answert2 = intermed
02534:         If intermed = "annul" Then varquit2 = "O" : rmess = showmess(0, MESSAGIZ.mess(29, 0), 64, MESSAGIZ.mess(99, 0)) : varcont = "O" : Exit Sub
02535:         If cheksingle(intermed) <> "ok" Then If showmess(1, MESSAGIZ.mess(337, 0), 36, MESSAGIZ.mess(98, 0)) = 7 Then varquit = "O" : Exit Sub Else GoTo jumpx
02536:         newabs = answert2
02537:      End If
' The ordinate is asked in both modes. It must pass cheksingle, then it is stored in newordo.
jumpy1:
02540:      MESSAGIZ.udrzload() : Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(35, 1)) : antwort = "o" : evalutext()
02541:      If testkit(1) Then Exit Sub
02542:      DonneeNumerique = intermed
02543:      If intermed = "annul" Then GoTo jumpw
02544:      If cheksingle(intermed) <> "ok" Then If showmess(1, MESSAGIZ.mess(337, 0), 36, MESSAGIZ.mess(98, 0)) = 7 Then varquit = "O" : Exit Sub Else GoTo jumpy1
02545:      newordo = DonneeNumerique
    End Sub



    ''' <summary>
    ''' Writes a new file in a fixed order: the fiche3 header, the nbc fiche2 series records, and
    ''' then the points copied from transit, where series j gives nop(j) records in sequence. After
    ''' that come the regallf7 output and 25 fiche4 or fiche6 records at explicit byte positions,
    ''' then every fiche5 record. The old fichiers is deleted before the rename, because Rename
    ''' fails when the target name exists. The new file is reopened as unit 1, and the 15 ef_update
    ''' entries and the save menu are refreshed.
    ''' </summary>
    Public Sub regroupall2()

        ' Closes all open files so that the unit numbers used below are free for popen.
        Reset()
        Dim i As Short
        Dim j As Short
        Dim filsrc As Short
        Dim suiv5 As Integer
        Dim suiv6 As Integer
        ' Byte position of the first of the 25 fiche4/fiche6 records, advanced by kol (82 or 212)
        ' each time. Example: nbc=2, sum2=10, suiv5=3 gives 104+124+2+300+42+4 = 576; with kol 82,
        ' the last record starts at 576+24*82 = 2544.
        Dim i_last_recl As Integer
        Dim reclo As Integer
        Dim kol As Short
        Dim retget As Short
        ' Sum of every series' nopi, that is, the number of point records copied from transit; it
        ' also enters the offset formula at 30 bytes each.
        Dim sum2 As Integer
00259:   i = popen(0, "newfile", 1, "b", 0, 1)
00260:   If testkit(4) Then Exit Sub
00261:   fichier4 = Fichier1 & "4"
00263:   fichier5 = Fichier1 & "5"
00264:   If xcom = "1" Then pocom = Len(PRINCIPZ.fiche6) Else pocom = Len(PRINCIPZ.fiche4)
00265:   i = popena(0, "011110", pocom)
00266:   If testkit(4) Then Exit Sub
00267:   nbtun = FileLen(fichier5) / Len(fiche5)
00268:   suiv5 = checknb7()
00269:   i = popen(0, "transit", 6, "r", Len(fiche), 1)
00270:   If testkit(4) Then Exit Sub
00271:   FileGet(3, fiche3, 1)
00272:   nbc = fiche3.nbci
00273:   FilePut(1, fiche3)
00274:   FilePut(1, blanc(1))
00275:   For j = 1 To nbc
00276:      FileGet(2, fiche2, j)
00277:      nop(j) = fiche2.nopi
00278:      sum2 += nop(j)
00279:      FilePut(1, fiche2)
00280:   Next j
00281:   FilePut(1, blanc(2))
00282:   i = 1
00283:   For j = 1 To nbc
00284:      suiv6 = nop(j)
00285:      For reclo = 1 To suiv6
00286:         FileGet(6, fiche, i)
00287:         FilePut(1, fiche)
00288:         i += 1
00289:      Next reclo
00290:   Next j
00292:   regallf7(suiv5, 0, 1)
00293:   i_last_recl = CShort(CShort(104 + CShort(nbc * 62)) + 2) + (sum2 * 30) + (suiv5 * 14) + 4 'prudent , 14 voir !
00294:   If xcom <> "1" Then kol = 82 Else kol = 212
00295:   For j = 1 To 25
00296:      If xcom <> "1" Then
00297:         retget = fget(1, 44, j, 0, 4, "r")
00298:         FilePut(1, fiche4, i_last_recl)
00299:      Else
00300:         retget = fget(1, 46, j, 0, 6, "r")
00301:         FilePut(1, fiche6, i_last_recl)
00302:      End If
00303:      i_last_recl = i_last_recl + kol
00304:   Next j
00305:   FilePut(1, blanc(5))
00306:   For j = 1 To nbtun
00307:      FileGet(5, fiche5, j)
00308:      FilePut(1, fiche5)
00309:   Next j
00310:   pclose(6)
00311:   pclose(1)
00312:   Kill("transit")
00313:   Kill(fichiers)
00314:   Rename("newfile", fichiers)
00315:   i = popen(0, fichiers, 1, "b", 0, 0)
00316:   If testkit(4) Then Exit Sub
00317:   For filsrc = 1 To 15
00318:      ef_update(filsrc, 0)
00319:   Next filsrc
00320:   f2savemnu = 0
00321:   If compat_true(Feuille2.f2_loaded) = 1 Then Feuille2.majsavemnu(0)
End Sub

    '-----------------------pondere des donnees---------
    Public Sub spond()
        ' Asks for a weight for series f2 only when weighting is switched on.
        If UCase(PRINCIPZ.fiche3.ponderi) = "O" Then
jump0:
            MESSAGIZ.udrzload() : Texte1 = MESSAGIZ.concatext(1, MESSAGIZ.mess(673, 1) & Space(1) & f2) : antwort = "o" : evalutext()
            If testkit(1) Then sortie() : Exit Sub
            If intermed = "annul" Then Exit Sub 'si on âne on verra plus tard
            ' A non-numeric answer asks again, unless showmess returns 7. In that case repet is
            ' incremented, varquit is set and sortie runs before the exit.
            If isi13numerik(intermed) = False Then If showmess(1, MESSAGIZ.mess(9, 0), 20, MESSAGIZ.mess(98, 0)) = 7 Then repet += 1 : varquit = "O" : sortie() : Exit Sub Else GoTo jump0

            ' A cancelled prompt returns before this line, so pond(f) keeps its earlier value.
            pond(f) = intermed
        Else
            ' With weighting off, every series gets weight 1.
            pond(f) = 1
        End If
    End Sub


End Module
