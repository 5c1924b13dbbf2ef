Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Module DESEAS

    ''' <summary>
    ''' Header record of a saved series: désaison reads perio (the period letter) and numb (the
    ''' number of observations) from it when a saved file is reused. When typed data are saved, it
    ''' writes both fields, together with disponi, to record 1 of channels 1 and 2.
    ''' </summary>
    Public fiche12 As type12
    ''' <summary>
    ''' One-value record: valabs carries a single observation, read record by record in the
    ''' saved-series path and written once per typed observation.
    ''' </summary>
    Public fiche13 As type13
    ''' <summary>
    ''' tabled(season, year) holds observation minus moving average and is sized (pri, tr5) by
    ''' désaison. tableau3 holds the raw series indexed 1 to class1; once the multiplicative mode is
    ''' chosen, it is overwritten with the natural logs of the values.
    ''' </summary>
    Dim tabled(1, 1) As Double, tableau3() As Double
    ''' <summary>
    ''' Centred moving average per observation. Only indexes pri/2+1 to class1-pri/2 receive one;
    ''' the others stay 0 unless a season without differences gets its partial mean stored there.
    ''' </summary>
    Dim table() As Double
    ''' <summary>
    ''' Sum of the differences per season, accumulated over every year column of tabled.
    ''' </summary>
    Dim cumul() As Double
    ''' <summary>
    ''' Seasonal correction per season 1..pri, subtracted from every observation of that season; in
    ''' multiplicative mode it is a correction on the log scale. prevision3 reads it through the
    ''' season number j1.
    ''' </summary>
    Dim corec() As Double
    ''' <summary>
    ''' Smallest and largest observation of each year block, used only for the first chart of yearly
    ''' ranges.
    ''' </summary>
    Dim min() As Double, max() As Double
    ''' <summary>
    ''' Seasonally adjusted series on the original scale; in multiplicative mode it receives the
    ''' exponential of the adjusted log.
    ''' </summary>
    Dim tableau4() As Double
    ''' <summary>
    ''' Season number (1..pri) of each period typed in prevision3, found from the period by a
    ''' remainder on pri.
    ''' </summary>
    Dim j1() As Single
    ''' <summary>
    ''' Count, per season, of the nonzero differences in tabled; a season with a count of 0 gets the
    ''' partial-window treatment.
    ''' </summary>
    Dim nb() As Short
    ''' <summary>
    ''' Marks with "n" each season whose coefficient comes from the partial window rather than from
    ''' the yearly average, so the listings add an extra note for it.
    ''' </summary>
    Dim corif() As String
    ''' <summary>
    ''' Number of observations averaged for an index of table: pri+1 inside the moving-average
    ''' range, or the count of in-range values for a partial window.
    ''' </summary>
    Dim npro() As Short
    ''' <summary>
    ''' Receives the log of each observation in multiplicative mode.
    ''' </summary>
    Dim tableaul() As Double
    ''' <summary>
    ''' Adjusted series on the log scale in multiplicative mode; the regression uses it there
    ''' instead of tableau4.
    ''' </summary>
    Dim tableau2l() As Double
    ''' <summary>
    ''' Period numbers typed in prevision3 for the forecast table.
    ''' </summary>
    Dim v() As Short
    ''' <summary>
    ''' Trend forecast cst5 + coefdir5 * period for each requested period, exponentiated in
    ''' multiplicative mode.
    ''' </summary>
    Dim pr() As Double
    ''' <summary>
    ''' Width ma - mi of the forecast interval for each period; in multiplicative mode it is taken
    ''' after exponentiation.
    ''' </summary>
    Dim delta() As Double
    ''' <summary>
    ''' Regression input: column 1 holds the observation index 1..class1 and column 2 the adjusted
    ''' value, on the log scale in multiplicative mode.
    ''' </summary>
    Dim tableau5(1, 1) As Double
    ''' <summary>
    ''' Least-squares slope of the trend, the a of y=ax+b, computed at the end of désaison.
    ''' </summary>
    Dim coefdir5 As Double
    ''' <summary>
    ''' Least-squares intercept of the trend, the b of y=ax+b.
    ''' </summary>
    Dim cst5 As Double
    ''' <summary>
    ''' Linear correlation coefficient r between the index and the adjusted value, printed under the
    ''' trend chart.
    ''' </summary>
    Dim fnrco5 As Double
    Function fncourbe5(ByRef x As Double) As Double
    End Function
    Function fncst5() As Double
    End Function
    Function fnpta5(ByRef x As Double) As Double
    End Function
    ''' <summary>
    ''' Prints interval bounds for the slope a and the intercept b, two bounds for the residual
    ''' variance, and the sample T and F values next to their thresholds, then hands over to
    ''' prevision3. It reads cst5, coefdir5, slit, sva, svac, svac2, tlit, f and number, all left by
    ''' a completed désaison run.
    ''' </summary>
    Sub interval3()
        'CALCUL DES INTERVALES DE PREVISION GAUSS-NEWTON
        On Error GoTo fin
50000:
        ' n is the observation count set by désaison. The length check in désaison makes n at
        ' least pri+2, so n-2, which every threshold below uses, is at least 4.
        Dim n As Short = number
50100:
        Dim taux As String
        taux = dinputbox(mess(251, 0), mess(252, 0), "5%", 0, 0) '"Entrez un taux d'erreur en pourcentage :"
        If testkit(3) Then
            Exit Sub
        End If
        ' An empty answer asks whether to cancel: Yes carries on with the computation, No counts a
        ' repetition and returns.
        If taux = "" Then
            If showmess(1, mess(101, 0), 36, mess(99, 0)) = vbYes Then ' "Le calcul d'intervalles va être annulé"
            Else
                repet = repet + 1
                Exit Sub
            End If
        End If
50140:
        drz_cls(11, 0)
50150:
        drz_print(11, 0, mess(253, 0), 0, 0)                            'calcul croissance'
50200:
        ' tn comes from stuapx for n-2 and is the threshold printed as 't'. It scales both
        ' half-widths here and all the forecast intervals in prevision3.
        tn = stuapx(n - 2, 2)      'tableau
50250:
        ' kin1 and kin2 serve only as divisors of the two residual-variance bounds below.
        kin1 = kieapx(n - 2, 2)
        kin2 = kieapx(n - 2, 3)
50300:
        ' fe is only printed, as the threshold 'f' against which the sample F is compared.
        fe = fisapx(1, n - 2)
        Dim ic1 As Double
        Dim ic2 As Double
        Dim demib As Double
        Dim demia As Double
        Dim i2c1 As Double
        Dim i2c2 As Double
50400:
        ' Half-width for the intercept: tn * slit * sqrt(1/n + mean(x)^2 / svac2), where sva/n is
        ' the mean index. For n=10 (indexes 1..10, so sva=55 and svac2=82.5), slit=1 and tn=2,
        ' this gives 2*sqrt(0.1+30.25/82.5), about 1.366.
        demib = tn * slit * (1 / n + (sva / n) ^ 2 / svac2) ^ 0.5   'intervalle de confiance pour la constante
50500:
        ic1 = cst5 - demib   'borne inférieure'
50600:
        ic2 = cst5 + demib      'borne supérieure
        ' Half-width for the slope. svac is the sum of deviations from the mean index and is close
        ' to 0, so the root is about sqrt(svac2); in the same example 2/sqrt(82.5) gives about
        ' 0.220.
        demia = tn * slit / (svac2 - (1 / n * svac) ^ 2) ^ 0.5   'intervalle de confiance pour le coefficient
50700:
        i2c1 = coefdir5 - demia     'borne inférieure'
50800:
        i2c2 = coefdir5 + demia     'borne supérieure'
50900:
        ' slit^2 * (n-2) gives back the residual sum of squares slc3 from désaison. Dividing it by
        ' kin2 gives the value printed as the minimal variance, and dividing by kin1 gives the
        ' maximal one.
        Dim varbmin As Double = slit ^ 2 * (n - 2) / kin2
51000:
        Dim varbma As Double = slit ^ 2 * (n - 2) / kin1
        drz_print(11, 0, "", 0, 0)
        ' Both branches print the same quantities in the same order; only the labels follow
        ' langue.
        If langue = "F" Then
51040:
            drz_print(11, 0, "au  taux d'erreur de : 5 % dans" & " la fonction y=ax+b", 0, 0)
51100:
            drz_print(11, 0, "valeur minimale de a :" & Space(1) &
                      VB6.Format(i2c1, "0.####"), 0, 0)
51150:
            drz_print(11, 0, "valeur centrale de a :" & Space(1) &
                      VB6.Format((i2c1 + i2c2) / 2, "0.####"), 0, 0)
51200:
            drz_print(11, 0, "valeur maximale de a :" & Space(1) &
                      VB6.Format(i2c2, "0.####"), 0, 0)
            drz_print(11, 0, "", 0, 0)
51280:
            drz_print(11, 0, "t de l'échantillon T  :" & Space(1) &
                      VB6.Format(tlit, "0.####"), 0, 0)
51310:
            ' tn and fe are printed through CType, so they appear without the four-decimal format
            ' used for the other values.
            drz_print(11, 0, "'T' doit être comparé à t: " & Space(1) & CType(tn, String), 0, 0)
            drz_print(11, 0, "si 'T' est supérieur à 't' " & "il faut penser que le coefficient directeur " & "représentant la tendance est significatif", 0, 0)
            drz_print(11, 0, "", 0, 0)
            drz_print(11, 0, "f de l'échantillon 'F'" & "(=rapport des sommes des " & "écarts expliqués et résiduels", 0, 0)
            drz_print(11, 0, "divisés par leur degré de " & "liberté)  :" & Space(1) &
                      VB6.Format(f, "0.####"), 0, 0)
51340:
            drz_print(11, 0, "F doit être comparé à 'f': " &
                      Space(1) & CType(fe, String), 0, 0)
            drz_print(11, 0, "si 'F' est supérieur à 'f' " &
                      "la même conséquence peut" &
                      "-être déduite que dans le test précédent", 0, 0)
            drz_print(11, 0, "", 0, 0)
51400:
            drz_print(11, 0, "valeur minimale de b :" & Space(1) &
                      VB6.Format(ic1, "0.####"), 0, 0)
51450:
            drz_print(11, 0, "valeur centrale de b :" & Space(1) &
                      VB6.Format((ic1 + ic2) / 2, "0.####"), 0, 0)
51550:
            drz_print(11, 0, "valeur maximale de b :" & Space(1) &
                      VB6.Format(ic2, "0.####"), 0, 0)
            drz_print(11, 0, "", 0, 0)
51650:
            drz_print(11, 0, "variance minimale du terme de perturbation:" &
                      Space(1) & VB6.Format(varbmin, "0.####"), 0, 0)
51750:
            drz_print(11, 0, "variance maximale du terme de perturbation:" &
                      Space(1) & VB6.Format(varbma, "0.####"), 0, 0)
        Else
            drz_print(11, 0, "at the error level of : 5 % " & "in the function y=ax+b", 0, 0)
            drz_print(11, 0, "minimal value of a :" & Space(1) &
                      VB6.Format(i2c1, "0.####"), 0, 0)
            drz_print(11, 0, "central value of a :" & Space(1) &
                      VB6.Format((i2c1 + i2c2) / 2, "0.####"), 0, 0)
            drz_print(11, 0, "maximal value of a :" & Space(1) &
                      VB6.Format(i2c2, "0.####"), 0, 0)
            drz_print(11, 0, "", 0, 0)
            drz_print(11, 0, "t from sample T  :" & Space(1) &
                      VB6.Format(tlit, "0.####"), 0, 0)
            drz_print(11, 0, "'T' must be compared to t: " & Space(1) & CType(tn, String), 0, 0)
            drz_print(11, 0, "if 'T' > 't' it is" & " assumed that the coefficient 'a'" & " representing the tendancy is significatif", 0, 0)
            drz_print(11, 0, "", 0, 0)
            drz_print(11, 0, "f from sample 'F'" & "(=ratio of sums of " & "explained and residual differences", 0, 0)
            drz_print(11, 0, "divisés par leur degré de " & "liberté)  :" & Space(1) &
                      VB6.Format(f, "0.####"), 0, 0)
            drz_print(11, 0, "F must be compared to 'f': " &
                      Space(1) & CType(fe, String), 0, 0)
            drz_print(11, 0, "if 'F' > 'f' the same" &
                      " consequence as in the" &
                      " previous test can be infered", 0, 0)
            drz_print(11, 0, "", 0, 0)
            drz_print(11, 0, "minimal value of b :" & Space(1) &
                      VB6.Format(ic1, "0.####"), 0, 0)
            drz_print(11, 0, "central value of b :" & Space(1) &
                      VB6.Format((ic1 + ic2) / 2, "0.####"), 0, 0)
            drz_print(11, 0, "maximal value of b :" & Space(1) &
                      VB6.Format(ic2, "0.####"), 0, 0)
            drz_print(11, 0, "", 0, 0)
            drz_print(11, 0, "minimal variance of incertitude factor:" &
                      Space(1) & VB6.Format(varbmin, "0.####"), 0, 0)
            drz_print(11, 0, "maximal variance of incertitude factor:" &
                      Space(1) & VB6.Format(varbma, "0.####"), 0, 0)
        End If
        ' Hiding Feuille1 and showing it modally closes a screen page. If testkit(2) then returns
        ' True, the routine aborts; the other Feuille1 pages of this module end with the same
        ' sequence.
        Feuille1.Hide()
        keyp = "ena"
        drz_showmodal(1, 0, 0)
        If testkit(2) Then
            Exit Sub
        End If
        ' Forecasting starts only after the interval page has been closed normally.
        prevision3()
        Exit Sub
fin:
55000:
        ' Errors 6 (overflow) and 9 (subscript out of range) let the user skip the failing
        ' statement with Resume Next; declining simply leaves the routine.
        If Err.Number = 6 Or Err.Number = 9 Then
            If showmess(1, mess(256, 0), 32, mess(37, 0)) = vbYes Then        'menu relance conseillée'
                Resume Next
            End If
        Else
            If showmess(1, mess(257, 0), 36, mess(37, 0)) = vbYes Then        'menu relance conseillée'
                ' For any other error, Yes retries the same statement with Resume, while No
                ' reaches End, which stops the whole application.
                Resume
            End If
            End
        End If
    End Sub
    ''' <summary>
    ''' Shows the open-file dialog with three filters. A dialog error either reopens the dialog or
    ''' quits through sortie.
    ''' </summary>
    Sub mnu2fileopen()
        ' on open permet de choisir un petit fichier de travail
        '          pour les anciens fichiers open
        dialoc = "o"
90001:
        On Error GoTo filelocerror
90002:
        ' dialog_cancelerror runs before the filebegin label, so a retry after an error reopens
        ' the dialog without calling it again.
        dialog_cancelerror(6, -1, "")
filebegin:
        Dim file_filter_index, sr As Short
        Dim file_filter_list As String
90003:
        file_filter_list = "all files (*.*)|*.*" + "|text files (*.txt)|*.txt|data files (*)|*"
90004:
        ' Index 3 preselects the third entry of file_filter_list, 'data files (*)'.
        file_filter_index = 3
90005:
        dialog_fileaction(1, 0, "", "", file_filter_list, file_filter_index, "", "")
        ' dialoc is "o" while the dialog is active and goes back to "n" only on this normal path;
        ' the error path leaves it at "o".
        dialoc = "n"
        Exit Sub
'gestion des erreurs possibles
filelocerror:
90010:
        errorplus()
        ' Errors 380 and 32755 get a Yes/No choice: Yes reopens the dialog and No quits. Every
        ' other error is reported, and the routine then quits.
        Select Case Err.Number
            Case 380, 32755
                sr = showmess(1, ErrorToString() & "." & Space(1) & mess(196, 0), 36, mess(98, 0))
                If sr = vbYes Then
                    Resume filebegin
                End If
                Resume filerrend
            Case Else
                sr = showmess(0, ErrorToString() & msgplus & ". ", 16, mess(98, 0))
                Resume filerrend
        End Select
filerrend:
90020:
        ' Quitting counts a repetition and raises varquit before sortie runs.
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub
    ''' <summary>
    ''' Offers two uses of the trend: a table of forecasts for typed periods (choice 1 or 2), or a
    ''' check of typed (period, value) pairs against the forecast interval (choice 3). It reads
    ''' cst5, coefdir5, corec, pri and mode from désaison and tn from interval3, and at the end it
    ''' can loop back to the choice prompt.
    ''' </summary>
    Sub prevision3()
        'interpolation gauss newton'
        On Error GoTo errorlabel
beginning:
60000:
        drz_cls(11, 0)
        Dim n, i As Short
        Dim ans As String
        n = number
        ' repet is raised on every entry, including restarts through the beginning label.
        repet = repet + 1
60010:
        ' A No answer counts another repetition and leaves without forecasting.
        Select Case showmess(1, mess(258, 0), 36, mess(259, 0))                                 'avez vd deja calculer interval de prevision?(fct gauss-newton)
            Case vbNo
                repet = repet + 1
                Exit Sub
        End Select
        Dim fill As String
        Dim qua As Short
        Dim nbpts As Short
        Dim c As Short
60100:
        ' Answers 1 and 2 both select the forecast table; answer 3 selects the membership test.
        fill = dinputbox(mess(260, 0), mess(259, 0), "1", 0, 0)              'entrez le nombre de pts du tableau factoriel
        If testkit(3) Then
            Exit Sub
        End If
        ' On an empty answer, Yes asks again and No counts a repetition and leaves.
        If fill = "" Then
            If showmess(1, mess(101, 0), 36, mess(98, 0)) = vbYes Then        'le tableau factoriel va être annulé'
                GoTo 60100
            Else
                repet = repet + 1
                Exit Sub
            End If
        ElseIf fill <> "1" And fill <> "2" And fill <> "3" Then
            If showmess(1, mess(261, 0), 36, mess(98, 0)) = vbYes Then
                qua = 1
            Else
                GoTo 60100
            End If
        Else
            ' The Single returned by CType is stored in the Short qua.
            qua = CType(fill, Single)
        End If
        drz_cls(11, 0)
        ' Asks for the number of periods until chekinteger accepts a value in 1..32767. An empty
        ' answer with Yes asks again and with No restarts the routine; an invalid answer with No
        ' quits through sortie.
        Do
60500:
            ans = dinputbox(mess(262, 0), mess(266, 0), "", 0, 0)
            If testkit(3) Then
                Exit Sub
            End If
            If ans = "" Then
                If showmess(1, mess(97, 0), 36, mess(99, 0)) = vbYes Then
                Else
                    GoTo beginning
                End If
            ElseIf chekinteger(ans, 1, 32767) <> "ok" Then
                If showmess(1, mess(337, 0), 36, mess(98, 0)) = vbNo Then
                    sortie()
                    Exit Sub
                End If
            Else
                Exit Do
            End If
        Loop
        nbpts = CType(ans, Short)
        If qua = 1 Or qua = 2 Then
            ' Resizes the result arrays to nbpts, replacing the larger ones allocated in désaison;
            ' index 0 is not used.
            ReDim v(nbpts), j1(nbpts), pr(nbpts), mi(nbpts), ma(nbpts), mie(nbpts), mae(nbpts), delta(nbpts)
            Dim n1 As String
60600:
            For i = 1 To nbpts
60700:
                ' Asks for each period number with the same checks as for nbpts; a rejected entry
                ' asks again for the same index.
                n1 = dinputbox(mess(338, 0) & Space(2) & mess(339, 0) & Space(1) & CStr(i), mess(266, 0), "", 0, 0)
                If testkit(3) Then
                    Exit Sub
                End If
                If n1 = "" Then
                    If showmess(1, mess(97, 0), 36, mess(99, 0)) = vbYes Then
                        GoTo 60700
                    Else
                        GoTo beginning
                    End If
                ElseIf chekinteger(n1, 1, 32767) <> "ok" Then
                    If showmess(1, mess(337, 0), 36, mess(98, 0)) = vbNo Then
                        sortie()
                        Exit Sub
                    End If
                    GoTo 60700
                Else
                    v(i) = CType(n1, Short)
                End If
60800:
60820:
                ' Season number of the period: the fractional part of v/pri times pri is v mod
                ' pri, and a result of 0 maps to pri. For pri=4, v=10 gives 0.5*4 = 2, while v=8
                ' gives 0 and therefore season 4.
                j1(i) = ((v(i) / pri) - Int(v(i) / pri)) * pri
60840:
                If j1(i) = 0 Then
60860:
                    j1(i) = pri
60880:
                Else
60900:
                End If
            Next i
60920:
            ' c counts the entries on the current page. When the 23rd entry is reached, the page
            ' is shown first and the count restarts at 1.
            c = 1
            Dim w As Single
61000:
            For i = 1 To nbpts
                w = j1(i)
61050:
                ' Point forecast on the trend; in multiplicative mode it is on the log scale at
                ' this step.
                pr(i) = cst5 + coefdir5 * v(i)
61100:
                ' Forecast interval: tn*slit*sqrt(1 + 1/n + (v - mean index)^2 / svac2). With
                ' n=10, mean 5.5, svac2=82.5, slit=1, tn=2 and v=12, the root is
                ' sqrt(1+0.1+42.25/82.5), about 1.270, so the interval is pr plus or minus about
                ' 2.54.
                mi(i) = cst5 + coefdir5 * v(i) - tn * slit * (1 + (1 / n) + ((v(i) - (sva / n)) ^ 2 / svac2)) ^ 0.5
61200:
                ma(i) = cst5 + coefdir5 * v(i) + tn * slit * (1 + (1 / n) + ((v(i) - (sva / n)) ^ 2 / svac2)) ^ 0.5
61250:
                delta(i) = ma(i) - mi(i)
61300:
                ' mie and mae drop the leading 1 under the root, so they bound the expected value
                ' and lie inside mi and ma. In the same example, the half-width is 2*sqrt(0.612),
                ' about 1.565.
                mie(i) = cst5 + coefdir5 * v(i) - tn * slit * (1 / n + ((v(i) - (sva / n)) ^ 2 / svac2)) ^ 0.5
61400:
                mae(i) = cst5 + coefdir5 * v(i) + tn * slit * (1 / n + ((v(i) - (sva / n)) ^ 2 / svac2)) ^ 0.5
                'v2 = prévision lissée avec correction saisonnière
                v2(i) = pr(i) + corec(w)
                ' In multiplicative mode every quantity was computed on logs and is brought back
                ' with Exp, including v2 (the trend plus the season correction corec(w)). delta is
                ' recomputed from the exponentiated bounds because Exp does not preserve the
                ' width.
                If mode = "*" Then
                    pr(i) = Math.Exp(pr(i))
                    delta(i) = Math.Exp(ma(i)) - Math.Exp(mi(i))
                    mi(i) = Math.Exp(mi(i))
                    ma(i) = Math.Exp(ma(i))
                    mie(i) = Math.Exp(mie(i))
                    mae(i) = Math.Exp(mae(i))
                    v2(i) = Math.Exp(v2(i))
                End If
                ' Before the screen is cleared, the full page is shown and testkit(2) may abort
                ' the routine.
                If c > 22 Then
                    Feuille1.Hide()
                    keyp = "ena"
                    drz_showmodal(1, 0, 0)
                    If testkit(2) Then
                        Exit Sub
                    End If
                    drz_cls(11, 0)
                    c = 1
                End If
61500:
                If langue = "F" Then
                    drz_print(11, 0, "n° période" & Space(1) & CType(v(i), String) & vbTab & "valeur prévue lissée  " & Space(1) &
                              VB6.Format(pr(i), "0.##") & vbTab & "prévision absolue  " &
                              Space(1) & VB6.Format(v2(i), "0.##"), 0, 0)
                    drz_print(11, 0, "minimum lissé  " &
                              VB6.Format(mi(i), "0.##") & vbTab & "maximum lissé  " &
                              VB6.Format(ma(i), "0.##") & vbTab & "amplitude  " &
                              VB6.Format(delta(i), "0.##"), 0, 0)
                    drz_print(11, 0, "espérance minimale lissée  " &
                              VB6.Format(mie(i), "0.##") &
                              vbTab & "espérance maximale lissée  " &
                              VB6.Format(mae(i), "0.##"), 0, 0)
                Else
                    drz_print(11, 0, "n° period" & Space(1) & CType(v(i), String) & vbTab & "evened forecasted value " &
                              VB6.Format(pr(i), "0.##") & vbTab &
                              "unevened forecasted value  " & VB6.Format(v2(i), "0.##"), 0, 0)
                    drz_print(11, 0, "evened minimum " &
                              VB6.Format(mi(i), "0.##") & vbTab & "evened maximum " &
                              VB6.Format(ma(i), "0.##") & vbTab & "amplitude  " &
                              VB6.Format(delta(i), "0.##"), 0, 0)
                    drz_print(11, 0, "evened minimal expectancy  " &
                              VB6.Format(mie(i), "0.##") & vbTab & "evened maximal expectancy  " &
                              VB6.Format(mae(i), "0.##"), 0, 0)
                End If
62000:
                drz_print(11, 0, "", 0, 0)
                c = c + 1
62800:
            Next i
            ' Shows the last page, which may be partial.
            Feuille1.Hide()
            keyp = "ena"
            drz_showmodal(1, 0, 0)
            If testkit(2) Then Exit Sub
        End If
63500:
        ' Choice 3: each typed pair (period, observed value) is corrected for its season and then
        ' tested against the forecast interval of that period.
        If qua = 3 Then
            If testkit(3) Then
                Exit Sub
            End If
            ' vv column 1 holds the period, column 2 the observed value, and column 3 the value
            ' with the season correction removed.
            ReDim vv(nbpts, 3), j1(nbpts), pr(nbpts), mi(nbpts), ma(nbpts), mie(nbpts), mae(nbpts), delta(nbpts)
            'incertitude factor
            Dim y As String
            Dim yy As String
63700:
            For i = 1 To nbpts
63800:
                y = dinputbox(mess(338, 0), mess(266, 0), "", 0, 0)                      'x
                If testkit(3) Then
                    Exit Sub
                End If
                If y = "" Then
                    If showmess(1, mess(97, 0), 36, mess(99, 0)) = vbYes Then
                        GoTo 63800
                    Else
                        GoTo beginning
                    End If
                ElseIf chekinteger(y, 1, 32767) <> "ok" Then
                    If showmess(1, mess(337, 0), 36, mess(98, 0)) = vbNo Then
                        sortie()
                        Exit Sub
                    End If
                    GoTo 63800
                End If
                vv(i, 1) = CType(y, Short)    'x vaut y
                ' Same season rule as in the forecast table: the remainder of period/pri, with 0
                ' mapped to pri.
                j1(i) = ((vv(i, 1) / pri) - Int(vv(i, 1) / pri)) * pri                'stocke le reste du modulo ds j1'
                If j1(i) = 0 Then
                    j1(i) = pri
                Else
                End If
                Do
63900:
                    ' The prompt includes the season number and its correction corec, formatted to
                    ' three decimals.
                    yy = dinputbox(mess(340, 0) & Space(1) & CStr(j1(i)) & Space(1) & "correction" & Space(1) & VB6.Format(corec(j1(i)), "0.###"), mess(341, 0), "", 0, 0)
                    If testkit(3) Then
                        Exit Sub
                    End If
                    If yy = "" Then
                        If showmess(1, mess(97, 0), 36, mess(99, 0)) = vbYes Then
                        Else
                            GoTo beginning
                        End If
                    ElseIf chekinteger(yy, 1, 32767) <> "ok" Then
                        If showmess(1, mess(337, 0), 36, mess(98, 0)) = vbNo Then
                            sortie()
                            Exit Sub
                        End If
                    Else
                        Exit Do
                    End If
                Loop
                vv(i, 2) = CType(yy, Short)
                ' Additive mode subtracts the correction directly. Multiplicative mode subtracts
                ' it from the log and exponentiates, which divides the value by Exp(corec).
                If mode = "+" Then
                    vv(i, 3) = vv(i, 2) - corec(j1(i))
                Else
                    vv(i, 3) = Math.Log(vv(i, 2))
                    vv(i, 3) = vv(i, 3) - corec(j1(i))
                    vv(i, 3) = Math.Exp(vv(i, 3))
                End If
63950:
            Next i
            c = 1
64000:
            For i = 1 To nbpts
64100:
                ' Same trend forecast and interval bounds as in the forecast table, computed for
                ' the typed period.
                pr(i) = cst5 + coefdir5 * vv(i, 1)
64200:
                mi(i) = cst5 + coefdir5 * vv(i, 1) - tn * slit * (1 + (1 / n) + ((vv(i, 1) - (sva / n)) ^ 2 / svac2)) ^ 0.5
64300:
                ma(i) = cst5 + coefdir5 * vv(i, 1) + tn * slit * (1 + (1 / n) + ((vv(i, 1) - (sva / n)) ^ 2 / svac2)) ^ 0.5
64400:
                mie(i) = cst5 + coefdir5 * vv(i, 1) - tn * slit * (1 / n + (vv(i, 1) - sva / n / svac2)) ^ 0.5
64450:
                mae(i) = cst5 + coefdir5 * vv(i, 1) + tn * slit * (1 / n + (vv(i, 1) - sva / n / svac2)) ^ 0.5
                ' Only pr, mi and ma are brought back from logs, since only mi and ma enter the
                ' test.
                If mode = "*" Then
                    pr(i) = Math.Exp(pr(i))
                    mi(i) = Math.Exp(mi(i))
                    ma(i) = Math.Exp(ma(i))
                End If
                If c > 22 Then
                    Feuille1.Hide()
                    keyp = "ena"
                    drz_showmodal(1, 0, 0)
                    If testkit(2) Then
                        Exit Sub
                    End If
                    drz_cls(11, 0)
                    c = 1
                End If
                If langue = "F" Then
64500:
                    ' A corrected value below mi or above ma is reported as not belonging to the
                    ' series; a value exactly on a bound counts as belonging.
                    If vv(i, 3) < mi(i) Or vv(i, 3) > ma(i) Then
64550:
                        drz_print(11, 0, "le couple " & CType(vv(i, 1), String) & Space(2) &
                                  CType(vv(i, 2), String) & " corrigé en  " &
                                  VB6.Format(vv(i, 3), "0.###") & " à 5% d'erreur n'appartient" &
                                  " pas à la série étudiée", 0, 0)
64600:
                    Else
64700:
                        drz_print(11, 0, "le couple " & CType(vv(i, 1), String) & Space(2) &
                                  CType(vv(i, 2), String) & " corrigé en  " &
                                  VB6.Format(vv(i, 3), "0.###") & " à 5% d'erreur" &
                                  " appartient à la série étudiée", 0, 0)
64800:
                    End If
                Else
                    If vv(i, 3) < mi(i) Or vv(i, 3) > ma(i) Then
                        drz_print(11, 0, "The couple " & CType(vv(i, 1), String) & Space(2) &
                                  CType(vv(i, 2), String) & " evened to  " &
                                  VB6.Format(vv(i, 3), "0.###") & " at a rate of error of " &
                                  " 5% doesn't fit with the series", 0, 0)
                    Else
                        drz_print(11, 0, "The couple " & CType(vv(i, 1), String) & Space(2) &
                                  CType(vv(i, 2), String) & " corrigé en  " &
                                  VB6.Format(vv(i, 3), "0.###") & " at a rate of error" & " of 5% fits with the series", 0, 0)
                    End If
                End If
64900:
            Next i
            Feuille1.Hide()
            keyp = "ena"
            drz_showmodal(1, 0, 0)
            If testkit(2) Then
                Exit Sub
            End If
65000:
        Else
65100:
        End If
65200:
        ' Yes starts a new round from the choice prompt, keeping the same trend.
        Select Case showmess(1, mess(263, 0), 36, mess(259, 0))
            Case vbYes
                GoTo 60100
        End Select
        On Error GoTo 0
        Exit Sub
errorlabel:
65300:
        ' Error handler: Yes resumes after the failing statement; otherwise control jumps to the
        ' quit path, which sets varquit and calls sortie.
        errorplus()
        Select Case showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0))
            Case vbYes
