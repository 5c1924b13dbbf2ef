' Runs an interactive "equation" job that asks for an .xy file, a curve count, a point count, a
' start abscissa and a step, then computes each curve's points with yfunc1 and writes them as
' records. Point records go to file 1 at positions from calcnumpos1, one header per curve goes to
' file 2, and one settings record goes to file 3. The routines share module-level state: the
' records fiche, fiche2 and fiche3, the counters c and nbc, and the flags resultq and intermed.
' sicolin fills fiche3's scales, page size and title. The small helpers compare line numbers or
' adjust nbc from edgy.
Partial Module EQUAZ
    Sub progequa()
        ' Any error jumps to erreur1. The numeric labels 300 and 305 in the point loop let Erl()
        ' report which statement failed.
        On Error GoTo erreur1
        program = "équation"
        displayz.drz_autoredraw(11, 0, -1)
        displayz.drz_cls(11, 0) : f1imag2.curtarget = 0
        f1imag2.ivisible(0, 0)
        Dim xright As Integer, ypos As Integer, a As String, a1 As String, text As String, ret As Short
        Dim kn As String, aa As Single, bb As Single, valeurmax As Single, q As Single, deg As Integer, nof As Integer, pt3 As Integer, nregi As Integer
        xright = 11 : ypos = 0
        a = mess(273, 0) : displayz.drz_print(CInt(xright), CInt(ypos), a, 0, 0)
        xright = 11 : ypos = 0
        a = mess(614, 0) & mess(1181, 0) : displayz.drz_print(CInt(xright), CInt(ypos), a, 0, 0)
        Feuille1.Commande1.Visible = False
        keyp = "ena"
        Feuille1.Show()
        vbcompat.dialog_cancelerror(6, 0, "")
        'on efface tout pour ne pas embrouiller l'utilisateur
        modifia() : modifiacomp()
reinit:
        dialoc = "o" : a = dinitial(0)
        vbcompat.dialog_flags(6, 2, "save")
        text = "fichiers xy|*.xy" : vbcompat.dialog_fileaction(2, 0, "", "", text, 0, "xy", a)
        namefile = restab(1) : titlefile = restab(2) : dialoc = "n"
pfichiers:
        fichiers = namefile
        ' An empty name offers the dialog again. On No, repet is counted and the job ends through
        ' sortie.
        If fichiers = "" Then
            ret = showmess(1, mess(9, 0), vbYesNo + vbQuestion + 0, mess(118, 0))
            If ret = vbYes Then GoTo reinit
            repet = repet + 1
            sortie()
            Exit Sub
        End If
        ' The upper-cased comparison accepts ".xy" in any case, so the extension is added only
        ' when missing.
        If UCase(Right(fichiers, 3)) <> ".XY" Then fichiers = fichiers + ".xy"
        ' Both names lose their last three characters. Fichier1 then gets the suffixes 2, 3 and 4,
        ' so "data.xy" gives "data2", "data3" and "data4".
        fichier = titlefile : fichier = Left(fichier, Len(fichier) - 3)
        Fichier1 = Left(fichiers, Len(fichiers) - 3)
        verifname1()
        dinal(fichiers, 0)
        fichier2 = Fichier1 & "2" : fichier3 = Fichier1 & "3" : fichier4 = Fichier1 & "4"
        ' When resel is "O" after the name checks, the file choice starts again.
        If resel = "O" Then GoTo reinit
        pclose(0)
        ' The record length passed to popena depends on xcom: it is the length of fiche6 when xcom
        ' is "1", else the length of fiche4.
        If xcom = "1" Then
            pocom = Len(fiche6)
        Else
            pocom = Len(fiche4)
        End If
        popena(0, "111100", pocom)
        If testkit(4) Then Exit Sub
