' Adds one or more new curves to the existing nbc curves and collects their points, a colour and a
' name for each. The count comes from a prompt, or is fixed at one when ajfrm is "frmsoap" or
' "crtime", which step through the points of resoaptab. Per-curve module arrays are grown to
' nbc+ah first, and nbc is raised only after the loop, so f = nbc+f2 always addresses a new slot.
' Each point's newabs/newordo lands in ficabs/ficord, which grow in blocks of ten tracked by ai. A
' call with intermed "annul" and clstr "disp" resumes the curve in f2 and skips setup.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Module AJOUTZ
	
	
	''' <summary>
	''' Number of ten-slot blocks ficabs/ficord currently hold; capacity is 10*ai. Kept at module
	''' level so a resumed call still sees it.
	''' </summary>
	Dim ai As Short
	''' <summary>
	''' Number of curves being added in this call; module level so the resume path keeps it.
	''' </summary>
	Dim ah As Short
	Public Sub progajout3(ByRef clstr As String, ByRef ajfrm As String)
        ' Each array restarts at 11 slots (0..10), matching ai = 1, except when resuming, where
        ' the points already collected must survive.
        If Not (intermed = "annul" And clstr = "disp") Then ReDim ficabs(10)
		If Not (intermed = "annul" And clstr = "disp") Then ReDim ficord(10)
        dpj = 11
		Dim f1 As Short
        Dim rep As Short
        Dim g As Short
		Dim wi As String
		Dim nopo As Short
		Dim ebb As Short

        If intermed = "annul" And clstr = "disp" Then
        Else
            Do
                drz_cls(11, 0)

                Dim couleur2 As Integer = drs_forecolor(11, 0)
                drz_forecolor(11, 0, &HC080FF)
                drz_print(dpj, 0, mess(1164, 0), 0, 0)
                drz_forecolor(11, 0, couleur2)

                For f = 1 To nbc
                    drz_print(dpj, 0, mess(577, 0) & vbTab & CStr(f) & vbTab & mess(662, 0) & vbTab & CStr(nop(f)), 0, 0)
                Next f

                keyp = "ena"
                Feuille1.Show()
                ' Callers that pass ajfrm skip the count prompt, since that path always adds
                ' exactly one curve.
                If ajfrm <> "" Then GoTo NEXTpa1
                udrzload()
                Texte1 = concatext((1), mess(669, 1))
                antwort = "o"
                evalutext()
                ' Input is either cancelled, checked for a kit exit, or must be a positive whole
                ' number; a non-numeric answer asks whether to retry.
                If testkit(1) Then Call sortie() : Exit Sub
                If intermed = "annul" Then rep = showmess((0), mess(29, 0), 64, mess(99, 0)) : varexit = 105 : Exit Sub
                If Not isi13numerik(intermed) Then
                    If showmess((1), mess(9, 0), vbYesNo + vbCritical, mess(98, 0)) = vbNo Then
                        repet = repet + 1 : Call sortie() : Exit Sub
                    End If
                Else
                    ' The count is accepted only when it is a positive whole number, meaning the
                    ' Short and Single conversions agree and the value is above zero.
                    If CShort(intermed) = CSng(intermed) And CShort(intermed) > 0 Then Exit Do
                    rep = showmess((0), mess(30, 0), 16, mess(98, 0))
                End If
            Loop
            ah = CShort(intermed)

NEXTpa1:
            ' resoaptab supplies the points: nopo is its second-dimension upper bound, and ebb
            ' walks it from 1.
            If (ajfrm = "frmsoap" Or ajfrm = "crtime") Then
                ebb = 1
                nopo = UBound(resoaptab, 2)
                ah = 1
            End If
            ' Runs once; GoTo NEXTpa45 re-asks the same question after a cancel.
            While True
NEXTpa45:
                If (fempty = "o") Then
                    udrzload()
                    Texte1 = concatext((1), mess(141, 1))
                    antwort = "o"
                    evalutext()
                    If testkit(1) Then Return
                    If intermed = "annul" Then GoTo NEXTpa45
                    qdat = noyes(intermed, "")
                End If
                Exit While
            End While
            If eqiva(qdat, "o") <> 0 Then
                ' These date arrays are reallocated without Preserve, so earlier date contents are
                ' dropped when this branch runs.
                ReDim an(nbc + ah, limi, maxpt)
                ReDim mois(nbc + ah, limi, maxpt)
                ReDim jour(nbc + ah, limi, maxpt)
            End If
            ' Preserve keeps existing curves' entries while adding ah slots; e.g. nbc=3, ah=2
            ' gives upper bound 5.
            ReDim Preserve nom(nbc + ah)
            ReDim Preserve nop(nbc + ah)
            ReDim Preserve pond(nbc + ah)
            ReDim Preserve nopsumaj(nbc + ah)
            ReDim Preserve nopcum(nbc + ah)
            ReDim Preserve nombre3(nbc + ah)
            ReDim Preserve col(nbc + ah)
            ReDim Preserve npnd(nbc + ah)
            ReDim Preserve npndc(nbc + ah)
            g = 1
            ai = 1
        End If
        If intermed = "annul" And clstr = "disp" Then
            ' Resuming reuses the loop index left by the interrupted call.
            f1 = f2
        Else
            f1 = 1
        End If
		For f2 = f1 To ah
            ' Skips the per-curve reset so numpo and the stored points carry on.
            If intermed = "annul" And clstr = "disp" Then GoTo next4good
            f = f2 + nbc
            drz_cls(11, 0)
            drz_print(dpj, 0, mess(670, 0) & vbTab & CStr(f2), 0, 0)
            numpo = 1

NEXTpacoucoud:
            ' Storage is enlarged only when a curve exceeds the longest so far. Points split into
            ' blocks of 32766: numpo=40000 gives limi=2 with maxpt capped at 32766, while
            ' numpo=100 gives limi=1 and maxpt=100.
            If (numpo > maxxpt) Then
                maxxpt = numpo
                maxpt = maxxpt
                limi = 1
                Do While maxpt > 32766
                    limi = limi + 1
                    maxpt = maxpt - 32766
                Loop
                If limi > 1 Then maxpt = 32766 Else maxpt = maxxpt
                limi1 = limi
                If UCase(qdat) = "O" Then ReDim Preserve an(nbc + ah, limi, maxpt)
                If UCase(qdat) = "O" Then ReDim Preserve mois(nbc + ah, limi, maxpt)
                If UCase(qdat) = "O" Then ReDim Preserve jour(nbc + ah, limi, maxpt)
            End If
next4good:
            Dim couleur As Integer = drs_forecolor(11, 0)
            drz_print(dpj, 0, "point ", 1, 0)

            drz_forecolor(11, 0, &HC080FF)
            drz_print(dpj, 0, CStr(numpo) & Space(1), 1, 0)
            drz_forecolor(11, 0, couleur)

            drz_print(dpj, 0, mess(671, 0) & Space(1) & CStr(f2), 0, 0)


            If varquit2 = "O" Then
                udrzload()
                Texte1 = concatext((1), "point " & numpo & Space(1) & mess(671, 1) & Space(1) & CStr(f2))
                Feuille3.Texte2.Enabled = False : Feuille3.Commande2.Enabled = True
                varquit2 = ""
                Texte1 = concatext((1), q & mess(151, 1))
                multilin = "o"
                antwort = "n"
                evalutext()
                If testkit(1) Then Call sortie4((f2)) : Exit Sub
                ' f2 is lowered because Continue For raises it again, so the same curve restarts
                ' from its first point.
                If intermed = "annul" Then rep = showmess((0), mess(29, 0), 64, mess(99, 0)) : f2 = f2 - 1 : Continue For
            Else


            End If

            inum = numpo

            If ajfrm = "" Then Call incoord2(limi1, 3)
            If (ajfrm = "frmsoap" Or ajfrm = "crtime") Then
                ijl = ebb
                incoord3(limi1, ebb)
            End If
            If testkit(1) Then Call sortie4((f2)) : Exit Sub
            ' Re-shows the prompt for the same point without storing it.
            If varquit2 = "O" Then GoTo next4good

            ' With ai=1 and numpo=11, both arrays grow to 20 slots and ai becomes 2 before
            ' storing.
            If (numpo <= 10 * ai) Then
                ficabs(numpo) = newabs
                ficord(numpo) = newordo
            Else
                ReDim Preserve ficabs(10 * (ai + 1))
                ReDim Preserve ficord(10 * (ai + 1))
                ai = ai + 1
                ficabs(numpo) = newabs
                ficord(numpo) = newordo
            End If
next4pa:

            Do

NEXTpa44:
                ' In manual entry a second point is taken without asking, so a curve has at least
                ' two points.
                If (ajfrm = "" And numpo < 2) Then
                    numpo = numpo + 1
                    g = g
                    GoTo NEXTpacoucoud
                End If
                If ajfrm = "" Then
                    udrzload()
                    Texte1 = concatext((1), (mess(672, 1) & Space(1) & CStr(f2) & Space(1) & mess(62, 1)))
                    antwort = "n"
                    Feuille3.Commande2.Enabled = False
                    evalutext()
                    If testkit(1) Then Call sortie4((f2)) : Exit Sub
                    wi = noyes(intermed, "")
                Else
                    ' While resoaptab still has entries, "add another point" is answered yes
                    ' automatically and ebb moves to the next one.
                    If (nopo > 1) Then
                        wi = "O"
                        nopo = nopo - 1
                        ebb = ebb + 1
                    Else
                        wi = "N"
                        ' 36 is vbYesNo plus vbQuestion, and 6 is vbYes, so a yes keeps adding
                        ' points.
                        If (ebb = 1) Then rep = showmess(1, mess(1225, 0), 36, "information")
                        If (rep = 6) Then
                            wi = "O"
                        Else
                            ' Otherwise the current newabs/newordo is stored once more in a new
                            ' slot, growing the arrays when the block is full.
                            numpo = numpo + 1
                            If (numpo > 10 * ai) Then
                                ReDim Preserve ficabs(10 * (ai + 1))
                                ReDim Preserve ficord(10 * (ai + 1))
                                ai = ai + 1
                            End If
                            ficabs(numpo) = newabs
                            ficord(numpo) = newordo
                        End If
                    End If
                End If

                If (wi = "O") Then
                    numpo = numpo + 1
                    g = g
                    GoTo NEXTpacoucoud
                End If

                spond()
                ' A cancel inside spond goes back to the add-point question.
                If intermed = "annul" Then GoTo next4pa
                If testkit(1) Then Exit Sub

                Do
                    ' Colours must lie in 0..15; the inner loop repeats until the answer is
                    ' numeric, and the outer loop re-prompts with message 675 when the value is
                    ' out of range.
                    If fiche3.opcoli = 1 Then
                        Do
                            udrzload()
                            Texte1 = concatext((1), mess(674, 1) & Space(1) & CStr(f2))
                            antwort = "o"
                            evalutext()
                            If testkit(1) Then Call sortie4((f2)) : Exit Sub
                            If intermed = "annul" Then rep = showmess((0), mess(29, 0), 64, mess(99, 0)) : GoTo NEXTpa44
                            If isi13numerik(intermed) Then Exit Do
                            If showmess((1), mess(9, 0), vbYesNo + vbCritical, mess(98, 0)) = vbNo Then
                                repet = repet + 1 : Call sortie4((f2)) : Exit Sub
                            End If
                        Loop
                        col(f) = CShort(intermed)
                    End If
                    If col(f) <= 15 And col(f) >= 0 Then Exit Do
                    udrzload()
                    Texte1 = concatext((1), mess(675, 1))
                Loop
                Exit Do
            Loop
            udrzload()
            Texte1 = concatext((1), mess(676, 1) & Space(1) & CStr(f2))
            antwort = "o"
            evalutext()

            ' A cancelled name falls back to mess(671) followed by the curve number.
            If intermed = "annul" Then
                nom(f) = mess(671, 0) & CStr(f2)
            Else
                If testkit(1) Then Call sortie4((f2)) : Exit Sub
                nom(f) = intermed
            End If
            g = g
            ' nopi2 and rajou accumulate the point totals across all added curves.
            nopi2 = nopi2 + numpo

            drz_cls(dpj, 0)

            majcurv(f, numpo)

            rajou = rajou + numpo
        Next
        ' nbc is raised only here, so f = f2+nbc stayed on new slots throughout the loop.
        nbc = nbc + ah
        intercb((ah))
    End Sub

End Module
