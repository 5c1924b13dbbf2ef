' Computes the vertical scale factor ey that maps data values onto the screen height, and returns
' the overall minimum and maximum ordinates through y1 and y2. When a rescan is needed, it first
' undoes any earlier log transform and scans every curve for its weighted extremes. From the
' ratios between curve extremes it decides whether a semi-log axis is warranted, asks the user
' once, and if accepted rewrites the stored ordinates as logs. The scale is then chosen by the
' sign of the range (all non-negative, all non-positive, or straddling zero), each case dividing
' the drawable height less margins by the span. The result and the settings it used are saved in
' arrays indexed by inst, and any error offers the user a choice between continuing and abandoning
' the plot.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module CENTERZ
	
	
	''' <summary>
	''' y1 and y2 are overwritten with the scanned minimum and maximum, as logs of magnitude on a
	''' semi-log axis; a non-zero posv, with dpixtab "O", replaces the screen height as the
	''' numerator of the scale.
	''' </summary>
	Sub echelley(ByRef y1 As Single, ByRef y2 As Single, ByRef posv As Single)
		
		Dim i As Integer
		Dim a As Short
		Dim k As Short
		Dim b As Short
		Dim d As String
		Dim g, n As String
		Dim logscal As Short
		Dim logscalinv As Single
        Dim j As Integer
        Dim t As Single
		Dim retval As Short
		Dim vu As Short
		Dim choix As Short
		
		
		
		' A zero logscalv means unset, so the semi-log test fires when two curve extremes differ
		' by more than a factor of 1000 in either direction.
		If logscalv = 0 Then
			logscal = 1000
			logscalinv = 0.001
		Else
			logscal = logscalv
			logscalinv = logscalvinv
		End If
		
		d = ""
		g = ""
		n = ""
		
        On Error GoTo errhand
        infoprogresf = "calcul échelles"
		infoprogresa = "scales reckoning"
		
		signy1 = 0
		signy2 = 0
		
		'Calcul de l'échelle en Y
		If histo = "O" And hstori = "histhori" Then 
			' Both branches give b the curve count, so a horizontal histogram reserves dicval per
			' curve; for example, 3 curves with dicval 12 give margeyo 36.
			If nbc > 1 Then
				b = nbc
			Else
				b = nbc
			End If
			margeyo = CShort(dicval * b)
		Else
			margeyo = dicval
		End If
		
		' Without dpixtab, a plot with no axes keeps 5% headroom through marcof; with it, the full
		' height is used and the extra offset is dropped.
		If dpixtab <> "O" Then
			marcof = 0.95
		Else
			marcof = 1
			margeyo = 0
		End If
		
		vu = testvu(0)
		pnbycb((vu))
		
840: 
		' When vu is 1, every curve gets weight 1 and the stored weights in pond are ignored.
		For f = 1 To nbc
842: 
			If vu = 1 Then
844: 
				ponder(f) = 1
846: 
			Else
848: 
				ponder(f) = pond(f)
850: 
			End If
852: 
		Next f
		
		
		'Si c'est un modèle, on travaille en nombres réels, donc pas de choix
        'de représentation avec/sans logarithme.
		
		If program = "progsuit5" Or program = "entry" And fic = "M" Or program = "center" And Left(inmemdl, 1) = "o" Then
			
			'le cas où la commande echel est invoquée, on se trouve dans la branche sans
			'déplacement des valeurs caractéristiques et sans modification
			'des axes.On doit donc recopier les valeurs antérieures des
			'quantités habituellement modifiées.
			
		Else
			
            ' Only a fresh view, the entry program or a calch request triggers the rescan and the
            ' log decision; otherwise control jumps to fin, leaving ey and the per-instance arrays
            ' unchanged.
            If (vu = 0) Or (program = "entry") Or (calch = "o") Then 
			
			'Décision concernant le choix des repr´sententions en logarithme
			'pour les axes x ou y ou les deux.
			
				If echelle = "semilog" Then
					' Values already stored as logs are restored with Exp before rescanning. A
					' sign of -1 marks an originally negative value, and 1 a value of 1 (log 0).
					' Unmarked zeros are left untouched in both directions.
					signy1 = 0
					signy2 = 0
					For f = 1 To nbc
						limi1 = 1
						For i = 1 To fil(f) - varlim
							' Point indices beyond 32766 are addressed through a block limi1 and
							' an offset ijl updated by modnlg; the report below rebuilds the flat
							' index as (limi1 - 1) * 32766 + ijl.
							If i > 32766 Then
								limi1 = modnlg(limi1, i, ijl)
							Else
								ijl = i
							End If
							
							If coord(f, limi1, ijl, 2) <> 0 Or sign(f, limi1, ijl) <> 0 Then
								If sign(f, limi1, ijl) <> - 1 Then
									coord(f, limi1, ijl, 2) = CSng(Exp(coord(f, limi1, ijl, 2)))
									sign(f, limi1, ijl) = 0
								Else
									coord(f, limi1, ijl, 2) = - CSng(Exp(coord(f, limi1, ijl, 2)))
									sign(f, limi1, ijl) = 0
								End If
							End If
						Next i
					Next f
					d = ""
				End If
				
860: 
				' The overall extremes start at opposite single-precision limits, so the first
				' point sets both of them.
				y1 = 3.402823E+38
				y2 = - 3.402823E+38
				n = mess(919, 0)
				g = ""
				
906: 
				For f = 1 To nbc
					yy2(f) = - 3.402823E+38
					yy1(f) = 3.402823E+38
					limi1 = 1
					limita = fil(f) - varlim
					j = 0
908: 
					For i = 1 To fil(f) - varlim
						j = j + 1
						' Progress is reported only for curves longer than 10000 points.
						If fil(f) - varlim > 10000 Then
							ifprgri(limita, i, j, f)
						End If
						' A user interrupt abandons the scan; the semi-log flag is cleared because
						' the stored ordinates were just restored to linear values.
						If testkit(1) = True Then
							If echelle = "semilog" Then echelle = ""
							Exit Sub
						End If
						If i > 32766 Then
							limi1 = modnlg(limi1, i, ijl)
						Else
							ijl = i
						End If
						
						oldy2 = y2
						oldy1 = y1
						
                        ' Extremes are taken on weighted values, coord times wfepnd, both per
                        ' curve (yy1, yy2) and overall (y1, y2).
                        t = wfepnd(f, i)
909: 
                        If coord(f, limi1, ijl, 2) * t > yy2(f) Then yy2(f) = coord(f, limi1, ijl, 2) * t
                        If coord(f, limi1, ijl, 2) * t < yy1(f) Then yy1(f) = coord(f, limi1, ijl, 2) * t
                        If coord(f, limi1, ijl, 2) * t < y1 Then y1 = coord(f, limi1, ijl, 2) * t
910: 
						If coord(f, limi1, ijl, 2) * t > y2 Then y2 = coord(f, limi1, ijl, 2) * t
						
						' For large data sets, a point is reported when it raises the running
						' maximum more than tenfold or brings the new-to-old minimum ratio below
						' 0.1, e.g. oldy2 40 to y2 500 gives 12.5. Zero previous values, or any
						' value checksngbnd flags as non-zero, are skipped before dividing.
						If nopsum > 2000 Then
							If oldy2 = 0 Or checksngbnd(y2) <> 0 Then
							Else
								If y2 / oldy2 > 10 Then
									n = n & q & mess(920, 0) & mess(925, 0) & Space(1) & mess(577, 0) & CStr(f) & " point : " & CStr((limi1 - 1) * 32766 + ijl) & Space(1) & mess(922, 0) & Space(1) & CStr(y2) & " ; " & CStr(oldy2)
									g = "o"
								End If
							End If
911: 
							If oldy1 = 0 Or checksngbnd(y1) <> 0 Then
								GoTo 912
							Else
								
								If y1 / oldy1 < 0.1 Then
									n = n & q & mess(921, 0) & mess(925, 0) & Space(1) & mess(577, 0) & CStr(f) & " point : " & CStr((limi1 - 1) * 32766 + ijl) & Space(1) & mess(922, 0) & Space(1) & CStr(y1) & " ; " & CStr(oldy1)
									g = "o"
								End If
							End If
						End If
912: 
					Next i
				Next f
				
				' All reported jumps are shown together in a single message.
				If g = "o" Then retval = showmess(0, n, 64, mess(11, 0))
				
				minord = y1
				maxord = y2
				
				
				'calcul de l'échelle logarithmique
                
				For a = 1 To nbc
					' Every ordered pair of non-empty curves is compared, including a curve with
					' itself, and a zero extreme is compared against 1. With the default 1000,
					' yy2(a) 5000 against yy2(k) 2 gives a ratio of 2500 and proposes semi-log. A
					' curve with minimum 0 and maximum 0.0005 also proposes it, since 0.0005 <
					' 0.001.
					If fil(a) = 0 Then GoTo 916
					
					For k = 1 To nbc
						If fil(k) = 0 Then GoTo 915
						
						If yy2(k) > 0 And yy2(a) <> 0 Then
							If Abs(yy2(a) / yy2(k)) < logscalinv Or Abs(yy2(a) / yy2(k)) > logscal Then
								d = "semilog"
								GoTo 917
							End If
						ElseIf yy1(k) <> 0 And yy1(a) <> 0 Then 
							If Abs(yy1(a) / yy1(k)) < logscalinv Or Abs(yy1(a) / yy1(k)) > logscal Then
								d = "semilog"
								GoTo 917
							End If
						End If
						
						If yy1(k) < 0 And yy2(a) <> 0 Then
							If Abs(yy2(a) / yy1(k)) < logscalinv Or Abs(yy2(a) / yy1(k)) > logscal Then
								d = "semilog"
								GoTo 917
							End If
						ElseIf yy1(k) <> 0 And yy2(a) <> 0 Then 
							If Abs(yy2(a) / yy1(k)) < logscalinv Or Abs(yy2(a) / yy1(k)) > logscal Then
								d = "semilog"
								GoTo 917
							End If
						End If
						
						If yy1(k) = 0 And yy2(a) <> 0 Then
							If Abs(yy2(a) / 1) < logscalinv Or Abs(yy2(a) / 1) > logscal Then
								d = "semilog"
								GoTo 917
							End If
						End If
						
						If yy2(k) = 0 And yy1(a) <> 0 Then
							If Abs(yy1(a) / 1) < logscalinv Or Abs(yy1(a) / 1) > logscal Then
								d = "semilog"
								GoTo 917
							End If
						End If
						If yy1(k) = 0 And yy1(a) <> 0 Then
							If Abs(yy1(a) / 1) < logscalinv Or Abs(yy1(a) / 1) > logscal Then
								d = "semilog"
								GoTo 917
							End If
						End If
						
						If yy2(k) = 0 And yy2(a) <> 0 Then
							If Abs(yy2(a) / 1) < logscalinv Or Abs(yy2(a) / 1) > logscal Then
								d = "semilog"
								GoTo 917
							End If
						End If
915: 
					Next k
916: 
				Next a
				
			Else
				GoTo fin
			End If
			
917: 
			' A semi-log proposal is withdrawn if any non-zero ordinate has a magnitude below 1,
			' whose logarithm would be negative; msg987 makes the notice appear only once.
			If d = "semilog" Then
				For a = 1 To nbc
					limi1 = 1
					For i = 1 To fil(a) - varlim
						If i > 32766 Then
							limi1 = modnlg(limi1, i, ijl)
						Else
							ijl = i
						End If
						If Abs(coord(a, limi1, ijl, 2)) < 1 And coord(a, limi1, ijl, 2) <> 0 Then
							d = ""
							If msg987 <> "o" Then
								retval = showmess(0, mess(987, 0), 64, "information")
								msg987 = "o"
							End If
							GoTo 918
						End If
					Next i
				Next a
			End If
			
918: 
			' The user is asked only while shosel4 is "n", and setting it to "o" stops the
			' question on later calls. Choice 0 stays linear and reloads sigy from record 1 of
			' file 3, choice 1 accepts semi-log, and choice 9 quits the plot.
			If d = "semilog" And shosel4 = "n" Then
				sigy = 8
				If vu = 0 Or shoseen <> "o" Then selwnd = showsel(lev, ascp(langue), resoh, 1, hd2)
				
				choix = showsel4(0, 0)
				
				Select Case choix
					Case 0
						echelle = ""
						'Lecture de la fiche 3.
                        FileGet(3, fiche3, 1)
						
						sigy = fiche3.sigyi
						
						
					Case 1
						echelle = d
					Case 9
						varquit = "O"
						If echelle = "semilog" Then echelle = ""
						Exit Sub
				End Select
				shosel4 = "o"
			End If
			
			selwnd = showsel(lev, ascp(langue), resoh, 0, hd2)
			shoseen = "n"
			
			' Ordinates become natural logs of their magnitude. Sign -1 marks a negative original,
			' and sign 1 marks an original of exactly 1 whose log is 0, so the restore step above
			' can tell it from a true zero, which stays 0 and unmarked.
			If echelle = "semilog" Then
				For a = 1 To nbc
					limi1 = 1
					For i = 1 To fil(a) - varlim
						If i > 32766 Then
							limi1 = modnlg(limi1, i, ijl)
						Else
							ijl = i
						End If
						
						If coord(a, limi1, ijl, 2) <> 0 Then
							If coord(a, limi1, ijl, 2) > 0 Then
								coord(a, limi1, ijl, 2) = CSng(Log(coord(a, limi1, ijl, 2)))
								If coord(a, limi1, ijl, 2) = 0 Then sign(a, limi1, ijl) = 1
							Else
								coord(a, limi1, ijl, 2) = CSng(Log(Abs(coord(a, limi1, ijl, 2))))
								sign(a, limi1, ijl) = - 1
							End If
						End If
919: 
					Next i
920: 
				Next a
				
922: 
				' y1 and y2 take the same transform, with signy1 and signy2 carrying the sign; a
				' positive y2 jumps past the zero-range check, which cannot apply.
				If y1 > 0 Then
924: 
					y1 = CSng(Log(y1))
926: 
				Else
928: 
					If y1 < 0 Then 
930: 
						y1 = CSng(Log(Abs(y1)))
932: 
						signy1 = - 1
936: 
					End If
				End If
938: 
				If y2 > 0 Then
940: 
					y2 = CSng(Log(y2))
					GoTo 964
942: 
				Else
944: 
					If y2 < 0 Then 
946: 
						y2 = CSng(Log(Abs(y2)))
948: 
						signy2 = - 1
950: 
					End If
				End If
952: 
			End If
			
		End If
		
954: 
		If y1 = 0 And y2 = 0 Then
956: 
			retval = showmess(0, mess(210, 0), 48, mess(37, 0))
958: 
			ey = 1
			eyy(inst) = 1
960: 
			Exit Sub
962: 
		End If
		
		margey = defmargey(16)
964: 
		
		' This branch handles an all-non-negative range. With chvary "O" the origin moves to y1
		' and the span is y2 - y1; otherwise the span starts at 0. Example: hecr 600, margey 40,
		' margeyo 20, y1 100, y2 500 give epsilon -100 and ey = 540 / 400 = 1.35.
		If y1 >= 0 And signy1 <> - 1 Then
966: 
			If chvary = "O" Then
				epsilon = - y1
			Else
				epsilon = 0
			End If
			
968: 
			' A zero span cannot be scaled: answering Yes (6) abandons the plot and counts a
			' repeat, while any other answer lets the computation go on.
			If y2 + epsilon = 0 Then
965: 
				n = mess(211, 0)
970: 
				retval = showmess(1, n, 52, "traçage/plotting")
975: 
				If retval = 6 Then
980: 
					varquit = "O"
					repet = repet + 1
985: 
					Exit Sub
990: 
				End If
				
995: 
			End If
			margey = defmargey(16)
			If echelle <> "semilog" Then
1000: 
				If showax = "O" Then
					If dpixtab <> "O" Then
						ey = (hecr - margey - margeyo) / (y2 - Abs(epsilon))
						If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :hecr! =" & hecr & "margey! =" & margey & "margeyo% = " & margeyo)
					Else
						' With dpixtab "O", a non-zero posv supplies the pixel height directly
						' instead of the screen height less margins.
						If posv = 0 Then
							ey = (hecr - margey - margeyo) / (y2 - Abs(epsilon))
							If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :hecr! =" & hecr & "margey! =" & margey & "margeyo% = " & margeyo)
						Else
							ey = posv / (y2 - Abs(epsilon))
							If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :posv =" & posv)
						End If
					End If
				Else
					ey = hecr * marcof / (y2 - Abs(epsilon))
					If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :hecr! =" & hecr & "marcof =" & marcof)
				End If
				ey1 = ey
				eyy(inst) = ey
			Else
				' Here y2 and epsilon hold logs, so Exp recovers the linear values before their
				' difference is taken and logged again.
				If showax = "O" Then
					ey = (hecr - margey - margeyo) / Log(Exp(y2) - Exp(Abs(epsilon)))
					If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :hecr! =" & hecr & "margey! =" & margey & "margeyo% = " & margeyo)
				Else
					ey = hecr * marcof / Log(Exp(y2) - Exp(Abs(epsilon)))
					If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :hecr! =" & hecr & "marcof =" & marcof)
				End If
				ey1 = ey
				eyy(inst) = ey
			End If
			If debogwr = "O" Then newfprint(3, "echelley elts calcul ey dénominateur (cas y1>0) :y2=" & y2 & " epsilon =" & epsilon)
1005: 
		End If
		
1010: 
		' This branch handles an all-non-positive range, measured by magnitude. With chvary "O",
		' epsilon is -y2, so y1 -400 and y2 -100 give a span of 400 - 100 = 300.
		If y2 <= 0 Or signy2 = - 1 Then
1020: 
			If chvary = "O" Then
				epsilon = - y2
			Else
				epsilon = 0
			End If
			
1030: 
			If Abs(y1) - epsilon = 0 Then
1040: 
				n = mess(211, 0)
1050: 
				retval = showmess(1, n, 52, "traçage/plotting")
1060: 
				If retval = 6 Then
1070: 
					varquit = "O"
					repet = repet + 1
1080: 
					Exit Sub
1090: 
				End If
				
1100: 
			End If
			
			margey = defmargey(16)
			If echelle <> "semilog" Then
1110: 
				If showax = "O" Then
					If dpixtab <> "O" Then
						ey = (hecr - margey - margeyo) / (Abs(y1) - Abs(epsilon))
						If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :hecr! =" & hecr & "margey! =" & margey & "margeyo% = " & margeyo)
					Else
						If posv = 0 Then
							ey = (hecr - margey - margeyo) / (Abs(y1) - Abs(epsilon))
							If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :hecr! =" & hecr & "margey! =" & margey & "margeyo% = " & margeyo)
						Else
							' Unlike the non-negative case, posv is subtracted from the screen
							' height here rather than used as the height.
							ey = (hecr - posv) / (Abs(y1) - Abs(epsilon))
							If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :posv =" & posv)
						End If
					End If
				Else
					ey = hecr * marcof / (Abs(y1) - Abs(epsilon))
					If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :hecr! =" & hecr & "marcof =" & marcof)
				End If
				ey1 = ey
				eyy(inst) = ey
			Else
				If showax = "O" Then
					ey = (hecr - margey - margeyo) / Log(Exp(Abs(y1)) - Exp(Abs(epsilon)))
					If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :hecr! =" & hecr & "margey! =" & margey & "margeyo% = " & margeyo)
				Else
					ey = hecr * marcof / Log(Exp(Abs(y1)) - Exp(Abs(epsilon)))
					If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :hecr! =" & hecr & "marcof =" & marcof)
				End If
				ey1 = ey
				eyy(inst) = ey
			End If
			If debogwr = "O" Then newfprint(3, "echelley elts calcul ey dénominateur (cas y2<0) :y1=" & y2 & " epsilon =" & epsilon)
1120: 
		End If
		
1130: 
		' When the range straddles zero there is no origin shift, the span is |y1| + |y2|, and the
		' wider margin defmargey(24) applies. Example: y1 -200, y2 300, hecr 600, showax not "O",
		' marcof 0.95 give ey = 570 / 500 = 1.14.
		If (y1 < 0 Or signy1 = - 1) And (y2 > 0 And signy2 <> - 1) Then
			epsilon = 0
1140: 
			margey = defmargey(24)
			If echelle <> "semilog" Then
				If showax = "O" Then
					If dpixtab <> "O" Then
						ey = (hecr - margey - margeyo) / (Abs(y1) + Abs(y2))
						If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :hecr! =" & hecr & "margey! =" & margey & "margeyo% = " & margeyo)
					Else
						If posv = 0 Then
							ey = hecr / (Abs(y1) + Abs(y2))
							If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :hecr! =" & hecr)
						Else
							ey = posv / (Abs(y1) + Abs(y2))
							If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :posv =" & posv)
						End If
					End If
				Else
					ey = hecr * marcof / (Abs(y1) + Abs(y2))
					If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :hecr! =" & hecr & "marcof =" & marcof)
				End If
				ey1 = ey
				eyy(inst) = ey
			Else
				If showax = "O" Then
					' Log(Exp(x)) returns x, so on a semi-log axis the span is the sum of the two
					' log magnitudes.
					ey = (hecr - margey - margeyo) / (Log(Exp(Abs(y1))) + Log(Exp(Abs(y2))))
					If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :hecr! =" & hecr & "margey! =" & margey & "margeyo% = " & margeyo)
				Else
					ey = hecr * marcof / (Log(Exp(Abs(y1))) + Log(Exp(Abs(y2))))
					If debogwr = "O" Then newfprint(3, "echelley elts calcul ey numérateur :hecr! =" & hecr & "marcof =" & marcof)
				End If
				ey1 = ey
				eyy(inst) = ey
			End If
			If debogwr = "O" Then newfprint(3, "echelley elts calcul ey dénominateur cas y1<0<y2) :y1=" & y1 & " y2! =" & y2)
1150: 
		End If
		
		' ryy holds the axis maximum divided by ynumi, or the raw maximum when ynumi is zero,
		' which avoids dividing by zero.
		If ynomu = "O" And yaxo = "Y" Then
			If ynumi <> 0 Then
				ryy(inst) = Abs(y2) / ynumi
			Else
				ryy(inst) = Abs(y2)
			End If
		End If
		
		' The inputs ey was derived from are saved per instance inst, next to eyy.
		epslon(inst) = epsilon
		y22a(inst) = y2
		ynomaa(inst) = ynomu
		yaxa(inst) = yaxo
		lecra(inst) = lecr
		hecra(inst) = hecr
		margeya(inst) = margey
		chvrx(inst) = UCase(chvarx)
		chvry(inst) = UCase(chvary)
		
		drz_mousepointer(0, 0, 0)
		
' Reached at the normal end or by the jump that skips rescanning; the progress flag and f3v2 are
' reset in either case.
fin: 
		
		If debogwr = "O" Then newfprint(3, "echelley " & fonktion & " ey =" & ey)
		noprogri = ""
		f3v2 = 0
		Exit Sub
		
' On an error the user chooses: Yes (6) resumes after the failing statement, and any other answer
' goes to 866, which counts a repeat, sets varquit and calls sortie.
errhand: 
666: 
		errorplus()
		If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then 
766: 
			Resume Next
		End If
		Resume 866
866: 
		repet = repet + 1
		varquit = "O"
        sortie()
		
	End Sub
End Module
