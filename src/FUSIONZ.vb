' Merges several curve data sets, each a .xy point file with companion files suffixed 2, 3, 4 and
' 7, into one new set. fusion lets the user pick files one at a time; each is unpacked by
' openregroup, its working file names are stored by filkil for later deletion, and pndim keeps the
' largest weighted-point count in npndimx. It then reads each file's header to check that all
' share the same qdati value and to combine their option flags. Next it loads every curve and
' weighted point into memory in two passes, deletes the working files with dokil, and writes the
' merged set under a name the user chooses. oldsicoli is a separate chain of prompts that fills
' display fields of fiche3.
Option Strict Off
Option Explicit On
Module FUSIONZ
    Public Sub fusion()
        On Error GoTo error_
15000:
        program = "fusion"
        repet = 1
        program1 = "fusion"
        Dim fich As String
        Dim dialtext As String
        Dim dialtext1 As String
        Dim reponse As String
        Dim nomdatx As String
        ' In VB.NET every name in this list is a Short, not only the last. The same holds for the
        ' other multi-name Dim lines.
        Dim i, elem2, numdep, opdatp, k, tmpp, tmpp2 As Short
        Dim chvarx, chvary, ponderop As String
        Dim ii, opcolp, xycom As Short
        Dim nrpnd As Integer
        Dim jj, xy, kk, outs, nbelpnth, nopm, nopm2, nlgn As Integer
        Dim namef As String
        ' Flag that keeps message 1139 from being shown more than once while weighted points are
        ' written.
        Dim namecor As String = ""
        ' Feuille1 is the listing screen here: loaded so, it gets its drawing surface, as in
        ' détection.
        short3 = "o"
        f1cde1()
        displayz.drz_cls(11, 0)
        Dim dialoc1 As String = ""
        Dim qdati(), chvarxi(), chvaryi(), ponderi() As String
        Dim opcoli(), opdati() As Short
        Dim coordnth(,,) As Single
15002:
        dialtext1 = mess(342, 0)
15005:
        displayz.drz_print(11, 0, "", 0, 0)
        displayz.drz_print(11, 0, "", 0, 0)
        displayz.drz_print(11, 0, dialtext1, 0, 0)
15006:
        displayz.drz_print(11, 0, mess(343, 0), 0, 0)
15010:
        Feuille1.Commande1.Enabled = True
        keyp = "ena"
        displayz.drz_showmodal(1, 0, 0)
        If testkit(2) Then
            Exit Sub
        End If

        Do While True
15015:
            ' nfus counts the files chosen so far. It is reset here because a rejected header
            ' jumps back to this label and restarts the whole selection.
            nfus = 0
            i = showmess(0, mess(344, 0), 64, mess(37, 0))
            If fichiers <> "" Then
                ' Answering Yes (6) keeps the file that is already open as the first merge input.
                ' This skips the open dialog, but the working-file list and npndimx are still
                ' rebuilt.
                If showmess(1, mess(755, 0) & fichiers, 36, mess(756, 0)) = 6 Then
                    npndimx = 0
                    ReDim kilfil(5)
                    filkil(nfus)
                    jj = numpnd
                    pndim()
                    GoTo 15035
                End If
                ' A -1 in updated(2..5) causes regroupall3 to run once. free3 runs only when none
                ' of the four slots is -1, because a match leaves the loop before i reaches 5.
                For i = 2 To 5
                    If updated(i) = -1 Then
                        regroupall3()
                        Exit For
                    End If
                    If i = 5 Then
                        free3()
                    End If
                Next i
            End If
15022:
            pclose(0)
            fichiers = ""
            npndimx = 0
            mnufileopen2(dialoc1)
            ' The file taken is unpacked into its working files, which the merge reads and dokil
            ' deletes at the end.
            If fichiers <> "" Then Fichier1 = fichiers : openregroup()
            ' kilfil holds five working-file names per input file. filkil(nfus) is called while
            ' nfus is still 0, so the first file fills slots 1 to 5.
            ReDim kilfil(5)
            filkil(nfus)
            jj = numpnd
            pndim()
            If testkit(1) Then
                Exit Sub
            End If

15031:
            If fichiers <> "" Then
                GoTo 1245
            End If

1244:
15032:
            If showmess(1, mess(17, 0), 33, mess(118, 0)) = 1 Then
                GoTo 15022
            End If
            repet = repet + 1
            sortie()
            Exit Sub

