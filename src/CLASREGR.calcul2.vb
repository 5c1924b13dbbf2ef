' Computes a linear regression on class (grouped) data. calcul2 derives each class's mean y from
' tableau2 and builds the raw and centred sums in module-level globals. It then gets the slope and
' intercept and calls estimy, condmeananal and reglinanal for the sums of squares. initseri2
' copies all of these into seri2 and fills three Fisher critical values, either from fisapx or
' from the user. The scale helpers apply each setting through drz_* to targets 11 and 1, and
' printcardinx lists the non-empty class counts.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module CLASREGR
	
	
	Public Sub calcul2()
		
		'2600:
		Dim svaclas, svbclas As Double
		Dim i1 As Short
		Dim i, num As Integer
		'==MODULE STATISTIQUE REGRESSION CLASSE
		'calcul standard de la regression lineaire "classes"
		'2605:
		modulo = "calcul2"
		' 2610:
		On Error GoTo Err_calcul2
		
		'2625:
		sva = 0
		' All accumulators are reset here, including sva3 and sva4; only vbrutregline runs between
		' this reset and the zero test after it.
		svb = 0
		pvavb = 0
		sva2 = 0
		svb2 = 0
		sva3 = 0
		svb3 = 0
		sva4 = 0
		pvavb2 = 0
		svac = 0
		svbc = 0
		pvacvbc = 0
		svac2 = 0
		svbc2 = 0
		svac4 = 0
		svbc4 = 0
		pvacvbc2 = 0
		
		' The per-class count comes from nop when nt1 > 1 and from tablexy otherwise. cumuly is
		' not reset here, so each class's y values are added to whatever cumuly already holds.
		If nt1 > 1 Then
			
			'2630:
			For i1 = 1 To nt1
				'2632:
				num = nop(i1)
				For i = 1 To num
					'2634:
					cumuly(i1) = tableau2(i1, i, 2) + cumuly(i1)
					'2636:
				Next i
				mop(i1) = nop(i1)
				'2637:
			Next i1
			
		Else
			
			For i1 = 1 To xi
				For i = 1 To tablexy(i1)
					cumuly(i1) = tableau2(i1, i, 2) + cumuly(i1)
				Next i
				' tablexy is converted with CInt so mop holds integer counts like the nop branch.
				mop(i1) = CInt(tablexy(i1))
			Next i1
		End If
		If nt1 > 1 Then
			mt1 = nt1
		Else
			
		End If
		' The later loops run over all xi classes, while mt2 counts only non-empty ones; for
		' tablexy = 3, 0, 2, 5 the count gives mt2 = 3.
		mt1 = CShort(xi)
		mt2 = 0
		For i = 1 To xi
			If tablexy(i) > 0 Then
				mt2 = CShort(mt2 + 1)
			End If
		Next i
		If mt2 = 0 Then
			' Error 999 is caught by the handler, which shows the message and goes straight to
			' Fin_calcul2 without offering to continue.
			Err.Raise(999, "", mess(1471))
		End If
		'2638:
		For i1 = 1 To mt1
			'2639:
			If mop(i1) > 0 Then
				' Mean y of the class, for example cumuly 12 over mop 3 gives 4; an empty class
				' gets 0 to avoid dividing by zero.
				tabl1(i1, 1) = cumuly(i1) / mop(i1)
			Else
				tabl1(i1, 1) = 0
			End If
			'2640:
			tabl1(i1, 2) = tableau2(i1, 1, 1) * tabl1(i1, 1)
			'2650:
			tabl1(i1, 3) = tabl1(i1, 1) * tabl1(i1, 1)
			'2660:
			If mop(i1) > 0 Then
				' The class x is taken from the first observation's column 1, and only non-empty
				' classes add to sva, while svb sums every class mean.
				tabl1(i1, 4) = tableau2(i1, 1, 1) * tableau2(i1, 1, 1)
				'2670:
				sva = sva + tableau2(i1, 1, 1)
			End If
			'2680:
			svb = svb + tabl1(i1, 1)
			'2690:
			pvavb = pvavb + tabl1(i1, 2)
			'2700:
			sva2 = sva2 + tabl1(i1, 4)
			'2710:
			svb2 = svb2 + tabl1(i1, 3)
			'2720:
		Next i1
		
		Call vbrutregline()
		
		' The run stops with a message if both class x sums are zero or both sums checked after
		' vbrutregline are zero.
		If (sva2 = 0 And sva = 0) Or (sva4 = 0 And sva3 = 0) Then
			Dim result As Short = showmess(0, mess(246), 16, mess(118))
			varquit = "O"
			repet = CShort(repet + 1)
			Exit Sub
		End If
		
		For i1 = 1 To mt1
			' Deviations are taken from means over the mt2 non-empty classes; for sva = 30 and mt2
			' = 3 the centre is 10, so a class x of 12 gives deviation 2.
			If mop(i1) > 0 Then
				'2730:
				tabl1(i1, 5) = tableau2(i1, 1, 1) - sva / mt2
				'2740:
				tabl1(i1, 6) = tabl1(i1, 1) - svb / mt2
				'2750:
				tabl1(i1, 7) = tabl1(i1, 5) * tabl1(i1, 6)
				'2760:
				tabl1(i1, 8) = tabl1(i1, 5) ^ 2
				'2770:
				tabl1(i1, 9) = tabl1(i1, 6) ^ 2
				'2780:
				svac = svac + tabl1(i1, 5)
				'2790:
				svbc = svbc + tabl1(i1, 6)
				'2800:
				pvacvbc = pvacvbc + tabl1(i1, 7)
				'2810:
				svac2 = svac2 + tabl1(i1, 8)
				'2820:
				svbc2 = svbc2 + tabl1(i1, 9)
			Else
			End If
			'2830:
		Next i1
		' 2840:
		If svac2 <> 0 Then
			' 2850:
			coefdir2 = pvacvbc / svac2
			' 2860:
			cst2 = svb / mt2 - (sva / mt2 * coefdir2)
		Else
			' 2870:
			coefdir2 = 0
			' 2880:
			coefdir2alt = "n/a"
		End If
		'2890:
		svaclas = 0
		'2900:
		svbclas = 0
		' 2910:
		' 2920:
		estimy(svaclas, svbclas)
		'2930:
		scty = 0
		scry = 0
		scey = 0
		' The three sums are zeroed and passed to both analyses; corrat later takes the root of
		' scey/scty, so 16 over 25 gives 0.8.
		condmeananal(scty, scey, scry)
		'2950:
		reglinanal(scty, scey, scry)
		' 2960:
		vara = svac2 / mt2
		' 2970:
		varb = svbc2 / mt2
		' 2980:
		covarxy = pvacvbc / mt2
		' 2990:
		corrat = (scey / scty) ^ 0.5
		
		' initseri2 must run after every sum above is final, because it copies them into seri2.
		initseri2()
		
		' When testkit(1) is true, the summary dialog and closing of Feuille3 are skipped.
		If testkit(1) Then Exit Sub
		Dim mess_covar As String
		mess_covar = "Variance x= " & VB6.Format(vara, "0.###") & "; variance y= " & VB6.Format(varb, "0.###") & "; covariance x,y= " & VB6.Format(covarxy, "0.###") & "; " & mess(792) & VB6.Format(corrat, "0.###")
		Dim result3 As Short = showmess(0, mess(791) & Space(1) & mess_covar, 64, mess(789))
		drz_mousepointer(0, 0, 0)
		If Feuille3.Visible Then Feuille3.Close()
		
		Exit Sub
		
