' Adds points to curves held in random-access files: channel 1 holds point records, channel 2 one
' record per curve with its point count, and channel 3 a header whose first record gives the curve
' count and date flag. progajout asks for one of four adding modes, opens the files, loads each
' curve's count and name into nop and nom, and dispajout hands over to the matching routine.
' progajout2 either places a point by its number (mode 1) or asks for abscissa and ordinate and
' lets positins choose the slot (mode 2). It then writes the point and raises the curve's count
' and the shared counters nopi2 and rajou. majcurv rewrites a whole curve, and sortie4 with
' intercb moves the point block when curves are added.
Option Strict Off
Option Explicit On
Partial Module AJOUTZ
    ''' <summary>
    ''' Mode chosen in progajout2: 1 places a point by its number, 2 by its coordinates. It is kept
    ''' at module level so that the loop back to suite3 reuses it without asking again.
    ''' </summary>
    Dim ak As Short

    ''' <summary>
    ''' Runs one adding session as a set of GoTo loops. Each prompt goes through evalutext and
    ''' leaves its answer in intermed, and a testkit check after it ends the session when true.
    ''' Calling with clstr "disp" while intermed still holds "annul" skips the mode question and
    ''' jumps to suite1.
    ''' </summary>
    Public Sub progajout2(ByRef clstr As String)
        '====================================================

        Dim dstr As String = ""
        Dim Z As String = ""
        Dim R As Short
        Dim P As Short
        Dim rep As Short
        Dim e1 As Short
        ' Counts the extra points requested in this call. It starts at 0, so the notice in mode 1
        ' appears only on the pass after the first point.
        Dim varrempl As Short
        Dim numpt As Integer
        Dim numpos As Integer
        Dim titre As String
        Dim dum As String

        'The first part is absolute time
        If intermed = "annul" And clstr = "disp" Then GoTo suite1
suite7:
        numpo = 0

suite:  'Retour
        ' The mode is asked, with "2" as default, only when calvers is 1; otherwise mode 1 is
        ' forced after a notice.
        If calvers = 1 Then
            udrzload()

            Texte1 = mess(1087) & q & mess(728) & " 2"
            antwort = "n"
            intermin = "2"
            Texte2 = intermin

            evalutext()
            If testkit(1) Then
                sortie()
                Exit Sub
            End If

            If intermed = "annul" Then
                rep = showmess(0, mess(29), 64, mess(99))
                varexit = 105
                Exit Sub
            End If

            If isi13numerik(intermed) = False Then
                ' An answer of 6 to the retry question asks again; any other answer adds one to
                ' repet and leaves through sortie.
                If showmess(1, mess(30), 36, mess(98)) = 6 Then GoTo suite

                repet = repet + 1
                sortie()
                Exit Sub
            End If

            If intermed <> "1" And intermed <> "2" Then
                If showmess(1, mess(22), 36, mess(98)) = 6 Then GoTo suite

                repet = repet + 1
                sortie()
                Exit Sub
            End If

            ak = CShort(intermed)
        Else
            rep = showmess(0, mess(1094), 64, mess(11))
            ak = 1
        End If

suite3:
        ' Mode 2 needs a target curve: with a single curve P is 1, otherwise the curve list is
        ' redrawn and selcurv returns the choice.
        If ak = 2 Then
            If nbc > 1 Then
                drz_cls(11, 0)
                showcurv()
                P = selcurv()
                If testkit(1) Then Exit Sub
            Else
                P = 1
            End If
        End If

        Select Case ak
            Case 1 'Unique point abscissa
                If varrempl = 1 Then rep = showmess(0, mess(879), 64, mess(37))

                udrzload()
                Texte1 = concatext(1, mess(683, 1))
                antwort = "o"
                evalutext()
                If testkit(1) Then
                    sortie()
                    Exit Sub
                End If

