' Writes the information line of scale, range and position values for plot snst onto drawing
' target 191, then hands off to lastplin. When disp is 1 it formats the x and y bounds into the
' shared globals formax1, formax2, formay1 and formay2. It then prints either a long layout
' (colon1 of 70 or more) with bounds, or a short layout with only eps and del. After that it
' prints an "Lx=" field, either as numbers through lastprits or, when qdat is "o" or "O", as dates
' built with calcul, letcdat and cformat. After each print, cursox is refreshed from drs_currentx
' so later pieces continue from the current pen position.
Option Strict Off
Option Explicit On

Partial Module CENTERZ
    ''' <summary>
    ''' snst indexes the per-plot arrays epslon, echh, ecxx and exx and is passed to every drz and
    ''' drs call. disp must be 1 for any text to be printed here, and prit is only forwarded to
    ''' lastplin.
    ''' </summary>
    Public Sub lastlin(ByRef snst As Short, ByVal disp As Short, ByVal prit As Short)
        ' a1, a2 and a5 are date records from initcdat, filled by letcdat and turned into text by
        ' cformat; only a1 and a2 are ever printed.
        Dim a1 As vbcompat.cdat
        Dim a5 As vbcompat.cdat
        Dim a2 As vbcompat.cdat
        Dim zh1, zh2 As Single
        Dim place As Single
        Dim colcur As Short
        Dim zw45 As Integer
        Dim cha As Short
        Dim delx As Double
        Dim iw As Single
        Dim wx, wex As Double
        Dim cfor As Double
        Dim jour1 As Integer
        ' Before each month letcdat call, cha5 is cleared and refilled with the month text from
        ' calcul.moslit. cha4 is passed alongside the numeric year and day values.
        Dim cha4, cha5 As System.Text.StringBuilder
        cha4 = New System.Text.StringBuilder("")
        cha5 = New System.Text.StringBuilder("")
        ' Any runtime error jumps to errorhandler at the end, which may resume or end the program
        ' through sortie.
        On Error GoTo errorhandler
        a2 = initcdat()
        a1 = initcdat()
        a5 = initcdat()
        program = "center"
        mmodulo = "lastlin"
        'initialisations
        If colon1 = 0 Then colon1 = 80
        ' QBColor(0) is black; it is the normal text colour here and is restored after the
        ' highlight colour in the msg931 block.
        zw45 = QBColor(0)
        ' With infolin "n" only the colour is set: nothing is printed and lastplin is not reached.
        If infolin = "n" Then
            Call drz_forecolor(191, snst, zw45)
            Exit Sub
        End If
        'colon1=colonne courante de l'ecriture de la premiere ligne des info
        '*****************************ZONE D'INITIALISATION DES PARAMETRES********
114498: place = -1
        ' When x2 is at most 0 and cblanc is positive, the start column is shifted right; for
        ' example colon1 80 with cblanc 5 gives colcur 85. colcur and place (always -1 here) are
        ' what curposx and lastplin receive.
        If x2 <= 0 And cblanc > 0 Then
            colcur = colon1 + cblanc
        Else
            colcur = colon1
        End If
        ' Only the disp = 1 pass prints anything; any other value skips straight to lastplin.
        If disp = 1 Then
            'affichage au premier passage dans le core
            cursox = 0
            'x1, x2 => formax1, formax2
            cfor = Math.Abs(x1 + delta) * 100
            ' The same rule is used for all four bounds. If inrange accepts the value times 100,
            ' scientific "0.00e+000" is used. Otherwise the value times 100 goes through "#\.00",
            ' where "\." is a literal dot, so the rounded integer gets two digits after the dot:
            ' 1.234 becomes 123.4, rounds to 123 and shows "1.23". If that text is longer than
            ' eight characters, scientific form is used after all.
            If inrange(cfor) Then
                formax1 = VB6.Format(Math.Abs(x1 + delta), "0.00e+000")
            Else
                If Len(VB6.Format(Math.Abs(x1 + delta) * 100, "#\.00")) <= 8 Then
                    formax1 = VB6.Format(Math.Abs(x1 + delta) * 100, "#\.00")
                Else
                    formax1 = VB6.Format(Math.Abs(x1 + delta), "0.00e+000")
                End If
            End If
            ' Same formatting for x2 + delta; only absolute values are shown, so the sign is lost.
            cfor = Math.Abs(x2 + delta) * 100
            If inrange(cfor) Then
                formax2 = VB6.Format(Math.Abs(x2 + delta), "0.00e+000")
            Else
                If Len(VB6.Format(Math.Abs(x2 + delta) * 100, "#\.00")) <= 8 Then
                    formax2 = VB6.Format(Math.Abs(x2 + delta) * 100, "#\.00")
                Else
                    formax2 = VB6.Format(Math.Abs(x2 + delta), "0.00e+000")
                End If
            End If
            'y1,y2=>formay1,formay2
            cfor = Math.Abs(y1 + epslon(snst)) * 100
            If inrange(cfor) Then
                formay1 = VB6.Format(Math.Abs(y1 + epslon(snst)), "0.00e+000")
            Else
                If Len(VB6.Format(Math.Abs(y1 + epslon(snst)) * 100, "#\.00")) <= 8 Then
                    formay1 = VB6.Format(Math.Abs(y1 + epslon(snst)) * 100, "#\.00")
                Else
                    formay1 = VB6.Format(Math.Abs(y1 + epslon(snst)), "0.00e+000")
                End If
            End If
            cfor = Math.Abs(y2 + epslon(snst)) * 100
            If inrange(cfor) Then
                formay2 = VB6.Format(Math.Abs(y2 + epslon(snst)), "0.00e+000")
            Else
                If Len(VB6.Format(Math.Abs(y2 + epslon(snst)) * 100, "#\.00")) <= 8 Then
                    formay2 = VB6.Format(Math.Abs(y2 + epslon(snst)) * 100, "#\.00")
                Else
                    formay2 = VB6.Format(Math.Abs(y2 + epslon(snst)), "0.00e+000")
                End If
            End If
            ' cores1 converts character columns to x units in the "actuel" date case; for example
            ' resoh 1280 gives 2.
            cores1 = resoh / 640
            '***************************ZONE DE CALCUL DE LA POSITION COURANTE*******
114499:     If resoh > 700 Then marg2 = 0 : marg3 = 0
            ' All fields share this row: every section re-sets currenty to curposy. For example
            ' hli 3 with cores 1 gives y 32.
            curposy = ((hli - 1) * 16) * cores
            ' Large screen fonts are dropped to 10 while printing, and cha records that screenv2
            ' must be restored at the end.
            If screenv2 > 10 Then
                cha = 1
                Call drz_fontsize(191, snst, 10)
            End If
            Call drz_forecolor(191, snst, zw45)
            '*****************************le cas de la premi=re ligne d'info, determin= par hli=2
114505:     If msg931 = "o" Then
                'passage en mode force (reset) si msg931=o
                Call drz_forecolor(191, snst, 4227327)
                ' The msg931 block only moves the pen and switches colours; it prints no text. It
                ' leaves cursox at 0.
                Call curposx(1, place, colcur)
                ' Two rows above the main row: hli - 3 here against hli - 1 for curposy.
                Call drz_currenty(191, snst, ((hli - 3) * 16) * cores, 0, 0)
                Call drz_forecolor(191, snst, zw45)
                Call drz_currentx(191, snst, 0, 0, 0)
                cursox = drs_currentx(191, snst)
            End If
114510:     If colon1 < 70 Then GoTo 114600
114520:     Call drz_currenty(191, snst, curposy, 0, 0)
            ' Long layout. curposx is called with 1, 2 and 3 to start the y field, the x field and
            ' the "Lx=" field.
            Call curposx(1, place, colcur)
            ' A yaxo of "Y" suppresses the &Y scale factor, and "X" (with a polar check)
            ' suppresses &X.
            If yaxo <> "Y" Then
                Call drz_print(191, snst, "&Y=" & Space(1) & VB6.Format(echh(snst), "0.00e+000") & Space(1), 1, 0)
                cursox = drs_currentx(191, snst)
            End If
            ' For a linear scale the preformatted y bounds are printed. On a semilog scale, y1, y2
            ' and eps are converted back through Exp first.
            If echelle <> "semilog" Then
                Call drz_print(191, snst, "y1,2=" & formay1 & "," & formay2 & ",eps=" & epslon(snst) & Space(1), 1, 0)
                cursox = drs_currentx(191, snst)
            Else
                ' A zero eps gives zh1 = 0 rather than Exp(0) = 1.
                If epslon(snst) = 0 Then
                    zh1 = 0
                Else
                    zh1 = Math.Exp(Math.Abs(epslon(snst)))
                End If
                ' Differences under 0.005 are shown as 0. With y1 = 0 and eps = 0, Exp(0) - 0 = 1,
                ' so 1.00e+000 is shown; y2 gets no such snapping.
                If Math.Abs(Math.Exp(y1) - zh1) < 0.005 Then
                    zh2 = 0
                Else
                    zh2 = Math.Abs(Math.Exp(y1) - zh1)
                End If
                Call drz_print(191, snst, "y1,2=" & VB6.Format(zh2, "0.00e+000") & "," & VB6.Format(Math.Abs(Math.Exp(y2) - zh1), "0.00e+000") & ",eps=" & VB6.Format(zh1, "0.00e+000") & Space(1), 1, 0)
                cursox = drs_currentx(191, snst)
            End If
114530:     Call drz_currenty(191, snst, curposy, 0, 0)
            Call curposx(2, place, colcur)
            ' The &X factor is also skipped when cpolar() returns "O".
            If yaxo <> "X" And cpolar() <> "O" Then
                Call drz_print(191, snst, "&X=" & Space(1) & VB6.Format(ecxx(snst), "0.00e+000") & Space(1), 1, 0)
                cursox = drs_currentx(191, snst)
            End If
            ' delta is concatenated with default conversion, not with a format string.
            Call drz_print(191, snst, "x1,2=" & formax1 & "," & formax2 & ",del=" & delta & Space(1), 1, 0)
            cursox = drs_currentx(191, snst)
            '****************************LIGNE DU LUXMETRE************************
114590:     GoTo 114660
114600:     Call drz_currenty(191, snst, curposy, 0, 0)
            ' Short layout, used when colon1 is below 70. Only the scale factors, eps and del are
            ' printed, without the bounds.
            Call curposx(1, place, colcur)
            If yaxo <> "Y" Then
                Call drz_print(191, snst, "&Y=" & Space(1) & VB6.Format(echh(snst), "0.00e+000") & Space(1), 1, 0)
                cursox = drs_currentx(191, snst)
            End If
            If echelle <> "semilog" Then
                Call drz_print(191, snst, "eps=" & Space(1) & epslon(snst), 1, 0)
                cursox = drs_currentx(191, snst)
            Else
                If epslon(snst) = 0 Then
                    zh1 = 0
                Else
                    ' Same semilog conversion of eps as in the long layout.
                    zh1 = Math.Exp(Math.Abs(epslon(snst)))
                End If
                Call drz_print(191, snst, "eps=" & VB6.Format(zh1, "0.00e+000") & Space(1), 1, 0)
                cursox = drs_currentx(191, snst)
            End If
114610:     Call drz_currenty(191, snst, curposy, 0, 0)
            Call curposx(2, place, colcur)
            If yaxo <> "X" And cpolar() <> "O" Then
                Call drz_print(191, snst, "&X=" & VB6.Format(ecxx(snst), "0.00e+000") & Space(1), 1, 0)
                cursox = drs_currentx(191, snst)
            End If
            ' Falls through to the "Lx=" section just as the long layout does.
            Call drz_print(191, snst, "del=" & delta & Space(1), 1, 0)
            cursox = drs_currentx(191, snst)
114660:     If cpolar() <> "O" Then
114670:         If qdat <> "o" And qdat <> "O" Then
114680:             If x1 >= 0 Or x2 <= 0 Then
114690:                 If x1 >= 0 Then
                            '****************************************TRAITEMENT DE X1*********
                            delx = (nlcou - esp - ph1 * co) / co / exx(snst) - delta
                            ' For x1 >= 0 the value comes from the nlcou side. With nlcou 600, esp
                            ' 40, ph1 0, co 2, exx 1 and delta 0 the result is 560 / 2 = 280. With
                            ' fax 2 this becomes 2.8.
                            delx = delx * 10 ^ (-fax)
                        End If
114700:                 If x2 <= 0 Then
                            '****************************************TRAITEMENT DE X2*********
                            delx = -((-(ph1 * co) + nesp2) / co / exx(snst) - delta)
                            ' For x2 <= 0 the value comes from the nesp2 side and is negated. If
                            ' x1 >= 0 and x2 <= 0 both hold, this value replaces the one above
                            ' because it is computed second.
                            delx = delx * 10 ^ (-fax)
                        End If
114710:                 Call drz_currenty(191, snst, curposy, 0, 0)
                        Call curposx(3, place, colcur)
                        Call drz_print(191, snst, "Lx=" & Space(1), 1, 0)
                        cursox = drs_currentx(191, snst)
                        ' One value is shown, with 0 as the second argument to lastprits.
                        Call lastprits(delx, 0.0#)
115040:
                    Else
115050:                 If x1 < 0 And x2 > 0 Then
115060:                     wx = (ph1 * co - nesp2) / co / exx(snst) - delta
                            ' Reached whenever neither x1 >= 0 nor x2 <= 0 holds. wx uses the
                            ' nesp2 side and wex the nlcou side, each scaled by 10 ^ (-fax).
                            wx = wx * 10 ^ (-fax)
                            wex = (nlcou - esp - ph1 * co) / co / exx(snst) - delta
                            wex = wex * 10 ^ (-fax)
115070:                     Call drz_currenty(191, snst, curposy, 0, 0)
                            Call curposx(3, place, colcur)
115080:                     Call drz_print(191, snst, "Lx=" & Space(1), 1, 0)
                            cursox = drs_currentx(191, snst)
                            '*******************ON RECOPIE LES LOGIX SUR L'ECRAN************************
                            Call lastprits(wx, wex)
115430:
                        Else
115440:
                        End If
115450:
                    End If
115460:
                Else
                    '************traitement de x1 pour un appel depuis info_core*****************
115470:             If x1 >= 0 Then
115480:                 iw = nlcou - esp - ph1 * co
                        ' Date mode. jour1 is an Integer, so the day count is rounded on
                        ' assignment; VB rounds halves to even, so 280.5 becomes 280.
                        jour1 = iw / co / exx(snst) - delta
                        cha5.Remove(0, cha5.Length)
                        ' calcul.month2 gives the month of jour1, and calcul.moslit turns it into
                        ' text in the current langue.
                        cha5.Append(calcul.moslit(calcul.month2(jour1), langue))
                        '1.caracterisation de la partie affichee (base sur sa dur=e)
                        '1.1 affichage de l'annee si necessaire
115490:                 If (x2 - x1) > 365 Then
115500:                     Call letcdat(1, calcul.year2(jour1), cha4, a2)
                            '1.2allocation de la chaine correspondante au mois
115510:                     Call letcdat(2, 0, cha5, a1)
                            ' For spans over 365 a2 holds the year and a1 the month. For shorter
                            ' spans a2 holds the month and a1 the day, so the printed pattern
                            ' changes with the span.
                            Call letcdat(3, calcul.day2(jour1), cha4, a5)
115520:
                        Else
115530:                     Call letcdat(2, 0, cha5, a2)
115540:                     Call letcdat(3, calcul.day2(jour1), cha4, a1)
115550:
                        End If
115560:                 If century = "actuel" Then
                            ' For "actuel" the year is printed with two digits ("##"). Other
                            ' century values use three ("actuel+") or four ("histo") digits.
                            If (x2 - x1) > 365 Then
                                '1.3 on alloue la chaine reultante puis imprime
115570:                         Call drz_currenty(191, snst, curposy, 0, 0)
                                ' This case places x directly from columns instead of calling
                                ' curposx: (colcur - 8 + place) * 8 * cores1 + marg3. With colcur
                                ' 80, place -1, cores1 2 and marg3 0 that gives 71 * 16 = 1136.
                                Call drz_currentx(191, snst, (colcur - 8 + place) * 8 * cores1 + marg3, 0, 0)
                                Call drz_print(191, snst, "Lx=" & Space(1), 1, 0)
                                Call drz_print(191, snst, cformat(a1, "&&&\.") & Space(1) & cformat(a2, "##") & Space(1), 1, 0)
                                cursox = drs_currentx(191, snst)
                            Else
                                Call drz_currenty(191, snst, curposy, 0, 0)
                                Call curposx(3, place, colcur)
                                Call drz_print(191, snst, "Lx=" & Space(1), 1, 0)
                                ' Short span: the day comes first, then the month.
                                Call drz_print(191, snst, cformat(a1, "##\ ") & cformat(a2, "&&&\.") & Space(1), 1, 0)
                                cursox = drs_currentx(191, snst)
                            End If
115580:
                        Else
                            '*****ON AFFICHE LA DATE DANS LE CAS OU J=1 Un>Un+365 AVEC 1<=n<=365 ***************************
115590:                     If (x2 - x1) > 365 Then
115600:                         If century = "actuel+" Then
115610:                             Call drz_currenty(191, snst, curposy, 0, 0)
                                    ' With a span over 365 and a century other than "actuel",
                                    ' "actuel+" or "histo", no date is printed.
                                    Call curposx(3, place, colcur)
                                    Call drz_print(191, snst, "Lx=" & Space(1), 1, 0)
                                    Call drz_print(191, snst, cformat(a1, "&&&\.") & Space(1) & cformat(a2, "###") & Space(1), 1, 0)
                                    cursox = drs_currentx(191, snst)
115620:
                                End If
115630:                         If century = "histo" Then
115640:                             Call drz_currenty(191, snst, curposy, 0, 0)
                                    Call curposx(3, place, colcur)
                                    Call drz_print(191, snst, "Lx=" & Space(1), 1, 0)
                                    Call drz_print(191, snst, cformat(a1, "&&&\.") & Space(1) & cformat(a2, "####") & Space(1), 1, 0)
                                    cursox = drs_currentx(191, snst)
115650:
                                End If
115660:
                            Else
                                'XXXXXXXXXXX*****on affiche la date*****************XXXXXXXXXXXXXXXX
115670:                         Call drz_currenty(191, snst, curposy, 0, 0)
                                Call curposx(3, place, colcur)
                                Call drz_print(191, snst, "Lx=" & Space(1), 1, 0)
                                ' The short-span output is the same for every century value other
                                ' than "actuel".
                                Call drz_print(191, snst, cformat(a1, "##\ ") & cformat(a2, "&&&\.") & Space(1), 1, 0)
                                cursox = drs_currentx(191, snst)
115680:
                            End If
                        End If
115690:
                    Else
115700:
                    End If
115710:             If x2 <= 0 Then
                        '************traitement de x2 pour un appel depuis info_core*****************
115720:                 iw = -(ph1 * co) + nesp2
                        ' The x2 date uses the nesp2 side, and the span test uses the absolute
                        ' difference. If x1 >= 0 as well, both dates are printed, each starting
                        ' through curposx(3).
                        jour1 = iw / co / exx(snst) - delta
                        cha5.Remove(0, cha5.Length)
                        cha5.Append(calcul.moslit(calcul.month2(jour1), langue))
                        '1.caracterisation de la partie affichee (base sur sa dur=e)
                        '1.1 affichage de l'annee si necessaire
115730:                 If Math.Abs(x1 - x2) > 365 Then
115740:                     Call letcdat(1, calcul.year2(jour1), cha4, a2)
                            '1.2allocation de la chaine correspondante au mois
115750:                     Call letcdat(2, 0, cha5, a1)
115760:
                        Else
115770:                     Call letcdat(2, 0, cha5, a2)
115780:                     Call letcdat(3, calcul.day2(jour1), cha4, a1)
115790:
                        End If
115800:                 If Math.Abs(x1 - x2) > 365 Then
115810:                     Call drz_currenty(191, snst, curposy, 0, 0)
                            Call curposx(3, place, colcur)
                            Call drz_print(191, snst, "Lx=" & Space(1), 1, 0)
                            ' The long-span x2 date uses cformat patterns "$" and "\.####" and
                            ' adds no trailing space.
                            Call drz_print(191, snst, cformat(a1, "$") & cformat(a2, "\.####"), 1, 0)
                            cursox = drs_currentx(191, snst)
115820:
                        Else
115830:                     Call drz_currenty(191, snst, curposy, 0, 0)
                            Call curposx(3, place, colcur)
                            Call drz_print(191, snst, "Lx=" & Space(1), 1, 0)
                            Call drz_print(191, snst, cformat(a1, "##\.") & cformat(a2, "$") & Space(1), 1, 0)
                            cursox = drs_currentx(191, snst)
115840:
                        End If
115850:
                    Else
115860:
                    End If
115870:             If x1 < 0 And x2 > 0 Then
                        '************traitement de x2 pour un appel depuis info_core*****************
115880:                 iw = -ph1 * co + nesp2
                        ' For x1 < 0 < x2 the span is |x1| + |x2|. The nesp2-side date is printed
                        ' first with its "Lx=" label, then jour1 is recomputed from the nlcou side
                        ' and that date is printed without a label.
                        jour1 = iw / co / exx(snst) - delta
                        cha5.Remove(0, cha5.Length)
                        cha5.Append(calcul.moslit(calcul.month2(jour1), langue))
                        '1.caracterisation de la partie affichee (base sur sa dur=e)
                        '1.1 affichage de l'annee si necessaire
115890:                 If (Math.Abs(x2) + Math.Abs(x1)) > 365 Then
115900:                     Call letcdat(1, calcul.year2(jour1), cha4, a2)
                            '1.2allocation de la chaine correspondante au mois
115910:                     Call letcdat(2, 0, cha5, a1)
115920:
                        Else
115930:                     Call letcdat(2, 0, cha5, a2)
115940:                     Call letcdat(3, calcul.day2(jour1), cha4, a1)
115950:
                        End If
115960:                 If (Math.Abs(x1) + Math.Abs(x2)) > 365 Then
115970:                     Call drz_currenty(191, snst, curposy, 0, 0)
                            Call curposx(3, place, colcur)
                            Call drz_print(191, snst, "Lx=" & Space(1), 1, 0)
                            Call drz_print(191, snst, cformat(a1, "$") & cformat(a2, "\.####") & Space(1), 1, 0)
                            cursox = drs_currentx(191, snst)
                            '************traitement de x1 pour un appel depuis info_core*****************
115980:                     iw = nlcou - esp - ph1 * co
                            ' The nlcou-side day is recomputed with the same formula as the x1 >=
                            ' 0 date branch.
                            jour1 = iw / co / exx(snst) - delta
                            cha5.Remove(0, cha5.Length)
                            cha5.Append(calcul.moslit(calcul.month2(jour1), langue))
                            '1.1 affichage de l'annee si necessaire
115990:                     If (Math.Abs(x2) + Math.Abs(x1)) > 365 Then
116000:                         Call letcdat(1, calcul.year2(jour1), cha4, a2)
                                '1.2allocation de la chaine correspondante au mois
116010:                         Call letcdat(2, 0, cha5, a1)
116020:
                            Else
116030:                         Call letcdat(2, 0, cha5, a2)
116040:                         Call letcdat(3, calcul.day2(jour1), cha4, a1)
116050:
                            End If
116060:                     Call drz_currenty(191, snst, curposy, 0, 0)
                            Call curposx(3, place, colcur)
                            ' The second date of the long-span pair uses the same "$" and "\.####"
                            ' patterns as the first.
                            Call drz_print(191, snst, cformat(a1, "$") & cformat(a2, "\.####") & Space(1), 1, 0)
                            cursox = drs_currentx(191, snst)
116070:
                        Else
116080:                     Call drz_currenty(191, snst, curposy, 0, 0)
                            cursox = drs_currentx(191, snst)
                            Call curposx(3, place, colcur)
                            Call drz_print(191, snst, "Lx=" & Space(1), 1, 0)
                            Call drz_print(191, snst, cformat(a1, "##\.") & cformat(a2, "$") & Space(1), 1, 0)
                            cursox = drs_currentx(191, snst)
                            'traitement de x1 pour un appel depuis info_core
116090:                     iw = nlcou - esp - ph1 * co
                            ' The short-span counterpart: the second date uses "##\." and "$",
                            ' matching the first.
                            jour1 = iw / co / exx(snst) - delta
                            cha5.Remove(0, cha5.Length)
                            cha5.Append(calcul.moslit(calcul.month2(jour1), langue))
                            '1.1 affichage de l'annee si necessaire
116100:                     If (Math.Abs(x2) + Math.Abs(x1)) > 365 Then
116110:                         Call letcdat(1, calcul.year2(jour1), cha4, a2)
                                '1.2allocation de la chaine correspondante au mois
116120:                         Call letcdat(2, 0, cha5, a1)
116130:
                            Else
116140:                         Call letcdat(2, 0, cha5, a2)
116150:                         Call letcdat(3, calcul.day2(jour1), cha4, a1)
116160:
                            End If
116170:                     Call drz_currenty(191, snst, curposy, 0, 0)
                            Call curposx(3, place, colcur)
                            Call drz_print(191, snst, cformat(a1, "##\.") & cformat(a2, "$") & Space(1), 1, 0)
                            cursox = drs_currentx(191, snst)
116180:
                        End If
116190:
                    Else
116200:
                    End If
116970:
                End If
            End If
            ' Restores the screen font size lowered above, and clears the flag.
            If cha = 1 Then
                cha = 0
                Call drz_fontsize(191, snst, screenv2)
            End If
        End If
        ' Every path except the infolin "n" exit and the error exit ends here, whether or not
        ' anything was printed.
        Call lastplin(place, colcur, prit)
        Exit Sub
errorhandler:
117000:
        ' errorplus runs first, then the error text, msgplus and mess(698, 0) are shown through
        ' showmess.
        Call errorplus()
        ' If showmess returns 6, execution resumes at the statement after the one that failed.
        If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
117610:
            Resume Next
        End If
        ' Otherwise the error is cleared and control moves to the label below, which raises repet,
        ' sets varquit to "O" and calls sortie.
        Resume 117630
117630:
        repet = repet + 1
        varquit = "O"
        Call sortie()
    End Sub
End Module
