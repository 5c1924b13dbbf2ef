' Splits a date value for the current cell into day, month and year, and runs the dialog that asks
' for a first and last record number. decodat works on the element of the shared jour, mois, an
' and koord arrays chosen by f, limi1 and ijl, so these must be set before the call, and it picks
' the layout from datfor. cblevel drives Feuille4 modally, reads each answer from intermed, and
' fills début(g), fin(g) and nop(g) for field g.
Option Strict Off
Option Explicit On
Partial Module IMPORTZ
	
	''' <summary>
	''' With an empty testvar the value is read back from koord(f, limi1, ijl, 1) and its text is
	''' parsed; otherwise testvar's own text is parsed. Parsing is positional: slices are cut at
	''' fixed offsets from either end, and the first slice that isi13numerik accepts decides the
	''' layout.
	''' </summary>
	Public Sub decodat(ByRef testvar As String)
		Dim jour1 As String
		Dim mois1 As String
		Dim an1 As String
		Dim k As Single
        Dim jx As String
        ' Static, so it persists across calls and the read-error message is shown only once per
        ' run.
        Static errmemo As String
        Dim errmess As String
        Dim rep As Short
		Dim jour2 As Short
		Dim mois2 As Short
		Dim an2 As Integer
		
		If testvar = "" Then
			k = koord(f, limi1, ijl, 1)
			jx = CStr(k)
		Else
			k = CSng(testvar)
			jx = testvar
		End If
		
		If IsDBNull(k) Then
			If errmemo = "" Then
				rep = showmess(0, mess(750, 0) & mess(101, 0), 68, mess(37, 0))
				errmemo = "read"
			End If
			jour(f, limi1, ijl) = 0
			mois(f, limi1, ijl) = 0
			an(f, limi1, ijl) = 0
			k = 0
		Else
			Select Case datfor
				Case "fr" 'format français
                    ' Day comes first: the two leading characters, or only the first one when the
                    ' pair is rejected.
                    jour1 = Left(jx, 2)
                    If isi13numerik(jour1) Then
                        jour(f, limi1, ijl) = CShort(jour1)
                    Else
                        jour(f, limi1, ijl) = CShort(Left(jx, 1))
                    End If
					
					' Month probes use two-character windows ending 7, 4, 5 and 6 characters from
					' the end, then one-character windows at 6, 3, 4 and 5, each paired with the
					' year length that window implies. For the text 25/12/2023 the first probe
					' slices 12 out of 12/2023 and takes 2023 as the year.
					mois1 = Left(Right(jx, 7), 2)
					If isi13numerik(mois1) Then
						mois(f, limi1, ijl) = CShort(mois1)
						an(f, limi1, ijl) = CShort(Right(jx, 4))
					Else
						mois1 = Left(Right(jx, 4), 2)
						If isi13numerik(mois1) Then
							mois(f, limi1, ijl) = CShort(mois1)
							an(f, limi1, ijl) = CShort(Right(jx, 1))
						Else
							mois1 = Left(Right(jx, 5), 2)
							If isi13numerik(mois1) Then
								mois(f, limi1, ijl) = CShort(mois1)
								an(f, limi1, ijl) = CShort(Right(jx, 2))
							Else 
								mois1 = Left(Right(jx, 6), 2)
								If isi13numerik(mois1) Then
									mois(f, limi1, ijl) = CShort(mois1)
									an(f, limi1, ijl) = CShort(Right(jx, 3))
								Else
									mois1 = Left(Right(jx, 6), 1)
									If isi13numerik(mois1) Then
										mois(f, limi1, ijl) = CShort(mois1)
										an(f, limi1, ijl) = CShort(Right(jx, 4))
									Else
										mois1 = Left(Right(jx, 3), 1)
										If isi13numerik(mois1) Then
											mois(f, limi1, ijl) = CShort(mois1)
											an(f, limi1, ijl) = CShort(Right(jx, 1))
										Else
											mois1 = Left(Right(jx, 4), 1)
											If isi13numerik(mois1) Then
												mois(f, limi1, ijl) = CShort(mois1)
												an(f, limi1, ijl) = CShort(Right(jx, 2))
											Else
												mois1 = Left(Right(jx, 5), 1)
												If isi13numerik(mois1) Then
													mois(f, limi1, ijl) = CShort(mois1)
													an(f, limi1, ijl) = CShort(Right(jx, 3))
												Else
													' When no probe is accepted, month and year keep
													' their previous values and the check below judges
													' those.
													rep = showmess(0, mess(462, 0), 16, "message")
												End If
											End If
										End If
									End If
								End If
							End If
						End If
					End If
					
				Case "us" 'Format U.S
                    ' Same probes as the French branch with day and month swapped: the month is
                    ' read from the start and the day from the right.
                    mois1 = Left(jx, 2)
                    If isi13numerik(mois1) Then
                        mois(f, limi1, ijl) = CShort(mois1)
                    Else
                        mois(f, limi1, ijl) = CShort(Left(jx, 1))
                    End If
					
					jour1 = Left(Right(jx, 7), 2)
					If isi13numerik(jour1) Then
						jour(f, limi1, ijl) = CShort(jour1)
						an(f, limi1, ijl) = CShort(Right(jx, 4))
					Else
						jour1 = Left(Right(jx, 4), 2)
						If isi13numerik(jour1) Then
							jour(f, limi1, ijl) = CShort(jour1)
							an(f, limi1, ijl) = CShort(Right(jx, 1))
						Else
							jour1 = Left(Right(jx, 5), 2)
							If isi13numerik(jour1) Then
								jour(f, limi1, ijl) = CShort(jour1)
								an(f, limi1, ijl) = CShort(Right(jx, 2))
							Else
								jour1 = Left(Right(jx, 6), 2)
								If isi13numerik(jour1) Then
									jour(f, limi1, ijl) = CShort(jour1)
									an(f, limi1, ijl) = CShort(Right(jx, 3))
								Else
									jour1 = Left(Right(jx, 6), 1)
									If isi13numerik(jour1) Then
										jour(f, limi1, ijl) = CShort(jour1)
										an(f, limi1, ijl) = CShort(Right(jx, 4))
									Else
										jour1 = Left(Right(jx, 3), 1)
										If isi13numerik(jour1) Then
											jour(f, limi1, ijl) = CShort(jour1)
											an(f, limi1, ijl) = CShort(Right(jx, 1))
										Else
											jour1 = Left(Right(jx, 4), 1)
											If isi13numerik(jour1) Then
												jour(f, limi1, ijl) = CShort(jour1)
												an(f, limi1, ijl) = CShort(Right(jx, 2))
											Else
												jour1 = Left(Right(jx, 5), 1)
												If isi13numerik(jour1) Then
													jour(f, limi1, ijl) = CShort(jour1)
													an(f, limi1, ijl) = CShort(Right(jx, 3))
												Else
													rep = showmess(0, mess(462, 0), 16, "message")
												End If
											End If
										End If
									End If
								End If
							End If
						End If
					End If
					
				Case "ansi" 'Format très long ansi des fichiers EXCEL
                    ' Year-first layout read from the end: for 2023-12-25 the day is 25 and the
                    ' month 12. With a one-character day, the month window moves one place to the
                    ' right.
                    jour1 = Right(jx, 2)
                    If isi13numerik(jour1) Then
                        jour(f, limi1, ijl) = CShort(jour1)
                        mois1 = Left(Right(jx, 5), 2)
                        If isi13numerik(mois1) Then
                            mois(f, limi1, ijl) = CShort(mois1)
                        Else
                            mois(f, limi1, ijl) = CShort(Left(Right(jx, 4), 1))
                        End If
                    Else
                        jour(f, limi1, ijl) = CShort(Right(jx, 1))
                        mois1 = Left(Right(jx, 4), 2)
                        If isi13numerik(mois1) Then
                            mois(f, limi1, ijl) = CShort(mois1)
                        Else
                            mois(f, limi1, ijl) = CShort(Left(Right(jx, 3), 1))
                        End If
                    End If

                    ' The year is the longest prefix, from four characters down to one, that
                    ' isi13numerik accepts.
                    an1 = Left(jx, 4)
                    If isi13numerik(an1) Then
                        an(f, limi1, ijl) = CShort(an1)
                    Else
                        an1 = Left(jx, 3)
                        If isi13numerik(an1) Then
                            an(f, limi1, ijl) = CShort(an1)
                        Else
                            an1 = Left(jx, 2)
                            If isi13numerik(an1) Then
                                an(f, limi1, ijl) = CShort(an1)
                            Else
                                an1 = Left(jx, 1)
                                If isi13numerik(an1) Then
                                    an(f, limi1, ijl) = CShort(an1)
                                Else
                                    rep = showmess(0, mess(462, 0), 16, "message")
                                End If
                            End If
                        End If
                    End If

                ' Only an error is shown here, so the check below works on whatever date parts
                ' were stored before.
                Case "autre"
                    errmess = mess(463, 0)
                    rep = showmess(0, errmess, 16, mess(464, 0))

            End Select

            jour2 = jour(f, limi1, ijl)
            mois2 = mois(f, limi1, ijl)
            an2 = an(f, limi1, ijl)

			' Only the day and month go through chekdat; the year is passed on unchecked. On
			' success koord receives what calcul.prog1nnj builds from the three parts. On failure
			' koord is set to 0 and n1159 keeps ijl, so it ends up holding the last rejected row.
			If chekdat(jour2, "d") = 1 And chekdat(mois2, "m") = 1 Then
				koord(f, limi1, ijl, 1) = calcul.prog1nnj(jour2, mois2, an2)
			Else
				koord(f, limi1, ijl, 1) = 0
				n1159 = ijl
			End If
		End If
		
	End Sub
	
	
	''' <summary>
	''' Returns 1042 on cancel. Every other exit, including the testkit(2) early exit, returns the
	''' default 0.
	''' </summary>
	Function cblevel() As Short
		
		Dim ii As Integer
		Dim iu As Integer
		
