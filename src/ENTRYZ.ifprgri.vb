' Drives the progress window shown during long per-curve loops, and collects per-point numeric
' input from the user. ifprgri is called on each loop step with the step count, the current step
' and the curve number. It picks a fast or slow display path from slowcpu and closes the window at
' the final step. pondentry and evalu_dt prompt through udrzload, Texte1/Texte2 and evalutext,
' read the reply from intermed and store it in arrays indexed by curve f, limi1 and point ijl.
' evalu_dt takes a topdat code to choose which date parts to ask for, and hands the missing parts
' to evalu_sdt.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic.FileIO.FileSystem
Module ENTRYZ
    ''' <summary>
    ''' Curve number last passed to progri1; 0 means nothing has been shown since the window was
    ''' last closed by the noprogri shortcut or on the slow path.
    ''' </summary>
    Dim lastprogrid As Short
    ''' <summary>
    ''' Record counter for file 7: each accepted weighting value increments it before FilePut, so
    ''' records are written at 1, 2, 3 and so on in entry order; nothing here resets it.
    ''' </summary>
    Dim eunr As Integer

    ''' <summary>
    ''' l1 is the step count, l2 the current step and i1 the curve number out of nbc; l3 = 1
    ''' triggers progri2cpl on the fast path. The window closes when l2 reaches l1: on the fast path
    ''' at the end of any curve, otherwise only when i1 = nbc.
    ''' </summary>
    Public Sub ifprgri(ByRef l1 As Integer, ByRef l2 As Integer, ByRef l3 As Integer, ByRef i1 As Short)
        On Error GoTo 9999

        Application.DoEvents()

        If testkit(1) Then
            Exit Sub
        End If


        If f3v2 = 1 And f3v2do = 0 Then
            debugwriting("ifprgri : call to inifdim ; courbe : " & CStr(i1), "f3")
            inifdim(3)
        End If

        ' When noprogri is "o" or "n", the last step of the last curve closes form 3 before either
        ' branch below and clears lastprogrid, so the next run shows progri1 again.
        If noprogri = "o" Or noprogri = "n" Then
            If l2 = l1 And i1 = nbc Then
                frm_ausladen(3)
                lastprogrid = 0
                Exit Sub
            End If
        End If

        If enbc = 0 Then
            enbc = nbc
        End If

        ' Fast path: the final step of each curve hides and unloads the window and clears Texte1,
        ' progril and f3v2; lastprogrid is left unchanged here.
        If slowcpu = 0 Then             'slow cpu                        
            If l2 = l1 Then          'ultima istanza del loop                        
                Feuille3.Hide()
                frm_ausladen(3)      'dissolve form
                Texte1 = ""          'string varibal for message printing ; set to zero for next message            
                progril = "n"       'flag : progress 1 istanza
                f3v2 = 0
                Exit Sub
            End If
        Else                            'equivalent a instance nbc eg ultima istanza
            ' The slow path closes only after the last curve; it also resets the mouse pointer,
            ' clears with drz_cls and releases the Feuille3 reference.
            If l2 = l1 And i1 = nbc Then       'ultima istanza del loop                        
                Dim i As Integer = 0
                Dim i2 As Integer = 0
                drz_mousepointer(CShort(i), CShort(i2), False)
                Feuille3.Hide()
                drz_cls(31, 0)
                frm_ausladen(3)      'dissolve form
                Feuille3 = Nothing
                Texte1 = ""          'string varibal for message printing ; set to zero for next message            
                progril = "n"       'flag : progress 1 istanza
                f3v2 = 0
                lastprogrid = 0
                Exit Sub
            End If
        End If

        If slowcpu = 0 Then             'slow cpu                        
            If noprogri = "o" Then
                ' The window is shown on the first step that finds it hidden; the same back colour
                ' is set again whenever l3 is 1.
                If Not Feuille3.Visible Then
                    Feuille3.altvisible(0, 1)
                    Feuille3.Text1m.BackColor() = System.Drawing.ColorTranslator.FromOle(&HFFC080)
                    Feuille3.Show()
                End If

                If l3 = 1 Then
                    Feuille3.altvisible(0, 1)
                    Feuille3.Text1m.BackColor() = System.Drawing.ColorTranslator.FromOle(&HFFC080)
                    progri2cpl()
                End If

                ' The text is rewritten only every 100th step: l2/100 is a Double and equals
                ' CShort(l2/100) only for multiples of 100, e.g. 300 gives 3 against 3, while 250
                ' gives 2.5 against 2. The Exit Sub means those steps skip progri2.
                If l2 / 100 = CShort(l2 / 100) Then
                    Dim progrestext As String
                    progrestext = q & CStr(l2) & "/" & CStr(l1)
                    If langue <> "A" Then
                        Feuille3.Text1m.Text = "courbe : " & CStr(i1) & "/" & CStr(nbc) & q & "traitement en cours ; " & infoprogresf & progrestext
                    Else
                        Feuille3.Text1m.Text = "curve : " & CStr(i1) & "/" & CStr(nbc) & q & "operation in progress ; " & infoprogresa & progrestext
                    End If
                    Feuille3.Text1m.Refresh()
                    Application.DoEvents()
                    Exit Sub
                End If
            End If

            ' All other steps reset the mouse pointer and pass the step to progri2, which includes
            ' every step when noprogri is not "o".
            Dim X As Integer = 0
            Dim Y As Integer = 0
            drz_mousepointer(CShort(X), CShort(Y), False)

            progri2(l1, l2, l3, i1)
        Else
            ' progri1 runs once per curve number. lastprogrid starts at 0, is set here and goes
            ' back to 0 when the window closes, so the same curve number twice in a row within
            ' one run is not shown again.
            If lastprogrid <> i1 Then
                progri1(l3, i1)
                lastprogrid = i1
            End If
        End If
        Exit Sub

9999:   If Err.Number = 401 Then        ' pb : the window displayed in ein03 has no started the tasking
            Texte1 = ""          'string varibal for message printing ; set to zero for next message            
            frm_ausladen(3)      'dissolve form 
            nof3 = "o"
            Resume Next
        End If
    End Sub
    ''' <summary>
    ''' Returns nonzero when valeur is numeric, optionally written as a mantissa, e and an exponent.
    ''' valeur is ByRef and is changed in place: it loses its spaces and, when it starts with e,
    ''' gains a "1". The result is a Short, so True comes back as -1 and False as 0.
    ''' </summary>
    Public Function iseforma(ByRef valeur As String) As Short

        On Error GoTo nofastfun

        Dim et As Short
        Dim valtest As String
        ' CompareMethod.Text makes the search find either e or E, so "2E5" is treated like "2e5".
        Dim j As Short = InStr(1, valeur, "e", CompareMethod.Text)

