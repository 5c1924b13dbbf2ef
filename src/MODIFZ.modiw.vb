' Lets the user pick one point by number, shows and edits the matching record of file 7, and
' writes it back on request. The valid range of point numbers is the sum of the counts read from
' file 2. The point's abscissa comes from file 1, and f7rowcol gives the row in file 7. The user
' then walks through several screens: the abscissa (entered as a date or as a number, depending on
' fiche3.qdati), the weight, and, only when the stored curve number differs from r, the curve
' number and record number. Each prompt uses the same cycle of udrzload, concatext, evalutext and
' testkit, then reads intermed, and an answer of "annul" jumps back to an earlier label.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem
Partial Module MODIFZ


	Public Sub modiw()
		' mise a jour des fichiers

		anm2 = 0
		moism2 = 0
		jourm2 = 0

        Dim myrow As Integer
        Dim j As Integer
        Dim numf As Integer
        Dim pos As Integer
        Dim x As Short
        Dim r As Short
        Dim i As Single
        Dim a As Integer
        Dim l As Short
        Dim n As Integer
        Dim d, m, w As String
        Dim mystring As String
        Dim yesno As String
        Dim finparam As String
        Dim pisuiv As String

        ' pisuiv is set once, before the ciuv label. After a jump back to ciuv, a point with no
        ' row in file 7 therefore starts with the value the previous point left.
        pisuiv = ""
        ' The arrays are sized to nbc, so they have indexes 0 to nbc. The loop below fills only 1
        ' to nbc.
        ReDim nop(nbc)
        ReDim nom(nbc)
        ReDim nopcum(nbc)
ciuv:
        ' ciuv is where the FMB1 "another point?" answer returns: the text area is cleared and the
        ' key list is printed again.
        drz_cls(11, 0)

        Dim ligne As String = mess(577, 0)
        Dim scapt As String = mess(662, 0)
        Dim c1 As Integer = 0
        ' Each pass reads record f of file 2 by record number and adds its count to c1, which
        ' becomes the upper bound for the point number. For example, counts 10, 5 and 7 give c1 =
        ' 22, so only 1 to 22 is accepted.
        For f = 1 To nbc
            'lit cle suivante du fichier de cles
            FileGet(2, fiche2, f)
            nom(f) = fiche2.nomi
            nop(f) = fiche2.nopi
            c1 = c1 + nop(f)
            drz_print(11, 0, ligne & Space(1) & nom(f) & Chr(9) & scapt & Space(1) & nop(f))
        Next

        keyp = "ena"
        'lecture valeurs entrees
        Feuille1.Show()