1245:
            ' An empty file is deleted and the user is asked again, through the same prompt used
            ' when no file was chosen.
            If FileLen(fichiers) = 0 Then
                pclose(1)
                Kill(fichiers)
                GoTo 1244
            End If

15035:
            nfus = nfus + 1
            dialoc = "o"
15040:
            ' file keeps the title for display, and file2 keeps the full path used later to
            ' rebuild the companion names.
            file(nfus) = file_title(restab(1))
            file2(nfus) = restab(1)
            dialoc = "n"

            Do While True
15050:
                ' From the second file on, the user is asked whether to add another. For the first
                ' file the block is skipped and the next choice is offered directly.
                If nfus > 1 Then
15060:
                    udrzload()
                    Texte1 = concatext(1, "")
                    Texte1 = concatext(1, q & mess(345, 1))
                    antwort = "n"
                    Feuille3.Commande2.Enabled = False
                    multilin = "o"
                    evalutext()
                    If testkit(1) Then
                        repet = repet + 1
                        sortie()
                        Exit Sub
                    End If
15070:
                    suite = intermed
15075:
                End If
15080:
                ' The list of chosen files is redrawn each round, and the next number to pick is
                ' shown as nfus + 1.
                If UCase(suite) = "O" Or nfus = 1 Then
                    displayz.drz_cls(11, 0)
                    displayz.drz_print(11, 0, "", 0, 0)
                    displayz.drz_print(11, 0, "", 0, 0)
                    displayz.drz_print(11, 0, mess(342, 0), 0, 0)
                    displayz.drz_print(11, 0, mess(343, 0), 0, 0)
                    displayz.drz_print(11, 0, "", 0, 0)
                    For i = 1 To nfus
                        displayz.drz_print(11, 0, mess(988, 0) & file(i), 0, 0)
                    Next i
15090:
                    displayz.drz_print(11, 0, mess(346, 0) _
                      & Chr(9) & nfus + 1 & Chr(9) & mess(347, 0), 0, 0)
                    keyp = "ena"
                    displayz.drz_showmodal(1, 0, 0)
                    If testkit(2) Then
                        Exit Sub
                    End If
                    Do While True
15092:
                        pclose(0)
                        fichiers = ""
                        mnufileopen2(dialoc1)
                        If fichiers <> "" Then Fichier1 = fichiers : openregroup()
                        ' The array grows so that index nfus has five slots. For example, with
                        ' nfus = 2 it becomes size 15, and filkil(2) fills slots 11 to 15.
                        ReDim Preserve kilfil(5 + nfus * 5)
                        filkil(nfus)
                        jj = jj + numpnd
                        pndim()
                        If testkit(1) Then Exit Sub
                        fichiers = namefile
15093:
                        If fichiers <> "" Then
                            GoTo 1248
                        End If

1247:
15094:
                        If showmess(1, mess(17, 0), 33, mess(118, 0)) = 1 Then
                            GoTo 15092
                        End If
                        repet = repet + 1
                        sortie()
                        Exit Sub

1248:
                        ' An empty extra file is deleted the same way as an empty first file, and
                        ' the user gets the retry prompt.
                        If FileLen(fichiers) = 0 Then
                            pclose(1)
                            Kill(fichiers)
                            GoTo 1247
                        End If

15100:
                        ' nfus is incremented only after the file has passed the size check, so
                        ' the index matches the kilfil slots just filled.
                        nfus = nfus + 1
15110:
                        file(nfus) = titlefile
                        file2(nfus) = namefile
15120:
                        GoTo 15050
                    Loop
                End If
                ' Declining another file does not end selection at once: the user must confirm,
                ' and noyes must return "O". Any other answer goes back to the add-file question.
                Dim dialinput, dialinput1, dialinput2 As String
                Dim dd1, dd2 As Single
                dialinput1 = "pas d'autre fichier/No other file. " & mess(287, 0)
                dialinput2 = mess(102, 0)
                dialinput = "oui/yes"
                dd1 = Nothing
                dd2 = Nothing
                reponse = dinputbox(dialinput1, dialinput2, dialinput, dd1, dd2)
                If testkit(3) Then Exit Sub
                fich = noyes(reponse, "")
                If fich <> "O" Then
                    GoTo 15050
                Else
                    Exit Do
                End If
            Loop
            udrzload()