suite5:
                If intermed = "annul" Then
                    rep = showmess(0, mess(29), 64, mess(99))
                    GoTo suite
                End If

                ' The point number must be an integer from 1 to nopi2. An answer of 7 abandons
                ' through sortie3; any other answer restarts at suite.
                If chekinteger(intermed, 1, nopi2) <> "ok" Then
                    If showmess(1, mess(337), 36, mess(98)) = 7 Then
                        sortie3()
                        Exit Sub
                    Else
                        GoTo suite
                    End If
                End If

                empla2 = CInt(intermed)

                R = findnocord(empla2)

                If testkit(1) Then
                    sortie()
                    Exit Sub
                End If

                ' 105 quits, 665 adds one to the count of curve f - 1 before quitting, 2005 clears
                ' numpo and starts over, and 2010 revalidates the answer. Any other value leaves
                ' the Select and falls through to suite1 to write the point.
                Select Case R
                    Case 105
                        varexit = 105
                        Exit Sub
                    Case 665
                        e1 = f - 1
                        nop(e1) = nop(e1) + 1
                        varexit = 665
                        Exit Sub
                    Case 2005
                        GoTo suite7
                    Case 2010
                        GoTo suite5
                End Select
                Exit Select

                'Ordinate
            Case 2
                GoTo suite6
            Case Else
                GoTo sortie1
        End Select

suite1:

        udrzload()

        ' When varquit2 is "O", the pending point is announced with its number and curve name and
        ' a multi-line prompt follows; otherwise suite8 is reached directly.
        If varquit2 <> "O" Then GoTo suite9
suite2:

        Texte1 = concatext(1, "point " & Space(1) & numpo & Space(1) & mess(577, 1) & Space(1) & f & Space(1) & fiche2.nomi)

        Feuille3.Texte2.Enabled = True

        Texte1 = concatext(1, q & mess(151, 1))
        multilin = "o"
        antwort = "n"
        varquit2 = ""

        evalutext()
        If testkit(1) Then
            sortie()
            Exit Sub
        End If

        If intermed = "annul" Then
            rep = showmess(0, mess(29), 64, mess(99))
            varexit = 105
            Exit Sub
        End If

        GoTo suite8
suite9:
suite8:

        inum = numpo
        limi1 = 1
        ' Splits numpo into a block index limi1 and an offset inum of at most 32766. For example,
        ' numpo 70000 gives limi1 3 and inum 4468. guessme indexes an and mois with these two
        ' values.
        Do Until inum <= 32766
            limi1 = limi1 + 1
            inum = inum - 32766
        Loop

        incoord2(limi1, 2)

        If testkit(1) Then
            sortie()
            Exit Sub
        End If
        ' If varquit2 is "O" again, control loops back to the announcement before anything is
        ' written.
        If varquit2 = "O" Then GoTo suite2

        moulin2()

        numpt = numpo

        fiche.absc = newabs
        fiche.ordo = newordo
        fiche.ordcorb = f
        fiche.ordpnt = numpt

        ' calcnumpos1 derives the record number from the curve count and empla2, the point number
        ' entered in mode 1.
        numpos = calcnumpos1(nbc, empla2)

        FilePut(1, fiche, numpos)
        ' nopi2 and rajou grow together, and the curve's nopi in channel 2 is raised below so the
        ' stored count matches.
        nopi2 = nopi2 + 1
        ef_update((1))

        rajou = rajou + 1

        drz_mousepointer(0, 0, 0)

        vbcompat.frm_ausladen((3))

        udrzload()

        Texte1 = concatext(1, mess(51, 0) & Space(1) & f & Space(1) & mess(691, 1))

        Feuille3.Commande2.Enabled = False

        antwort = "n"

        evalutext()
        If testkit(1) Then
            sortie()
            Exit Sub
        End If

        FileGet(2, fiche2, f)

        fiche2.nopi += 1

        FilePut(2, fiche2, f)
        ef_update(2)

        udrzload()
        Feuille3.Commande2.Enabled = False

        Texte1 = concatext(1, mess(692, 1))

        antwort = "n"

        evalutext()
        If testkit(1) Then
            sortie()
            Exit Sub
        End If
        Z = noyes(intermed, "oui")

        ' Any answer other than N adds another point by returning to suite, where the mode is
        ' asked again.
        If Z <> "N" Then
            varrempl = varrempl + 1
            GoTo suite
        End If

        udrzload()
        Feuille3.Commande2.Enabled = False
        Feuille3.Commande3.Enabled = False
        Feuille3.Commande4.Enabled = False

        Texte1 = concatext(1, mess(693, 1))

        evalutext()
        ' The target is a variable named suite, separate from the label of that name, and it
        ' receives the last answer.
        suite = intermed

        GoTo sortie1


        'Ordinate