Err_calcul2: 
		'3500:
		errorplus()
		' Any other error asks the user; Yes resumes at the statement after the failing one, No
		' ends the run.
		Select Case Err.Number
			Case 999
				Dim result As Short = showmess(0, ErrorToString() & msgplus, 16, mess(98))
				Resume Fin_calcul2
			Case Else
				Dim result2 As Short = showmess(1, ErrorToString() & msgplus & ". " & mess(698), 20, mess(98))
				If result2 = MsgBoxResult.Yes Then
					'3510:
					Resume Next
				End If
				Resume Fin_calcul2
		End Select
Fin_calcul2: 
		'3530:
		repet = CShort(repet + 1)
		varquit = "O"
		' repet is incremented and varquit set to "O" before sortie, the same as the early exit
		' after the zero-sum check.
		sortie()
	End Sub
	' 3655
	Public Sub scalemodef(ByRef v As Short)
		
		' Each scale helper sends the same value to target 11 and then to target 1.
		drz_scalemode(11, 0, v)
		drz_scalemode(1, 0, v)
		
	End Sub
	' 3665
	Public Sub scalef(ByRef v1 As Single, ByRef v2 As Single, ByRef v3 As Single, ByRef v4 As Single)
		
		drz_scale(11, 0, 1, v1, v2, v3, v4)
		drz_scale(1, 0, 1, v1, v2, v3, v4)
		
	End Sub
	' 3675
	Public Sub scaleheightef(ByRef v As Single)
		
		drz_scaleheight(11, 0, v)
		drz_scaleheight(1, 0, v)
		
	End Sub
	' 3685
	Public Sub scalewidthef(ByRef v As Single)
		
		drz_scalewidth(11, 0, v)
		drz_scalewidth(1, 0, v)
		
	End Sub
	' 3695
	Public Function isnanul(ByVal n As Short, ByVal vv0 As Short, ByVal vv1 As Integer, ByVal vv2 As Double, ByVal vv3 As String) As Short
		
		'0 integer
		'1 long
		'2 numeric
		'3 string
		Select Case n
			' True and False convert to Short as -1 and 0, and any n outside 0 to 3 leaves the
			' default 0.
			Case 0
				If vv0 = 0 Then
					isnanul = True
				Else
					isnanul = False
				End If
			Case 1
				If vv1 = 0 Then
					isnanul = True
				Else
					isnanul = False
				End If
			Case 2
				If vv2 = 0 Then
					isnanul = True
				Else
					isnanul = False
				End If
			Case 3
				If vv3 = "n/a" Then
					isnanul = True
				Else
					isnanul = False
				End If
		End Select
		
	End Function
	' 3705
	Public Sub initseri2()
		
		'3710: 
		On Error GoTo Err_initseri2
		' 3715:
		Dim i As Short
		Dim mess1, mu As String
		Dim a, b As Single
		'3716
		Dim a_true As Boolean
		
		' 3720:
		With seri2
			
			' Empty classes store 0 as their conditional mean, matching the zero set in calcul2.
			For i = 1 To xi
				'3760:
				'=seri
				If mop(i) > 0 Then
					' 3770:
					.yconditional(i) = tabl1(i, 1)
				Else
					' 3780:
					.yconditional(i) = 0
				End If
				'3800: 
				.mvalue(i) = mop(i)
			Next i
			' = info
			' 3810:
			.nvalue = nt2
			' 3820:
			.pvalue = xi
			' 3830:
			.ppvalue = mt2
			' 3850:
			.yclsum = svb
			' 3855:
			.xclsum = sva
			' 3860:
			.xyclsum = pvavb
			' 3880:
			.xxclsum = sva2
			' 3890:
			.yyclsum = svb2
			' 3900:
			.xsum = sva3
			' 3905:
			.ysum = svb3
			' 3910:
			.xexesum = sva4
			' 3920:
			.xeyesum = pvavb2
			' 3930:
			.xclesum = svac
			' 3935:
			.yclesum = svbc
			' 3945:
			.xyclesum = pvacvbc
			' 3975:
			.brtcoefdir = coefdir3
			' 3980:
			.brtcst = cst3
			' 3985:
			.linclcoef = coefdir2
			' 3987:
			.linclcst = cst2
			' 3990:
			.varx = vara
			' 4000:
			.vary = varb
			' 4010:
			.covarxy = covarxy
			' 4020:
			.fclreglin = freg
			' 4030:
			.fclrellin = freg2
			' 4040:
			.freglin = fregbis
			
			.sct = sct
			' 4045:
			.sce = sce
			' 4047:
			.scr = scr
			' 4050:
			.sct2 = sct2
			' 4055:
			.sce2 = sce2
			' 4060:
			.scr2 = scr2
			' 4070:
			.scty = scty
			' 4080:
			.scey = scey
			' 4090:
			.scry = scry
			' 4100:
			.sctm = sctm
			' 4110:
			.scem = scem
			' 4120:
			.scrm = scrm
			' 4130:
			.sctb = sctb
			' 4140:
			.sceb = sceb
			' 4145:
			.s1 = s1
			' 4150:
			.s2 = s2
			' 4160:
			.s3 = s3
			' 4170:
			.s4 = s4
			' 4190:
			.ddls1 = 1
			' 4200:
			.ddls2 = mt2 - 2
			' 4210:
			.ddls3 = nt2 - mt2
			' 4220:
			.ddls4 = nt2 - 1
			'4240
			.rapcory1 = ry1
			'4260
			.coefcory2bis = ry2bis
			'4280
			.coefcory2 = ry2
			'4300
			.coefcory3 = ry3
			'4310
			.coefcory3bis = ry3bis
			