lir0:
        a = mess(521, 0) & Space(1) & mess(277, 0) & 15 & ")"
        a1 = mess(96, 0)
        kn = dinputbox(a, a1, "", 0, 0)
        If kn = "" Then
            ret = showmess(1, mess(9, 0), vbYesNo + vbQuestion + 0, mess(118, 0))
            If ret = vbYes Then GoTo lir0
            repet = repet + 1 : sortie() : Exit Sub
        End If
        ' The curve count must be an integer from 1 to 15. No ends the job and Yes asks again.
        If chekinteger(kn, 1, 15) <> "ok" Then
            ret = showmess(1, mess(337, 0), vbYesNo + vbQuestion + 0, mess(98, 0))
            If ret = vbNo Then sortie() : Exit Sub
            GoTo lir0
        End If
        nbc = CShort(kn)
        ' limnum gives the largest point count accepted below.
        Dim nbd As Integer : nbd = limnum()
        Dim kdeg As String
lir1:
        a1 = mess(276, 0) : kdeg = dinputbox(a1, mess(96, 0), "", 0, 0)
        If kdeg = "" Then
            ret = showmess(1, mess(9, 0), vbYesNo + vbQuestion + 0, mess(118, 0))
            If ret = vbYes Then GoTo lir1
            repet = repet + 1 : sortie() : Exit Sub
        ElseIf isi13numerik(kdeg) = False Then
            ret = showmess(0, mess(274, 0), 16, mess(118, 0)) : GoTo lir1
        ElseIf CShort(kdeg) <= 2 Then
            ret = showmess(0, mess(275, 0) & " 2", 16, mess(118, 0)) : GoTo lir1
        Else
            deg = CInt(kdeg)
            If deg > nbd Or deg < 2 Then
                ret = showmess(0, mess(236, 0), vbQuestion + 0, mess(118, 0))
                GoTo lir1
            End If
            GoTo lir2
        End If
lir2:
        a = mess(279, 0) : Dim amin As String : amin = dinputbox(a, mess(96, 0), "", 0, 0)
        If amin = "" Then
            ret = showmess(1, mess(9, 0), vbYesNo + vbQuestion + 0, mess(118, 0))
            If ret = vbYes Then GoTo lir2
            repet = repet + 1 : sortie() : Exit Sub
        ElseIf isi13numerik(amin) = False Then
            ret = showmess(0, mess(274, 0), 16, mess(118, 0)) : GoTo lir2
        Else
            aa = CSng(amin)
            ' The start abscissa is limited to ±16381, so the end check below has room for at
            ' least one step.
            If aa < -16381 Or aa > 16381 Then
                ret = showmess(0, mess(236, 0), vbExclamation + 0, mess(118, 0))
                GoTo lir2
            Else
                GoTo lir3
            End If
        End If
lir3:
        a1 = mess(280, 0)
        Dim kb As String
        kb = dinputbox(a1, mess(96, 0), "", 0, 0)
        If kb = "" Then
            ret = showmess(1, mess(97, 0), vbYesNo + vbQuestion + 0, mess(99, 0))
            If ret = vbYes Then GoTo lir3
            repet = repet + 1 : sortie() : Exit Sub
        ElseIf isi13numerik(kb) = False Then
            ret = showmess(0, mess(274, 0), 16, mess(118, 0)) : GoTo lir3
        Else
            bb = CSng(kb)
            ' A zero step is refused because q would never advance and the loop would not end.
            If bb = 0 Then
                ret = showmess(0, mess(236, 0), vbQuestion + 0, mess(118, 0))
                GoTo lir3
            Else
                ' Abscissa after the last point. The loop stops one step before it, so each curve
                ' gets deg points. Example: aa=1, deg=5, bb=0.5 gives 3.5, so q runs 1, 1.5, 2,
                ' 2.5, 3. A deleted point moves it one step on for its own curve only.
                valeurmax = aa + deg * bb
                If valeurmax > 16383 Or valeurmax < -16383 Then
                    ret = showmess(0, mess(281, 0), 16, mess(118, 0)) : GoTo lir3
                End If
            End If
        End If
        ' The arrays are indexed by curve number 1..nbc. Element 0 is left unused by this routine.
        ReDim numera(nbc)
        ReDim denom(nbc), nom(nbc)
        'on entre les nomenclatures des coordonnées
        compatim()
        ' entercof runs once before generation, and again inside the loop whenever resultq is "w".
        entercof()
