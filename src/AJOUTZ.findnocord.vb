' Works out which curve a requested point position falls into, asks the user to confirm inserting
' a point there, and reads and checks a day/month/year date typed by the user. findnocord reads
' the curve records from file 2 and fills the shared per-curve and cumulative point counts. It
' then runs a dialogue through concatext, evalutext and noyes, and the answers pick a numeric
' result code. A confirmed insertion raises the curve's point count and reallocates the date
' arrays. enterdat keeps the last typed string in ag as the next default and turns a valid entry
' into newabs.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Module AJOUTZ

    ''' <summary>
    ''' Last string typed into enterdat, kept across calls as the next default; it also keeps an
    ''' invalid or empty entry, and an empty one brings back the built-in default.
    ''' </summary>
    Private ag As String

    ''' <summary>
    ''' Returns 2005 when the user cancels inside a curve, 665 or 2010 after the user declines the
    ''' proposed insertion, 105 when the position lies past the last curve, and 0 when the insertion
    ''' is confirmed; exits through testkit also leave whatever value was already set.
    ''' </summary>
    Function findnocord(ByRef mplp As Integer) As Short
        Dim i As Short
        Dim concu As Short
        Dim findo As Short
        Dim comptf As Integer
        Dim intnoin As String
        For i = 1 To fiche3.nbci
            f = CShort(i)

            FileGet(2, fiche2, f)
            nop(f) = fiche2.nopi
            ' Running totals let a global position be mapped to a curve, e.g. curves of 4 and 6
            ' points give nopcum 4 and 10, so mplp 5 lands in curve 2 with numpo 1.
            nopcum(f) = nopcum(f - 1) + nop(f)
            If mplp <= nopcum(f) Then
                numpo = mplp - nopcum(f - 1)
                ' The first slot of a later curve can equally mean appending after the last point
                ' of the previous curve, so the user is asked which was meant.
                If numpo = 1 And f > 1 Then
                    drz_cls(11)
                    If langue = "F" Then
                        drz_print(11, 0, "le programme considère que vous voulez insérer un nouveau point à la courbe  " &
                            f & "  en 1° place de cette courbe")
                        drz_print(11, 0, "il se peut que vous vouliez en fait ajouter un point à la courbe  " & f - 1)

                    Else
                        drz_print(11, 0, "the program considers that you want to insert a point to the curve  " &
                        f & "  en 1° place de cette courbe")
                        drz_print(11, 0, "it is possible that you want to insert a point to the curve  " & f - 1)

                    End If
                    keyp = "ena"
                    Feuille1.Show()
                    Feuille3.Commande2.Enabled = True
                    udrzload()
                    If langue = "F" Then
                        Texte1 = concatext(1, "est-ce le cas ? (réponse attendue d'après choix précédents : non = ne pas ajouter à la courbe")
                        Texte1 = concatext(1, q & "précédente, insérer un 1° point à la courbe ;" &
                            Space(1) & f & Space(1) & ")")
                    Else
                        Texte1 = concatext(1, "is it right$ ? (expected answer in respect of previous selections : no = do not add to the previous")
                        Texte1 = concatext(1, q & "curve, insert a point to the curve ;" &
                            Space(1) & f & Space(1) & ")")
                    End If


                    multilin = "o"
                    antwort = "o"
                    evalutext()
                    If testkit(1) Then Exit Function
                    ' "annul" is the cancel answer from the dialogue, reported as 2005 after a
                    ' message box.
                    If intermed = "annul" Then
                        findo = showmess(0, mess(29, 0), 64, mess(99, 0))
                        findnocord = 2005
                        Exit Function
                    End If
                    intnoin = noyes(intermed)
                    udrzload()
                    ' A yes here means the point belongs to the previous curve, so 665 is returned
                    ' and the counts are left unchanged.
                    If intnoin = "O" Then
                        Texte1 = concatext(1, mess(695, 1))
                        Feuille3.Commande2.Enabled = False
                        antwort = "n"
                        evalutext()
                        If testkit(1) Then Exit Function
                        findnocord = 665

                        Exit Function

                    Else

                        ' A no falls through to the ordinary confirmation below for curve f.
                        Texte1 = concatext(1, mess(694, 1))
                        Feuille3.Commande2.Enabled = False
                        antwort = "n"
                        evalutext()
                        If testkit(1) Then Exit Function
                    End If
                Else

                End If

                drz_cls(11)

                ' The current colour is saved so that only the position number is printed in the
                ' highlight colour, and it is restored right after.
                comptf = drs_forecolor(11)

                drz_print(11, 0, mess(619, 0) & vbTab & CStr(f) & Space(1) &
                mess(661, 0) & fiche2.nomi)
                drz_print(11, 0, mess(684, 0) & vbTab, 1)
                drz_forecolor(11, 0, 12615935)
                drz_print(11, 0, CStr(numpo) & vbTab, 1)
                drz_forecolor(11, 0, comptf)
                drz_print(11, 0, mess(621, 0))

                ' The form is reshown only when repet is below 1.
                If repet < 1 Then
                    keyp = "ena"
                    Feuille1.Show()
                End If
                udrzload()
                Texte1 = concatext(1, mess(287, 1))
                antwort = "o"
                evalutext()
                If testkit(1) Then Exit Function
                If intermed = "annul" Then
                    findo = showmess(0, mess(29, 0), 64, mess(99, 0))
                    findnocord = 2005
                    Exit Function
                End If
                intnoin = noyes(intermed)
                If intnoin = "O" Then
                    ' Confirmed: the curve gains one point, and maxxpt follows the largest curve
                    ' so that the arrays below are sized for it.
                    nop(f) = nop(f) + 1
                    If nop(f) > maxxpt Then maxxpt = nop(f)

                    maxpt = maxxpt

                    limi = 1

                    ' Splits the size into slices of at most 32766, e.g. maxxpt 70000 gives limi 2
                    ' then 3 with maxpt 37234 then 4468, after which maxpt is capped at 32766;
                    ' maxxpt 500 leaves limi 1 and maxpt 500.
                    Do While maxpt > 32766
                        limi = CShort(limi + 1)

                        maxpt = maxpt - 32766

                    Loop

                    If limi > 1 Then
                        maxpt = 32766
                    Else
                        maxpt = maxxpt
                    End If

                    If qdat = "O" Then

                        ' The year array is reallocated only when qdat is "O"; the month and day
                        ' arrays always are.
                        ReDim an(nbc, limi, maxpt)

                    End If

                    ' ReDim without Preserve reallocates with default values, so earlier contents
                    ' of these arrays are not carried over.
                    ReDim mois(nbc, limi, maxpt)
                    ReDim jour(nbc, limi, maxpt)

                    Exit Function
                Else
                    udrzload()
                    Texte1 = concatext(1, "")
                    Texte1 = concatext(1, mess(685, 1))
                    Feuille3.Commande2.Enabled = False
                    antwort = "o"
                    evalutext()
                    If testkit(1) Then Exit Function
                    findnocord = 2010
                    Exit Function
                End If

            End If

            ' Reaching the last curve without a match means mplp is larger than the total number
            ' of points.
            If f = fiche3.nbci Then
                If langue = "F" Then
                    drz_print(11, 0, "cet emplacement ne peut être intercalé car il dépasse les limites")
                    drz_print(11, 0, "des données actuelles des courbes")
                    drz_print(11, 0, "il s'agit d'un cas prévu par un autre module")
                Else
                    drz_print(11, 0, "this position cannot be inserted because it is outside the range")
                    drz_print(11, 0, "of the actual data of the curves")
                    drz_print(11, 0, "another part of the module is applicable in that case")
                End If
                udrzload()

                Texte1 = concatext(1, mess(686, 1) & Space(1) & f)
                antwort = "o"
                evalutext()
                If testkit(1) Then Exit Function
                If intermed = "annul" Then
                    findo = showmess(0, mess(29, 0), 64, mess(99, 0))
                    findnocord = 105
                    Exit Function
                End If
                intnoin = noyes(intermed)
                If intnoin = "O" Then 'ajout définitif : non devient ok
                    concu = f
                    ' Because f is the last curve, the loop ends right after this and 665 is
                    ' returned.
                    findnocord = 665

                Else  '    définitif : oui devient ok
                    udrzload()
                    Feuille3.Commande2.Enabled = False
                    Texte1 = concatext(1, mess(687, 1))
                    antwort = "n"
                    evalutext()
                    If testkit(1) Then Exit Function
                    findnocord = 105
                End If

            End If
        Next i
    End Function 'findnocord

    ''' <summary>
    ''' Keeps prompting until the text has the form day/month/year or the user gives up, then sets
    ''' newabs from the three numbers and returns the text as typed; every way of giving up returns
    ''' "annul".
    ''' </summary>
    Public Function enterdat(ByRef nc As String) As String 'fonction vue l'update
        Dim joua As String
        Dim dat As String
        Dim alongj As Short
        Dim alongm As Short
        Dim alongy As Integer
        Dim dinput As String
        Dim DESCR, INVIT As String
        ' Without an earlier entry the prompt is prefilled with a fixed date; otherwise it shows
        ' the previous entry.
        If ag = "" Then

            dat = "1/12/1980"
        Else

            dat = ag
        End If

        While True
            DESCR = mess(577, 0) & " : " & nc & q & mess(1089, 0)
            INVIT = mess(1091, 0)
            ' The typed text is stored straight into ag, so the next call offers it even if it
            ' fails the checks below.
            ag = dinputbox(DESCR, INVIT, dat)
            If testkit(3) Then Return "annul"   ' EVALUTEXT occured
            If ag = "" Then Return "annul"
            ' A slash at position 0 or 1 means a missing separator or an empty day part, and both
            ' are rejected.
            If InStr(ag, "/") <= 1 Then
                ' 36 is the Yes/No question style and 7 is the No answer, so No ends through
                ' sortie1 and Yes asks again with the same default dat.
                If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
                    sortie1()
                    Return ("annul")
                End If
            Else
                ' For "15/3/2001" the first slash is at 3, so joua is "3/2001", the day is "15",
                ' the month is "3" and the year is "2001".
                joua = Right(ag, Len(ag) - InStr(ag, "/"))
                If InStr(joua, "/") <= 1 Then
                    If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
                        sortie1()
                        Return ("annul")
                    End If
                Else
                    dinput = Left(ag, InStr(ag, "/") - 1)
                    ' The day is checked only against 1 to 31, whatever the month.
                    If chekinteger(dinput, 1, 31) <> "ok" Then
                        If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
                            sortie1()
                            Return ("annul")
                        End If
                    Else
                        alongj = CShort(dinput)
                        dinput = Left(joua, InStr(joua, "/") - 1)
                        If chekinteger(dinput, 1, 12) <> "ok" Then
                            If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
                                sortie1()
                                Return ("annul")
                            End If
                        Else
                            alongm = CShort(dinput)
                            dinput = Right(joua, Len(joua) - InStr(joua, "/"))
                            ' The year goes to chekinteger without bounds.
                            If chekinteger(dinput) = "ok" Then
                                Exit While
                            Else
                                If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
                                    sortie1()
                                    Return ("annul")
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End While
        ' dinput still holds the year part when the loop exits, because the exit is only taken
        ' after the year check.
        alongy = CInt(dinput)

        newabs = calcul.prog1nnj(alongj, alongm, alongy)
        Return (ag)
    End Function

End Module