65400:
                Resume Next
        End Select
        Resume 65410
65410:
        varquit = "O"
        sortie()
    End Sub
    Function sufnrco5() As Double
    End Function
    ''' <summary>
    ''' Drives the whole seasonal analysis. Each step fills module arrays that the next step reads,
    ''' and many prompts jump back to earlier labels, so the flow follows the labels rather than the
    ''' block structure.
    ''' </summary>
    Sub désaison()
        On Error GoTo 45000
        Dim nbprec, ac As Integer
        Dim imin, imax As Short
        Dim somten, ey2 As Double
        Dim ny1, nx1, xi, sx, yi, nx2, ny2 As Single
        Dim svbc, sya, sya2 As Double
        ' modulo and short3 record, for the rest of the program, that this analysis is running.
        modulo = "deseason"
        short3 = "o"                                  'il y a eu un court circuit
        Dim i1, d, sr, n, class1 As Short
        Dim select1, ans, yes, n1 As String
        Dim fromfile As String = ""
        Dim a1, l As Integer
        Dim tr5 As Single
        Dim messense As String
        Dim fichierxy As String = ""
        Dim txt1 As String = ""
        Dim fichierw As String = ""
        Dim yes3 As String = ""
        Dim aa, lastc As Integer
        Dim a, m1, n2, cyc, i, m, iec As Short
        Dim c1 As Single
        Dim neg1, pos1, neg2, pos2, neg3, pos3, neg4, pos4 As Double
        Dim datum1 As String = ""
        ' Setting program to "statistic3" makes filnamsel offer the *.tms filter.
        program = "statistic3"
        reusef5()
        ReDim écrand(3)
        Dim x, y As Single
        Dim slc, slc2, slc3 As Double
        Dim wy, wy1 As Single
        Dim epais As Short = 3
        drz_autoredraw(11, 0, True)
        choofont1(3, 1)
        scalemodef(1)
        f1imag2.curtarget = 0
        f1imag2.ivisible(0, 0)
        VB6.SetDefault(Feuille1.Commande1, True)
        sr = showmess(0, mess(296, 0), 64, mess(37, 0))
40:
        ' When coming from the grid, the files are already chosen, so the file question and the
        ' open dialog are skipped.
        If origin = "grille" Then
            GoTo 79
        End If
50: ' Reconnaitre de quel fichier vient-on
        ' No leads to keyboard entry at the saisie label.
        If showmess(1, mess(297, 0), 36, mess(506, 0)) = vbYes Then     '"Voulez-vous utiliser un fichier existant?"
            yes = "o"
        Else
            GoTo saisie
        End If
60:
        ' mnufileopen3 lets the user pick the file; testkit(1) aborts the routine if that step
        ' failed.
        mnufileopen3()
        If testkit(1) Then
            Exit Sub
        End If
        ' Opens the chosen file as channel 2 with fiche12-sized records, and fichier2 as channel 3
        ' with fiche13-sized records.
        d = popen(0, Fichier1, 2, "r", Len(fiche12), 0)
        If testkit(4) Then
            Exit Sub
        End If
        d = popen(0, fichier2, 3, "r", Len(fiche13), 0)
        If testkit(4) Then
            Exit Sub
        End If
        ' A first file holding exactly one fiche12 record is read through the saved-series path. A
        ' file of any other size is handled as a grid work file.
        If LOF(2) / Len(fiche12) <> 1 Then  'verifie si fichier 1 modifié
            ' An empty fichier2 is deleted after closing. fichier2 and fichier3 are then rebuilt
            ' from Fichier1 with the suffixes 2 and 3 and reopened through popena.
            If FileLen(fichier2) = 0 Then             'verifie si fichier 2 modifié'
                pclose(2)
                pclose(3)
                Kill(fichier2)
            Else
                pclose(2)
                pclose(3)
            End If
            fichier2 = Fichier1 & "2"
            fichier3 = Fichier1 & "3"
            d = popena(0, "011000", 0)
            If testkit(4) Then
                Exit Sub
            End If
            pclose(0)
        Else
            GoTo 95
        End If
79: 'grille choisie. La suite depend de la composition des fichiers
        ' FreeFile() returning 1 means no file number is in use, so the work files are opened
        ' first.
        If FreeFile() = 1 Then
            d = popena(0, "111000", 0)
            If testkit(4) Then
                Exit Sub
            End If
        End If
        ' fichier3 must hold exactly one fiche3 record and fichier2 must not be empty. Otherwise
        ' OK returns to the open dialog and Cancel quits.
        If LOF(3) / Len(fiche3) <> 1 Or FileLen(fichier2) = 0 Then
            ans = mess(298, 0)
            If showmess(1, ans, 17, mess(58, 0)) = vbOK Then
                GoTo 60
            End If
            varquit = "o"
            repet = repet + 1
            Exit Sub
        End If
        ' fget loads the fiche3 record, whose nbci gives the number of series nbc.
        d = fget(0, 3, 1, 0, 3, "r")
        nbc = fiche3.nbci
        ' When the file holds several series, the user picks one by number; the answer must be
        ' numeric and within 1..nbc, and an empty answer followed by No quits.
        If nbc > 1 Then
            Do
80: ' L'utilisateur indique le numéro du caractère
                n1 = dinputbox(mess(299, 0) & CStr(nbc) & " )", mess(300, 0), "1", 0, 0)    'vaut l'indice de ce caract.'
                If testkit(3) Then
                    Exit Sub
                End If
                If n1 = "" Then
                    If showmess(1, mess(101, 0), 36, mess(98, 0)) = vbYes Then
                    Else
                        repet = repet + 1
                        sortie()
                        Exit Sub
                    End If
                ElseIf isi13numerik(n1) = False Then
                    sr = showmess(0, mess(274, 0), 32, mess(118, 0))                'Données non valides'
                Else
                    n = CType(n1, Short)
                    If n < 1 Or n > nbc Then
                        sr = showmess(0, mess(236, 0), 48, mess(118, 0))           'Numero de caractere non valide'
                    Else
                        Exit Do
                    End If
                End If
            Loop
        Else
            n = 1
        End If
        ' nbprec adds up the point counts nop of the series stored before the chosen one, giving
        ' the offset of its first point among all stored points.
        If n > 1 Then
            For i1 = 1 To n - 1                        ' charge les fichiers dans nop'
                d = fget(0, 2, i1, 0, 2, "r")
                nop(i1) = fiche2.nopi
                nbprec = nbprec + nop(i1)
            Next i1
        Else
            nbprec = 0
        End If
        ' Record n of channel 2 describes the chosen series; its nopi becomes the observation
        ' count class1.
        d = fget(0, 2, n, 0, 2, "r")              'lit l'iemme fichier secondaire'
        class1 = fiche2.nopi
90: ' Définition d'une période
        ' Only T, M and S are accepted; the default "0" is rejected as invalid and the prompt
        ' repeats.
        select1 = UCase(dinputbox(mess(301, 0), mess(302, 0), "0", 0, 0))
        If select1 = "" Then
            If showmess(1, mess(101, 0), 36, mess(99, 0)) = vbYes Then
                GoTo 90
            End If
            repet = repet + 1
            sortie()
            Exit Sub
        End If
        If select1 <> "T" And select1 <> "M" And select1 <> "S" Then
            sr = showmess(0, mess(278, 0), 16, mess(118, 0))                'Données non valides'
            GoTo 90
        End If
        GoTo 100
95:
        ' Saved-series path: the period letter and the observation count come from the fiche12
        ' header, so no period question is asked.
        fromfile = "o"
        d = fget(1, 22, 1, 0, 12, "r")
        select1 = UCase(fiche12.perio)
        class1 = fiche12.numb
100:
        ' pri is the number of seasons per year: 4 for T, 12 for M and 52 for S.
        Select Case select1
            Case "T"
                pri = 4
            Case "M"
                pri = 12
            Case "S"
                pri = 52
            Case Else
                ans = mess(303, 0)
                sr = showmess(0, ans, 16, mess(285, 0))
                GoTo 60
        End Select
        ' tr5 is the number of years, rounded up: class1=10 with pri=4 gives 2.5, so 3 years, the
        ' last of them partial.
        If class1 / pri - Int(class1 / pri) > 0 Then
            tr5 = Int(class1 / pri) + 1
        Else
            tr5 = class1 / pri
        End If
        ' Refusing the year count goes back to the period question.
        If showmess(1, mess(304, 0) & CStr(tr5) & mess(305, 0), 36, "confirmation") = vbNo Then
            sr = showmess(0, mess(306, 0), 64, mess(98, 0))
            GoTo 90
        End If
110:
        'redimention des tableaux selon les fichiers accessibles'
        ReDim tableau3(class1), table(class1)
        ' The arrays are sized from class1, pri and tr5 and start zeroed, which the sums below
        ' rely on.
        ReDim tabled(pri, tr5), cumul(pri)
        ReDim npro(class1), corec(pri)
        ReDim min(tr5), max(tr5)
        ReDim tableau4(class1), tableaul(class1), tableau2l(class1)
        numpo = 1
        ' For grid data, the points file fichiers is opened in binary mode as channel 1; saved
        ' series already have their files open.
        If fromfile <> "o" Then
            pclose(1)
            d = popen(0, fichiers, 1, "b", 0, 0)
            If testkit(4) Then
                Exit Sub
            End If
        End If
        ' Saved series are read record by record from fiche13. Grid data go through calcnumpos1,
        ' which turns the point's rank nbprec+numpo into a file position, and take the ordinate
        ' ordo.
        For i1 = 1 To class1
            If fromfile = "o" Then
                l = 14 + (i1 - 1) * 8
                d = fget(1, 32, i1, 0, 13, "r")
                fiche13.valabs = fiche13.valabs
                tableau3(i1) = fiche13.valabs
            Else
                a1 = calcnumpos1(nbc, nbprec + numpo)
                FileGet(1, fiche, a1)                 ' lecture du fichier
                tableau3(i1) = fiche.ordo
            End If
            numpo = numpo + 1           ' incrementation du numero de la donnee
        Next i1
        pclose(0)
        GoTo frt
saisie:
        ' Keyboard entry: Yes means the data will also be saved under a name chosen through
        ' filnamsel.
        If showmess(1, mess(307, 0), 36, mess(308, 0)) = vbYes Then
            yes = "o"
            pclose(0)
500:
            filnamsel()
            ' filnamsel raises varquit2 when no name was given and the user asked to retry;
            ' control then goes back to the first file question.
            If varquit2 = "O" Then
                varquit2 = ""
                GoTo 50
            End If
            If testkit(1) Then Exit Sub
            txt1 = fichier
            ' yes3 = "o" also writes a .xy file holding the series as points, with the rank as
            ' abscissa and the value as ordinate.
            If showmess(1, mess(311, 0), 36, mess(312, 0)) = vbYes Then
                yes3 = "o"
                fichierxy = txt1 & ".xy"
            Else
                yes3 = "n"
            End If
            varopen = "deseas"
            ' The value file is named after the chosen file plus "W" and becomes fichier2.
            fichierw = txt1 & "W"
            fichier2 = fichierw
        Else
            yes = "n"
        End If
        Do
700:
            n1 = dinputbox(mess(301, 0), mess(289, 0), "0", 0, 0)           'Quelle est la frequence des données
            If testkit(3) Then
                Exit Sub
            End If
            ' The default "0" counts as no answer: Yes asks again, No quits.
            If n1 = "0" Or n1 = "" Then
                If showmess(1, mess(313, 0), 36, mess(118, 0)) = vbYes Then 'Période non valable'
                Else
                    repet = repet + 1
                    sortie()
                    Exit Sub
                End If
            ElseIf UCase(n1) <> "T" And UCase(n1) <> "M" And UCase(n1) <> "S" Then
                sr = showmess(0, mess(278, 0), 48, mess(118, 0))        'Données non valides '
            Else
                select1 = UCase(n1)
                Select Case select1
                    Case "T"
                        pri = 4
                    Case "M"
                        pri = 12
                    Case "S"
                        pri = 52
                End Select
                Do
750:
                    ' Number of observations; chekinteger requires at least 2, and the later
                    ' length check asks for more.
                    n1 = dinputbox(mess(314, 0), mess(289, 0), "", 0, 0)          'Nombre d'observations ?
                    If testkit(3) Then
                        Exit Sub
                    End If
                    If n1 = "" Then
                        If showmess(1, mess(97, 0), 36, mess(99, 0)) = vbYes Then ' Erreur de saisie. Recommencer?'
                        Else
                            repet = repet + 1
                            sortie()
                            Exit Sub
                        End If
                    ElseIf chekinteger(n1, 2, 32767) <> "ok" Then
                        If showmess(1, mess(337, 0), 36, mess(98, 0)) = vbNo Then
                            sortie()
                            Exit Sub
                        End If
                    Else
                        Exit Do
                    End If
                Loop
                class1 = CType(n1, Short)
                ' When saving, the fiche12 header is written to record 1 of channel 1, followed
                ' there by one space, and to record 1 of the header file opened on channel 2.
                If yes = "o" Then
                    fiche12.perio = select1
                    fiche12.numb = class1
                    fiche12.disponi = "deas"        'inscription de la desaisonnalisation'
                    d = popen(0, fichiers, 1, "b", 0, 0)
                    If testkit(4) Then
                        Exit Sub
                    End If
                    d = popen(0, txt1, 2, "r", Len(fiche12), 0)            'ouvre le fichier de fiches comportant les donnees (fiche12)
                    If testkit(4) Then
                        Exit Sub
                    End If
                    d = popen(0, fichierw, 3, "r", Len(fiche13), 0)          'ouvre le fichier de données (fiche13)
                    If testkit(4) Then
                        Exit Sub
                    End If
                    FilePut(1, fiche12, 1)                                       'deplace dans le fichier principal'
                    messense = Space(1)
                    FilePut(1, messense)                                          'ecriture
                    FilePut(2, fiche12, 1)
                    ef_update(12, -1)
                    ' The .xy file starts with a fiche3 record describing one column of class1
                    ' points, followed by blanc(1).
                    If yes3 = "o" Then
                        d = popen(0, fichierxy, 4, "b", 0, 0)             'fichier de données
                        If testkit(4) Then
                            Exit Sub
                        End If
                        nbc = 1
                        ac = class1                    'complete la fiche 3
                        fiche2.nopi = class1
                        fiche2.nomi = "c1"
                        fiche3.nbci = 1
                        'IDENTIFICATION DES VARIABLES DU FICHIER 3'
                        fiche3.ligni = 25                                    'nbr de ligne affichage ecran'
                        fiche3.coloni = 80                                   'nbr de colonnes affichage ecran'
                        fiche3.ynomi = 0                                     '1ere lettre pour afficher  a l'ecran'
                        fiche3.sigxi = 5
                        fiche3.sigyi = 5
                        fiche3.qdati = "n"                                   'valeurs min/max 1 ou totalité'
                        fiche3.chvarxi = "n"   'prise en compte ou non de la variable globale de temps'
                        fiche3.chvaryi = "n"
                        fiche3.titri = fichier
                        FilePut(4, fiche3, 1)
                        FilePut(4, blanc(1))
                    End If
                End If
                If class1 / pri - Int(class1 / pri) > 0 Then
                    tr5 = Int(class1 / pri) + 1
                Else
                    tr5 = class1 / pri
                End If
                ' Refusing the year count repeats the whole loop from the frequency question.
                If showmess(1, mess(304, 0) & CStr(tr5) & mess(305, 0), 36, "confirmation") = vbNo Then
                    sr = showmess(0, mess(306, 0), 64, mess(98, 0))
                Else
                    Exit Do
                End If
            End If
        Loop
        ' The series name is the French label for years 1 to tr5; it is written to the .xy file
        ' together with blanc(2).
        fiche2.nomi = "années 1 à " & CStr(tr5)        'annees'
        If yes = "o" And yes3 = "o" Then
            FilePut(4, fiche2)
            FilePut(4, blanc(2))
        End If
        'redimention des tableaux'
        ReDim tableau3(class1), table(class1)
        ' Same sizing as for data read from files.
        ReDim tabled(pri, tr5), cumul(pri)
        ReDim npro(class1), corec(pri)
        ReDim min(tr5), max(tr5)
        ReDim tableau4(class1), tableaul(class1), tableau2l(class1)
        numpo = 1
800:
        For i1 = 1 To class1
850:
            ' Each value must pass isi13numerik. Empty or invalid input offers a retry of the same
            ' value; declining quits.
            n1 = dinputbox(mess(315, 0) & Space(2) & CStr(i1) & "sur/on" & CStr(class1), mess(96, 0), "", 0, 0)
            If testkit(3) Then
                Exit Sub
            End If
            If n1 = "" Then
                If showmess(1, mess(97, 0), 36, mess(99, 0)) = vbYes Then
                    GoTo 850
                End If
                repet = repet + 1
                sortie()
                Exit Sub
            End If
            If isi13numerik(n1) = False Then
                If showmess(1, mess(8, 0), 36, mess(118, 0)) = vbYes Then
                    GoTo 850
                End If
                repet = repet + 1
                sortie()
                Exit Sub
            End If
            tableau3(i1) = CType(n1, Single)
            ' When saving, each value is written as a fiche13 record sequentially to channel 1 and
            ' as record numpo of channel 3, plus a point record in the .xy file.
            If yes = "o" Then
                fiche13.valabs = tableau3(i1)
                FilePut(1, fiche13)
                FilePut(3, fiche13, numpo)                            'enregistre le num de fiche'
                ef_update(13, -1)
                If yes3 = "o" Then
                    fiche.ordo = tableau3(i1)
                    fiche.absc = i1
                    fiche.ordcorb = 1
                    fiche.ordpnt = i1
                    FilePut(4, fiche)                                ' ecriture
                End If
                numpo = numpo + 1
            End If
900:
        Next i1
        ' Finishes the .xy file: regallf7 sets numpnd, then the write position aa is computed from
        ' nbc, ac and numpnd, and 25 empty fiche4 records followed by blanc(5) are written there.
        If yes = "o" And yes3 = "o" Then
            regallf7(numpnd, 0, 4)
            aa = 104S + nbc * 62S + 2S + ac * 30 + numpnd * 14 + 4
            Seek(4, aa)
            fiche4.reperi = ""
            fiche4.texti = ""
            fiche4.varnomi = ""
            For a = 1 To 25
                FilePut(4, fiche4)
            Next a
            FilePut(4, blanc(5))
            pclose(0)
        End If
        ' regroupall runs once for each of updated(12) and updated(13) that is flagged -1.
        For a = 12 To 13
            If updated(a) = -1 Then
                regroupall()
            End If
        Next a
        If yes3 = "o" Then
            ans = mess(316, 0)
            sr = showmess(0, ans, 64, mess(37, 0))
        End If
frt:
        ' Length check: class1 - pri/2 > 1 + pri/2 means class1 > pri+1, so at least 6 quarters,
        ' 14 months or 54 weeks. This also keeps class1-2 positive in the regression.
        If class1 - pri / 2 > 1 + pri / 2 Then
            ' Typed monthly or weekly series shorter than two years get a warning, and Cancel goes
            ' back to the period question.
            If class1 / pri < 2 And (select1 = "S" Or select1 = "M") And fromfile <> "o" Then
                If showmess(1, mess(708, 0), 65, mess(37, 0)) = vbCancel Then
                    GoTo 90
                End If
            End If
        Else
            ' For a series that is too short, OK returns to the period question for typed data,
            ' while file data end with a message; Cancel quits.
            If showmess(1, mess(706, 0), 33, mess(98, 0)) = vbOK Then
                If fromfile <> "o" Then
                    GoTo 90
                End If
                sr = showmess(0, mess(707, 0), 64, mess(37, 0))
                repet = repet + 1
                sortie()
                Exit Sub
            End If
            repet = repet + 1
            sortie()
            Exit Sub
        End If
        ' number carries class1 to interval3 and prevision3.
        number = class1
2140:
        ' maxi starts from max(1), which is still 0 after the ReDim, so only positive yearly
        ' maxima raise it.
        maxi = max(1)
2150:
        ' Per-year minimum and maximum: year a+1 covers indexes pri*a+1 to pri*(a+1), clipped to
        ' class1 for a partial last year.
        For a = 0 To tr5 - 1
2160:
            i1 = pri * a + 1
2170:
            min(a + 1) = tableau3(i1)
            max(a + 1) = tableau3(i1)
            n2 = pri * (a + 1)
            If n2 > class1 Then
                n2 = class1
            End If
2180:
            For i1 = pri * a + 1 To n2
2200:
                If tableau3(i1) <= min(a + 1) Then
2300:
                    min(a + 1) = tableau3(i1)
2320:
                Else
2340:
                End If
2400:
                If tableau3(i1) >= max(a + 1) Then
2500:
                    max(a + 1) = tableau3(i1)
2520:
                Else
2540:
                End If
2600:
            Next i1
2640:
            If max(a + 1) >= maxi Then
2660:
                maxi = max(a + 1)
2680:
            Else
2700:
            End If
2720:
        Next a
        ' If no yearly maximum is positive, the chart is skipped and a message is shown.
        If maxi = 0 Then
            sr = showmess(0, mess(317, 0), 64, mess(98, 0))
            Feuille1.Commande1.Visible = True
            Feuille1.Commande1.Enabled = True
        Else
            initres()
2800:
            drz_cls(11, 0)
            scalemodef(3)
            drz_drawwidth(11, 0, 1)
            scalef(0, 0, resoh, resov)
            ans = mess(318, 0)
            sr = showmess(0, ans, 64, mess(319, 0))
            hecr = resov
            lecr = resoh
            pve = hecr - 80
            lastc = drs_forecolor(11, 0)
            drz_forecolor(11, 0, 12615935)
            drz_print(11, 0, mess(1165, 0), 0, 0)
            drz_forecolor(11, 0, lastc)
2900:
            For a = 1 To tr5
3000:
                ' Each year draws one segment from its minimum to its maximum, with 400 units of
                ' height standing for maxi. For maxi=200, a minimum of 50 is drawn 100 units above
                ' hecr-80.
                drz_line(11, 0, 60, hecr - 80 - min(a) * 400 / maxi, 500, hecr - 80 - max(a) * 400 / maxi, 0, 0, 3, "")
3200:
            Next a
            Feuille1.Commande1.Enabled = True
            drz_drawwidth(11, 0, 2)
            Feuille1.Commande1.Visible = True
            Feuille1.Commande1.Top = pve
            Feuille1.Commande1.Left = resoh * 0.8
            Feuille1.Hide()
            keyp = "ena"
            drz_showmodal(1, 0, 0)
            If testkit(2) Then
                Exit Sub
            End If
        End If
        Do
3220:
            ' Only "+" (additive) and "*" (multiplicative) are accepted.
            mode = dinputbox(mess(320, 0), mess(319, 0), "+", 0, 0)      'Mode additif ou multiplicatif
            If testkit(3) Then
                Exit Sub
            End If
            If mode = "" Then
                If showmess(1, mess(101, 0), 36, mess(98, 0)) = vbYes Then 'Annuler le calcul ?
                Else
                    repet = repet + 1
                    sortie()
                    Exit Sub
                End If
            ElseIf mode <> "+" And mode <> "*" Then
                sr = showmess(0, mess(278, 0), 16, mess(118, 0)) ' Données non valides'
            Else
                Exit Do
            End If
        Loop
3240:
        ' Multiplicative mode works on natural logs, which makes the seasonal model additive.
        ' Math.Log returns -Infinity for 0 and NaN for negative values.
        If mode = "*" Then
3260:
            For i1 = 1 To class1
3280:
                tableau3(i1) = Math.Log(tableau3(i1))
3300:
                tableaul(i1) = tableau3(i1)
3320:
            Next i1
3340:
        Else
3360:
        End If
3380:
        ' Centred moving average over pri+1 values with the two end values at half weight, divided
        ' by pri; only indexes with a full window get one. For pri=4 and i1=3 the result is (y1/2
        ' + y2 + y3 + y4 + y5/2)/4.
        For i1 = pri / 2 + 1 To class1 - pri / 2     'regression est calculee '
3400:
            For i = 0 To pri
3500:
                If i = 0 Or i = pri Then
3600:
                    a = 1
3700:
                Else
                    a = 2
3800:
                End If
3900:
                ' a is 1 at the two ends and 2 inside, and the /2 turns these into the weights 1/2
                ' and 1.
                table(i1) = table(i1) + tableau3(i1 - pri / 2 + i) * a / 2   'calcul moyenne sur 4 trimestres par ex'
4000:
            Next i
4100:
            table(i1) = table(i1) / pri     'table = moyenne des valeurs'
            npro(i1) = pri + 1         'nombre de donnees prises pour le calcul des moyennes'
4200:
        Next i1
4300:
        ' c1 is the year column of tabled; it only grows as i1 advances.
        c1 = 1
4400:
        ' Places each difference at (season m, year c1). For pri=4, i1=3 and 4 give m=3 and 4 in
        ' year 1. i1=5 gives m=5, which exceeds pri, so it moves to year 2 with m=1, and i1=6 then
        ' gives m=2 in year 2.
        For i1 = pri / 2 + 1 To class1 - pri / 2
4500:
            m = i1 - (c1 - 1) * pri
4600:
            For cyc = 1 To class1 / pri
4700:
                If m <= 0 Then
4800:
                    m = i1
4900:
                Else
5000:
                    If m > pri Then
5100:
                        c1 = c1 + 1
5200:
                        m = m - pri
5300:
                    Else
5400:
                        If i1 > pri And c1 = 1 Then
5500:
                            c1 = c1 + 1
5600:
                        Else
5700:
                        End If
5800:
                    End If
5900:
                End If
6000:
            Next cyc
6100:
            tabled(m, c1) = tableau3(i1) - table(i1)                       'tableau de différences'
6200:
        Next i1
6250:
        ' nb counts differences and corif flags seasons; both are indexed 1..pri.
        ReDim nb(pri), corif(pri)
6300:
        For c1 = 1 To tr5
6400:
            For m = 1 To pri
                ' A difference of exactly 0 is not counted in nb, just like a cell that was never
                ' filled.
                If tabled(m, c1) <> 0 Then
                    nb(m) = nb(m) + 1       'nb = nombre de données par case'
                End If
6500:
                cumul(m) = cumul(m) + tabled(m, c1)
6600:
                ' somten sums all differences over every season and year.
                somten = somten + tabled(m, c1)
6700:
            Next m
6800:
        Next c1
6900:
        drz_cls(11, 0)
        Feuille5.Text = mess(321, 0)
7000:
        ' Divides the total by class1/pri - 1, the number of years the moving average spans. For
        ' example, 12 quarters give 8 differences over 2 years, so somten becomes the mean yearly
        ' sum, and somten/pri its share per season.
        somten = somten / (class1 / pri - 1)
        m1 = 1
        Feuille5.Texte1.Text = ""
7100:
        For i1 = 1 To pri
            If nb(i1) <> 0 Then
7200:
                ' Each coefficient is the mean difference of its season minus that per-season
                ' share, which centres the coefficients on 0. Two years with differences 3, -1, 2,
                ' -2 give somten = 4/2 = 2 and a share of 0.5, so the coefficients are 2.5, -1.5,
                ' 1.5 and -2.5.
                corec(i1) = cumul(i1) / nb(i1)         'corec = moyenne des differences de la periode'
7300:
                corec(i1) = corec(i1) - somten / pri
            Else
                ' Season without a counted difference: a plain mean of the values from i1-pri/2 to
                ' i1+pri/2 that fall within 1..class1 is built at index i1, and the coefficient is
                ' observation i1 minus that mean, with no centring. For pri=4 and i1=1, the window
                ' -1..3 keeps 3 values, so npro(1)=3.
                corif(i1) = "n"
                For i = 0 To pri
7320:
                    If i1 - pri / 2 + i > 0 And i1 - pri / 2 + i <= class1 Then
                        table(i1) = table(i1) + tableau3(i1 - pri / 2 + i)
                        npro(i1) = npro(i1) + 1
                    Else
                    End If                                    'calcul npro de ttes les données'
7330:
                Next i
                table(i1) = table(i1) / npro(i1)             'table = moyenne de npro valeurs'
                ' Same season/year placement as above, applied to observation i1.
                c1 = 1
                m = i1 - (c1 - 1) * pri
                For cyc = 1 To class1 / pri
                    If m <= 0 Then
                        m = i1
                    Else
                        If m > pri Then
                            c1 = c1 + 1
                            m = m - pri
                        Else
                            If i1 > pri And c1 = 1 Then
                                c1 = c1 + 1
                            Else
                            End If
                        End If
                    End If
                Next cyc
                tabled(m, c1) = tableau3(i1) - table(i1)
                corec(i1) = tabled(m, c1)
            End If
            ' datum1 names the season unit in the listing, in French or English according to
            ' langue.
            If langue = "F" Then
                If select1 = "T" Then
                    datum1 = "trimestre"
                ElseIf select1 = "M" Then
                    datum1 = "mois"
                ElseIf select1 = "S" Then
                    datum1 = "semaine"
                End If
            Else
                If select1 = "T" Then
                    datum1 = "term"
                ElseIf select1 = "M" Then
                    datum1 = "month"
                ElseIf select1 = "S" Then
                    datum1 = "week"
                End If
            End If
            ' Each line goes both to the Feuille5 text box and to écrand(2); partial-window
            ' seasons get an extra note.
            If corif(i1) <> "n" Then
                If mode = "+" Then
7400:
                    Feuille5.Texte1.Text = Feuille5.Texte1.Text & "n° de " & datum1 & Space(2) &
                        CType(i1, String) & Space(5) & mess(322, 0) & Space(3) &
                        VB6.Format(corec(i1), "0.000") & q
                    écrand(2) = écrand(2) & "n° de " & datum1 & Space(2) & CType(i1, String) & Space(5) &
                        mess(322, 0) & Space(3) & VB6.Format(corec(i1), "0.000") & q
                Else
                    Feuille5.Texte1.Text = Feuille5.Texte1.Text & "n° de " & datum1 & Space(2) & CType(i1, String) & Space(5) & mess(323, 0) & Space(3) &
                             VB6.Format(corec(i1), "0.000") & q
                    écrand(2) = écrand(2) & "n° de " & datum1 & Space(2) & CType(i1, String) & Space(5) &
                        mess(323, 0) & Space(3) & VB6.Format(corec(i1), "0.000") & q
                End If
            Else
                If mode = "+" Then
                    Feuille5.Texte1.Text = Feuille5.Texte1.Text & "n° de " & datum1 & Space(2) & CType(i1, String) & Space(5) &
                        mess(322, 0) & Space(3) & VB6.Format(corec(i1), "0.000") & Space(5) & "  calcul sur moins d'un an faute de données" & q
                    écrand(2) = écrand(2) & "n° de " & datum1 & Space(2) & CType(i1, String) & Space(5) &
                        mess(322, 0) & Space(3) & VB6.Format(corec(i1), "0.000") & Space(5) & "  calcul sur moins d'un an faute de données" & q
                Else
                    Feuille5.Texte1.Text = Feuille5.Texte1.Text & "n° de " & datum1 & Space(2) & CType(i1, String) & Space(5) & mess(323, 0) & Space(3) &
                        VB6.Format(corec(i1), "0.000") & Space(5) & "  calcul sur moins d'un an faute de données" & q
                    écrand(2) = écrand(2) & "n° de " & datum1 & Space(2) & CType(i1, String) & Space(5) &
                        mess(323, 0) & Space(3) & VB6.Format(corec(i1), "0.000") & Space(5) & "  calcul sur moins d'un an faute de données" & q
                End If
            End If
            m1 = m1 + 1
            ' For weekly data, the first 26 coefficients move to écrand(1) and the rest continue
            ' in écrand(2). Other periods keep all coefficients in écrand(1), assigned after the
            ' loop.
            If select1 = "S" And i1 = pri / 2 Then
                écrand(1) = Feuille5.Texte1.Text
                écrand(2) = ""
            End If
7500:
        Next i1
        If select1 <> "S" Then
            écrand(1) = Feuille5.Texte1.Text
            écrand(2) = ""
        End If
7520:
        m = 1
        m1 = 1
        ' Heading of the adjusted-series listing, which starts in écrand(3).
        Feuille5.Texte1.Text = Feuille5.Texte1.Text & q & q & mess(324, 0) & q
        écrand(3) = écrand(3) & mess(324, 0) & q
        Feuille5.Texte1.Text = Feuille5.Texte1.Text & mess(325, 0) & Space(2) & CType(pri + 1, String) &
                mess(326, 0) & q & q
        écrand(3) = écrand(3) & mess(325, 0) & Space(2) & CType(pri + 1, String) &
                mess(326, 0) & q & q

        iec = 3
        For i1 = 1 To class1
7620:
            ' m runs from 1 to pri and wraps, so observation i1 gets season ((i1-1) mod pri) + 1;
            ' the first observation is treated as season 1.
            tableau4(i1) = tableau3(i1) - corec(m)
7640:
            ' tableau2l keeps the adjusted log for the regression, while tableau4 holds the value
            ' back on the original scale.
            If mode = "*" Then
7660:
                tableau2l(i1) = tableau4(i1)
7680:
                tableau4(i1) = Math.Exp(tableau4(i1))
7700:
            Else
7720:
            End If
            ' Every 50 lines, a new écrand element is added with ReDim Preserve.
            If m1 > 50 Then
                m1 = 1
                iec = iec + 1
                ReDim Preserve écrand(iec)
            End If
            ' Lines for partial-window seasons add npro(m), the number of values behind the
            ' coefficient.
            If corif(m) <> "n" Then
7780:
                Feuille5.Texte1.Text = Feuille5.Texte1.Text & mess(330, 0) & Space(2) & CType(i1, String) & Space(2) &
                        mess(328, 0) & Space(2) & CType(m, String) & Space(4) &
                        VB6.Format(tableau4(i1), "0.000") & Space(5) & q
                écrand(iec) = écrand(iec) & mess(330, 0) & Space(2) & CType(i1, String) & Space(2) &
                        mess(328, 0) & Space(2) & CType(m, String) & Space(4) &
                        VB6.Format(tableau4(i1), "0.000") & Space(5) & q
            Else
                Feuille5.Texte1.Text = Feuille5.Texte1.Text & mess(330, 0) & Space(2) & CType(i1, String) & Space(2) &
                        mess(328, 0) & Space(2) & CType(m, String) & Space(4) &
                        VB6.Format(tableau4(i1), "0.000") & Space(5) & mess(327, 0) & Space(2) & CType(npro(m), String) & Space(1) & mess(329, 0) & q
                écrand(iec) = écrand(iec) & mess(330, 0) & Space(2) & CType(i1, String) & Space(2) &
                        mess(328, 0) & Space(2) & CType(m, String) & Space(4) &
                        VB6.Format(tableau4(i1), "0.000") & Space(5) & mess(327, 0) & Space(2) & CType(npro(m), String) & Space(1) &
                        mess(329, 0) & q
            End If
7800:
            m = m + 1
7900:
            If m = pri + 1 Then
8000:
                m = 1
8100:
            Else
8200:
            End If
            m1 = m1 + 1
8300:
        Next i1
        ' Feuille5 is shown modally with the listing, after its selection length has been reset.
        sr = showmess(0, mess(331, 0), 64, mess(37, 0))
        Feuille5.Texte1.SelectionLength = 0
        Feuille5.Hide()
        drz_showmodal(5, 0, 0)
        If testkit(2) Then
            Exit Sub
        End If
        ' tabstat sets stattab. On "echec", Yes continues with usetab = "n", which skips interval3
        ' at the end, and No quits.
        tabstat()
        If stattab = "echec" Then
            ans = mess(270, 0)
            If showmess(1, ans, 36, mess(271, 0)) = vbYes Then
                'utilisation du tableau de prevision comme elements de prevision
                usetab = "n"
            Else
                repet = repet + 1
                sortie()
                Exit Sub
            End If
        End If
9550:
        ' The forecast arrays get 5*class1 entries here; prevision3 resizes them to its own count.
        ReDim tableau5(class1, 2), v(5 * class1), v2(5 * class1), pr(5 * class1), mi(5 * class1)
9570:
        ReDim ma(5 * class1), delta(5 * class1), mae(5 * class1), mie(5 * class1)
9600:
        ReDim tabl1(class1, 8)
9650:
        ReDim tably(class1)
9700:
        ReDim tably2(class1)
9750:
        ' Column 2 gets the adjusted value on the scale the regression uses: the original scale
        ' for additive mode, logs for multiplicative mode.
        For i1 = 1 To class1
9800:
            tableau5(i1, 1) = i1
            If mode = "+" Then
9850:
                tableau5(i1, 2) = tableau4(i1)
            Else
                tableau5(i1, 2) = tableau2l(i1)
            End If
9900:
        Next i1
10050:
        hecr = resov
        lecr = resoh
10100:
10150:
        ' Chart extents: neg1 and pos1 hold the smallest and largest index and neg3 and pos3 the
        ' extremes of the adjusted values; imin and imax keep the positions of the index extremes.
        neg1 = tableau5(1, 1)                    'annee
        pos1 = tableau5(1, 1)
        neg3 = tableau5(1, 2)                    'differences
        pos3 = tableau5(1, 2)
10200:
        a = 1
10250:
        For i1 = 1 To class1
10300:
            If tableau5(i1, a) <= neg1 Then
                neg1 = tableau5(i1, a)
                imin = i1
            End If
10350:
            If tableau5(i1, a) >= pos1 Then
                pos1 = tableau5(i1, a)
                imax = i1
            End If
10400:
        Next i1
10450:
        For i1 = 1 To class1
10500:
            If tableau5(i1, 2) <= neg3 Then
                neg3 = tableau5(i1, 2)
            End If
10550:
            If tableau5(i1, 2) >= pos3 Then
                pos3 = tableau5(i1, 2)
            End If
10600:
        Next i1
10650:
        ' Units per index: with every index positive, ex2 = (lecr-75) divided by the largest
        ' index; for example, lecr=640 and 20 observations give 565/20 = 28.25.
        If neg1 > 0 Then
            ex2 = (lecr - 75) / (pos1 - 0)
        End If
10700:
        If pos1 < 0 Then
            ex2 = (lecr - 75) / Math.Abs(neg1)
        End If
10750:
        If neg1 < 0 And pos1 > 0 Then
            ex2 = (lecr - 75) / (Math.Abs(neg1) + Math.Abs(pos1))
        End If
10800:
        ' Units per value, chosen by sign: all positive divides by the maximum, all negative by
        ' |minimum|, and mixed signs by the total span. An extreme of exactly 0 matches none of
        ' the branches and leaves ey2 at 0.
        If neg3 > 0 Then
            ey2 = (hecr - 120) / pos3
        End If
10850:
        If pos3 < 0 Then
            ey2 = (hecr - 120) / Math.Abs(neg3)
        End If
10900:
        If neg3 < 0 And pos3 > 0 Then
            ey2 = (hecr - 120) / (Math.Abs(neg3) + Math.Abs(pos3))
        End If
10910:
        ' neg2 and pos2 repeat the index extremes, while neg4 and pos4 take the extremes of
        ' tableau3, the series behind the first curve.
        neg2 = tableau5(1, 1)                    'annee
        pos2 = tableau5(1, 1)
        neg4 = tableau3(1)                    'valeurs
        pos4 = tableau3(1)
10920:
        a = 1
10930:
        For i1 = 1 To class1
10940:
            If tableau5(i1, a) <= neg2 Then
                neg2 = tableau5(i1, a)
                imin = i1
            End If
10950:
            If tableau5(i1, a) >= pos2 Then
                pos2 = tableau5(i1, a)
                imax = i1
            End If
10960:
        Next i1
10970:
        For i1 = 1 To class1
10980:
            If tableau3(i1) <= neg4 Then
                neg4 = tableau3(i1)
            End If
10990:
            If tableau3(i1) >= pos4 Then
                pos4 = tableau3(i1)
            End If
11000:
        Next i1
11010:
        If neg2 > 0 Then
            ex1 = (lecr - 75) / (pos2 - 0)
        End If
11020:
        If pos2 < 0 Then
            ex1 = (lecr - 75) / Math.Abs(neg2)
        End If
11030:
        If neg2 < 0 And pos2 > 0 Then
            ex1 = (lecr - 75) / (Math.Abs(neg2) + Math.Abs(pos2))
        End If
11040:
        If neg4 > 0 Then
            ey1 = (hecr - 120) / pos4
        End If
11050:
        If pos4 < 0 Then
            ey1 = (hecr - 120) / Math.Abs(neg4)
        End If
11060:
        If neg4 < 0 And pos4 > 0 Then
            ey1 = (hecr - 120) / (Math.Abs(neg4) + Math.Abs(pos4))
        End If
        ' x1..y2 cover both curves, and ex and ey take the smaller of the two scales so that both
        ' series fit on the same axes.
        If neg1 < neg2 Then
            x1 = neg1
        Else
            x1 = neg2
        End If
        If pos1 > pos2 Then
            x2 = pos1
        Else
            x2 = pos2
        End If
        If neg3 < neg4 Then
            y1 = neg3
        Else
            y1 = neg4
        End If
        If pos3 > pos4 Then
            y2 = pos3
        Else
            y2 = pos4
        End If
        If ex1 < ex2 Then
            ex = ex1
        Else
            ex = ex2
        End If
        If ey1 < ey2 Then
            ey = ey1
        Else
            ey = ey2
        End If
11300:
11350:
        drz_cls(11, 0)
        scalemodef(3)
        drz_drawwidth(11, 0, 1)
        scaleheightef(hecr + 20)
        scalewidthef(lecr + 25)
11400:
        ' sx is the x position of the vertical axis: at the left edge for positive indexes, at the
        ' right edge for negative ones, and proportionally across the width for mixed signs.
        If x1 >= 0 Then
            drz_line(11, 0, 15, 1, 15, hecr, 0, 0, 0, "")
            sx = 15
        End If
11450:
        If x2 <= 0 Then
            drz_line(11, 0, lecr - 30, 1, lecr - 30, hecr, 0, 0, 0, "")
            sx = lecr - 30
        End If
11500:
        If x1 < 0 And x2 > 0 Then
11550:
            drz_line(11, 0, 15 + lecr * 1 / ((Math.Abs(x1) + Math.Abs(x2)) / Math.Abs(x1)), 1, 15 + lecr * 1 / ((Math.Abs(x1) + Math.Abs(x2)) / Math.Abs(x1)), hecr, 0, 0, 0, "")
11600:
            sx = 15 + lecr * 1 / ((Math.Abs(x1) + Math.Abs(x2)) / Math.Abs(x1))
11650:
        Else
11700:
        End If
11750:
11800:
        ' pve is the y position of the horizontal axis: near the bottom (hecr-100) for
        ' non-negative values, at the top (5) for non-positive ones, and proportionally for mixed
        ' signs. Points are drawn at pve - value * ey, so larger values appear higher.
        If y1 >= 0 Then
            drz_line(11, 0, 1, hecr - 100, lecr, hecr - 100, 0, 0, 0, "")
            pve = hecr - 100
        End If
11850:
        If y2 <= 0 Then
            drz_line(11, 0, 1, 5, lecr, 5, 0, 0, 0, "")
            pve = 5
        End If
11900:
        If y1 < 0 And y2 > 0 Then
11950:
            drz_line(11, 0, 1, hecr - 50 - (hecr - 50) * 1 / ((Math.Abs(y1) + Math.Abs(y2)) / Math.Abs(y1)), lecr, hecr - 50 - (hecr - 50) * 1 / ((Math.Abs(y1) + Math.Abs(y2)) / Math.Abs(y1)), 0, 0, 0, "")
12000:
            pve = hecr - 50 - (hecr - 50) * 1 / ((Math.Abs(y1) + Math.Abs(y2)) / Math.Abs(y1))
12050:
        Else
12100:
        End If
15000:
15010:
        drz_drawwidth(11, 0, epais)
15400:
        ' Raw series (logs in multiplicative mode) drawn as points joined by thin lines; the thick
        ' width is restored after each segment.
        For i1 = 1 To class1
15410:
            x = sx + i1 * ex
15420:
            y = pve - tableau3(i1) * ey
15430:
            drz_pset(11, 0, x, y, i1, class1, QBColor(12))
            If i1 > 1 Then
                drz_drawwidth(11, 0, 1)
                drz_line(11, 0, xi, yi, x, y, 0, 0, QBColor(12), "")
            End If
            xi = x
            yi = y
            drz_drawwidth(11, 0, epais)
15440:
        Next i1
15500:
        ' Adjusted series, on the regression's scale, drawn the same way in another QBColor.
        For i1 = 1 To class1
15600:
            x = sx + tableau5(i1, 1) * ex
15700:
            y = pve - tableau5(i1, 2) * ey
16000:
            drz_pset(11, 0, x, y, i1, class1, QBColor(0))
            If i1 > 1 Then
                drz_drawwidth(11, 0, 1)
                drz_line(11, 0, xi, yi, x, y, 0, 0, QBColor(0), "")
            End If
            xi = x
            yi = y
            drz_drawwidth(11, 0, epais)
16150:
        Next i1
        ' Legend under the curves: the previous fore colour is saved in lastc and restored
        ' afterwards, and lastc later colours the fitted points.
        lastc = drs_forecolor(11, 0)
        If mode = "+" Then
            drz_currentx(11, 0, 100, 0, 0)
            drz_currenty(11, 0, hecr - 80, 0, 0)
            drz_forecolor(11, 0, QBColor(12))
            drz_print(11, 0, mess(332, 0), 0, 0)
            drz_currentx(11, 0, 300, 0, 0)
            drz_currenty(11, 0, hecr - 80, 0, 0)
            drz_forecolor(11, 0, QBColor(0))
            drz_print(11, 0, mess(333, 0), 0, 0)
        Else
            drz_currentx(11, 0, 50, 0, 0)
            drz_currenty(11, 0, hecr - 80, 0, 0)
            drz_forecolor(11, 0, QBColor(12))
            drz_print(11, 0, mess(334, 0), 0, 0)
            drz_currentx(11, 0, 250, 0, 0)
            drz_currenty(11, 0, hecr - 80, 0, 0)
            drz_forecolor(11, 0, QBColor(0))
            drz_print(11, 0, mess(335, 0), 0, 0)
        End If
        drz_forecolor(11, 0, lastc)
        Feuille1.Commande1.Top = pve
        Feuille1.Hide()
        keyp = "ena"
        drz_showmodal(1, 0, 0)
        If testkit(2) Then
            Exit Sub
        End If
26000:
        'sommations'   'courbe lissée=courbe de tendance'
26250:
        ' Sums for the least-squares fit of column 2 (y) on the index (x): sva = Σx, svb = Σy,
        ' pvavb = Σxy, sva2 = Σx² and svb2 = Σy².
        sva = 0
        svb = 0
        pvavb = 0
        sva2 = 0
        svb2 = 0
26300:
        For i1 = 1 To class1
26400:
            tabl1(i1, 1) = tableau5(i1, 1) * tableau5(i1, 2)
26500:
            tabl1(i1, 2) = tableau5(i1, 1) * tableau5(i1, 1)
26600:
            tabl1(i1, 3) = tableau5(i1, 2) * tableau5(i1, 2)
26700:
            sva = sva + tableau5(i1, 1)
26800:
            svb = svb + tableau5(i1, 2)                 'sva et svb = somme des annees et des differences'
26900:
            pvavb = pvavb + tabl1(i1, 1)
27000:
            sva2 = sva2 + tabl1(i1, 2)
27100:
            svb2 = svb2 + tabl1(i1, 3)
27200:
        Next i1
        'coefficient de correlation lineaire'
        coefdir5 = (pvavb - 1 / class1 * sva * svb) / (sva2 - 1 / class1 * sva * sva)
        ' The slope is a = (Σxy - ΣxΣy/n) / (Σx² - (Σx)²/n) and the intercept is b = (Σy - aΣx)/n.
        ' For x = 1,2,3 and y = 2,4,6: a = (28-24)/(14-12) = 2 and b = (12-12)/3 = 0.
        cst5 = (svb - coefdir5 * sva) / class1  ' calcul des constantes'
        ' r divides the same covariance term by the root of the product of the x and y spread
        ' terms; in the example, r = 4/sqrt(2*8) = 1.
        fnrco5 = (pvavb - 1 / class1 * sva * svb) / ((sva2 - 1 / class1 * (sva) ^ 2) * (svb2 - 1 / class1 * (svb) ^ 2)) ^ 0.5
        'cst5 vaut b: coefdir5 vaut a
27520:
        ' tably keeps the fitted value of each index for the plot of fitted points.
        For i1 = 1 To class1
27540:
            c1 = coefdir5 * tableau5(i1, 1) + cst5
27550:
            tably(i1) = c1
27560:
            tably2(i1) = c1 ^ 2
27580:
            sya = sya + tably(i1)   'sya = somme des y calculés
27590:
            sya2 = sya2 + tably2(i1)
27700:
        Next i1
28200:
        ' Deviations from the means: svac2 = Σ(x-x̄)², svbc2 = Σ(y-ȳ)² and pvacvbc = Σ(x-x̄)(y-ȳ).
        ' svac and svac2 are read again by interval3 and prevision3.
        For i1 = 1 To class1
28300:
            tabl1(i1, 4) = tableau5(i1, 1) - sva / class1
28400:
            tabl1(i1, 5) = tableau5(i1, 2) - svb / class1   'tabl1 = tableau difference'
28500:
            tabl1(i1, 6) = tabl1(i1, 4) * tabl1(i1, 5)
28600:
            tabl1(i1, 7) = tabl1(i1, 4) ^ 2
28700:
            tabl1(i1, 8) = tabl1(i1, 5) ^ 2
28800:
            svac = svac + tabl1(i1, 4)
28900:
            svbc = svbc + tabl1(i1, 5)
29000:
            pvacvbc = pvacvbc + tabl1(i1, 6)
29100:
            svac2 = svac2 + tabl1(i1, 7)
29200:
            svbc2 = svbc2 + tabl1(i1, 8)
29300:
        Next i1
29400:
        ' Total squares slc, explained squares slc2 = Sxy²/Sxx, and residual squares slc3 = slc -
        ' slc2.
        slc = svbc2
29500:
        slc2 = (pvacvbc ^ 2) / svac2
29600:
        slc3 = slc - slc2                       'somme des differences au carré entre valeurs de données et valeurs calculées'
29700:
        ' slit is the residual standard error sqrt(slc3/(n-2)); the length check keeps n-2
        ' positive.
        slit = (slc3 / (class1 - 2)) ^ 0.5
        If slit <> 0 Then
29800:
            ' tlit = a / (slit / sqrt(svac2)) is the sample T printed by interval3; it is set to 0
            ' when the fit is exact.
            tlit = coefdir5 / (slit / (svac2) ^ 0.5)
        Else
            tlit = 0
        End If
        If slc3 <> 0 Then
29810:
            ' f = explained squares / (residual squares/(n-2)) is the sample F; it is 0 for an
            ' exact fit.
            f = slc2 / 1 / (slc3 / (class1 - 2))
        Else
            f = 0
        End If
29900:
        etb = slit / (svac2 - (1 / class1 * svac) ^ 2) ^ 0.5   'erreur type de la valeur b'
30000:
        eta = slit * (1 / class1 + (sva / class1) ^ 2 / (svac2 - (svac / class1) ^ 2)) ^ 0.5   'erreur type de la valeur a'
37000:
38200:
        ' Plots the fitted value of each index in the colour saved in lastc. The end points of the
        ' trend line are recomputed inside the loop and come out the same on every pass.
        For i1 = 1 To class1
38400:
            x = sx + tableau5(i1, 1) * ex
38500:
            y = pve - tably(i1) * ey
38600:
            nx1 = sx + tableau5(imin, 1) * ex
38700:
            nx2 = sx + tableau5(imax, 1) * ex
38800:
            ' y1 and y2 are reused here as the trend values at x1 and x2, the smallest and largest
            ' index.
            y1 = coefdir5 * x1 + cst5        'recuperation de ymin ymax'
38900:
            y2 = coefdir5 * x2 + cst5
39000:
            ny1 = pve - (y1 * ey)
39100:
            ny2 = pve - (y2 * ey)
39200:
            drz_pset(11, 0, x, y, i1, class1, lastc)
39500:
        Next i1
39600:
        ' The trend line runs across the chart between the points of the smallest and largest
        ' index.
        drz_line(11, 0, nx1, ny1, nx2, ny2, 0, 0, 0, "")
        ' Caption area: a coarser scale of resoh/8 by resov/16 places the file name and the values
        ' of a, b and r in bold on two rows.
        wy = resov / 16 - 3   'tracé des credits'
        wy1 = resov / 16 - 4
        scalemodef(4)
        scalef(0, 0, resoh / 8, resov / 16)
        drz_fontbold(11, 0, 1)
        drz_currentx(11, 0, wxi(0, 3, curSM, "x"), 0, 0)
        drz_currenty(11, 0, wxs(0, wy, curSM, "y"), 0, 0)
        drz_print(11, 0, fichier & Space(10) & mess(336, 0), 0, 0)
        drz_currentx(11, 0, wxi(0, 3, curSM, "x"), 0, 0)
        drz_currenty(11, 0, wxs(0, wy1, curSM, "y"), 0, 0)
39800:
        drz_print(11, 0, "a:" & Space(1) & VB6.Format(coefdir5, "0.000"), 0, 0)
        drz_currentx(11, 0, wxi(0, 20, curSM, "x"), 0, 0)
        drz_currenty(11, 0, wxs(0, wy1, curSM, "y"), 0, 0)
39900:
        drz_print(11, 0, "b:" & Space(1) & VB6.Format(cst5, "0.000"), 0, 0)
        drz_currentx(11, 0, wxi(0, 40, curSM, "x"), 0, 0)
        drz_currenty(11, 0, wxs(0, wy1, curSM, "y"), 0, 0)
40000:
        drz_print(11, 0, "r:" & Space(1) & VB6.Format(fnrco5, "0.000"), 0, 0)
        Feuille1.Hide()
        keyp = "ena"
        drz_showmodal(1, 0, 0)
        drz_fontbold(11, 0, 0)
        If testkit(2) Then
            Exit Sub
        End If
        ' interval3, and through it prevision3, runs unless tabstat failed and the user chose to
        ' go on.
        If usetab <> "n" Then
            interval3()
        End If
        VB6.SetDefault(Feuille1.Commande1, False)
        sortie()
        frm_ausladen(1)
        Exit Sub
45000:
        ' Error handler: Yes resumes after the failing statement; otherwise the quit path counts a
        ' repetition, sets varquit and calls sortie.
        errorplus()
        Select Case showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0))
            Case vbYes
45100:
                Resume Next
        End Select
        Resume 45300
45300:
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub
    ''' <summary>
    ''' Asks for a save name, with a filter chosen by program, and derives fichier, fichiers and
    ''' Fichier1 from it; désaison calls it before writing typed data.
    ''' </summary>
    Sub filnamsel()
        On Error GoTo locerror
        dialoc = "o"
        Dim initd As String
        initd = dinitial(0)
        Dim f1 As String = ""
        Dim ext3 As String = ""
        Select Case program
            Case "statistic1"
                f1 = "data file (*.lin)|*.lin"
                ext3 = "lin"
            Case "statistic3"
                f1 = "data file (*.tms)|*.tms"
                ext3 = "tms"
        End Select
        dialog_flags(6, 2, "save")
400:
        dialog_fileaction(2, 0, "", "", f1, 0, ext3, initd)
410:
        ' restab(1) holds the full path chosen in the dialog, and file_title gives its file name.
        titlefile = file_title(restab(1))
        namefile = restab(1)
        dialoc = "n"
        fichiers = namefile
        ' When no name was given, Yes raises varquit2 so that désaison asks again; No goes back
        ' through sortie1.
        If fichiers = "" Then
            If showmess(1, mess(9, 0), 36, mess(118, 0)) = vbYes Then
                varquit2 = "O"
                Exit Sub
            End If
            sortie1()                                 'retour maniere de travailler'
            Exit Sub
        End If
        fichier = titlefile
        ' The last four characters, the extension with its dot, are cut from both names:
        ' "data.tms" becomes "data".
        fichier = Left(fichier, Len(fichier) - 4)
        Fichier1 = fichiers
        Fichier1 = Left(Fichier1, Len(Fichier1) - 4)
        ' verifname1 then works from the stripped names held in the shared variables.
        verifname1()               'calcule Fichier 1, fichier 2 et fichier 3'
        dinal(fichiers, 0)
        Exit Sub
locerror:
55500:
        errorplus()
        ' An error raised by the dialog call under label 400 is passed over, and execution
        ' continues by reading restab(1).
        If Erl() = 400 Then
            Resume 410
        End If
        ' For other errors, Yes resumes after the failing statement; otherwise the quit path runs.
        Select Case showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0))
            Case vbYes
55600:
                Resume Next
        End Select
        Resume 55700
55700:
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub

End Module