15140:
            Texte1 = concatext(1, mess(348, 0) & mess(349, 1))
            Dim res As Boolean = False
            Texte1 = concatext(1, q & mess(779, 1))
            Texte1 = concatext(1, q & mess(778, 1))
            antwort = "n"
            Feuille3.Commande2.Enabled = False
            Feuille3.Texte2.Enabled = False
            multilin = "o"
            evalutext()
            dialoc = "o"
            ' Prepares the save dialog. Its result in restab(1) gives the name of the merged
            ' output.
            dialog_flags(6, 2, "save")

            Do While True
15142:
                namef = ""
                dialtext = "data file (*.xy)|*.xy"
                dialog_fileaction(2, 0, "", namef, dialtext, 0, "xy", dialoc1)
15150:
                filfus = file_title(restab(1))
                ' Strips the last three characters, which are the extension. For example, "out.xy"
                ' becomes "out". Math.Max keeps Left from getting a negative length for very short
                ' names.
                filfus = Left(filfus, Math.Max(Len(filfus) - 3, 0))
                dialoc = "n"
                If filfus = "" Then
                    i = showmess(0, mess(39, 0), 32, mess(118, 0))
                Else
                    verifname1()
15165:
                    pclose(0)
15170:
                    ' Per-file header values are indexed from 1 to nfus. elem2 adds up the curve
                    ' counts of all files and becomes the number of curves in the merged set.
                    ReDim qdati(nfus), opcoli(nfus), chvarxi(nfus), chvaryi(nfus), opdati(nfus), ponderi(nfus)
                    elem2 = 0
15172:
                    For i = 1 To nfus
15174:
                        fichier = Left(file(i), Len(file(i)) - 3)
                        Fichier1 = Left(file2(i), Len(file2(i)) - 3)
                        fichier2 = Fichier1 & "2"
                        fichier3 = Fichier1 & "3"
                        fichier4 = Fichier1 & "4"
                        fichier7 = Fichier1 & "7"
                        fichiers = Fichier1 & ".xy"
                        ' When resel is "O", the save dialog is shown again before any input file
                        ' is opened.
                        If resel = "O" Then GoTo 15142

15176:
                        ' Each input file gets four consecutive channels. File i uses 4(i-1)+1 to
                        ' 4(i-1)+4, so file 3 uses channels 9 to 12 for its .xy, 2, 3 and 7 files.
                        ' All of them stay open until the second loading pass ends.
                        numdep = (i - 1) * 4

15180:
                        tmpp = popen(0, fichiers, 1 + numdep, "b", 0, 0)
                        If testkit(4) Then Exit Sub
                        tmpp = popen(0, fichier2, 2 + numdep, "r", Len(fiche2), 0)
                        If testkit(4) Then Exit Sub
15190:
                        tmpp = popen(0, fichier3, 3 + numdep, "r", Len(fiche3), 0)
                        If testkit(4) Then Exit Sub
                        tmpp = popen(0, fichier7, 4 + numdep, "r", Len(fiche7), 0)
                        If testkit(4) Then Exit Sub
                        ' The header file must hold exactly one fiche3 record, so a size that
                        ' is not one record length (empty or several records) is rejected.
                        ' Answering yes (6) closes everything and restarts the selection, but
                        ' the arrays already filled are not reset here.
                        If (LOF(3 + numdep) / Len(fiche3)) <> 1 Then
                            If showmess(1, mess(350, 0) & i & mess(351, 0), 36,
                              mess(58, 0)) = 6 Then
                                pclose(0)
                                GoTo 15015
                            End If
                        End If
15210:
                        FileGet(3 + numdep, fiche3, 1)

15212:
                        qdati(i) = fiche3.qdati
                        chvarxi(i) = fiche3.chvarxi
                        chvaryi(i) = fiche3.chvaryi
                        opdati(i) = fiche3.opdati
                        opcoli(i) = fiche3.opcoli
                        ponderi(i) = fiche3.ponderi
15220:
                        ' Each header's nbci gives that file's curve count. The sum sets the size
                        ' of every merged per-curve array.
                        elem2 = elem2 + fiche3.nbci
15230:
                    Next i
                    Exit Do
                End If
            Loop
            Exit Do
        Loop
