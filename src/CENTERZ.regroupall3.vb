' Rebuilds a combined output file from the program's separate data files, saves tuning values, and
' manages document instances and their display. regroupall3 runs only when an update flag is set,
' writes its sections with FilePut in a fixed order, then clears all flags. save and savereg are
' the two save paths: the first triggers the full rebuild, the second writes tuning values into
' file 5. relaunch advances the instance index inst that showdoc, relachdc9 and semilog read to
' pick per-instance arrays and forms.
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Math

Partial Module CENTERZ

    ''' <summary>
    ''' Rewrites the file on channel 1 only when at least one of update flags 2 to 15 holds -1;
    ''' otherwise it only clears f2savemnu. Sections go in this order: record 1 of file 3, one
    ''' record per file 2 entry, the file 7 section, 25 records from file 4 or 6, then every record
    ''' of file 5.
    ''' </summary>
    Sub regroupall3()
        On Error GoTo listerr

        Dim nb7 As Integer, mode As Short
        Dim x, erreur As Short

        ' Variables ajoutées par GPT4 pour corriger les erreurs de type inconnu
        Dim fget1 As Short
        Dim lng2 As Short
        Dim ik As Short
        Dim popen1 As Short
        Dim popen2 As Short
        Dim idl4 As Integer
        Dim idf3 As Integer

        Dim tampon As Short

        Reset()

        ' Flag 1 is not checked; a single -1 anywhere in 2 to 15 is enough to trigger the rebuild.
        For x = 2 To 15
            If updated(x) = -1 Then
                erreur = 1
                Exit For
            End If
        Next x

        If erreur = 1 Then

            fget1 = 0
            mode = popena(0, "111000", fget1)

            ' A true testkit(4) jumps to the exit before the flags are cleared, so they stay set.
            If testkit(4) Then GoTo fineregroupall

            fichier4 = Fichier1 + "4"
            fichier5 = Fichier1 + "5"
            fichier7 = Fichier1 + "7"

            lng2 = 0
            fget1 = 3
            ' fget fills fiche3 from record 1; its nbci gives the number of file 2 records, and
            ' its xcomenti selects the file 4 or file 6 layout.
            fget1 = fget(lng2, fget1, 1, 0, 3, "r")
            nbc = CShort(fiche3.nbci)
            tampon = ascp(fiche3.xcomenti)
            xcom = extxco(tampon, 1)

            ' pocom is the record length fichier4 is opened with: the size of fiche6 when xcom is
            ' "1", otherwise the size of fiche4.
            If xcom = "1" Then
                pocom = CShort(Len(fiche6))
            Else
                pocom = CShort(Len(fiche4))
            End If


            popen1 = popen(0, fichier4, 4, "r", pocom, 0)


            If testkit(4) Then GoTo fineregroupall

            ' When fic is "S" in either case, file 5 is not opened and nbtun is 0, so its section
            ' gets only the blank separator.
            If UCase(fic) <> "S" Then
                popen2 = popen(0, fichier5, 5, "r", CShort(Len(fiche5)), 0)
                If testkit(4) Then GoTo fineregroupall
                ' The record count is file length over record length; for example, 300 bytes of
                ' 30-byte records gives 10.
                nbtun = CShort(FileLen(fichier5) / Len(fiche5))
            Else
                nbtun = 0
            End If


            nb7 = checknb7()

            FilePut(1, fiche3, 1)
            FilePut(1, blanc(1), , False)
            ' nop keeps each file 2 record's nopi, indexed 1 to nbc, and idf3 totals them.
            ReDim nop(nbc)

            idf3 = 0
            For ik = 1 To nbc
                lng2 = 0
                fget1 = 2
                fget1 = fget(lng2, fget1, ik, 0, 2, "r")
                nop(ik) = fiche2.nopi
                idf3 = idf3 + nop(ik)

                FilePut(1, fiche2)
            Next ik

            ' A total of zero sets exitraz to "o".
            If idf3 = 0 Then
                exitraz = "o"
            Else
                exitraz = "n"
            End If


            FilePut(1, blanc(2), , False)
            ' The start of the file 7 section is computed from sizes: 104, then 62 per file 2
            ' record, then 2, then 30 per counted item. For nbc=2 and idf3=3 this gives
            ' 104+124+2+90=320.
            idl4 = 104 + nbc * 62 + 2 + idf3 * 30
            regallf7(nb7, idl4, 1)
            ' The file 7 section is sized as nb7*14+4, so with nb7=5 the offset 320 becomes 394.
            idl4 = 104 + nbc * 62 + 2 + idf3 * 30 + nb7 * 14 + 4


            ' Exactly 25 records are written at explicit positions, advancing 82 per fiche4 record
            ' or 212 per fiche6 record.
            For ik = 1 To 25
                If xcom <> "1" Then
                    fget1 = fget(0, 4, ik, 0, 4, "r")
                    FilePut(1, fiche4, idl4)
                    idl4 = idl4 + 82
                Else
                    fget1 = fget(0, 4, ik, 0, 6, "r")
                    FilePut(1, fiche6, idl4)
                    idl4 = idl4 + 212
                End If
            Next ik


            FilePut(1, blanc(5), , False)
            For ik = 1 To nbtun
                fget1 = fget(0, 5, ik, 0, 5, "r")
                FilePut(1, fiche5)
            Next ik

            If updated(15) = -1 Then troncfile()


            ' Flags 1 to 15 are reset only after the whole rewrite has completed.
            For x = 1 To 15
                ef_update(x, 0)
            Next x
            f2savemnu = 0
            ' Feuille2's save menu is refreshed only when that form reports itself loaded.
            If compat_true(CShort(Feuille2.f2_loaded)) = 1 Then Feuille2.majsavemnu(0)
        Else
            f2savemnu = 0
        End If