4350: 
			' 4350:
			Do
				
				' Above 1000 observations a fixed 3.84 is used. Otherwise the value comes from
				' fisapx when openstat and usetab are both other than "n", or else from the user.
				If .nvalue > 1000 Then
					.reglinfish95 = 3.84
				Else
					'4360
					a_true = False
					Do While a_true = False
						'4370
						If openstat = "n" Or usetab = "n" Then
							Dim tmp_option = InputBox(mess(1455) & .nvalue & mess(1453) & mess(1456), "0") '4380
							' Empty, zero or non-numeric input asks whether to retry; Yes jumps
							' back to label 4350, No stores 0.
							If tmp_option = "" Or tmp_option = "0" Or Not (IsNumeric(tmp_option)) Then
								Dim result As Short = showmess(1, mess(118) & q & mess(97), 36, mess(99))
								If result = MsgBoxResult.Yes Then
									GoTo 4350
								Else
									.reglinfish95 = 0
									Exit Do
								End If
							Else
								a = 3.85
								b = 18.51
								' cheksingle gets the bounds a and b, and any result other than
								' "ok" is refused.
								Dim param = cheksingle(tmp_option, a, b)
								If param <> "ok" Then
									Dim result3 As Short = showmess(1, mess(97), 36, mess(99))
									If result3 = MsgBoxResult.Yes Then
										GoTo 4350
									Else
										.reglinfish95 = 0
									End If
								Else
									.reglinfish95 = tmp_option
								End If
							End If
						Else
							.reglinfish95 = fisapx(1, .nvalue - 2)
						End If
						a_true = True
					Loop
				End If
				Exit Do
			Loop
			