' udrzboucl is the point-number prompt. Most "annul" answers on later screens come back here,
' before anything has been written to file 7.
udrzboucl:
        udrzload()
        Texte1 = concatext(1, mess(60, 1))
        Texte1 = concatext(1, q & mess(88, 1))
        antwort = "o" : multilin = "o" : evalutext()
        ' Whenever testkit(1) is True, the sub calls sortie and returns at once, skipping the save
        ' step at ArchiMaj. Every prompt below follows this pattern.
        If testkit(1) = True Then sortie() : Exit Sub
        If intermed = "annul" Then
            x = showmess(0, mess(29, 0), 64, mess(99, 0))
            varquit = "files" : Exit Sub
        End If
        ' An entry outside 1 to c1 asks whether to retry. A reply of 7, the value of vbNo, calls
        ' sortie1 and leaves; any other reply asks again.
        If chekinteger(intermed, 1, c1) = "ok" Then
            numf = CInt(intermed)
        Else
            If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
                sortie1() : Exit Sub
            Else
                GoTo udrzboucl
            End If
        End If
        ' calcnumpos1 maps the point number to a record position in file 1. yf0, yf7 and y all
        ' start as that record's abscissa. y is not reassigned after this point, so each later
        ' call to fi2 gets the same y.
        pos = calcnumpos1(nbc, numf)
        FileGet(1, fiche, pos)
        yf0 = fiche.absc
        yf7 = yf0
        y = yf0

        r = fi2(numf, y)

        n = 0

        i = f7rowcol(1, r, yf7, j, n)

        ' j above zero is taken as the row of this point in file 7. Otherwise the user may go on
        ' or leave; myrow is cleared so no record is written, and pisuiv keeps its current value.
        If j > 0 Then
            myrow = j
            l = fiche7.numcorbi
            ' The confirmation shows r and the stored curve number side by side. Yes sets pisuiv
            ' to "o", which enables the L110 screens for the curve number and record number. Any
            ' other reply sets varquit to "O" and leaves.
            If r <> l Then
                If showmess(1, mess(1120, 0) & r & " ; " & l & " ; " & mess(101, 0), 68, "information") = vbYes Then
                Else
                    varquit = "O" : sortie() : Exit Sub
                End If
                pisuiv = "o"
            Else : pisuiv = "n"
            End If
        Else
            myrow = 0
            ' With myrow at 0, the save step at ArchiMaj never calls FilePut, so edits to fiche7
            ' on the following screens are not stored.
            If showmess(1, mess(1121, 0) & " ; " & mess(101, 0), 68, "information") = vbYes Then
            Else
                varquit = "O" : sortie() : Exit Sub
            End If
        End If

        a = fiche7.nureci

        ' qdati equal to "o" or "O" selects date mode: y is shown as year, month and day through
        ' calcul. Otherwise the raw abscissa is shown. The same test at 135 chooses date entry or
        ' plain numeric entry.
        If fiche3.qdati = "o" Or fiche3.qdati = "O" Then
            drz_print(11, 0, "année/year         =" & vbTab & calcul.year2(y))
            drz_print(11, 0, "mois/month         =" & vbTab & calcul.month2(y))
            drz_print(11, 0, "jour/day             =" & vbTab & calcul.day2(y))
        Else
            drz_print(11, 0, mess(624, 0) & Space(1) & CStr(numf) & " = " & fiche.absc)
        End If


' Asks whether the abscissa is to change. "annul" returns to the point-number prompt, and only a
' noyes result of "O" opens the entry screens.
Lannee0v2:
        '[MODIF ANNEE]
        keyp = "ena"
        Feuille1.Show()

        udrzload()
        Texte1 = concatext(1, mess(61, 1))
        Texte1 = concatext(1, q & mess(62, 1))
        antwort = "n" : multilin = "o" : evalutext()
        If testkit(1) = True Then sortie() : Exit Sub
        If intermed = "annul" Then
            x = showmess(0, mess(29, 0), 64, mess(99, 0))
            GoTo udrzboucl
        Else
            yesno = noyes(intermed, "")
            If yesno = "O" Then
                If fiche3.qdati = "o" Or fiche3.qdati = "O" Then
                    drz_print(11, 0, mess(666, 0))
' Date entry asks year, then month, then day. "annul" in each field steps back one field, and from
' the year it returns to the modify question. The year accepts any Integer, the month 1 to 12 and
' the day 1 to 31.
Lannee2:            udrzload()
                    Texte1 = concatext(1, mess(31, 1))
                    antwort = "o" : evalutext()
                    If testkit(1) = True Then sortie() : Exit Sub
                    If intermed = "annul" Then
                        x = showmess(0, mess(29, 0), 64, mess(99, 0))
                        GoTo Lannee0v2
                    End If
                    If chekinteger(intermed, Integer.MinValue, Integer.MaxValue) = "ok" Then
                        anm2 = CInt(intermed)
                        ' The extra parentheses around y pass a copy, so rafraich7 cannot change y
                        ' even if its parameter is ByRef.
                        rafraich7((y))
                    Else
                        If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
                            sortie1() : Exit Sub
                        Else
                            GoTo Lannee2
                        End If
                    End If

Lmois2:             udrzload()
                    Texte1 = concatext(1, mess(32, 1))
                    antwort = "o" : evalutext()
                    If testkit(1) = True Then sortie() : Exit Sub
                    If intermed = "annul" Then
                        x = showmess(0, mess(29, 0), 64, mess(99, 0))
                        GoTo Lannee2
                    End If
                    If chekinteger(intermed, 1, 12) = "ok" Then
                        moism2 = CShort(intermed)
                        rafraich7((y))
                    Else
                        If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
                            sortie1() : Exit Sub
                        Else
                            GoTo Lmois2
                        End If
                    End If