fineregroupall:
        Exit Sub

listerr:
        errorplus()
        ' Error 75, a path/file access error, shows message 1311 and exits. Any other error ends
        ' the routine after errorplus.
        If Err.Number = 75 Then
            f2savemnu = 0
            tampon = showmess(0, mess(1311, 0), 48, "information")
            Resume fineregroupall
        End If
    End Sub
    ''' <summary>
    ''' Releases the current instance's device contexts according to which of surface, bacpic and
    ''' polar are "O". The three handles are zeroed afterwards even when spfm is nonzero and nothing
    ''' was released.
    ''' </summary>
    Sub relachdc9()
        If spfm = 0 Then
            Dim tampon As Integer
            If surface = "O" And bacpic <> "O" Then tampon = ReleaseDC(doc(inst).Image1.Handle.ToInt32, dc1(inst))
            ' With bacpic "O", the source DCs dcsrc1a and dcsrc1b are deleted before the window DC
            ' is released.
            If bacpic = "O" And surface <> "O" Then
                tampon = deldc(dcsrc1a)
                tampon = deldc(dcsrc1b)
                tampon = ReleaseDC(doc(inst).Image1.Handle.ToInt32, dc1(inst))
            End If
            If bacpic = "O" And surface = "O" Then
                tampon = deldc(dcsrc1a)
                tampon = deldc(dcsrc1b)
                tampon = ReleaseDC(doc(inst).Image1.Handle.ToInt32, dc1(inst))
            End If
            If polar = "O" Then tampon = ReleaseDC(doc(inst).Image1.Handle.ToInt32, dc1(inst))
        End If
        dcsrc1a = 0
        dcsrc1b = 0
        dc1(inst) = 0
    End Sub

    ''' <summary>
    ''' Resets display flags and re-initialises polygons when requested. Then, unless intermed is
    ''' "annul", it moves to the next instance, carrying over the model file and the scales.
    ''' </summary>
    Sub relaunch(ByVal prit As Short)
        Dim xpi As Short
        Dim cca As Short
        Dim ic As String

        cca = detcca(prit)


        barpic = "n"
        visu = "n"
        ic = ""
        ' A non-empty starof for the current instance forces recalculation through calch and
        ' resets lax.
        If starof(inst) <> ic Then
            calch = "o"
            lax = 0
        End If

        If inipol = "o" Then dnipoly()             ' Modif 114
        If inipolp = "o" Then dnipolyp()           ' Modif 114

        ' nouvelle variable intermed (assignée que lorsque "conv" coïncide avec film1

        If intermed = "annul" Then
            ' Returning here leaves inst unchanged, so no new instance is prepared.
            Exit Sub
        End If

        inst = inst + 1
        newload = "o"
        caseechxy()

        ' The model file name is inherited only when the previous instance had one.
        If mdlfile1(inst - 1) <> "" Then
            mdlfile1(inst) = mdlfile1(inst - 1)
        End If

        short2 = ""

        drz_autoredraw(191, inst, -1) ' Added by GPT4 to replace AutoRedraw corrected
        If spfm = 0 Then gotdc2() ' Modif 114

        drz_scaleheight(191, inst, (hpt)) ' Modif GPT4
        drz_scalewidth(191, inst, (lpt)) ' Modif GPT4
        ' A positive imprimif result also applies hpt and lpt to the prz_ scales.
        xpi = imprimif(cca)

        If xpi > 0 Then
            prz_scaleheight(0, hpt)
            prz_scalewidth(0, lpt)
        End If

        ' showdoc clears relance on entry; this marks that a relaunch took place.
        relance = "o"


    End Sub


    ''' <summary>
    ''' Sets program to "sauve" and shows message 858 before running the full rebuild.
    ''' </summary>
    Sub save()
        Dim ltamp As Short
        program = "sauve"
        ltamp = showmess(0, mess(858, 0), 64, mess(859, 0))
        regroupall3()
    End Sub
    ''' <summary>
    ''' When reglage is at least 1 and the user agrees, writes the tune table, screen, resolution
    ''' and mode into file 5. A record matching resoh, screenv2 and modio is overwritten after a
    ''' second confirmation; with no match the values are appended.
    ''' </summary>
    Sub savereg()
        Dim lngrego, countreg, pod1, erreur As Short
        Dim lng7 As Short
        Dim nbreg As Single
        Dim qquoi As String

        qquoi = ""
        Dim idx As Short = 0 'ajouté par GPT4 our corriger variable non assignée

        If dpixtab = "O" Then Exit Sub

        If reglage >= 1 Then
            ' A showmess result of 6 is taken as the yes answer.
            If showmess(1, mess(224, 0), 36, mess(225, 0)) = 6 Then
                ' fichiers 5 :
                nomreg = Fichier1 + "5"
                pod1 = popen(0, nomreg, 5, "r", CShort(Len(fiche5)), 0)
                If testkit(4) Then Exit Sub
                ' For an empty file, nbreg=1 and lngrego=-1 make the loop read once and put the
                ' append position at 1+1-1=1.
                If LOF(5) <> 0 Then
                    nbreg = LOF(5) / Len(fiche5)
                Else
                    nbreg = 1
                    lngrego = -1
                End If

                ' The loop stops at the first matching record, so "n/a" survives only if no record
                ' read matched.
                For countreg = 1 To CShort(nbreg)
                    lng7 = fget(0, 5, countreg, 0, 5, "r")
                    If (fiche5.resohi = resoh And fiche5.screeni = screenv2 And fiche5.modi = modio) Then
                        If showmess(1, mess(226, 0), 36, "confirmation") = 6 Then
                            qquoi = "o"
                            'New
                            idx = countreg
                            Exit For
                        Else
                            ' Declining leaves the file unchanged; the "n" branch below closes
                            ' channel 5 and exits.
                            qquoi = "n"
                            erreur = showmess(0, mess(227, 0), 64, mess(11, 0))
                            Exit For
                        End If
                    Else
                        qquoi = "n/a"
                    End If
                Next countreg

                Select Case qquoi
                    Case "n"
                        pclose(5)
                        Exit Sub
                    Case "o"
                        'New
                        fiche5.tuni1 = tune(1, 1)
                        fiche5.tuni2 = tune(1, 2)
                        fiche5.tuni3 = tune(2, 1)
                        fiche5.tuni4 = tune(2, 2)
                        fiche5.tuni5 = tune(3, 1)
                        fiche5.tuni6 = tune(3, 2)
                        fiche5.tuni7 = tune(4, 1)
                        fiche5.tuni8 = tune(4, 2)
                        fiche5.tuni9 = tune(5, 1)
                        fiche5.screeni = CShort(screenv2)
                        fiche5.resohi = resoh
                        fiche5.modi = modio
                        FilePut(5, fiche5, idx)
                        ef_update(5, -1)
                        reglage = 0
                    Case "n/a"

                        fiche5.tuni1 = tune(1, 1)
                        fiche5.tuni2 = tune(1, 2)
                        fiche5.tuni3 = tune(2, 1)
                        fiche5.tuni4 = tune(2, 2)
                        fiche5.tuni5 = tune(3, 1)
                        fiche5.tuni6 = tune(3, 2)
                        fiche5.tuni7 = tune(4, 1)
                        fiche5.tuni8 = tune(4, 2)
                        fiche5.tuni9 = tune(5, 1)
                        fiche5.screeni = CShort(screenv2)
                        fiche5.resohi = resoh
                        fiche5.modi = modio
                        ' Appends after the existing records; for example, 4 records write at
                        ' position 5.
                        FilePut(5, fiche5, CInt(nbreg + 1 + lngrego))
                        ef_update(5, -1)
                        reglage = 0
                End Select
            Else
                reglage = 0
            End If
        End If
        pclose(5)
    End Sub

    ''' <summary>
    ''' Calls the routine named by modulo, passing snst, two values set from pzcase (both 0 for any
    ''' other pzcase) and a fixed code per routine. selmodinlauf is 1 for the duration of the call.
    ''' </summary>
    Sub selmod(ByRef snst As Short)
        Dim lngmd1, lngmd2 As Short

        Select Case pzcase
            Case Is = 1, 3
                lngmd1 = 0
                lngmd2 = 1
            Case Is = 2
                lngmd1 = 0
                lngmd2 = 1
        End Select


        selmodinlauf = 1
        Select Case modulo
            Case Is = "prog1a" : prog1a(snst, lngmd1, lngmd2, 31)
            Case Is = "prog1b" : prog1b(snst, lngmd1, lngmd2, 32)
            Case Is = "prog1c" : prog1c(snst, lngmd1, lngmd2, 33)
            Case Is = "prog2a" : prog2a(snst, lngmd1, lngmd2, 34)
            Case Is = "prog2b" : prog2b(snst, lngmd1, lngmd2, 35)
            Case Is = "prog2c" : prog2c(snst, lngmd1, lngmd2, 36)
            Case Is = "prog3a" : prog3a(snst, lngmd1, lngmd2, 37)
            Case Is = "prog3b" : prog3b(snst, lngmd1, lngmd2, 38)
            Case Is = "prog3c" : prog3c(snst, lngmd1, lngmd2, 3)
            Case Is = "prog4d" : prog4d(snst, lngmd1, lngmd2, 7)
        End Select
        selmodinlauf = 0
    End Sub

    ''' <summary>
    ''' Derives the display scale ech and the offset eps from maxi, sigy and epsilon, and stores the
    ''' scale and its kind for the current instance.
    ''' </summary>
    Sub semilog()
        On Error GoTo listerr

        Dim write1 As Short

        ' Attention 4
        ' si montée danger erreur de lecture fichier I/O
        If echelle = "semilog" Then maxi = Exp(maxi)

        Dim sigy2 As Short
        ' sigy values above 7 are decoded by decosig; smaller values are used as they are.
        If sigy > 7 Then
            sigy2 = decosig(sigy)
        Else
            sigy2 = sigy
        End If
        fac = calcul.prog1facto(maxi, sigy2, y1)


        If echelle = "semilog" Then
            ech = 1
            echh(inst) = 1
            echel(inst) = "semilog"
        Else
            ' A linear scale is 10^fac; for example, fac=3 gives 1000.
            ech = 10 ^ (fac)
            echh(inst) = 10 ^ (fac)
            echel(inst) = "nolog"

        End If

        If chvary = "O" Then
            If echelle = "semilog" Then
                ' correction bug v2.13.2
                If epsilon > 0 And (signy1 = -1 Or signy2 = -1) Then eps = -Exp(epsilon)
                If epsilon > 0 And (Not signy1 = -1) And (Not signy2 = -1) Then eps = Exp(epsilon)
                If epsilon = 0 Then eps = 0
                If epsilon < 0 And (signy1 = -1 Or signy2 = -1) Then eps = -Exp(-epsilon)
                If epsilon < 0 And (Not signy1 = -1) And (Not signy2 = -1) Then eps = Exp(-epsilon)
            Else
                ' The linear case divides epsilon by the scale: epsilon=5 with fac=2 gives 0.05.
                eps = CSng(epsilon * 10 ^ (-fac))
            End If
        End If

        Exit Sub

listerr:
        ' 999:
        errorplus()

        ' Error 53, file not found, sets axedll1 to 1 and exits after message 887.
        If Err.Number = 53 Then
            axedll1 = 1
            write1 = showmess(0, mess(887, 0), 32, "information")

            Exit Sub
        End If

        ' TOUCH 5
        If showmess(1, ErrorToString() + msgplus + ". " + mess(698, 0), 20, mess(98, 0)) = 6 Then
            Resume Next
        End If
        Resume 119699
119699:
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub

    ''' <summary>
    ''' Records the current bounds and point count for instance inst. It then either shows
    ''' doc(inst), paints, and waits for ltimer1, or hides the form and shows that instance modally.
    ''' </summary>
    Sub showdoc()
        On Error GoTo pasdoc

        Dim continu As Boolean = True
        Application.DoEvents()
        imacli = "O"
        relance = ""
10050:
        x1i(inst) = x1
        x2i(inst) = x2
        y1i(inst) = y1
        y2i(inst) = y2
        nbcpi(inst) = nbcp1
        Call inopgraf(inst)

        Do While continu
10100:
            If surface = "O" Or polar = "O" Or
             progdisp = "O" Or (dpixtab = "O" And way = "vb") Then
                If Not doc(inst).Visible Then doc(inst).Show()
                doc(inst).Timer1.Enabled = True
                appel = f
                calling_pntimg = 1
                If spfm = 0 Then Call paintimage(inst, 0) ' Modif 114
                ' Waits, processing events, until ltimer1 becomes nonzero.
                While ltimer1 = 0
                    Application.DoEvents()
                End While
                doc(inst).Timer1.Enabled = False
                calling_pntimg = 0
                If testkit(1) Then Exit Sub
                ' A pending newapt of "o" clears newopt and starts a new instance; both statements
                ' depend on the condition.
                If newapt = "o" Then newopt = "" : relaunch(0)
                ' Only a cancelled relaunch repeats the loop; every other path leaves through Exit
                ' Do.
                If intermed = "annul" Then Continue Do
            Else
                If ("oui" = "non") And (bacpic = "O") Then appel = f

                If doc(inst).Visible Then doc(inst).Hide()
                f1imag2.ivisible(-1, 1)
                calling_pntimg = 1
                ' The font mode is "seeing" while the modal view is open and "plotting" after it
                ' closes.
                f1imag2.distinctfont("seeing")
                drz_showmodal(0, inst, 0)
                If testkit(2) Then Exit Sub
                calling_pntimg = 0
                f1imag2.distinctfont("plotting")
                If newapt = "o" Then newopt = "" : relaunch(0)
            End If
            Exit Do
        Loop
        Exit Sub
pasdoc:
        ' 5555:
        errorplus()

        If showmess(1, ErrorToString() + msgplus + ". " + mess(698, 0), 20, mess(98, 0)) = 6 Then
            ' 5558:
            Resume Next
        End If
        Resume 5568
5568:
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub

    ''' <summary>
    ''' Returns calcul.revsiga(n) plus calcul.revsigb(n).
    ''' </summary>
    Public Function sigf(ByRef n As Short) As Short
        Dim sig1, sig2, sig As Short

        sig1 = calcul.revsiga(n)
        sig2 = calcul.revsigb(n)
        sig = sig1 + sig2
        sigf = sig
    End Function
    Sub subnopi()
        Dim ix, lges As Short
        Dim nop(nbc) As Integer
        nop(1) = 0
        For ix = 1 To nbc
            ' Each file 2 record is read into fiche2. From the second entry on, its nopi is added
            ' to the previous running total in a local nop array that starts at 0.
            lges = fget(0, 2, ix, 0, 2, "r")
            If ix > 1 Then nop(ix) = nop(ix - 1) + fiche2.nopi
        Next ix
    End Sub
End Module