1000:   If j > 0 Then  ' we are formating a fastformat ; remove the spaces that could have appeared at num entry

1110:       et = InStr(valeur, Space(1))

            ' Spaces are stripped only when an e is present: "2 e 5" becomes "2e5", while "2 5" is
            ' kept and judged as it stands.
            Do While et > 0
                valeur = VB.Left(valeur, et - 1) & VB.Right(valeur, Len(valeur) - et)
                et = InStr(valeur, Space(1))
            Loop
        End If

1120:   j = InStr(1, valeur, "e", CompareMethod.Text)

1140:   If j > 0 Then
            valtest = VB.Right(valeur, Len(valeur) - j)

            ' The exponent must be numeric, whole and between -45 and 38; "3.5" fails because
            ' CShort rounds it to 4 while Val gives 3.5. Or does not short-circuit, so CShort also
            ' runs on non-numeric text, and that conversion error reaches nofastfun, which
            ' likewise returns False.
            If isi13numerik(valtest) = False Or CShort(valtest) <> Val(valtest) Or CShort(valtest) < -45 Or CShort(valtest) > 38 Then 'fastformat is disabled
                iseforma = False
                Exit Function
            End If

            ' The mantissa before e is checked too; the True set here is still overwritten by the
            ' whole-string check below.
            If j > 1 Then
                valtest = VB.Left(valeur, j - 1)

                If isi13numerik(valtest) = False Then
                    iseforma = False
                    Exit Function
                Else
                    iseforma = True
                End If
            Else
                ' A leading e gets a mantissa of 1, so "e5" is checked as "1e5".
                valeur = "1" & valeur
            End If
        End If

        ' The final result rests on the whole string; message 1082 appears only when the text had
        ' an e.
        If isi13numerik(valeur) = False Then
            iseforma = False

            If j > 0 Then
                showmess(0, mess(1082, 0), 64, "information")
            End If
        Else
            iseforma = True
            Exit Function
        End If
fastfunend:
        Exit Function