pos3x:  'initialisation des variables
        ' nof counts points across all curves. With nbc it gives the record number in file 1, so
        ' it is not reset per curve.
        nof = 1
lecord0: c = 1
' Multiplying by Sign(bb) lets the loop run with a negative step. For example, with aa=0, deg=3
' and bb=-1, valeurmax is -3 and the test -q <= 2 yields q = 0, -1, -2. valeurmax is recomputed
' here so that an extension from deleted points on one curve does not carry into the next.
pos30:  pt3 = 1 : valeurmax = aa + deg * bb
290:    q = aa : Do While System.Math.Sign(bb) * q <= System.Math.Sign(bb) * (valeurmax - bb)
295:        pa(c, CInt(q + cpapb)) = 0
            ' The pa and pb columns use CInt(q + cpapb), which rounds half to even. With step 0.5
            ' and a whole-number cpapb, q = 1.5, 2 and 2.5 share one column.
            pb(c, CInt(q + cpapb)) = 0
300:        fiche.absc = q
305:        fiche.ordo = yfunc1(c, q)
            'cas du point à supprimer
312:        If resultq = "x" Then GoTo 360
314:        If resultq = "w" Then Call entercof()
320:        fiche.ordcorb = c
330:        fiche.ordpnt = pt3
340:        nregi = calcnumpos1(nbc, nof) : FilePut(1, fiche, nregi)
350:        pt3 = pt3 + 1 : nof = nof + 1
360:        If resultq = "x" Then valeurmax = valeurmax + bb
            ' A deleted point (resultq "x") writes no record and leaves pt3 and nof unchanged.
            ' Extending valeurmax by bb gives the loop one more step.
            q = q + bb
        Loop
        Dim testv As String
' nopi is the number of points written for curve c. This label is also the resume target after an
' overflow, so such a curve is closed with the points it has so far.
lecord1: fiche2.nopi = pt3 - 1 : fiche2.pondi = 1
        intermin = nom(c)
pos100: udrzload()
        Texte1 = concatext(1, mess(288, 1) & Space(1) & c & Space(1) & mess(728, 1) & nom(c))
        antwort = "n" : evalutext()
        ' When testkit(1) is true, the job ends before any name is stored.
        If testkit(1) Then repet = repet + 1 : sortie() : Exit Sub
' Cancelling a name goes back to pos3x, which resets the record counter and c to 1 and regenerates
' every curve from the first.
pos101: If intermed = "annul" Then ret = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo pos3x
pos101a:
        fiche2.nomi = intermed
' Record number c of file 2 holds the header of curve c.
pos10:  FilePut(2, fiche2, c)
' The next curve restarts at pos30, while nof keeps counting, so its points follow the previous
' curve's records.
pos10a: If c < nbc Then c = c + 1 : GoTo pos30
        ef_update(2, -1)
' fiche3 records the curve count. Its flags are set to "n" and its counts to 0, then sicolin
' prompts for the remaining fields before record 1 of file 3 is written.
pos23:  ret = fget(0, 3, 1, 0, 3, "r") : fiche3.nbci = nbc
pos23a: fiche3.chvarxi = "n"
pos23b: fiche3.chvaryi = "n"
pos23c: fiche3.ponderi = "n"
pos23d: fiche3.qdati = "n"
pos24:  fiche3.opdati = 0 : fiche3.ynomi = 0 : Call sicolin(0, 0, 0, 0)
        FilePut(3, fiche3, 1) : ef_update(3, -1)
        cominit()
        regroupall3()