suite6:
        FileGet(2, fiche2, P)

        titre = fiche2.nomi

suite_8:
        ' When qdat matches "O", the abscissa kind is asked once per session. "date" goes to
        ' enterdat, while "number" or "nombre" takes an integer. An empty answer restarts at
        ' suite7, and anything else asks again.
        If eqiva(qdat, "O") Then
            If dstr <> "date" And dstr <> "number" Then
                dstr = dinputbox(mess(1088, 0),
                                 mess(1091, 0),
                                 mess(195, 0), 0, 0)
                If testkit(3) Then Exit Sub

                If dstr = "" Then GoTo suite7
                If dstr <> "date" And dstr <> "number" And dstr <> "nombre" Then
                    GoTo suite_8
                End If
            End If

            If dstr = "date" Then
                Z = enterdat(titre)
                If testkit(1) Then
                    sortie()
                    Exit Sub
                End If

                If Z = "annul" Then GoTo suite_8
            Else
                If dstr = "number" OrElse dstr = "nombre" Then
                    ' Stored as "number" so that the next pass through suite_8 skips the kind
                    ' question.
                    dstr = "number" 'cause date number
serit_y:

                    dum = dinputbox(mess(577, 0) & " : " & titre & q & mess(1090, 0),
                                    mess(1091, 0),
                                    "1", 0, 0)
                    If testkit(3) Then Exit Sub

                    ' Clearing dstr makes suite_8 ask for the abscissa kind again.
                    If dum = "" Then
                        dstr = ""
                        GoTo suite_8
                    End If
                    If chekinteger(dum, Integer.MinValue, Integer.MaxValue) <> "ok" Then

                        If showmess(1, mess(337), 36, mess(98)) = 7 Then
                            sortie1()
                            Exit Sub
                        Else
                            GoTo serit_y
                        End If
                    End If

                    newabs = CDbl(dum)
                    Z = dum
                End If
            End If
        Else
serit_x1:
            dum = dinputbox(mess(577, 0) & " : " & titre & q & mess(34, 0),
                            mess(1091, 0),
                            "0", 0, 0)
            If testkit(3) Then Exit Sub

            If dum = "" Then GoTo suite_8
            ' Any value within the Single range is accepted. An answer of 7 to the retry question
            ' sets varquit to "O" and leaves without writing.
            If cheksingle(dum, -3.402823E+38F, 3.402823E+38F) <> "ok" Then

                If showmess(1, mess(337), 36, mess(98)) = 7 Then
                    varquit = "O"
                    Exit Sub
                Else
                    GoTo serit_x1
                End If
            End If

            newabs = CDbl(dum)
            Z = dum
        End If

        ' Repeats until the ordinate parses, echoing the abscissa text held in Z. An empty answer
        ' clears dstr and returns to the abscissa.
        Do
            dum = dinputbox(mess(577, 0) & " : " & titre & " (" & Z & ") " & q & mess(35, 0),
                            mess(1091, 0),
                            "0", 0, 0)
            If testkit(3) Then Exit Sub

            If dum = "" Then
                dstr = ""
                GoTo suite_8
            End If
            If cheksingle(dum, -3.402823E+38F, 3.402823E+38F) <> "ok" Then

                If showmess(1, mess(337), 36, mess(98)) = 7 Then
                    varquit = "O"
                    Exit Sub
                End If
            Else
                Exit Do
            End If
        Loop

        newordo = CDbl(dum)

        f = P

        nop(f) = nop(f) + 1

        ' maxxpt keeps the largest point count of any curve. limi counts the 32766-point blocks it
        ' needs, and maxpt is capped at 32766 once more than one block is needed; for example,
        ' 40000 gives limi 2 and maxpt 32766.
        If nop(f) > maxxpt Then maxxpt = nop(f)

        maxpt = maxxpt
        limi = 1
        Do Until maxpt <= 32766
            limi = limi + 1
            maxpt = maxpt - 32766
        Loop

        If limi > 1 Then
            maxpt = 32766
        Else
            maxpt = maxxpt
        End If

        ' positins picks the slot for newabs within curve f; the point's ordpnt below comes from
        ' newordpnt, not from a counter kept here.
        empla2 = positins(f, newabs)

        If testkit(1) Then
            sortie()
            Exit Sub
        End If

        moulin2()

        fiche.absc = newabs
        fiche.ordo = newordo
        fiche.ordcorb = P
        fiche.ordpnt = newordpnt

        numpos = calcnumpos1(nbc, empla2)

        FilePut(1, fiche, numpos)

        nopi2 = nopi2 + 1
        ef_update((1))
        rajou = rajou + 1

        FileGet(2, fiche2, f)

        fiche2.nopi += 1

        FilePut(2, fiche2, f)
        ef_update((2))

        udrzload()

        Feuille3.Commande2.Enabled = False

        Texte1 = concatext(1, mess(692, 1))

        antwort = "n"

        evalutext()
        If testkit(1) Then
            sortie()
            Exit Sub
        End If
        Z = noyes(intermed, "oui")

        ' Unlike mode 1, a further point returns to suite3, which keeps mode 2 and asks only for
        ' the curve.
        If Z <> "N" Then
            varrempl = varrempl + 1
            GoTo suite3
        End If

        udrzload()
        Feuille3.Commande2.Enabled = False
        Feuille3.Commande3.Enabled = False
        Feuille3.Commande4.Enabled = False


        Texte1 = concatext(1, mess(693, 1))

        evalutext()
        suite = intermed