' Any runtime error, such as an exponent like 99999 that overflows CShort, lands here and returns
' False.
nofastfun:
        iseforma = False
        Resume fastfunend
    End Function

    Public Sub limsys()
        Dim ok As Boolean = True
        ' 32767 is the largest Short value.
        limop1 = 32767
        limop2 = 25
    End Sub

    ''' <summary>
    ''' Asks for the weighting value of point ijp of curve f and stores it at point ijl. It then
    ''' appends the value as a record to file 7, and after the curve's last point it records the
    ''' curve's point count and start offset.
    ''' </summary>
    Public Sub pondentry(ByRef ijp As Integer)
        udrzload()
        Texte1 = concatext(1, mess(1123, 0) & Space(1) & CStr(ijp) & Space(1) & " courbe/curve : " & Space(1) & f)
        antwort = "n"

        ' The suggested default is the same point of the previous curve, offered only when that
        ' value is nonzero.
        If f > 1 And pndcoords(f - 1, limi1, ijl) <> 0 Then
            intermin = pndcoords(f - 1, limi1, ijl)
        Else
            intermin = ""
        End If

        Texte2 = intermin
        evalutext()
        If testkit(1) Then
            Exit Sub
        End If

        If intermed = "annul" Then
            Exit Sub
        End If

        ' An empty reply is taken as 0 rather than rejected.
        If intermed = "" Then
            intermed = "0"
        End If

        ' A non-numeric reply only sets falsantwort; nothing is stored or written before the sub
        ' returns.
        If isi13numerik(intermed) = False Then    'coord ap
            falsantwort = "o"
        Else
            pndcoords(f, limi1, ijl) = CSng(intermed)
            eunr = eunr + 1
            fiche7.numcorbi = f
            fiche7.nureci = eunr
            fiche7.pabsci = coord(f, limi1, ijl, 1)
            fiche7.pondsti = pndcoords(f, limi1, ijl)
            ' Record eunr of file 7 holds the curve number, the record number, the abscissa from
            ' coord and the weighting value.
            FilePut(7, fiche7, eunr)
            numpnd = numpnd + 1

            pndcoordl(f, limi1, ijp, 1) = coord(f, limi1, ijl, 1)
            pndcoordl(f, limi1, ijp, 2) = pndcoords(f, limi1, ijl)

            ' On the curve's last point, npndc gets the curve's 1-based start among all points:
            ' npndc(1) = 1, so with nop(1) = 10 and nop(2) = 8, npndc(2) = 11 and npndc(3) = 19.
            If ijp = nop(f) Then
                npnd(f) = ijp

                If f = 1 Then
                    npndc(f) = 1
                Else
                    npndc(f) = npndc(f - 1) + nop(f - 1)
                End If

                If f = nbc Then
                    vu = vu + 1
                    ponduw = "O"
                    ef_update(7, -1)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prompts for date parts in the order day, month, year for point ijp of curve f, storing them
    ''' at ijl. opt 111 asks for all three, 110 for month and year, 100 for the year only, and 11
    ''' for day and month. Trace: 111 asks the day and steps to 110, asks the month and steps to
    ''' 100, then asks the year; 11 asks the day, steps to 10 for the month, then reaches 0 and
    ''' falls to dtend. A cancel or testkit(1) exits with no defaults filled.
    ''' </summary>
    Public Sub evalu_dt(ByRef opt As Short, ByRef ops As Short, ByRef ijp As Integer)
        Dim optstep As Short = opt
        Dim response As Integer

        Do
            Select Case optstep
                Case 100
                    GoTo anentry

                Case 11, 111
                    While True
                        udrzload()
                        Texte1 = concatext(1, mess(143, 1) & Space(1) & CStr(ijp) & Space(1) & "courbe/curve :" & Space(1) & f)
                        antwort = "o"

                        ' With gesabs "inter" or empty, the default comes from the previous curve
                        ' at the same point; otherwise it comes from the previous point of this
                        ' curve. A zero value gives no default.
                        If gesabs = "inter" Or gesabs = "" Then    '  date intermediaire
                            If f > 1 And jour(f - 1, limi1, ijl) <> 0 Then
                                intermin = jour(f - 1, limi1, ijl)
                            Else
                                intermin = ""
                            End If
                        Else
                            If ijl > 1 And jour(f, limi1, ijl - 1) <> 0 Then
                                intermin = jour(f, limi1, ijl - 1)
                            Else
                                intermin = ""
                            End If
                        End If

                        Texte2 = intermin
                        evalutext()

                        If testkit(1) Then
                            Exit Sub
                        End If

                        If intermed = "annul" Then
                            Exit Sub
                        End If

                        ' A non-integer reply sets falsantwort and the loop asks again. An integer
                        ' outside 1 to 31 shows message 145 and also asks again, though it stays
                        ' stored until a valid reply replaces it.
                        If isint(intermed) = 0 Then
                            falsantwort = "o"
                        Else
                            jour(f, limi1, ijl) = CShort(intermed)

                            If jour(f, limi1, ijl) < 1 Or jour(f, limi1, ijl) > 31 Then
                                response = showmess(0, mess(145, 0), 16, mess(98, 0))
                            Else
                                Exit While
                            End If
                        End If
                    End While

                    ' 11 becomes 10 and 111 becomes 110, which leads to the month prompt.
                    optstep = optstep - 1

                Case 10, 110
                    While True
                        udrzload()
                        Texte1 = concatext(1, mess(144, 1) & Space(1) & CStr(ijp))
                        Texte1 = concatext(1, q & "courbe/curve :" & Space(1) & f)
                        multilin = "o"
                        antwort = "o"

                        If gesabs = "inter" Or gesabs = "" Then
                            If f > 1 And mois(f - 1, limi1, ijl) <> 0 Then
                                intermin = mois(f - 1, limi1, ijl)
                            Else
                                intermin = ""
                            End If
                        Else
                            If ijl > 1 And mois(f, limi1, ijl - 1) <> 0 Then
                                intermin = mois(f, limi1, ijl - 1)
                            Else
                                intermin = ""
                            End If
                        End If

                        Texte2 = intermin
                        evalutext()
                        If testkit(1) Then
                            Exit Sub
                        End If

                        If intermed = "annul" Then
                            Exit Sub
                        End If

                        If isint(intermed) = 0 Then
                            falsantwort = "o"
                        Else
                            mois(f, limi1, ijl) = CShort(intermed)

                            If mois(f, limi1, ijl) < 1 Or mois(f, limi1, ijl) > 12 Then
                                response = showmess(0, mess(142, 0), 16, mess(98, 0))
                            Else
                                Exit While
                            End If
                        End If
                    End While

                    ' 10 becomes 0, which ends at dtend, while 110 becomes 100, which goes on to
                    ' the year.
                    optstep = optstep - 10

                Case Else
                    GoTo dtend
            End Select
        Loop