pos25a: repet = repet + 1
pos25:  pclose(0)
        sortie()
        Exit Sub
erreur1:
pos29:  errorplus()
' Error 6 is Overflow. When it comes from the abscissa or ordinate statements, the message shows
' the curve and q. OK ends that curve at lecord1, and Cancel quits through erreur8.
pos29a: If Err.Number = 6 And (Erl() = 300 Or Erl() = 305) Then
            ret = showmess(1, ErrorToString() & msgplus & " ; " & mess(1077, 0) & mess(577, 0) & " : " & c & " : point : " & q, 17, mess(98, 0))
            If ret = vbOK Then testv = "o" : Resume lecord1 Else Resume erreur8
        End If
' Error 53 is file not found. Execution continues with the next statement.
paerr2: If Err.Number = 53 Then Resume Next
' For other errors, Yes continues with the next statement and No sets varquit to "O" and quits.
paerr1: ret = showmess(1, ErrorToString() & msgplus & " ; " & mess(101, 0), 20, mess(98, 0))
        If ret = vbYes Then Resume Next
        Resume erreur8
erreur8:
        varquit = "O" : sortie()
    End Sub

    ''' <summary>
    ''' The divisor is pi rounded to single precision, so 1.5708 rad gives about 90.
    ''' </summary>
    Function rad2deg(ByRef anglerad As Double) As Single
        rad2deg = anglerad / 3.1415927410125732 * 180
    End Function
    ''' <summary>
    ''' Prompts in turn for the y scale, x scale, columns, lines and title, storing each in fiche3.
    ''' nn, nt1, nt2 and rt are used only to build the default title.
    ''' </summary>
    Sub sicolin(nn As Integer, nt1 As Single, nt2 As Single, rt As Single)
        Dim colonn As String, rang As String, titre As String, ret As Short
erd:    rang = InputBox(mess(159, 0), mess(289, 0), "5")
        If rang = "" Then
            ret = showmess(1, mess(1140, 0), vbYesNo + vbQuestion + 0, mess(118, 0))
            If ret = vbYes Then GoTo erd
            rang = "5"
        End If
        ' sigyio checks the text in intermed. A result of 0 or 1 asks again, and any other result
        ' becomes sigyi.
        intermed = rang : ret = sigyio()
        If ret = 1 Then GoTo erd
        If ret = 0 Then GoTo erd
        fiche3.sigyi = ret

erdx:   colonn = InputBox(mess(161, 0), mess(289, 0), "5")
        If colonn = "" Then
            ' 32 + 4 is vbQuestion + vbYesNo. No accepts the default of 5.
            ret = showmess(1, mess(1140, 0), 32 + 4 + 0, mess(118, 0))
            If ret = vbYes Then GoTo erdx
            colonn = "5"
        End If
        intermed = colonn : ret = sigxio()
        If ret = 0 Then GoTo erdx
        If ret = 1 Then GoTo erdx
        fiche3.sigxi = ret
derci:  colonn = InputBox(mess(290, 0), mess(289, 0), 80)
        If colonn = "" Then
            ret = showmess(1, mess(1140, 0), 32 + 4 + 0, mess(118, 0))
            If ret = vbYes Then GoTo derci
            colonn = 80
        End If
        If IsNumeric(colonn) = False Then
            ret = showmess(0, mess(274, 0), 16, mess(118, 0)) : GoTo derci
        Else
            fiche3.coloni = CShort(colonn)
            ' The column count must be 20 to 80, and an empty entry with No gives 80.
            If fiche3.coloni < 20 Or fiche3.coloni > 80 Then
                ret = showmess(0, mess(236, 0), 32 + 0, mess(118, 0))
                GoTo derci
            End If
        End If
derligni: rang = InputBox(mess(291, 0), mess(289, 0), 25)
        If rang = "" Then
            ret = showmess(1, mess(1140, 0), 32 + 4 + 0, mess(118, 0))
            If ret = vbYes Then GoTo derligni
            rang = 25
        End If
        If IsNumeric(rang) = False Then
            ret = showmess(0, mess(274, 0), 16, mess(118, 0)) : GoTo derligni
        End If
        ' CShort rounds a decimal entry, so "12.6" becomes 13 before the 10..25 range check.
        fiche3.ligni = CShort(rang)
        If fiche3.ligni < 10 Or fiche3.ligni > 25 Then
            ret = showmess(0, mess(236, 0), vbQuestion + 0, mess(118, 0))
            GoTo derligni
        End If
        titre = mess(292, 0)
        ' The default title is mess(292) followed by a label for the current program. The
        ' Bernoulli, progsuit and calcad cases replace the whole text.
        Select Case program
            Case "fusion" : titre = titre & "fusion/merging"
            Case "équation" : titre = titre & "equation"
            Case "progsuitberno" : If langue <> "A" Then titre = "Suite de Bernouilli de " & nn & " nombres" Else titre = "Bernouilli series of " & nn & " numbers"
            Case "progsuit1" : If langue <> "A" Then titre = "Suite de " & nn & " vecteurs, de 1° terme :" & Microsoft.VisualBasic.Compatibility.VB6.Format(nt1, "0.###") & Space(1) & Microsoft.VisualBasic.Compatibility.VB6.Format(nt2, "0.###") Else titre = "Series of " & nn & " vectors having for 1° term :" & Microsoft.VisualBasic.Compatibility.VB6.Format(nt1, "0.###") & Space(1) & Microsoft.VisualBasic.Compatibility.VB6.Format(nt2, "0.###")
            Case "progsuitb2", "progsuitc2" : titre = deftitl(program, nt1, rt, nt2)
            Case "progsuit3" : titre = deftitl(program, nt1, nn, 0)
            Case "progsuit4" : titre = deftitl(program, nt1, 1 / nn, 1)
            Case "calcad" : titre = "Données DAO/CAD Data : " & Now
            Case "progbalg" : titre = titre & "Calcul soufflet"
            Case "tracbellow" : titre = titre & "script DAO"
            Case Else : titre = titre & "indéfini/undefined"
        End Select
erdequap:
        fiche3.titri = InputBox(mess(133, 0), mess(289, 0), titre)
        ' An empty title with No is kept as empty before majrev runs.
        If fiche3.titri = "" Then
            ret = showmess(1, mess(1140, 0), 32 + 4 + 0, mess(118, 0))
            If ret = vbYes Then GoTo erdequap
        End If
        majrev()
    End Sub

    Function sqbra(ByVal mytext As String) As String
        ' For example, "x" becomes "<x>".
        sqbra = "<" + mytext + ">"
    End Function

    Function testbordurinf(ByVal numlin As Short, ByVal rslin As Short) As Boolean
        ' The result is True only when the two numbers are equal. testbordursup applies the same
        ' rule.
        If numlin = rslin Then testbordurinf = True Else testbordurinf = False
    End Function
    Function testbordursup(ByVal numlin As Short, ByVal rslin As Short) As Boolean
        If numlin = rslin Then testbordursup = True Else testbordursup = False
    End Function
    Function testedgy(ByRef numlin As Short) As Boolean
        ' Any nonzero edgy value counts as True.
        If edgy(numlin) Then testedgy = True Else testedgy = False
    End Function
    Sub testedgynbc(ByRef numlin)
        ' An edgy value of 1 adds two to nbc, and 2 or 3 add one. Zero and any other value leave
        ' nbc unchanged.
        Select Case edgy(numlin)
            Case 0
            Case 1 : nbc = nbc + 2
            Case 2 : nbc = nbc + 1
            Case 3 + 0 : nbc = nbc + 1
        End Select
    End Sub
End Module