' A start value that fails chekinteger jumps back here, and the whole prompt is rebuilt.
val1:
		Feuille4.Hide()
		drz_cls(41, 0)
		Feuille4.Texte1.Text = ""
		drz_print(41, 0, mess(374, 0) & Space(1) & CStr(sele) & ", " & champ(sele), 0, 0)
		drz_print(41, 0, mess(377, 0) & Space(1) & champx(g), 0, 0)
        ' The range is asked for only when field g has no query text. Otherwise only isinsel is
        ' set.
        If requete(g) = "" Or IsNothing(requete(g)) Then
            'avec ENREG
            intermin = "vide"
            ii = incount()
            Do
                drz_print(41, 0, mess(398, 0) & Space(1) & CStr(ii) & ")", 0, 0)
                drz_print(41, 0, mess(395, 0), 0, 0)
                drz_print(41, 0, mess(399, 0), 0, 0)
                Feuille4.Texte1.Enabled = True
                Feuille4.compatenable(0)
                deselcde()
                ' The modal form leaves the answer in intermed. The words annul and vide are
                ' handled as control words, and any other answer must be numeric or the prompt is
                ' cleared and shown again.
                drz_showmodal(4, 0, 0)
                If testkit(2) Then
                    Exit Function
                ElseIf intermed = "annul" Then
                    drz_cls(41, 0)
                    Feuille4.Texte1.Text = ""
                    drz_print(41, 0, mess(376, 0), 0, 0)
                    Feuille4.sélectionner.Enabled = True
                    cblevel = 1042
                    Exit Function
                ElseIf intermed = "vide" Then
                    ' An empty answer means start at record 1 and go straight to the end prompt.
                    début(g) = 1
                    GoTo val3
                End If
                If isi13numerik(intermed) Then
                    Exit Do
                Else
                    drz_cls(41, 0)
                End If
            Loop
            iu = incount()
            ' A numeric answer must also lie between 1 and incount(). A failure restarts the whole
            ' dialog, not just this loop.
            If chekinteger(intermed, 1, iu) = "ok" Then
                début(g) = CInt(intermed)
            Else
                GoTo val1
            End If