15240:
        ' The first file's qdati is the reference. Any file with a different value stops the merge
        ' before anything is loaded or deleted.
        nomdatx = qdati(1)
        chvarx = "o"
        chvary = "o"
        opcolp = 0
        ponderop = "n"
15250:
        For i = 1 To nfus
15260:
            If qdati(i) <> nomdatx Then
15270:
                dialtext1 = mess(352, 0)
15280:
                i = showmess(0, dialtext1, 16, mess(353, 0))
                repet = repet + 1
                sortie()
                Exit Sub
            End If
15300:
            ' The combined flags follow a rule: x and y become "n" if any file has "N", opcolp
            ' becomes 1 if any file has 1, and ponderop becomes "O" if any file has "O".
            If UCase(chvarxi(i)) = "N" Then
                chvarx = "n"
            End If
15310:
            If UCase(chvaryi(i)) = "N" Then
                chvary = "n"
            End If
15320:
            If opcoli(i) = 1 Then
                opcolp = 1
            End If
15325:
            If UCase(ponderi(i)) = "O" Then
                ponderop = "O"
            End If
15330:
        Next i
15335:
        ' opdatp is chosen by priority, not by file order: 2 if any file has it, otherwise 1, then
        ' 3, then 4. If none matches, or nomdatx is not "O", it keeps its Short default of 0.
        If UCase(nomdatx) = "O" Then
15340:
            For i = 1 To nfus
15350:
                If opdati(i) = 2 Then
                    opdatp = 2
                    GoTo 1332
                End If
15360:
            Next i
15370:
            For i = 1 To nfus
15380:
                If opdati(i) = 1 Then
                    opdatp = 1
                    GoTo 1332
                End If
15390:
            Next i
15400:
            For i = 1 To nfus
15410:
                If opdati(i) = 3 Then
                    opdatp = 3
                    GoTo 1332
                End If
15420:
            Next i
15430:
            For i = 1 To nfus
15440:
                If opdati(i) = 4 Then
                    opdatp = 4
                    GoTo 1332
                End If
15450:
            Next i
15455:
        End If
1332:
15460:
        ' Per-curve arrays are indexed in merged order. The curves of file 1 come first, then
        ' those of file 2, and so on.
        ReDim nop(elem2), nom(elem2), pond(elem2),
          col2(elem2), col(elem2), npnd(elem2), npndc(elem2)
        ' The second dimension is npndimx, the largest weighted-point count pndim has seen
        ' across all selected files. npndimx is reset only when the first file is chosen.
        ReDim coordnth(elem2, npndimx, 3)
15470:
        ii = 0
        ' maxxpt starts at 2, so the point dimension of coord is never smaller than 2, even if all
        ' curves are shorter.
        maxxpt = 2
15480:
        ' First pass: only the curve records are read, to find the longest curve and size coord
        ' before any point is loaded.
        For i = 1 To nfus
15490:
            numdep = (i - 1) * 4

15500:
            fichier = file(i)
            Fichier1 = file2(i)
            fichier2 = Fichier1 & "2"
            fichier3 = Fichier1 & "3"
            fichier4 = Fichier1 & "4"
            fichier7 = Fichier1 & "7"
15510:
            FileGet(3 + numdep, fiche3, 1)
15520:
            nbc = fiche3.nbci
15530:
            For k = 1 To nbc
15540:
                ii = ii + 1
15550:
                FileGet(2 + numdep, fiche2, k)
15560:
                nop(ii) = fiche2.nopi
                nom(ii) = fiche2.nomi
                pond(ii) = fiche2.pondi
                npnd(ii) = fiche2.npndi
                col2(ii) = fiche2.coli
15570:
                If nop(ii) > maxxpt Then
                    maxxpt = nop(ii)
                End If

                limi = 1
                maxpt = maxxpt
15574:
                ' A curve longer than 32766 points is split into blocks of 32766. For example,
                ' maxxpt = 70000 gives limi = 3 after two subtractions, and maxpt is capped at
                ' 32766, so coord is sized with 3 blocks of 32766.
                Do While maxpt > 32766
                    limi = limi + 1
                    maxpt = maxpt - 32766
                Loop
                If limi > 1 Then
                    maxpt = 32766
                Else
                    maxpt = maxxpt
                End If

15580:
            Next k
15590:
        Next i

