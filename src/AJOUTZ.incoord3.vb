' Lets the user choose which stored values become a new point's abscissa and ordinate, turns those
' values into numbers or dates, and lists or selects curves read from the data files. incoord3
' lists the name=value entries in column j of resoaptab, reads an "a:b" choice and sets newabs and
' newordo. When the abscissa is a date, it passes the text to incord3dat, which calls ofdatap to
' find the separator, asks once for the date order and converts the text with decadat. Module
' fields keep the last choice, today's date text and the chosen date format between calls, so
' later calls can reuse them without asking again. showcurv prints each curve with its point count
' and last abscissa, and selcurv reads a curve number from 0 to nbc.
Imports VB = Microsoft.VisualBasic

Partial Module AJOUTZ

    ''' <summary>
    ''' Abscissa choice: -2 is today's date, -1 is the point number nop(f), and 0 or more is a
    ''' resoaptab entry. It is kept between calls, so a skipped prompt reuses it.
    ''' </summary>
    Private am As Short
    ''' <summary>
    ''' Index of the resoaptab entry used for the ordinate. It is checked against a lower bound of
    ''' 0, so it has no negative special choices.
    ''' </summary>
    Private ao As Short
    ''' <summary>
    ''' Last accepted "a:b" answer, offered as the default text when the prompt opens again.
    ''' </summary>
    Private aq As String
    ''' <summary>
    ''' Text of Now up to its first space, used as the date when the abscissa choice is -2.
    ''' </summary>
    Private at As String
    ''' <summary>
    ''' Date order picked by the user, 1 to 6, matching the sug patterns in incord3dat.
    ''' </summary>
    Private au As Short
    ''' <summary>
    ''' Set to "o" once a date order has been picked, after which incord3dat no longer asks.
    ''' </summary>
    Private av As String

#Region "incoord3"
    Public Sub incoord3(ByRef limi1 As Short, ByRef j As Short)
        ' limi1 est limi numero i qui va servir uniquement lors de
        ' l'introduction de nouvelles abscisses et ordonnées
        ' entraînant egalemlent la recherche des points ayant ces coordonnées
        ' ce qui produit les pt art et ptoconfig
        'si le pt ayant ces coord n'existe pas art = 0 si pt n'existe pas ptoconfig = 0
        Dim txt1 As String, titvar1 As String, limi As Short
        Dim index As Short, reson As Short, nuti As Integer, resul As Short
        Dim anew As String, achanger As String
        Dim bnew As String, bchanger As String, indexbis As Short, chain As String
        ' Any runtime error jumps to 8450. Yes resumes at the statement after the failing one, and
        ' No ends through sortie.
        On Error GoTo 8450
        dpj = 11
        limi = 0
630:
        drz_cls(11, 0)

        ' For columns after the first, unless sevreqtyp is "O", the listing and prompt are skipped
        ' and the am/ao from an earlier call are used as they stand.
        If j > 1 And sevreqtyp <> "O" Then GoTo 660

        nuti = drs_forecolor(11, 0)
        drz_forecolor(11, 0, 8388613)
        drz_print(11, 0, mess(1233, 0), 0, 0)
        drz_forecolor(11, 0, 15193794)

        ' In date mode the lowest accepted abscissa choice becomes -2, which is today's date.
        ' Otherwise it is -1, the point number.
        If eqiva(qdat, "o") Then

            reson = -2
            txt1 = Now
            posit = InStr(txt1, " ")
            at = Left(txt1, posit - 1)

            drz_print(11, 0, "-2" & VB.Chr(9) & "date du jour/date of the day : " & at, 0, 0)

            drz_print(11, 0, "-1" & VB.Chr(9) & "point n°" & " " & nop(f), 0, 0)
        Else
            reson = -1
            drz_print(11, 0, "-1" & VB.Chr(9) & "point n°" & " " & nop(f), 0, 0)
        End If
        drz_forecolor(11, 0, nuti)

