' Drawing helpers work on shared program state, mostly "o"/"O" flag strings and scale values:
' angle routines, background-picture painting for screen and printer, scale dispatch, sector
' colouring and filter captions. arccos feeds calalfa and the timing loop in bench2, whose count
' bench1 shows before asking for a value from 1 to 10. backpic1 paints the screen picture and can
' call backpic3 for the printer copy. backpic1 and backpic3 save the current scale values before
' stretching and restore them only when dpixtab is "O".
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Module CENTERZ
	
	' ---------------
	' centerz.bas
	' module 2 of program trace
	' declarations globales
	Private ligne() As String
	Private colon() As String
	Private chaine As String
	Private oldy1, oldy2 As Single
	''' <summary>
	''' bofirst reads this flag to choose its result when both filterxy flags are "o".
	''' </summary>
	Private nerst As String
	Private optnu As Short
	Private llcimp As Short 
	Private marg2, cursoxp, cursox, maxfil2, marg3 As Short 
	Private ph As Single
	Private nmargey As Single
	Private curposy As Single
	Private eyy2, exx2, rxx2, ryy2 As Double
	Private hecra2, y22a2, x22a2, epslon2, lecra2, margeya2 As Single
	Private chvrx2, ynomaa2, yaxa2, chvry2 As String
	Private eyy3, exx3, rxx3, ryy3 As Double
	Private hecra3, y22a3, x22a3, epslon3, lecra3, margeya3 As Single
	Private chvrx3, ynomaa3, yaxa3, chvry3 As String 
	Dim llclinhist, llchist, llcnu, llcsurf, llcemphist As Object
	Private llc3d As String 
	Private selmodinlauf As Short 
	Private colmod As Short
	Private initprinterdone, printinprogres As Short
	Private formay1 As String
	Private formax1 As String
	Private formax2 As String
	Private formay2 As String 
	Private corecp As Short
	
	Public Sub aproxo(ByVal prit As Short)
		Dim subdo As Short
		
		' subdo is passed to imprimif below to decide whether the printer position is captured as
		' well.
		subdo = detcca(prit)
		' With eps = 0, a gry of 0.5 passes the test below when aproxor is "o" (threshold 1.001),
		' but not otherwise (threshold 0.001).
		If aproxor = "o" Then
			seuil = 1.001
		Else
				seuil = 0.001
				
		End If
		
		' In 3-D mode near the threshold, the current screen position is kept in cx3/cy3, and the
		' printer position in px3/py3 when printing is active; gry3 becomes |eps|.
		If t3d = "O" And Math.Abs(gry) < seuil + Math.Abs(eps) Then
			cx3 = drs_currentx(191, inst)
			cy3 = drs_currenty(191, inst)
			If imprimif(subdo) > 0 Then
				px3 = prs_currentx(pzcase)
				py3 = prs_currenty(pzcase)
			End If
			gry3 = 0 + Math.Abs(eps)
		End If
		
	End Sub
	
	
	'sous programme donnant l'angle alpha*pi
    Public Function arccos(ByRef x As Single) As Single
        ' On any error the user is asked whether to go on: answer 6 resumes after the failing
        ' line, any other answer jumps to 252600, which counts the repeat, sets varquit to "O" and
        ' calls sortie.
        On Error GoTo Fail
		msub = "arccos"
		
        ' When x*x is exactly 1 the division is skipped and 0 is returned. Otherwise
        ' atan(-x/sqrt(1-x²)) + 1.5708 is computed, e.g. x = 0.5 gives -0.5236 + 1.5708 = 1.0472.
        If -x * x + 1 <> 0 Then
            arccos = Math.Atan(-x / Math.Sqrt(-x * x + 1)) + 1.5708
        Else
            arccos = 0
        End If

        Exit Function
Fail:
252000: errorplus()
        If showmess(1, Err.Description & Space(1) & msgplus & ". " & mess(698), 20, mess(98)) = 6 Then
252500:     Resume Next
        End If
        Resume 252600
252600: repet = repet + 1
        varquit = "O"
        sortie()
    End Function
	
	'
	
	Public Sub backpic1(ByRef snst As Short, ByVal prit As Short)
		Dim subdo As Short
        Dim useiut, procemem As Boolean
        Dim o As Single
        Dim p As Single
        Dim q As Single
        Dim r As Single
		
		
		' The four scale values of surface 191/snst are saved here because the stretch calls below
		' may change them; they are put back at the end only when dpixtab is "O".
		subdo = detcca(prit)
		o = drs_scaleleft(191, snst)
		p = drs_scaletop(191, snst)
		q = drs_scalewidth(191, snst)
		r = drs_scaleheight(191, snst)
		
		pstretchdim((snst))
		useiut = True
		backpic1p((snst))
        ' Backslashes in picnom become the platform separator; the target rectangle is given as
        ' corner plus size, e.g. left1 = 10 and right1 = 110 give a width of 100.
        go.DrawImage(Image.FromFile(Replace(picnom, "\", IO.Path.DirectorySeparatorChar)), left1(snst), haut1(snst), right1(snst) - left1(snst), bas1(snst) - haut1(snst))
		
		' The printer copy is made only when imprim is "o" and barpic is not "o".
		If imprim = "o" And barpic <> "o" Then backpic3(prit)
		
		If dpixtab = "O" Then
			drz_scaleleft(191, snst, o)
			drz_scaletop(191, snst, p)
			drz_scalewidth(191, snst, q)
			drz_scaleheight(191, snst, r)
		End If
		
	End Sub
	
	
    Public Sub backpic2(ByRef snst As Short)
		Dim subdo As Integer
		Dim useiut, procemem, useiutg As Boolean
		useiut = True
		' The listed modulo values copy from dcsrc1b, all others from dcsrc1a; &HCC0020 is the GDI
		' SRCCOPY raster operation.
		Select Case modulo
			Case "prog1a", "prog2a", "prog3a", "prog2b", "prog1c", "prog2c", "prog3c"
				subdo = DECLIZ.StretchBlt(drs_hdc(191, snst), left1(snst), haut1(snst), right1(snst), bas1(snst), dcsrc1b, src1a, src2a, src3a, src4a, &HCC0020)
			Case Else
				subdo = DECLIZ.StretchBlt(drs_hdc(191, snst), left1(snst), haut1(snst), right1(snst), bas1(snst), dcsrc1a, src1a, src2a, src3a, src4a, &HCC0020)
		End Select
		If subdo = 0 And 0 Then 
			MsgBox("erreur du GDI fonction stretchblt : " & GetLastError(), MsgBoxStyle.Question, "information de debuggage")
		End If
		
	End Sub
	
	
    Public Sub backpic3(ByVal prit As Short)
        ' decodez keeps its value between calls; once it is "o" the printer rectangle is no longer
        ' rescaled, so the rescale happens on every call only while dpixtab is "O".
        Static decodez As String
        Dim img, useiut, procemem, useiutg As Boolean
        Dim s, t, u, v As Single
        Dim subdo As Integer
        Dim dim1 As Short

        dim1 = detcca(prit)
        ' The printer scale is saved here and restored at the end when dpixtab is "O".
        s = prs_scaleleft(pzcase)
        t = prs_scaletop(pzcase)
        u = prs_scalewidth(pzcase)
        v = prs_scaleheight(pzcase)
        pstretchdimp(left2, haut2, right2, bas2)

        If decodez <> "o" Then
            ' Rescales the rectangle from hpt/lpt units to nhpt2/nlpt2 units, e.g. haut2 = 100
            ' with nhpt2 = 300 and hpt = 100 becomes 300.
            haut2 = haut2 * nhpt2 / hpt
            bas2 = bas2 * nhpt2 / hpt
            left2 = left2 * nlpt2 / lpt
            right2 = right2 * nlpt2 / lpt
            If dpixtab <> "O" Then decodez = "o"

        End If
        useiutg = True
        bacpic3p()

        If dpixtab = "O" Then
            prz_scaleleft(0, s)
            prz_scaletop(0, t)
            prz_scalewidth(0, u)
            prz_scaleheight(0, v)
        End If

    End Sub
	
	
	
	
    Public Function bench1() As Integer
        Dim msg, j1 As String
        Dim test As Short

        speed = bench2()

        Do
            msg = mess(1005) & speed & Space(1) & mess(1006) & nl & mess(1061)
            ' The prompt repeats until a whole number from 1 to 10 is entered; an empty answer
            ' counts as 5. If testkit(3) stops the loop first, bench1 returns 0.
            j1 = dinputbox(msg, mess(1007), "5", 0, 0)
            If (testkit(3)) Then Exit Do
            If j1 = "" Then j1 = "5"
            If Not isi13numerik(j1) Then Continue Do

            test = CShort(j1)
            If test < 1 Or test > 10 Then Continue Do

            bench1 = test
            Exit Do
        Loop

    End Function
	
	Public Function bench2() As Integer
        Dim j1, j2 As Integer
        Dim u As Single

        j1 = GetTickCount()
        j2 = 0
        ' Counts how many arccos(cos(j2)) calls fit in about 50 ms of tick count. If testkit(1) is
        ' true, the function exits early and returns 0.
        Do While (GetTickCount() < (j1 + 50))

            u = arccos(Math.Cos(j2))
            If testkit(1) Then Exit Function
            j2 = j2 + 1
        Loop

        bench2 = j2
    End Function
	
	
	
	
	Public Sub bkc(ByRef snst As Short)
		' bkcol0 is used only when autocolor is not "O" and bkcol0 is nonzero; otherwise bkcol is
		' used.
		If autocolor <> "O" And bkcol0 <> 0 Then
			drz_backcolor(191, snst, bkcol0)
		Else
			drz_backcolor(191, snst, bkcol)
		End If
	End Sub
	
	Public Function bofirst(ByRef num As Integer) As Short 
		' When both filterxy flags are "o", only nerst decides the result. Otherwise num of 2 or
		' more gives 1, and anything lower gives 0.
		If filterxy2 = "o" And filterxy1 = "o" Then
			If nerst = "o" Then
				bofirst = 1
			Else
				bofirst = 0
			End If
			Exit Function
		End If
		If num > 1 Then
			bofirst = 1
		Else
			bofirst = 0
		End If
	End Function
	
	
	Public Function calalfa(ByRef u1 As Single, ByRef u2 As Single, ByRef u3 As Double) As Single
		Dim a, b As Single
		
		
		' Gives the angle of (u1, u2) in [0, 2π), taking u3 as the vector length so that |u1|/u3
		' stays within [0, 1]. For example, u1 = -1, u2 = 1, u3 = √2 gives π - 0.785 = 2.356. When
		' u1 and u2 are both 0, no branch matches and 0 is returned.
		If u1 = 0 And u2 > 0 Then
			calalfa = 1.5707963267948966 ' pi/2
			Exit Function
		End If
		If u1 = 0 And u2 < 0 Then
			calalfa = 4.71238898038469 ' 3pi/2
			Exit Function
		End If
		If u1 > 0 And u2 = 0 Then
			calalfa = 0
			Exit Function
		End If
		If u1 < 0 And u2 = 0 Then
			calalfa = 3.14159265358979 ' pi
			Exit Function
		End If
		If u1 > 0 And u2 > 0 Then
			a = Math.Abs(u1) / u3
			calalfa = arccos(a)
			Exit Function
		End If
		If u1 > 0 And u2 < 0 Then
			Const pi2 As Single = 2 * 3.14159265358979
			
			a = Math.Abs(u1) / u3
			calalfa = pi2 - arccos(a)
			Exit Function
		End If
		
		If u1 < 0 And u2 > 0 Then
			Const pi As Single = 3.14159265358979
			
			a = Math.Abs(u1) / u3
			calalfa = pi - arccos(a)
			
			Exit Function
		End If
		If u1 < 0 And u2 < 0 Then
			Const pi As Single = 3.14159265358979
			
			a = Math.Abs(u1) / u3
			calalfa = arccos(a) + pi
			
			Exit Function
		End If
		
	End Function

	
	
	Public Sub calcech(ByRef snst As Short)
		' In polar mode the final pass only calls staraf and computes no scales.
		If polar = "O" And final = "o" Then
			staraf((snst))
			Exit Sub
		End If
		' en polar=0 ordres pour final trace:
		If filterxy2 <> "o" And filtercof <> "o" Then
			'on va calculer les echelles pour les points
			If final = "o" And Not (emphisto = "O" And hstori = "histvert" Or cumul_y = "O") Then
				echelley(y1, y2, 0)
			End If
			
			If final = "o" And Not (emphisto = "O" And hstori = "histhori") Then
				echellex(0)
			End If
			
			
			If echfix = "O" Then eshfix()
			
		End If
		
	End Sub
	
	
	
	
	' derniere modif: 97.03.11
    Public Sub coherdat()
        Dim c As Short
        Dim msg As String

        ' e.g. x1 = 0 and x2 = 40 with opdati 3 shows the warning and sets opdato to 1; draps(1)
        ' is set afterwards in every case.
        If ((x2 - x1) >= 31) And (fiche3.opdati = 3) Then
            msg = mess(982)
            c = showmess(0, msg, 48, mess(11))
            opdato = 1

        End If

        If ((x2 - x1) < 31) And (fiche3.opdati = 2) Then
            msg = mess(982)
            c = showmess(0, msg, 48, mess(11))
            opdato = 1
        End If

        draps(1) = 1


    End Sub

	' sous programme qui trace les secteurs et qui remplit
	' le tableau de couleur col3(,)
	Public Sub colora(ByVal prit As Short)
		' Both statics persist across calls and are not reset here, so in opcolo 2 boucolo counts
		' every colour change since the first call.
		Static lastcol As Integer
		Static boucolo As Short
		Dim angl As Single
		Dim subdo1 As Short
		
		subdo1 = detcca(prit)
		If opcolo = 2 Then
			couleur = fewcolfix(checkcol(f))
			If couleur <> lastcol Then
				lastcol = couleur
				boucolo = boucolo + 1
			End If
		Else
			
			couleur = colfix(checkcol(f))
		End If
		Dim mybrush As gcolors
		With mybrush
			.front = 0
			.back = couleur
        End With
        ' f from 2 to 18 is used directly; other values wrap with Mod 18, and 0 or 1 becomes 1000,
        ' which makes π/angl tiny. For example, f = 20 gives angl 2, so starto = 0 and fino = -π.
        If f < 19 And f > 1 Then
            angl = f
        Else
            angl = f Mod 18
            If angl = 1 Or angl = 0 Then angl = 1000
        End If
        If opcolo = 2 Then
            ' starto and fino lie symmetrically around -π/2, at -(π/2 ∓ π/n).
            starto = -(1.5707964F - 3.1415927F / boucolo)
            fino = -(1.5707964F + 3.1415927F / boucolo)
        Else
            starto = -(1.5707964F - 3.1415927F / angl)
            fino = -(1.5707964F + 3.1415927F / angl)
        End If
        drz_forecolor(191, inst, couleur)
        ' si on est en mode surface..
        If surface = "O" Then col3(inst, f) = couleur
        ' hachures sur zone
        If f / 2 = Int(f / 2) Then
            drz_fillstyle(191, inst, 0, 0)

            If r = "O" And imprimif(subdo1) > 0 Then
                prz_fillstyle(0, 0)
                prz_fillcolor(mybrush)
            End If
        Else
            drz_fillstyle(191, inst, 1, 0)
            If r = "O" And imprimif(subdo1) > 0 Then
                prz_fillstyle(1, 0)
            End If
        End If
    End Sub
	
    Public Function comfil(ByVal text As String, ByVal rst As Short) As String
        Static be As Short
        Dim ifl, jfi, nst As Short
        Dim ch1 As String
        Dim dr1, dr2, fullenglblsh As String
        Const maxnfil As Short = 3

        If langue = "F" Then
            fullenglblsh = " (util)"
            dr2 = " mode:"
        Else
            fullenglblsh = " (used)"
            dr2 = " mode:"
        End If
        If usrfiltrmod = "" Or usrfiltrmod = "union" Then dr1 = "U" Else dr1 = "I"


        ' When filn has not been set yet, the three filters get the bit values 1, 2 and 4.
        If filn(1) = 0 Then
            filn(1) = 1
            filn(2) = 2
            filn(3) = 4
        End If
        comfil = ""
        ' be counts captions marked since the last call with rst = 1. When be is 1 only the usage
        ' marker is added; other counts also add the mode suffix.
        If rst = 1 Then be = 0
        Select Case text

            Case ""
                comfil = text
            Case Else
                ' The first "lter : n" found in text ends the loop whether or not it matches. When
                ' none is found, text is returned unchanged.
                For jfi = 1 To maxnfil
                    ch1 = "lter : " & CStr(jfi)
                    If InStr(text, ch1) >= 1 Then
                        ifl = CShort(Val(selfil))
                        ' A selfil of 1, 2 or 4 must equal filn(jfi) exactly; other values are
                        ' masked bitwise, e.g. selfil 3 And filn(2) = 2 matches, while selfil 5
                        ' And 2 = 0 does not.
                        Select Case ifl
                            Case 1, 2, 4
                                If (ifl = filn(jfi)) Then
                                    If be = 1 Then
                                        comfil = RTrim(text) & fullenglblsh
                                    Else
                                        comfil = RTrim(text) & fullenglblsh & " ; " & dr2 & dr1

                                    End If
                                    be = be + 1
                                    Exit For
                                Else
                                    comfil = text
                                    Exit For
                                End If
                            Case Else
                                nst = CShort(CLng(Val(selfil)) And filn(jfi))
                                If nst = filn(jfi) Then
                                    If be = 1 Then
                                        comfil = RTrim(text) & fullenglblsh
                                    Else

                                        comfil = RTrim(text) & fullenglblsh & " ; " & dr2 & dr1

                                    End If
                                    be = be + 1
                                    Exit For
                                Else
                                    comfil = text
                                    Exit For
                                End If
                        End Select
                    Else
                        comfil = text
                    End If

                Next jfi
        End Select
    End Function
	
	
End Module