15600:
        ReDim coord(elem2, limi, maxpt, 2)
15610:
        ' Second pass: ii is the merged curve index and runs across all files. nopm is the total
        ' point count of all earlier merged curves.
        ii = 1
        nopm = 0
        enumrec = 0
15620:
        For i = 1 To nfus
15630:
            numdep = (i - 1) * 4

15640:
            fichier = file(i)
            Fichier1 = file2(i)
            fichier2 = Fichier1 & "2"
            fichier3 = Fichier1 & "3"
            fichier4 = Fichier1 & "4"
            fichier7 = Fichier1 & "7"

15650:
            FileGet(3 + numdep, fiche3, 1)
15660:
            nbc = fiche3.nbci
15665:
            ' jj counts points within the current file only and is passed to calcnumpos1 with that
            ' file's curve count to find each point's record. nrpnd counts the weighted points of
            ' earlier curves in the same file.
            jj = 1
            nrpnd = 0
15670:
            For k = 1 To nbc
15675:
                kk = 1
15680:
                FileGet(2 + numdep, fiche2, k)

15690:
                nop(ii) = fiche2.nopi
                enumrec = enumrec + nop(ii)
                ' nopm is added to each weighted point's record number below. For example, if
                ' earlier curves hold 10 and 15 points, a reference to point 3 of the next curve
                ' becomes 28 in the merged numbering.
                If ii > 1 Then nopm = nopm + nop(ii - 1)
                limi1 = 1
15700:
                For xy = 1 To nop(ii)
                    ' Up to 32766 the point goes in block 1 at position xy. Beyond that, modnlg
                    ' supplies the block index limi1 and the in-block position ijl.
                    If xy > 32766 Then
                        limi1 = modnlg(limi1, xy, ijl)
                    Else
                        ijl = xy
                    End If
                    nlgn = calcnumpos1(nbc, jj)

15710:
                    FileGet(1 + numdep, fiche, nlgn)

15720:
                    coord(ii, limi1, ijl, 1) = fiche.absc
                    coord(ii, limi1, ijl, 2) = fiche.ordo
15725:
                    jj = jj + 1
15730:
                Next xy
                For xycom = 1 To npnd(ii)
                    ' The weighted points of curve ii are the npnd(ii) records following the nrpnd
                    ' already used by earlier curves of this file, read from the file's fourth
                    ' channel into fiche7.
                    tmpp2 = fget(0, 4 + numdep, nrpnd + xycom, 0, 7, "r")
                    coordnth(ii, kk, 1) = fiche7.pabsci
                    coordnth(ii, kk, 2) = fiche7.pondsti
                    coordnth(ii, kk, 3) = fiche7.nureci + nopm
                    kk = kk + 1
                Next xycom
                nrpnd = nrpnd + npnd(ii)
15740:
                ii = ii + 1
15750:
            Next k
15760:
        Next i
15770:
        ' All input channels are closed before dokil deletes the working files. After this the
        ' data exists only in the in-memory arrays.
        pclose(0)
15780:
        dokil()
16290:
        ' The output set is built in curdir1 from the chosen name, with the same suffix pattern as
        ' the inputs.
        fichiers = curdir1 & filfus & ".xy"
        Fichier1 = Left(fichiers, Len(fichiers) - 3)
        fichier2 = Fichier1 & "2"
        fichier3 = Fichier1 & "3"
        fichier4 = Fichier1 & "4"
        fichier7 = Fichier1 & "7"
        ' The size passed to popena depends on xcom: the fiche6 length when xcom is "1", otherwise
        ' the fiche4 length.
        If xcom = "1" Then
            pocom = Len(fiche6)
        Else
            pocom = Len(fiche4)
        End If
16300:
        tmpp = popena(0, "111101", pocom)
        If testkit(4) Then
            Exit Sub
        End If
16315:
        ' jj now counts points across the whole merged set, and calcnumpos1 gets elem2 as the
        ' curve count. nbelpnth is the next record in the weighted-point file.
        jj = 0
        nbelpnth = 1
        nopm2 = 0
        numpnd = 0
16320:
        For k = 1 To elem2
            outs = 1
16322:
            fiche2.nopi = nop(k)
            fiche2.nomi = nom(k)
            fiche2.pondi = pond(k)
            fiche2.npndi = npnd(k)
            fiche2.coli = col2(k)