Ljour2:             udrzload()
                    Texte1 = concatext(1, mess(33, 1))
                    antwort = "o" : evalutext()
                    If testkit(1) = True Then sortie() : Exit Sub
                    If intermed = "annul" Then
                        x = showmess(0, mess(29, 0), 64, mess(99, 0))
                        GoTo Lmois2
                    End If
                    If chekinteger(intermed, 1, 31) <> "ok" Then
                        If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
                            sortie1() : Exit Sub
                        Else
                            GoTo Ljour2
                        End If
                    End If
                    ' The day is converted only after it has passed the 1 to 31 check. nnj then
                    ' combines the three parts into yf7, which becomes the new pabsci.
                    jourm2 = CShort(intermed)
                    yf7 = nnj(anm2, moism2, jourm2)
                    fiche7.pabsci = yf7
                Else
' In numeric mode the text must pass isi13numerik before it is converted with CSng. On failure,
' Yes asks again and any other reply calls sortie and leaves.
Lannee0v3:          udrzload()
                    Texte1 = concatext(1, mess(71, 1))
                    antwort = "o" : evalutext()
                    If testkit(1) = True Then sortie() : Exit Sub
                    mystring = intermed

                    If intermed = "annul" Then
                        x = showmess(0, mess(29, 0), 64, mess(99, 0))
                        GoTo Lannee0v2
                    Else
                        If isi13numerik(mystring) = False Then
                            If showmess(1, mess(9, 0), 36, mess(98, 0)) = MsgBoxResult.Yes Then
                                GoTo Lannee0v3
                            Else : sortie() : Exit Sub

                            End If
                        Else : fiche7.pabsci = CSng(mystring)
                        End If
                    End If
                End If
            End If
        End If

Lannee1:
        drz_cls(11, 0)
        r = fi2(numf, y)

' Shows the current weight and asks whether to change it. "annul" on the value prompt returns here
' to show the weight again, while "annul" on the question returns to the point-number prompt.
Lpondest0:
        drz_print(11, 0, mess(1119, 0) & Space(1) & CStr(numf) & " = " & fiche7.pondsti)
udrzboucl1: udrzload()

        Texte1 = concatext(1, mess(61, 0) & Space(2) & mess(62, 1))
        antwort = "n" : evalutext()
        If testkit(1) = True Then sortie() : Exit Sub
        If intermed = "annul" Then
            x = showmess(0, mess(29, 0), 64, mess(99, 0))
            GoTo udrzboucl
        Else
            yesno = noyes(intermed, "")

            If yesno = "O" Then
udr2boucl1: udrzload()
                Texte1 = concatext(1, mess(71, 1))
                antwort = "o" : evalutext()
                If testkit(1) = True Then sortie() : Exit Sub
                d = intermed
                If intermed = "annul" Then
                    x = showmess(0, mess(29, 0), 64, mess(99, 0))
                    GoTo Lpondest0
                Else
                    If isi13numerik(d) = False Then
                        If showmess(1, mess(9, 0), 36, mess(118, 0)) = vbYes Then
                            GoTo udr2boucl1
                        Else : sortie() : Exit Sub
                        End If
                    Else : fiche7.pondsti = CSng(d)
                    End If
                End If
            End If
        End If

L110:
        ' This block runs only when the row was found and its curve number differed from r, since
        ' only that branch sets pisuiv to "o".
        If pisuiv = "o" Then
            drz_cls(11, 0)
            r = fi2(numf, y)
            drz_print(11, 0, mess(665, 0) & Space(1) & CStr(numf) & " = " & fiche7.numcorbi)

udrzboucl2: udrzload()
            Texte1 = concatext(1, mess(61, 0) & Space(2) & mess(62, 1))

            antwort = "n" : evalutext()
            If testkit(1) = True Then sortie() : Exit Sub
            If intermed = "annul" Then
                x = showmess(0, mess(29, 0), 64, mess(99, 0))
                GoTo udrzboucl
            Else
                yesno = noyes(intermed, "")
                If yesno = "O" Then