val3:
            Feuille4.Hide()
            drz_cls(41, 0)
            Feuille4.Texte1.Text = ""
            drz_print(41, 0, mess(374, 0) & Space(1) & champ(sele), 0, 0)
            drz_print(41, 0, mess(377, 0) & Space(1) & champx(g), 0, 0)
            ii = incount()
            Do
                drz_print(41, 0, mess(397, 0) & Space(1) & CStr(ii) & ")", 0, 0)
                drz_print(41, 0, mess(395, 0), 0, 0)
                drz_print(41, 0, mess(396, 0), 0, 0)
                deselcde()
                drz_showmodal(4, 0, 0)
                If testkit(2) Then
                    Exit Function
                ElseIf intermed = "annul" Then
                    drz_cls(41, 0)
                    Feuille4.Texte1.Text = ""
                    drz_print(41, 0, mess(376, 0), 0, 0)
                    Feuille4.sélectionner.Enabled = True
                    cblevel = 1042
                    Exit Function
                ElseIf intermed = "vide" Then
                    ' An empty answer runs the range to the last record.
                    fin(g) = incount()
                    GoTo val2
                End If
                If isi13numerik(intermed) Then
                    Exit Do
                Else
                    drz_cls(41, 0)
                End If
            Loop
            ' The end value must lie between début(g) and incount(), which keeps the count below
            ' at least 1. A failure repeats only this second prompt.
            If chekinteger(intermed, début(g), ii) = "ok" Then
                fin(g) = CInt(intermed)
            Else
                GoTo val3
            End If
            'sans avec ENREG
val2:
            ' The count is inclusive: a start of 3 and an end of 10 give 8 records.
            nop(g) = fin(g) - début(g) + 1
        End If
		' This is reached with or without a query, but not on cancel or on the testkit(2) exit.
		isinsel = "sellevel"
			
	End Function
End Module