632:

        ' Only entries with "=" set limi, so limi is the highest filled index and is
        ' the upper bound accepted for both indices.
        For index = 0 To 20
            ' attention index 0 parametre notorang
            posit = InStr(resoaptab(index, j), "=")
            ' An entry "temp=12.5" splits at posit 5 into name "temp" and value "12.5". Entries
            ' without "=" are skipped and not printed.
            If posit > 0 Then
                '                       index       nom                               valeur
                '                         |           |                                 |
                titvar1 = Left(resoaptab(index, j), posit - 1)
                anew = Right(resoaptab(index, j), Len(resoaptab(index, j)) - posit)
                limi = index
            Else
                titvar1 = "n/a"
                anew = "n/a"
                GoTo 636
            End If
634:
            drz_print(11, 0, index & VB.Chr(9) & titvar1, 1, 0)
            drz_forecolor(11, 0, 12615935)
            drz_print(11, 0, anew, 0, 0)
            drz_forecolor(11, 0, nuti)
636:
        Next index

        drz_print(11, 0, mess(1219, 0), 0, 0)
640:
        udrzload()
        Texte1 = concatext(1, mess(1220, 1))
        antwort = "o"
        Texte2 = aq
        evalutext()
        ' testkit(1) ends the sub at once. "annul" sets varquit2 so the caller can see the entry
        ' was cancelled.
        If testkit(1) Then Exit Sub
        If intermed = "annul" Then
            varquit2 = "O"
            Exit Sub
        End If
        posit = InStr(intermed, ":")
650:
        ' An answer without ":" cannot be split. No counts a failed attempt in repet and leaves;
        ' Yes reopens the prompt at 640.
        If posit = 0 Then
            ' le separateur 1 n'est pas indiqué

            If showmess(1, mess(9, 0), 36, mess(98, 0)) = vbNo Then
                repet = repet + 1
                Exit Sub
            Else
                GoTo 640
            End If
        Else
            ' For "3:5", achanger is "3" and bchanger is "5". The first may go as low as reson,
            ' the second only to 0, and both as high as limi.
            achanger = Left(intermed, posit - 1)
            bchanger = Right(intermed, Len(intermed) - posit)
            If chekinteger(achanger, reson, limi) = "ok" Then
                ' Assigning the checked text to a Short converts it to a number.
                am = achanger
            Else
                If showmess(1, mess(9, 0), 36, mess(98, 0)) = vbNo Then
                    repet = repet + 1
                    Exit Sub
                Else
                    GoTo 640
                End If
            End If
            If chekinteger(bchanger, 0, limi) = "ok" Then
                ao = bchanger
            Else
                If showmess(1, mess(9, 0), 36, mess(98, 0)) = vbNo Then
                    repet = repet + 1
                    Exit Sub
                Else
                    GoTo 640
                End If
            End If
655:
            aq = intermed
        End If
660:
        varquit2 = ""

        If am >= 0 Then

            chain = resoaptab(am, j)
            posit = InStr(chain, "=")

            If eqiva(qdat, "o") Then

                ' incord3dat sets newabs itself. If it sets varquit2 to "O", the user chose to
                ' retry, so the prompt reopens.
                Call incord3dat(Trim(Right(chain, Len(chain) - posit)))
                If testkit(1) Then Exit Sub
                If varquit2 = "O" Then GoTo 640
            Else
                anew = Trim(Right(chain, Len(chain) - posit))

                If InStr(anew, ",") = 0 And InStr(anew, ".") = 0 Then
                    '                            index            nom                anew
                    '                             |                |                   |
                    '                             |----------------|    --------|------------------|
                Else
                    ' When conversiontest returns 0, the first decimal mark is switched to the
                    ' other kind. For example, "12.5" (mark at 3) becomes "12,5"; Mid$ overwrites
                    ' only that one character.
                    If conversiontest(anew) = 0 Then
                        indexbis = InStr(anew, ".")
                        If indexbis > 0 Then
                            Mid$(anew, indexbis) = ","
                        Else
                            indexbis = InStr(anew, ",")
                            If indexbis > 0 Then
                                Mid$(anew, indexbis) = "."
                            Else

                            End If
                        End If
                    Else

                    End If
                End If