16324:
            FilePut(2, fiche2, k)
            ef_update(2, -1)

            limi1 = 1
16330:
            For xy = 1 To nop(k)
                If xy > 32766 Then
                    limi1 = modnlg(limi1, xy, ijl)
                Else
                    ijl = xy
                End If
16335:
                jj = jj + 1
16340:
                ' Each point record is stamped with its new curve index k and its position xy, so
                ' points from different inputs are renumbered into one sequence.
                fiche.ordcorb = k
                fiche.ordpnt = xy
                fiche.absc = coord(k, limi1, ijl, 1)
                fiche.ordo = coord(k, limi1, ijl, 2)
16350:
                nlgn = calcnumpos1(elem2, jj)
                FilePut(1, fiche, nlgn)
16360:
            Next xy
16362:
            For xy = 1 To npnd(k)
                fiche7.numcorbi = k
                fiche7.pabsci = coordnth(k, outs, 1)
                fiche7.nureci = coordnth(k, outs, 3)
                fiche7.pondsti = coordnth(k, outs, 2)
                If nbelpnth <> xy + nopm2 Then
                    If namecor = "" Then
                        i = showmess(0, mess(1139, 0), 64, "information")
                        namecor = "o"
                    End If
                End If
                ' Weighted points are written to consecutive records in merged curve order, and
                ' numpnd ends as their total.
                FilePut(7, fiche7, nbelpnth)
                numpnd = numpnd + 1

                nbelpnth = nbelpnth + 1
                outs = outs + 1
            Next xy
            nopm2 = nopm2 + npnd(k)
16370:
        Next k
        ' nopi2 keeps the total number of points written.
        nopi2 = jj
        sicolin(0, 0, 0, 0)

16465:
        ' The merged header combines the curve count with the flags worked out earlier. Only one
        ' record is written, which matches the single-record check made on the inputs.
        fiche3.nbci = elem2
        fiche3.chvarxi = chvarx
        fiche3.chvaryi = chvary
        fiche3.opcoli = opcolp
        fiche3.opdati = opdatp
        fiche3.ponderi = ponderop
        fiche3.ynomi = 0
16470:
        FilePut(3, fiche3, 1)
        ef_update(3, -1)
16480:
        ' The fourth file gets 25 blank text records instead of any text from the inputs.
        For k = 1 To 25
16490:
            fiche4.texti = ""
            fiche4.varnomi = ""
            FilePut(4, fiche4, k)
16500:
        Next k
        ef_update(4, -1)
16510:
        regroupall3()
16520:
        filstdses = "O"
16600:
        pclose(0)
        ' nbc is left at the merged curve count for whatever runs after sortie.
        nbc = elem2
16650:
        sortie()
        Exit Sub
error_:
16700:
        errorplus()
        ' Errors 380 and 32755 let the user retry the failing statement (answer 6). Any other
        ' error, or declining the retry, ends at 16720, which sets varquit and calls sortie.
        Select Case Err.Number
            Case 380, 32755
                If showmess(1, ErrorToString & "." & Space(1) & mess(196, 0), 36, mess(98, 0)) = 6 Then
                    Resume
                End If
                Resume 16720
            Case Else
                showmess(0, ErrorToString & msgplus & ". " & mess(698, 0), 16, mess(98, 0))
                Resume 16720
        End Select
16720:
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub
    ''' <summary>
    ''' Stores the five companion-file names of the current input in kilfil at a*5+1 to a*5+5. For
    ''' example, a = 1 fills slots 6 to 10. A call with 0 also clears kilfus, which marks a new
    ''' list. The array must already be large enough, so callers ReDim it first.
    ''' </summary>
    Public Sub filkil(ByRef a As Short)
        If a = 0 Then
            kilfus = ""
        End If
        Dim baba As Short
        baba = a * 5
        kilfil(baba + 1) = fichier2
        kilfil(baba + 2) = fichier3
        kilfil(baba + 3) = fichier4
        kilfil(baba + 4) = fichier5
        kilfil(baba + 5) = fichier7
    End Sub

    ''' <summary>
    ''' Deletes every name recorded by filkil, 5 per chosen file. Error 53 (file not found) is
    ''' skipped so missing files do not stop the loop. Other errors let the user retry the same Kill
    ''' or move on to the next one. kilfus is set to "O" once the loop ends.
    ''' </summary>
    Public Sub dokil()
        On Error GoTo error_
        modulo = "dokil"

        Dim i, j As Short
        For i = 1 To 5 * nfus
            Kill(kilfil(i))
        Next i
        kilfus = "O"
        Exit Sub