sortie1:
    End Sub

    ''' <summary>
    ''' Starts the routine for mode paj with "disp"; values outside 1 to 4 do nothing.
    ''' </summary>
    Sub dispajout(ByRef paj As Short)
        Select Case paj
            Case 1 : progajout1("disp", "")
            Case 2 : progajout2("disp")
            Case 3 : progajout3("disp", "")
            Case 4 : progajout4("disp")
        End Select
    End Sub

    ' "progajout": the user picks the way the points are added and the file, opened as suppression
    ' opens it (channels 1 to 4: 4 for majcurv; the curves of file 2 counted), then dispajout
    ' starts it on the listing screen.
    Sub progajout()
        Dim paj As Short
        If langue = "F" Then
            paj = Val(dinputbox("1 : insertion de points" & q & "2 : positionnement manuel ou automatique" & q & "3 : courbe par courbe" & q & "4 : en ordre croissant", mess(37, 0), "1"))
        Else
            paj = Val(dinputbox("1 : insert points" & q & "2 : manual or automatic positioning" & q & "3 : curve by curve" & q & "4 : in increasing order", mess(37, 0), "1"))
        End If
        ' Val gives 0 for text without leading digits, so such answers end here before any file is
        ' opened.
        If paj < 1 Or paj > 4 Then Exit Sub
        program = "ajout"
        short3 = "o"
        f1cde1()
        mnufileopen3()
        If testkit(1) Then Exit Sub
        If fileopen_Renamed = "n/a" Then findsa()
        ' The record length given to popena is that of fiche6 when xcom is "1", otherwise that of
        ' fiche4.
        If xcom <> "1" Then pocom = Len(fiche4) Else pocom = Len(fiche6)
        popena(0, "111100", pocom)
        If testkit(4) Then Exit Sub
        numfic1()
        ' nopi2 starts equal to rajou, and both are raised together as points are written.
        nopi2 = rajou
        FileGet(3, fiche3, 1)
        nbc = fiche3.nbci
        qdat = UCase(fiche3.qdati)
        ' Arrays are sized by the header's curve count and filled from records 1 to nbc of channel
        ' 2, leaving index 0 unused; nopsum totals the stored counts.
        ReDim nom(nbc), nop(nbc), nopcum(nbc)
        nopsum = 0
        For f = 1 To nbc
            FileGet(2, fiche2, f)
            nop(f) = fiche2.nopi
            nom(f) = fiche2.nomi
            nopsum = nopsum + nop(f)
        Next
        dispajout(paj)
    End Sub

    ''' <summary>
    ''' Writes nump points of curve f from ficabs and ficord after the rajou points already stored,
    ''' then rewrites the curve record from nom, pond and col with npndi cleared. It also sets the
    ''' header's curve count to f, treating f as the last curve. When fempty is "o", it blanks 25
    ''' records of channel 4 and fills header defaults, using a fixed title when the answer is
    ''' empty.
    ''' </summary>
    Public Sub majcurv(ByRef f As Short, ByRef nump As Integer)
        '=========================================================
        ' petit

        Dim i As Short
        Dim i2 As Short
        Dim numpos1 As Integer
        Dim ijk1 As Integer

        ijk1 = nump

        Dim ijk As Short = ijk1

        For i = 1 To ijk
            fiche.ordcorb = f
            fiche.ordpnt = i
            fiche.absc = ficabs(i)
            fiche.ordo = ficord(i)

            ' Point i goes to overall position rajou + i; with rajou 10, point 1 goes to position
            ' 11.
            ijk1 = rajou + i
            numpos1 = calcnumpos1(nbc, ijk1)

            FilePut(1, fiche, numpos1)
        Next


        ef_update((1))

        fiche2.nopi = nump
        fiche2.nomi = nom(f)
        fiche2.pondi = pond(f)
        fiche2.coli = col(f)
        fiche2.npndi = 0

        FilePut(2, fiche2, f)
        ef_update((2))

        fiche3.nbci = f

        If fempty = "o" Then

            For i2 = 1 To 25

                fiche4.varnomi = ""
                fiche4.texti = ""
                FilePut(4, fiche4, i2)

            Next

            ef_update((4))

            udrzload()

            Texte1 = concatext(1, mess(133, 1))

            antwort = "o"

            evalutext()
            If intermed = "" Then
                fiche3.titri = "Nouveau graphique/New graph"
            Else

                fiche3.titri = intermed
            End If
            fiche3.coloni = 80
            fiche3.ligni = 25

            fiche3.sigxi = 5
            fiche3.sigyi = 5
            fiche3.qdati = qdat

        End If

        FilePut(3, fiche3, 1)
        ef_update((3))

    End Sub

    ''' <summary>
    ''' Moves the nopi2 point records, 30 bytes each, from behind nbc - fnbc curve records of 62
    ''' bytes to behind nbc of them, making room for fnbc new curve records. The 104 and 2 bytes
    ''' precede the curve area in both positions.
    ''' </summary>
    Public Sub intercb(ByRef fnbc As Short)
        '----------------------------

        Dim numpos1 As Integer
        Dim numpos2 As Integer
        Dim i2 As Integer


        numpos1 = (104S + (nbc - fnbc) * 62S) + 2S + ((nopi2 - 1) * 30)
        numpos2 = (104S + nbc * 62S) + 2S + ((nopi2 - 1) * 30)

        ' Copies from the last record backward because the destination lies higher than the source
        ' and the ranges can overlap; copying forward would overwrite records not yet read. For
        ' example, nbc 5, fnbc 2 and nopi2 3 move 352 to 476, 322 to 446 and 292 to 416.
        For i2 = 1 To nopi2
            FileGet(1, fiche, numpos1 - ((i2 - 1) * 30))
            FilePut(1, fiche, numpos2 - ((i2 - 1) * 30))
        Next

    End Sub

    Public Sub sortie4(ByRef f2 As Short)
        On Error GoTo 0
        Dim nb As Short

        ' f2 - 1 curves have been added: nbc grows by that count before intercb runs, because
        ' intercb computes both positions from the new nbc.
        If f2 > 1 Then

            nbc = nbc + f2 - 1

            nb = f2 - 1

            intercb(nb)

        End If

        nb = 0

        pclose(nb)

        repet = repet + 1

        relance = ""

    End Sub

    ''' <summary>
    ''' Sets the prompt default from an (S 1) or mois (S 2) for curve f at block limi1 and offset
    ''' inum - 1, leaving it empty when the stored value is 0. limi1 and inum must already hold the
    ''' split made in progajout2.
    ''' </summary>
    Public Sub guessme(ByRef S As Short)

        If S = 1 Then
            If an(f, limi1, inum - 1) <> 0 Then
                intermin = CStr(an(f, limi1, inum - 1))
            Else
                intermin = ""
            End If
            Texte2 = intermin
        End If

        If S = 2 Then
            If mois(f, limi1, inum - 1) <> 0 Then
                intermin = CStr(mois(f, limi1, inum - 1))
            Else
                intermin = ""
            End If
            Texte2 = intermin
        End If

    End Sub
End Module