680:
                ' The value must fit the Single range. No sets varquit and leaves without setting
                ' newabs; Yes reopens the prompt.
                If cheksingle(anew, -3.402823E+38F, 3.402823E+38F) = "ok" Then

                Else
                    If showmess(1, "abscisses/abscissae : " & mess(1221, 0), 36, mess(98, 0)) = vbNo Then
                        varquit = "O"
                        Exit Sub
                    End If
                    GoTo 640
                End If
                newabs = CSng(anew)
            End If
        Else
            ' -1 takes the point number as abscissa, and -2 parses today's date text through
            ' incord3dat.
            If am = -1 Then
                newabs = nop(f)
            End If
            If am = -2 Then
                Call incord3dat(at)
            End If
            If testkit(1) Then Exit Sub
            If varquit2 = "O" Then GoTo 640
        End If

690:
        ' The ordinate follows the same steps as a numeric abscissa, without a date path. The sub
        ' writes newordo, and only on success.
        chain = resoaptab(ao, j)
        posit = InStr(chain, "=")
        bnew = Trim(Right(chain, Len(chain) - posit))

        If InStr(bnew, ",") = 0 And InStr(bnew, ".") = 0 Then
            ' erreur lorsque l'on saisit un valeur au depart vide 31.07.96
            ' mais des qu'on note une erreur saisi on a une erreur qui decolle
            '               index        nom                bnew
            '                |             |                  |
            '             |--------|   |--------------|  |-----------|
        Else
            If conversiontest(bnew) = 0 Then
                indexbis = InStr(bnew, ".")
                If indexbis > 0 Then
                    Mid$(bnew, indexbis) = ","
                Else
                    indexbis = InStr(bnew, ",")
                    If indexbis > 0 Then
                        Mid$(bnew, indexbis) = "."
                    Else

                    End If
                End If
            Else

            End If
        End If
700:
        If cheksingle(bnew, -3.402823E+38F, 3.402823E+38F) <> "ok" Then
            If showmess(1, "ordonnées/ordinates : " & mess(1221, 0), 36, mess(98, 0)) = vbNo Then
                varquit = "O"
                Exit Sub
            End If
            GoTo 640
        End If
        newordo = CSng(bnew)
        ' Leaving here keeps the error lines from running after a normal finish.
        Exit Sub
8450:
        Call errorplus()
        resul = showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0))

        If resul = vbYes Then
            Resume Next
        Else
            Resume 8460
        End If
8460:
        varquit = "O"
        Call sortie()

    End Sub
#End Region

#Region "ofdatap"
    ''' <summary>
    ''' Returns 1 when the checked text has a date separator strictly inside it, and 0 otherwise. It
    ''' also stores the separator found in sidat.
    ''' </summary>
    Public Function ofdatap(ByRef testvar As String) As Short
        Dim justcount As Short, checkeq2 As Short, vkor As Short, croiss As Short, index As Short
        Dim chainsep3(5) As String, matoc As Short, mattotoc As Single

        ' Starts at 1 and drops to 0 at the first value without an inner separator, which also
        ' ends the loop.
        justcount = 1

        chainsep3(1) = ":"
        chainsep3(2) = "."
        chainsep3(3) = "/"
        chainsep3(4) = "-"
        chainsep3(5) = "\"

        ' With an empty testvar, the first coordinate koord(croiss,1,1,1) of every curve 1..nbc is
        ' checked. Otherwise only testvar is checked, once.
        If testvar = "" Then
            matoc = nbc
        Else
            matoc = 1
        End If

        For croiss = 1 To matoc

            vkor = 0

            If testvar = "" Then

                mattotoc = koord(croiss, 1, 1, 1)

                For index = 1 To 5
                    checkeq2 = InStr(CStr(mattotoc), chainsep3(index))
                    If checkeq2 > 1 And checkeq2 < Len(CStr(mattotoc)) Then
                        sidat = chainsep3(index)
                        vkor = 1
                        Exit For
                    End If
                Next index
            Else
                For index = 1 To 5
                    checkeq2 = InStr(testvar, chainsep3(index))
                    ' For "x.y" the mark is at 2 of length 3 and passes, while a leading or
                    ' trailing mark fails. Separators are tried in chainsep3 order, so text
                    ' holding both "." and "/" gives ".".
                    If checkeq2 > 1 And checkeq2 < Len(testvar) Then
                        sidat = chainsep3(index)
                        vkor = 1
                        Exit For
                    End If
                Next index
            End If
            If vkor = 0 Then justcount = 0 : Exit For
        Next croiss

        ofdatap = justcount

    End Function