udr2boucl2: udrzload()
                    Texte1 = concatext(1, mess(71, 1))
                    antwort = "o" : evalutext()
                    If testkit(1) = True Then sortie() : Exit Sub
                    w = intermed
                    If intermed = "annul" Then
                        x = showmess(0, mess(29, 0), 64, mess(99, 0))
                        GoTo udrzboucl2
                    Else
                        ' CShort rounds a fractional entry to the nearest integer, with halves
                        ' going to the even number. It raises an OverflowException outside -32768
                        ' to 32767.
                        If isi13numerik(w) = False Then
                            If showmess(1, mess(9, 0), 36, mess(118, 0)) = vbYes Then
                                GoTo udr2boucl2
                            Else : sortie() : Exit Sub
                            End If
                        Else : fiche7.numcorbi = CShort(w)
                        End If
                    End If
                End If
            End If

            drz_cls(11, 0)

            r = fi2(numf, y)

            drz_print(11, 0, mess(664, 0) & Space(1) & CStr(numf) & " = " & fiche7.nureci)
' The record number uses the same question and value pattern, stored with CInt. "annul" on the
' value prompt returns to Lnureci1 rather than leaving the block.
Lnureci1:   udrzload()
            Texte1 = concatext(1, mess(61, 0) & Space(2) & mess(62, 1))
            antwort = "n" : evalutext()
            If testkit(1) = True Then sortie() : Exit Sub
            If intermed = "annul" Then
                x = showmess(0, mess(29, 0), 64, mess(99, 0))
                GoTo udrzboucl
            Else

                yesno = noyes(intermed, "")

                If yesno = "O" Then
Lnureci2:           udrzload()
                    Texte1 = concatext(1, mess(71, 1))
                    antwort = "o" : evalutext()
                    If testkit(1) = True Then sortie() : Exit Sub
                    m = intermed
                    If intermed = "annul" Then : x = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo Lnureci1
                    End If
                    If isi13numerik(m) = False Then
                        If showmess(1, mess(9, 0), 36, mess(118, 0)) = vbYes Then
                            GoTo Lnureci2
                        Else : sortie() : Exit Sub
                        End If
                    Else : fiche7.nureci = CInt(m)
                    End If
                End If
            End If
        End If

' Asks whether to save; noyes gets "oui" as its second argument here. Record myrow of file 7 is
' overwritten with fiche7 only when the answer is "O" and a row was found, and ef_update(7, -1)
' follows each write.
ArchiMaj:
        drz_cls(11, 0)
        r = fi2(numf, y)
        udrzload()
        Texte1 = concatext(1, mess(66, 1))
        antwort = "n" : evalutext()
        If testkit(1) = True Then sortie() : Exit Sub
        If intermed = "annul" Then
            x = showmess(0, mess(29, 0), 64, mess(99, 0))
            GoTo udrzboucl
        End If
        yesno = noyes(intermed, "oui")
        If yesno = "O" And myrow > 0 Then
            FilePut(7, fiche7, myrow)
            ef_update(7, -1)
        End If

' A yes to "another point?" jumps to ciuv, which rereads the key file and starts again. The date
' parts, and pisuiv when no row is found, keep their values from this pass.
FMB1:
        udrzload()
        Texte1 = concatext(1, mess(67, 1))
        antwort = "n" : evalutext()
        If testkit(1) = True Then sortie() : Exit Sub
        If intermed = "annul" Then
            x = showmess(0, mess(29, 0), 64, mess(99, 0))
            GoTo udrzboucl
        End If
        yesno = noyes(intermed, "oui")
        If yesno = "O" Then GoTo ciuv

        drz_print(11, 0, mess(626, 0))
        udrzload()
        Texte1 = concatext(1, mess(68, 1))
        antwort = "n" : evalutext()
        If testkit(1) = True Then sortie() : Exit Sub
        If intermed = "annul" Then
            x = showmess(0, mess(29, 0), 64, mess(99, 0))
            GoTo udrzboucl
        End If

        ' Only an answer of "O" sets varquit to "param". Any other answer leaves varquit as this
        ' pass found it, and the sub returns.
        finparam = noyes(intermed, "")
        If finparam = "O" Then
            varquit = "param"
        Else
        End If

    End Sub
End Module