anentry:
        While True
            udrzload()
            Texte1 = concatext(1, mess(146, 1) & Space(1) & CStr(ijp) & Space(1) & "courbe/curve :" & Space(1) & f)
            antwort = "o"

            If gesabs = "inter" Or gesabs = "" Then    ' premiere serie de valeur
                If f > 1 And an(f - 1, limi1, ijl) <> 0 Then
                    intermin = an(f - 1, limi1, ijl)
                Else
                    intermin = ""
                End If
            Else
                If ijl > 1 And an(f, limi1, ijl - 1) <> 0 Then
                    intermin = an(f, limi1, ijl - 1)
                Else
                    intermin = ""
                End If
            End If

            Texte2 = intermin
            evalutext()
            If testkit(1) Then
                Exit Sub
            End If

            If intermed = "annul" Then
                Exit Sub
            End If

            ' Any integer is accepted as a year, with no range check.
            If isint(intermed) = 0 Then
                falsantwort = "o"
            Else
                an(f, limi1, ijl) = CInt(intermed)
                Exit While
            End If
        End While

' opt 11 fills in the current year, and opt 100 and 110 let evalu_sdt fill the parts that were not
' asked; 111 needs nothing more.
dtend:
        Select Case opt
            Case 11
                an(f, limi1, ijl) = Year(Now())
            Case 100, 110
                evalu_sdt(opt, ops)
        End Select
    End Sub
    ''' <summary>
    ''' Maps a date option from 1 to 4 to the codes evalu_dt reads. Any other value returns 0, which
    ''' evalu_dt sends straight to dtend without asking anything.
    ''' </summary>
    Public Function topdat(ByRef opd As Short) As Short
        Select Case opd
            Case 1
                topdat = 111
            Case 2
                topdat = 110
            Case 3
                topdat = 100
            Case 4
                topdat = 11
        End Select
    End Function
    Public Sub evalu_sdt(ByRef opt1 As Short, ByRef opt2 As Short)
        ' opt1 100 with ops 0 to 3 gives sums 0 to 3, which set both month and day: 15 June, 1
        ' January, 31 December or 30 June. opt1 110 gives sums 10 to 13, which set the day only.
        ' Any other sum leaves the date unchanged.
        Select Case opt1 + opt2 - 100
            Case 0
                mois(f, limi1, ijl) = 6
                jour(f, limi1, ijl) = 15
            Case 1
                mois(f, limi1, ijl) = 1
                jour(f, limi1, ijl) = 1
            Case 2
                mois(f, limi1, ijl) = 12
                jour(f, limi1, ijl) = 31
            Case 3
                mois(f, limi1, ijl) = 6
                jour(f, limi1, ijl) = 30
            Case 10
                jour(f, limi1, ijl) = 15
            Case 11
                jour(f, limi1, ijl) = 1
            Case 12
                ' Picks the last day of the entered month: 31 when ismonth1 returns 1, otherwise
                ' 29 or 28 for February depending on calcul.day3 of the year, else 30. For
                ' example, month 2 in a year where day3 gives 1 yields 29.
                If ismonth1(mois(f, limi1, ijl)) = 1 Then
                    jour(f, limi1, ijl) = 31
                Else
                    If mois(f, limi1, ijl) = 2 Then
                        If calcul.day3(an(f, limi1, ijl)) = 1 Then
                            jour(f, limi1, ijl) = 29
                        Else
                            jour(f, limi1, ijl) = 28
                        End If
                    Else
                        jour(f, limi1, ijl) = 30
                    End If
                End If

            Case 13
                jour(f, limi1, ijl) = 15
        End Select
    End Sub
End Module