error_:
550:
        If Err.Number = 53 Then
            Resume Next
        End If
        errorplus()
        j = showmess(1, ErrorToString & "." & Space(1) & mess(101, 0), 36, mess(98, 0))
        If j = 6 Then
            Resume
        End If
        Resume Next
600:
    End Sub
    ''' <summary>
    ''' Raises npndimx to the largest value among npnd(1..nbc). It never lowers it, so callers reset
    ''' npndimx to 0 before the first file.
    ''' </summary>
    Public Sub pndim()
        Dim i As Short
        For i = 1 To nbc
            If npnd(i) > npndimx Then
                npndimx = npnd(i)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Each prompt in this chain repeats until its answer is acceptable. The y and x choices reject
    ''' 0 and 1, coloni must be numeric and between 20 and 80, and ligni must be numeric and between
    ''' 5 and 25. titri is taken as entered. An "annul" answer only shows a message and then goes on
    ''' with the same value. Each GoTo returns to the start of the prompt that was rejected.
    ''' </summary>
    Public Sub oldsicoli()
        Dim sicoli, i, sigxi As Short
717:
        Do While True
            udrzload()
            Texte1 = concatext(1, mess(159, 1))
            antwort = "o"
            evalutext()
            If testkit(1) Then
                repet = repet + 1
                sortie()
                Exit Sub
            End If
            If intermed = "annul" Then
                i = showmess(0, mess(29, 0), 64, mess(99, 0))
            End If
718:
            sicoli = sigyio()
            If sicoli = 1 Then
                GoTo 717
            ElseIf sicoli = 0 Then
                GoTo 717
            Else
                fiche3.sigyi = sicoli
716:
                Do While True
                    udrzload()
                    Texte1 = concatext(1, mess(161, 1))
                    antwort = "o"
                    evalutext()
                    If testkit(1) Then
                        repet = repet + 1
                        sortie()
                        Exit Sub
                    End If
                    If intermed = "annul" Then
                        i = showmess(0, mess(29, 0), 64, mess(99, 0))
                    End If
                    sigxi = sigxio()
                    If sigxi = 0 Then
                        GoTo 716
                    ElseIf sigxi = 1 Then
                        GoTo 716
                    Else
                        fiche3.sigxi = sigxi
715:
                        Do While True
                            udrzload()
                            Texte1 = concatext(1, mess(290, 1))
                            antwort = "o"
                            evalutext()
                            If testkit(1) Then
                                repet = repet + 1
                                sortie()
                                Exit Sub
                            End If
                            If intermed = "annul" Then
                                i = showmess(0, mess(29, 0), 64, mess(99, 0))
                            End If
                            If isi13numerik(intermed) = False Then
                                GoTo 715
                            End If
                            fiche3.coloni = intermed
                            If fiche3.coloni < 20 Or fiche3.coloni > 80 Then
                                GoTo 715
                            End If
714:
                            Do While True
                                udrzload()
                                Texte1 = concatext(1, mess(291, 1))
                                antwort = "o"
                                evalutext()
                                If testkit(1) Then
                                    repet = repet + 1
                                    sortie()
                                    Exit Sub
                                End If
                                If intermed = "annul" Then
                                    i = showmess(0, mess(29, 0), 64, mess(99, 0))
                                End If
                                If isi13numerik(intermed) = False Then
                                    GoTo 714
                                End If
                                fiche3.ligni = intermed
                                If fiche3.ligni < 5 Or fiche3.ligni > 25 Then
                                    GoTo 714
                                End If
712:
                                udrzload()
                                Texte1 = concatext(1, mess(133, 1))
                                antwort = "o"
                                evalutext()
                                If testkit(1) Then
                                    repet = repet + 1
                                    sortie()
                                    Exit Sub
                                End If
                                If intermed = "annul" Then
                                    i = showmess(0, mess(29, 0), 64, mess(99, 0))
                                End If
                                fiche3.titri = intermed
                                Exit Sub
                            Loop
                        Loop
                    End If
                Loop
            End If
        Loop
    End Sub

End Module