#End Region

#Region "incord3dat"
    Public Sub incord3dat(ByRef datstr As String)

        ' ce sous-programme sert à l'introduction
        ' des points dont la date fait partie des coordonnées
        'selon les formes que l'ecran cdc peut recevoir ou générer
        ' 2 format de saisie No serie

        Dim testsep4 As String, checkeq3 As Short, resulds As Short
        Dim sug(6) As String

        On Error GoTo 8451

        sug(1) = "AAAA MM JJ"
        sug(2) = "AA MM JJ"
        sug(3) = "MM JJ AA"
        sug(4) = "MM JJ AAAA"
        sug(5) = "JJ MM AA"
        sug(6) = "JJ MM AAAA"
660:
        ' With no separator, No sets varquit to stop, and Yes sets varquit2 so incoord3 reopens
        ' its prompt.
        If ofdatap(datstr) = 0 Then
            If showmess(1, "abscisses/abscissae : " & mess(1222, 0), 36, mess(98, 0)) = vbNo Then
                varquit = "O"
                Exit Sub
            Else
                varquit2 = "O"
                Exit Sub
            End If
        End If
        udrzload()
        testsep4 = mess(1224, 0)

662:
        ' Every space in the message text is replaced by the separator in sidat, one per pass,
        ' until none is left.
        If InStr(testsep4, " ") > 0 Then
            Mid$(testsep4, InStr(testsep4, " ")) = sidat
            GoTo 662
        End If
664:
        ' Each "**" is overwritten with ", ", two characters for two, repeated until none remain.
        If InStr(testsep4, "**") > 0 Then
            Mid$(testsep4, InStr(testsep4, "**"), 2) = ", "
            GoTo 664
        End If
666:
        ' The order is asked for only until a valid answer sets av to "o". Later calls go straight
        ' to the conversion with the stored au.
        If av <> "o" Then
            If datfor1 <> "" Then
                intermin = datfor1
                ' datfor1 holds a format number, so the default reads like "3 - MM JJ AA".
                Texte2 = datfor1 & " - " & sug(CShort(datfor1))
            End If
            Texte1 = concatext(1, mess(1223, 1) & q & testsep4)
            antwort = "o"
            evalutext()
            If testkit(1) Then Exit Sub
            If intermed = "annul" Then
                varquit2 = "O"
                Exit Sub
            End If
            ' An answer still carrying the " - " suffix is cut: "3 - MM JJ AA" gives "3 " because
            ' Left keeps position 2, and datfor2 trims it to "3".
            checkeq3 = InStr(intermed, " - ")
            If checkeq3 > 0 Then
                intermed = Left(intermed, checkeq3)
            End If

            If chekinteger(intermed, 1, 6) = "ok" Then
                au = intermed
                av = "o"
                datfor2 = Trim(intermed)
            Else
                If showmess(1, mess(9, 0), 36, mess(98, 0)) = vbNo Then
                    repet = repet + 1
                    varquit = "O"
                    Exit Sub
                Else
                    varquit2 = "O"
                    Exit Sub
                End If
            End If
        End If

        ' 1–2 are year-first, 3–4 month-first and 5–6 day-first, matching the sug patterns.
        Select Case au
            Case 1, 2
                datfor = "ansi"
            Case 3, 4
                datfor = "us"
            Case 5, 6
                datfor = "fr"
        End Select

        ' newabs comes from decadat on the text passed in, after datfor has been set.
        newabs = decadat(datstr)
        Exit Sub

8451:
        Call errorplus()
        resulds = showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0))

        If resulds = vbYes Then
            Resume Next
        Else
            Resume 8461
        End If

8461:
        varquit = "O"
        Call sortie()

    End Sub
#End Region