4400: 
			'4400
			a_true = False
			' The second value uses ddls2 = mt2 - 2 and ddls3 = nt2 - mt2; for mt2 = 5 and nt2 =
			' 40 these are 3 and 35.
			Do While a_true = False
				If openstat = "n" Or usetab = "n" Then
					Dim tmp_option = InputBox(mess(1457) & q & mess(1458) & .ddls2 & q & mess(1459) & .ddls3, "0")
					If tmp_option = "" Or tmp_option = "0" Or Not (IsNumeric(tmp_option)) Then
						Dim result As Short = showmess(1, mess(118) & q & mess(97), 36, mess(99))
						If result = MsgBoxResult.Yes Then
							GoTo 4400
						Else
							.clrellinfish95 = 0
							' Leaving through Exit Do keeps a_true False, so the third value below
							' is never asked for.
							Exit Do
						End If
					Else
						a = 1
						b = 19.5
						Dim param = cheksingle(tmp_option, a, b)
						If param <> "ok" Then
							Dim result3 As Short = showmess(1, mess(97), 36, mess(99))
							If result3 = MsgBoxResult.Yes Then
								GoTo 4400
							Else
								.clrellinfish95 = 0
							End If
						Else
							.clrellinfish95 = tmp_option
						End If
					End If
				Else
					.clrellinfish95 = fisapx(.ddls2, .ddls3)
				End If
				a_true = True
			Loop
4500: 
			'4500
			If a_true Then
				a_true = False
				Do While a_true = False
					If openstat = "n" Or usetab = "n" Then
						Dim tmp_option = InputBox(mess(1457) & q & mess(1458) & .ddls1 & q & mess(1459) & (.ddls2 + .ddls3), "0")
						If tmp_option = "" Or tmp_option = "0" Or Not (IsNumeric(tmp_option)) Then
							Dim result As Short = showmess(1, mess(118) & q & mess(97), 36, mess(99))
							If result = MsgBoxResult.Yes Then
								GoTo 4500
							Else
								.clreglinfish95 = 0
								Exit Do
							End If
						Else
							a = 3.84
							b = 18.51
							Dim param = cheksingle(tmp_option, a, b)
							If param <> "ok" Then
								Dim result3 As Short = showmess(1, mess(97), 36, mess(99))
								If result3 = MsgBoxResult.Yes Then
									GoTo 4500
								Else
									.clreglinfish95 = 0
								End If
							Else
								.clreglinfish95 = tmp_option
							End If
						End If
					Else
						' The degrees of freedom are 1 and ddls2 + ddls3, here 3 + 35 = 38.
						.clreglinfish95 = fisapx(.ddls1, .ddls2 + .ddls3)
					End If
					a_true = True
				Loop
			End If
			'4510:
		End With
		'4520:
		Exit Sub
Err_initseri2: 
		errorplus()
		' Yes resumes after the failing statement; No marks the run to quit and calls sortie.
		Dim resulterr As Short = showmess(1, ErrorToString() & msgplus & ". " & mess(698), 20, mess(98))
		If resulterr = MsgBoxResult.Yes Then
			Resume Next
		End If
		Resume Fin_initseri2
Fin_initseri2: 
		repet = CShort(repet + 1)
		varquit = "O"
		sortie()
		
	End Sub
	' 4530
	Public Sub printcardinx(ByVal xi As Short)
		
		' == print tablexy for checking
		Dim i, k As Short
		Dim ss As String
		
		' The parameter xi hides the module-level one, so only the given number of classes is
		' printed, and classes with no points are left out.
		For i = 1 To xi
			If tablexy(i) > 0 Then
				k = CShort(tablexy(i))
				ss = "clasx:" & i & " = " & k
				newfprint(10, ss)
			End If
		Next i
		
	End Sub
End Module