#Region "showcurv"

    Public Sub showcurv()
        Dim listevar() As String, lenstring As Single, longline As Single, baspage As String, stampvar() As Object
        Dim address As Integer, libre As Integer, croiss As Short

        ReDim stampvar(nbc)
        ReDim listevar(nbc)

        longline = 0
        lenstring = 0

        ' Builds a label per curve and, when spfm is above 0, records the widest label width.
        For croiss = 1 To nbc
            listevar(croiss) = croiss & VB.Chr(9) & mess(661, 0) & VB.Chr(9) & _
                               nom(croiss) & VB.Chr(9) & mess(662, 0) & VB.Chr(9)
            If spfm > 0 Then lenstring = strwidth(0, 0, listevar(croiss), 0)
            If lenstring > longline Then longline = lenstring
        Next croiss

        If spfm = 0 Then GoTo LABELTAB3

        For croiss = 1 To nbc
            lenstring = strwidth(0, 0, listevar(croiss), 0)

            ' Adds tabs one at a time until the label is at least as wide as the widest one.
            Do While lenstring < longline
                listevar(croiss) = listevar(croiss) & VB.Chr(9)

                lenstring = strwidth(0, 0, listevar(croiss), 0)

            Loop
        Next croiss

LABELTAB3:

        For croiss = 1 To nbc
            FileGet(2, fiche2, croiss)
            nop(croiss) = fiche2.nopi
            ' stampvar(0) is never assigned, and Nothing plus a number gives that number. So
            ' stampvar(croiss) is the total point count of curves 1..croiss.
            stampvar(croiss) = stampvar(croiss - 1) + nop(croiss)
            libre = CInt(stampvar(croiss))

            ' Counts 104, then 62 per curve, then 2, then 30 per point entry, so libre reaches the
            ' last point of curve croiss. With nbc=2 and nop(1)=4 this gives 104+124+2+90=320.
            address = 104S + (nbc * 62S) + 2S + ((libre - 1) * 30)
            FileGet(1, fiche, address)
            ' The abscissa is shown only when the record read back belongs to this curve.
            ' Otherwise "n/a" is shown.
            If fiche.ordcorb = croiss Then
                baspage = VB.Chr(9) & VB.Chr(9) & mess(1343, 0) & fiche.absc
            Else

                baspage = VB.Chr(9) & VB.Chr(9) & mess(1343, 0) & "n/a"
            End If

            drz_print(11, 0, mess(577, 0), 1, 0)
            drz_print(11, 0, croiss & VB.Chr(9) & _
                     mess(661, 0) & VB.Chr(9) & nom(croiss) & _
                     VB.Chr(9) & VB.Chr(9) & mess(662, 0), 1, 0)

            drz_print(11, 0, CStr(nop(croiss)), 1, 0)
            drz_print(11, 0, baspage, 0, 0)
        Next croiss

        drz_print(11, 0, mess(1086, 0), 0, 0)
        drz_print(11, 0, mess(677, 0), 0, 0)
    End Sub

#End Region

#Region "selcurv"
    ''' <summary>
    ''' Asks for a curve number from 0 to nbc and returns it. Cancel or a refused retry returns the
    ''' default 0.
    ''' </summary>
    Public Function selcurv() As Short
        Dim rep As Short

        keyp = "ena"
        Feuille1.Show()

LABEL2:

        udrzload()

        Texte1 = concatext(1, mess(40, 1))
        antwort = "o"
        evalutext()

        ' testkit(1) calls sortie and leaves, returning the default 0.
        If testkit(1) Then Call sortie() : Exit Function

        ' Cancel shows a notice, sets varexit to 105 and returns 0 without calling sortie1.
        If intermed = "annul" Then
            ' exit all
            rep = showmess(0, mess(29, 0), 64, mess(99, 0))
            varexit = 105
            GoTo LABEL1
        End If

        If chekinteger(intermed, 0, nbc) = "ok" Then

        Else
            ' On an out-of-range answer, No calls sortie3 and returns 0, and Yes asks again.
            If showmess(1, mess(337, 0), 36, mess(98, 0)) = vbNo Then
                Call sortie3()
                GoTo LABEL1
            Else
                GoTo LABEL2
            End If
        End If
        selcurv = intermed
        ' An explicit 0 also calls sortie1.
        If CShort(intermed) = 0 Then
            Call sortie1()
        End If
LABEL1:
    End Function

#End Region

End Module
