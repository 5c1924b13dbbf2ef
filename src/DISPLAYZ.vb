Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Math
Partial Module displayz
    '         ****************************************
    '         *           ACTIVATION OU NOM DU PANEL  *
    '         ****************************************
	Sub drz_print(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef stra As String, Optional ByRef l As Short = 0, Optional ByRef sv As Short = 0)
		' Draws stra with curfont and curbrush at the target's current position, indented by sv
		' space widths, then moves the position for the next output. l picks the move: 0 returns x
		' to 0 and drops y by one line, 1 adds the width of sv spaces plus stra to x, and 2 does
		' the same with a trailing tab. When spfm is not 1, any l other than 0, 1 or 2 shows
		' message 1162.
		Dim vfrm As Short
		Dim vimg As Short
		Dim strnom As Short
		Dim newy As Single
		Dim answer As Short
		Dim dpj1txt As Short
		Dim dpj2txt As Short
		Dim dpj1key As Short
		Dim dpj2key As Short
		Dim newx As Single
		Dim curx As Single
		Dim cury As Single
		Dim goon As Short
		Dim rec As Boolean
		Dim nbplot As Short
		Dim strnxy As Short
		Dim knst As Short
		Dim frm As Short
		Dim fl As Short
		Dim newimg As Short
		Dim locimg As Short
		Dim i As Short
		Dim curobj As String
		Dim curvar As String
		Dim newr As Short
		Dim nst As Short
		Dim strnbdesson As Short
		Dim strntemoin As Short
		Dim strerror As Short
		Dim listtp As String
		Dim d As Short
		Dim strnp2 As Short
		Dim kl As Short
		Dim kt As Short
		Dim strna As Short
		Dim laength As Short
		Dim newstra As String
		Dim strnd As Short
		Dim nstx As Short
		Dim nsty As Short
		Dim fldl As Short
		Dim flang As Short
		Dim ance As String
		Dim strnattr As Short
		Dim strnhtml As Short
		Dim strnh As Short
		Dim strnhnot As Short
		Dim action As Short
		Dim strndisp As Short
		Dim strnall As Short
		Dim strnh2rem As Short
		Dim www As Short

		' A result of 2 means selobj failed and the answer to message 1160 was not 6; drzexit set
		' to "O" tells the caller that nothing was drawn.
		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			' gotaj holds one entry per form number (from dpj2fl) and document; select_og runs
			' only while that entry is still Nothing, so later calls skip this step.
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		strnxy = aselind(dpj0, vfrm, vimg)

		' aselind has just split dpj0 into vfrm and vimg (42 gives 4 and 2, 103 gives 10 and 3,
		' while 191, 192 and 999 give form 0), which picks the position table and the control
		' whose size scales the position.
		If spfm = 1 Then

			'****************ETAPE3*******************

			If nogoobj() Or nogovar(dpj0, dst0) Then
				' affect_og runs again when either nogoobj or nogovar returns True, before any
				' DrawString call is made on go.
				affect_og(dpj0, dst0)
			End If

			'****************ETAPE4*******************

			'dessine au printer, à l'écran

			If vfrm = 0 Then
				' Form 0 is a document or one of the 999 codes: 999 reads its position from
				' curptb2, the others from curtb2 row dst0, image 1.
				If dpj0 = 999 Then
					curx = curptb2(1)
					cury = curptb2(2)
				Else
					curx = curtb2(dst0, 1, 1)
					cury = curtb2(dst0, 1, 2)
				End If
				' Slots 3 and 4 of the position row hold the reference width and height set by
				' xcurtb; 0 leaves that coordinate unscaled, otherwise it is mapped onto the
				' current size of dpj3.
				If curtb2(dst0, 1, 3) = 0 Then
					newx = curx + drs_spc() * sv
				Else
					' x and the space offset are scaled together, as y is below. With x 100,
					' spc 7, sv 2, Width 400 and slot 3 at 800, newx is (100 + 7*2)*400/800 = 57.
					newx = (curx + drs_spc() * sv) * dpj3.Width / curtb2(dst0, 1, 3)
				End If
				If curtb2(dst0, 1, 4) = 0 Then
					newy = cury
				Else
					' y is scaled alone, with no offset: with y 50, dpj3.Height 300 and slot 4 at
					' 600, newy is 50*300/600 = 25.
					newy = cury * dpj3.Height / curtb2(dst0, 1, 4)
				End If
				go.DrawString(stra, curfont, curbrush, newx, newy)
			Else

				' Images of form 1 are measured against dpj3, all other forms against dpj2, the
				' controls bound by selobj. In this branch only the space offset is scaled, not x:
				' with x 100, spc 7, sv 2, Width 400 and slot 3 at 800, newx is 100 + 7*2*400/800
				' = 107.
				If vfrm = 1 Then
					If curtb1(vfrm, vimg, 3) = 0 Then
						newx = curtb1(vfrm, vimg, 1) + drs_spc() * sv
					Else
						newx = curtb1(vfrm, vimg, 1) + drs_spc() * sv * dpj3.Width / curtb1(vfrm, vimg, 3)
					End If
					If curtb1(vfrm, vimg, 4) = 0 Then
						newy = curtb1(vfrm, vimg, 2)
					Else
						newy = curtb1(vfrm, vimg, 2) * dpj3.Height / curtb1(vfrm, vimg, 4)
					End If
				Else
					If curtb1(vfrm, vimg, 3) = 0 Then
						newx = curtb1(vfrm, vimg, 1) + drs_spc() * sv
					Else
						newx = curtb1(vfrm, vimg, 1) + drs_spc() * sv * dpj2.Width / curtb1(vfrm, vimg, 3)
					End If
					If curtb1(vfrm, vimg, 4) = 0 Then
						newy = curtb1(vfrm, vimg, 2)
					Else
						newy = curtb1(vfrm, vimg, 2) * dpj2.Height / curtb1(vfrm, vimg, 4)
					End If
				End If

				go.DrawString(stra, curfont, curbrush, newx, newy)

				' drz_refresh repaints the bound control so the text appears; the document branch
				' above draws without this repaint.
				drz_refresh(dpj0, dst0)
			End If

		Else

			'************(socle)**********************

			If dpj0 = 11 Or dpj0 = 191 Then

				' Codes 11 and 191 and all other codes apply the same l check: 0, 1 and 2 are
				' accepted, anything else shows message 1162 and nothing more is done in this
				' branch.
				Select Case l

					Case 0

						If dzcase = 0 Or dzcase = 1 Or dzcase = 2 Or dzcase = 3 Then

						End If

					Case 1

						If dzcase = 0 Or dzcase = 1 Or dzcase = 2 Or dzcase = 3 Then

						End If

					Case 2

						If dzcase = 0 Or dzcase = 1 Or dzcase = 2 Or dzcase = 3 Then

						End If

					Case Else

						goon = 0
						answer = showmess(goon, mess(1162, 0), 16, "information")

				End Select

			Else

				Select Case l

					Case 0

						If dzcase = 0 Or dzcase = 1 Or dzcase = 2 Or dzcase = 3 Then

						End If

					Case 1

						If dzcase = 0 Or dzcase = 1 Or dzcase = 2 Or dzcase = 3 Then

						End If

					Case 2

						If dzcase = 0 Or dzcase = 1 Or dzcase = 2 Or dzcase = 3 Then

						End If

					Case Else

						goon = 0
						answer = showmess(goon, mess(1162, 0), 16, "information")

				End Select

			End If

		End If

		'************(socle)**********************

		rec = False

		'*\*\*\*\*\*\*\*\* proséance, passage a la ligne auto, définition de son ampleur en deux temps
		fl = 0
		' The position moves in two steps so the next print continues from the right place; fl is
		' 0, so neither curxy nor curxyinc calls dbgcurxy.
		Select Case l

			Case 0

				' curxy with n 1 writes only x, here 0, and leaves y for the next step.
				answer = curxy(dpj0, dst0, 0, 0, 1, fl)

				If dpj0 = 999 Then
					' Code 999 advances y by 16*cores converted through applymod on the vertical
					' axis; other targets advance by the measured height of stra, so a larger font
					' gives a larger step.
					answer = curxyinc(dpj0, dst0, 2, applymod(dpj0, dst0, 16 * cores, 1), fl)
				Else
					answer = curxyinc(dpj0, dst0, 2, lineheight(dpj0, dst0, stra), fl)
				End If

			Case 1

				' strwidth is asked with p 1, which in its device-context path adds the font
				' overhang; the leading Space(sv) keeps x in step with the indent used when
				' drawing. With stra "ab" and sv 2 the measured string has four characters.
				answer = curxyinc(dpj0, dst0, 1, strwidth(dpj0, dst0, Space(sv) & stra, 1), fl)

			Case 2

				' The appended vbTab is part of the measured string, so the width depends on the
				' tab stops that strwidth sets; p 0 leaves out the overhang in its device-context
				' path.
				answer = curxyinc(dpj0, dst0, 1, strwidth(dpj0, dst0, Space(sv) & stra & vbTab, 0), fl)

		End Select

		rec = False

	End Sub

    '         ****************************************
    '         *           ACTIVATION OU NOM DU PANEL  *
    '         ****************************************
	Sub drz_cls(ByVal dpj0 As Short, Optional ByVal dst0 As Short = 0)
		' Clears the target to curcolor and repaints it, then puts the current position back at
		' (0, 0) so the next print starts at the top left. When spfm is 1, select_og and affect_og
		' run on every call here, without the gotaj and nogoobj checks the other commands make.
		Dim dpj1 As Short
		Dim dpj2 As Short
		Dim strnbdessous As Short
		Dim strnxy As Short
		Dim answer As Short
		Dim rec As Boolean
		Dim lprint As Short
		Dim i As Short
		Dim k As Short
		Dim stra As String

		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			select_og(dpj0, dst0)
		End If

		'****************ETAPE2

		If spfm = 1 Then

			'****************ETAPE3*******************

			affect_og(dpj0, dst0)

			'****************ETAPE4*******************

			go.Clear(curcolor)

			drz_refresh(dpj0, dst0)

		Else

			'*********(socle)***************

			If dpj0 = 11 Or dpj0 = 191 Then
				'*********(socle)***************
			Else
				'*********(socle)***************

			End If

		End If

		' f1clscnt counts every clear that got past the selection check, whatever spfm is.
		f1clscnt = f1clscnt + 1

		rec = False
		'*\*\*\*\*\*\*\*\* proséance, passage a la ligne auto
		lprint = 0
		' n 3 makes curxy write both axes, so x and y become 0; lprint 0 keeps dbgcurxy out of it.
		answer = curxy(dpj0, dst0, 0, 0, 3, lprint)
		rec = False

	End Sub

    '         *****************************************************
    '         *       DEFINITION OF SELECT OBJECT  G
    '         *****************************************************
	Function selobj(ByVal ov As Short, ByVal ow As Short) As Short
		' Binds the image control for an image code: 11 and 191 go to dpj3, the other image codes
		' to dpj2, and 191 also runs drz_load for document ow when init(ow) is not "o". 591, 999
		' and 1000 succeed without binding anything. 12, 192 and unknown codes jump to the
		' handler, which sets the result to 0; success returns 1.
		Dim answer As Short
		Dim dbglock As Boolean
		On Error GoTo 2500

		Select Case ov
			Case 11

				dpj3 = Feuille1.Image1

			Case 12

				GoTo 2500

			Case 191

				dpj3 = doc(ow).Image1
				' Any value of init(ow) other than "o" makes drz_load run for this document before
				' its image is used.
				If init(ow) <> "o" Then
					drz_load(ov, ow)
				End If

			Case 192

				GoTo 2500

			Case 31

				dpj2 = Feuille3.Image1

			' The form 4 and form 10 images share one nested Select; each code binds one of the
			' three image controls on its form.
			Case 41, 42, 43, 101, 102, 103

				dbglock = False
				Select Case ov
					Case 41

						dpj2 = Feuille4.Image1

					Case 42

						dpj2 = Feuille4.Image2

					Case 43

						dpj2 = Feuille4.Image3

					Case 101, 102, 103

						dbglock = False
						Select Case ov
							Case 101

								dpj2 = Feuille10.image1

							Case 102

								dpj2 = Feuille10.image2

							Case 103

								dpj2 = Feuille10.image3

						End Select

				End Select

			Case 51

				dpj2 = Feuille5.image1

			Case 591

			Case 61

				dpj2 = Feuille6.Image1

			Case 111

				dbglock = False
				dpj2 = feuille11.image1

			Case 999, 1000


			Case Else

				GoTo 2500

		End Select

		selobj = 1

		' With debog "o", each binding of dpj3 is traced through printz.newfprint with 13 as its
		' first argument, along with deboglistn, the code and the document.
		If debog = "o" And (ov = 11 Or ov = 191) Then
			printz.newfprint(13, "N= " & deboglistn & " ; affectation à dpj3 :  ; " & ov & " ; " & ow)
		End If

		Exit Function
2500: 
		' objerrors decides the outcome: 0 retries the failing statement, 1 skips it, 2 shows a
		' message and calls proxbye, anything else shows a message. When the handler is reached by
		' GoTo, Err.Number is 0 so neither Resume runs; every path that does not resume ends at
		' 2520, which sets varquit and calls sortie.
		selobj = 0
		intreturn = objerrors()
		If intreturn = 0 Then
			If Err.Number > 0 Then Resume 
		ElseIf intreturn = 1 Then 
			If Err.Number > 0 Then Resume Next 
		ElseIf intreturn = 2 Then 
			MsgBox("Unrecoverable Error")
			proxbye()
		Else
			MsgBox("Unknown Error")
			Resume 2520
		End If
2520: 
		varquit = "O"
		sortie()
	End Function

    '         **************************************************************
    '         *      proxy fonction - sélection impérative de l'objet L
    '         *      selaforce
    '         **************************************************************
	Function aselobj(ByVal dpj0 As Short, ByVal dst0 As Short) As Short
		' Selects an image target only when it differs from the last one: static dpt1 remembers
		' the last code and dst1 the last document for 191 and 192, so repeated commands on one
		' target skip selobj. When selobj fails, message 1160 is shown; an answer other than 6
		' restores the remembered value and returns 2, while 6 keeps the new value and returns 0,
		' so the same target is not selected again on the next call. dpf1 records dpj0 on every
		' call, and this cache is separate from the one in bselobj.
		Static dpt1 As Short
		Static dst1 As Short
		Dim reset As Short
		Dim answer As Short
		Dim selret As Short
		Dim gettext As Boolean
		Dim yes As Boolean
		Dim yes2 As Boolean
		Dim yes3 As Boolean
		Dim gettext2 As Boolean

		dpf1 = dpj0
		If dpj0 <> dpt1 Then
			yes = True
			reset = dpt1
			dpt1 = dpj0
			selret = selobj(dpj0, dst0)
			If selret = 0 Then
				answer = showmess(1, mess(1160, 0), 19, "information")
				If answer <> 6 Then
					yes2 = True
					dpt1 = reset
					aselobj = 2
					Exit Function
				End If
			End If
			gettext = False
			gettext2 = False
		Else
			' For 191 and 192 the document also counts: after a call with document 1, a call with
			' document 2 selects again, while another call with document 1 selects nothing.
			If dpj0 = 191 Or dpj0 = 192 Then
				If dst0 <> dst1 Then
					yes = True
					reset = dst1
					dst1 = dst0
					selret = selobj(dpj0, dst0)
					If selret = 0 Then
						answer = showmess(1, mess(1160, 0), 19, "information")
						If answer <> 6 Then
							yes3 = True
							dst1 = reset
							aselobj = 2
							Exit Function
						End If
					End If
				End If
			End If
			gettext = False
			gettext2 = False
		End If

	End Function

    '               directions
	Sub drz_currentx(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef p As Single, Optional ByRef m As Short = 0, Optional ByRef n As Short = 0)
		' Sets or moves the x of the current position. With m 0, p becomes the new x, plus tune(1,
		' 2) when n is 1 or tune(2, 2) when n is 2; n 3 or 4 shows message 1162 and keeps p, and
		' any other n shows it and leaves newp at 0, so x is set to 0. With m other than 0, p is
		' added to x and n is not read.
		Dim reset As Short
		Dim newp As Single
		Dim answer As Short
		Dim flush As Short
		Dim i As Short

		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		'*********************************************************************************

		If m = 0 Then
			Select Case n
				Case 0

					newp = p

				Case 1

					newp = p + tune(1, 2)

				Case 2

					newp = p + tune(2, 2)

				Case 3, 4

					answer = showmess(0, mess(1162, 0), 64, "information")
					newp = p

				Case Else

					answer = showmess(0, mess(1162, 0), 64, "information")

			End Select
		End If

		'****************ETAPE3*******************

		If m = 1 Then
			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If
		Else
			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If
		End If


		flush = False

		'****************ETAPE4*******************
		reset = 0

		If m = 0 Then
			' n 1 makes curxy write only x, so y stays where it was; reset 0 keeps dbgcurxy from
			' running.
			flush = curxy(dpj0, dst0, newp, 0, 1, reset)
		Else
			flush = curxyinc(dpj0, dst0, 1, p, reset)
		End If

	End Sub

    '               directions
	Sub drz_currenty(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef p As Single, Optional ByRef m As Short = 0, Optional ByRef n As Short = 0)
		' Same as drz_currentx for y: n 1 and 2 add tune(1, 1) and tune(2, 1), and the write goes
		' through curxy with n 2 or curxyinc on axis 2. With m 0, n 1, p 100 and tune(1, 1) at 4,
		' y becomes 104.
		Dim reset As Short
		Dim newp As Single
		Dim answer As Short
		Dim flush As Short
		Dim i As Short

		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		'*********************************************************************************

		If m = 0 Then
			Select Case n
				Case 0

					newp = p

				Case 1

					newp = p + tune(1, 1)

				Case 2

					newp = p + tune(2, 1)

				Case 3, 4

					answer = showmess(0, mess(1162, 0), 64, "information")
					newp = p

				Case Else

					answer = showmess(0, mess(1162, 0), 64, "information")

			End Select
		End If

		'****************ETAPE3*******************

		If m = 1 Then
			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If
		Else
			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If
		End If


		flush = False

		'****************ETAPE4*******************
		reset = 0

		If m = 0 Then
			flush = curxy(dpj0, dst0, 0, newp, 2, reset)
		Else
			flush = curxyinc(dpj0, dst0, 2, p, reset)
		End If

	End Sub

    '               directions
	Function drs_currentx(ByVal dpj0 As Short, ByVal dst0 As Short) As Single
		' Reads the current x straight from the tables without selecting the target: codes above
		' 190 read curtb2 row dst0, others curtb1, with form and image numbers from aselind, so 41
		' reads curtb1(4, 1, 1). The locals dpj1 and dpj2 are numbers and hide the controls of the
		' same names inside this function.
		Dim dpj1 As Short
		Dim dpj2 As Short
		Dim strnxy As Short

		strnxy = aselind(dpj0, dpj2, dpj1)

		If dpj0 > 190 Then
			drs_currentx = curtb2(dst0, dpj1, 1)
		Else
			drs_currentx = curtb1(dpj2, dpj1, 1)
		End If

	End Function

    '               directions
	Function drs_currenty(ByVal dpj0 As Short, ByVal dst0 As Short) As Single
		' Reads the current y the same way drs_currentx reads x, from axis 2 of the same cell.
		Dim dpj1 As Short
		Dim dpj2 As Short
		Dim strnxy As Short

		strnxy = aselind(dpj0, dpj2, dpj1)

		If dpj0 > 190 Then
			drs_currenty = curtb2(dst0, dpj1, 2)
		Else
			drs_currenty = curtb1(dpj2, dpj1, 2)
		End If

	End Function

    '               Font Name
	Sub drz_fontname(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef n As String)
		' Sets the face name and rebuilds curfont through changefont; since one curfont serves all
		' targets, dpj0 only decides what is selected first.
		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then
			curfontface = n
			changefont()
		Else
			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If
		End If

	End Sub

    '               Font Bold
	Sub drz_fontbold(ByVal dpj0 As Short, ByVal dst0 As Short, ByVal vf As Short)
		' Adds or removes the Bold flag in curfontstyle with Or and And Not, keeping the other
		' style flags: vf 0 clears it, any other value sets it. changefont must follow for the
		' change to reach curfont.
		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then
			If vf <> 0 Then
				curfontstyle = curfontstyle Or FontStyle.Bold
			Else
				curfontstyle = curfontstyle And Not FontStyle.Bold
			End If
			changefont()
		Else
			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If
		End If

	End Sub

    '               Font Italic
	Sub drz_fontitalic(ByVal dpj0 As Short, ByVal dst0 As Short, ByVal vf As Short)
		' Adds or removes the Italic flag in curfontstyle the same way as drz_fontbold, then
		' rebuilds curfont.
		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then
			If vf <> 0 Then
				curfontstyle = curfontstyle Or System.Drawing.FontStyle.Italic
			Else
				curfontstyle = curfontstyle And Not FontStyle.Italic
			End If
			changefont()
		Else
			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If
		End If

	End Sub

    '               Font Underline
	Sub drz_fontunderline(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef vf As Short)
		' Adds or removes the Underline flag in curfontstyle the same way as drz_fontbold, then
		' rebuilds curfont.
		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then
			If vf <> 0 Then
				curfontstyle = curfontstyle Or System.Drawing.FontStyle.Underline
			Else
				curfontstyle = curfontstyle And Not FontStyle.Underline
			End If
			changefont()
		Else
			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If
		End If

	End Sub

    '               FontSize
	Sub drz_fontsize(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef d As Single)
		' curfontsize takes d as given and changefont builds a new font from it; the Font
		' constructor rejects a size of 0 or below.
		Dim nbmots As Short
		Dim infosmots As String
		Dim strnleft As Short
		Dim strntop As Short
		Dim strnskip As Short
		Dim rec As Short
		Dim strnrde As Short
		Dim newd As Object
		Dim newc As Boolean
		Dim rd As Short

		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then
			curfontsize = d
			changefont()
		Else
			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If
		End If

	End Sub

    '               FontSize
	Function drs_fontsize(ByVal dpj0 As Short, Optional ByVal dst0 As Short = 0) As Single
		' Returns the size of the shared curfont in points for any target; the selection can still
		' stop the function through drsexit.
		Dim nbmots As Short
		Dim strnrde As Short

		If aselobj(dpj0, dst0) = 2 Then
			drsexit = "O"
			Exit Function
		End If

		If dpj0 = 11 Or dpj0 = 191 Then
			drs_fontsize = curfont.SizeInPoints
		Else
			drs_fontsize = curfont.SizeInPoints
		End If

	End Function

    '               Font Bold
	Function drs_fontbold(ByVal dpj0 As Short, ByVal dst0 As Short) As Boolean
		' Reports the Bold flag of the shared curfont for any target once the selection passes; a
		' declined selection returns False.
		If aselobj(dpj0, dst0) = 2 Then
			drsexit = "O"
			Exit Function
		End If

		If dpj0 = 11 Or dpj0 = 191 Then
			' The bold flag is tested alone, so a font that is both bold and italic reports
			' True.
			drs_fontbold = (curfont.Style And FontStyle.Bold) = FontStyle.Bold
		Else
			drs_fontbold = (curfont.Style And FontStyle.Bold) = FontStyle.Bold
		End If

	End Function

    '               Font Italic
	Function drs_fontitalic(ByVal dpj0 As Short, ByVal dst0 As Short) As Boolean
		If aselobj(dpj0, dst0) = 2 Then
			drsexit = "O"
			Exit Function
		End If

		If dpj0 = 11 Or dpj0 = 191 Then
			drs_fontitalic = (curfont.Style And FontStyle.Italic) = FontStyle.Italic
		Else
			drs_fontitalic = (curfont.Style And FontStyle.Italic) = FontStyle.Italic
		End If

	End Function

    '         *************************************************************
    '         *       SCALEMODE
    '         *************************************************************
	Sub drz_scalemode(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef m As Short)
		' Stores scale mode m for the target: codes 1 to 10, 19, 59, 110 and 120 are whole forms
		' selected through bselobj and kept in dpj1SM, while other codes are images selected
		' through aselobj and kept in dpj3SM by document for 11 and 191 or in dpj2SM by code and
		' document. curSM takes m whatever spfm is; drs_scalemode, applymod and drs_netsm read the
		' stored value later.
		Dim strnobj As Short
		Dim yes As Boolean
		Dim typ As String

		Select Case dpj0
			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Sub
				End If
				typ = "feuille"

			Case Else
				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Sub
				End If
				typ = "image"

		End Select

		'****************ETAPE0*******************

	'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then
			If typ = "image" Then
				If dpj0 = 11 Or dpj0 = 191 Then
					dpj3SM(dst0) = m
				Else
					dpj2SM(dpj0, dst0) = m
				End If
			Else
				dpj1SM(dpj0) = m
			End If
		Else
			If typ = "image" Then
				If dpj0 = 11 Or dpj0 = 191 Then

				Else

				End If
			Else

			End If
		End If

		curSM = m
		'****************ETAPE5*******************

	End Sub

    '         *************************************************************
    '         *       SCALELEFT
    '         *************************************************************
	Sub drz_scaleleft(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef l As Single)
		' Moves the image control horizontally: l is in twips and TwipsToPixelsX turns it into
		' pixels for Left. Form codes are selected but not moved.
		Dim yes As Boolean
		Dim typ As String

		Select Case dpj0
			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Sub
				End If
				typ = "feuille"

			Case Else
				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Sub
				End If
				typ = "image"

		End Select


		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then
			If typ = "image" Then
				If dpj0 = 11 Or dpj0 = 191 Then
					dpj3.Left = CInt(VB6.Support.TwipsToPixelsX(l))
				Else
					dpj2.Left = CInt(VB6.Support.TwipsToPixelsX(l))
				End If
			Else

			End If
		Else
			If typ = "image" Then
				If dpj0 = 11 Or dpj0 = 191 Then

				Else

				End If
			Else

			End If
		End If

	End Sub

    '         *************************************************************
    '         *       SCALETOP
    '         *************************************************************
	Sub drz_scaletop(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef t As Single)
		' As drz_scaleleft for the vertical, with one more case: a form code moves dpj1 itself to
		' t twips from the top.
		Dim yes As Boolean
		Dim typ As String

		Select Case dpj0
			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Sub
				End If
				typ = "feuille"

			Case Else

				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Sub
				End If
				typ = "image"

		End Select

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then
			If typ = "image" Then
				If dpj0 = 11 Or dpj0 = 191 Then
					dpj3.Top = CInt(VB6.Support.TwipsToPixelsY(t))
				Else
					dpj2.Top = CInt(VB6.Support.TwipsToPixelsY(t))
				End If
			Else
				dpj1.Top = CInt(VB6.Support.TwipsToPixelsY(t))
			End If
		Else
			If typ = "image" Then
				If dpj0 = 11 Or dpj0 = 191 Then

				Else

				End If
			Else

			End If
		End If

	End Sub

    '         *************************************************************
    '         *       SCALEHEIGHT
    '         *************************************************************
	Sub drz_scaleheight(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef h As Single)
		' For 11 and 191, records h as the scale height in f1imag2 and sets scale_ratio_y to h per
		' pixel of client height: h 1000 over 500 pixels gives 2. With spfm other than 1 the
		' height is recorded without the ratio; other targets are only selected.
		Dim yes As Boolean
		Dim typ As String
		Dim mut As Boolean

		Select Case dpj0
			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Sub
				End If
				typ = "feuille"

			Case Else

				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Sub
				End If
				typ = "image"

		End Select

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then
			If typ = "image" Then
				If dpj0 = 11 Or dpj0 = 191 Then
					f1imag2.set_hscaleheight(dpj0, dst0, h)
				    scale_ratio_y = h / dpj3.ClientRectangle.Height
				Else

				End If
			Else
			End If
		Else
			If typ = "image" Then
				If dpj0 = 11 Or dpj0 = 191 Then
					f1imag2.set_hscaleheight(dpj0, dst0, h)
				Else

				End If
			Else
			End If
		End If

		mut = False

	End Sub

    '         *************************************************************
    '         *       SCALEMODE
    '         *************************************************************
	Function drs_scalemode(ByVal dpj0 As Short, ByVal dst0 As Short) As Short
		' Returns the scale mode stored by drz_scalemode from the same table it was written to;
		' when testpfm("std") is not 1 nothing is assigned and the result is 0.
		Dim strnbdessous As Short
		Dim strnobj As Short
		Dim yes As Boolean
		Dim typ As String
		Dim teststd As String

		Select Case dpj0
			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Function
				End If
				typ = "feuille"

			Case Else

				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Function
				End If
				typ = "image"

		End Select

		'****************ETAPE0*******************

	'****************ETAPE1*******************

		If typ = "image" Then
			If dpj0 = 11 Or dpj0 = 191 Then
				teststd = "std"
				If testpfm(teststd) = 1 Then
					drs_scalemode = dpj3SM(dst0)
				Else

				End If
			Else
				teststd = "std"
				If testpfm(teststd) = 1 Then
					drs_scalemode = dpj2SM(dpj0, dst0)
				Else

				End If
            End If
        Else
			teststd = "std"
			If testpfm(teststd) = 1 Then
				drs_scalemode = dpj1SM(dpj0)
			Else

			End If
		End If


    End Function

    '         *************************************************************
    '         *       SCALETOP
    '         *************************************************************
	Function drs_scaletop(ByVal dpj0 As Short, ByVal dst0 As Short) As Single
		' Returns the Top of the image control; for 11 and 191 it also stores that Top in
		' f1imag2.top_position while the stored value is still 0. Form codes return the Top of
		' dpj1.ClientRectangle.
		Dim yes As Boolean
		Dim typ As String
		Dim teststd As String

		Select Case dpj0
			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Function
				End If
				typ = "feuille"

			Case Else
				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Function
				End If
				typ = "image"

		End Select

		'****************ETAPE1*******************

		If typ = "image" Then
			teststd = "std"
			If testpfm(teststd) = 1 Then
				If dpj0 = 11 Or dpj0 = 191 Then
					drs_scaletop = dpj3.Top
					If f1imag2.top_position = 0 Then f1imag2.top_position = dpj3.Top
				Else
					drs_scaletop = dpj2.Top
				End If
			Else
				If dpj0 = 11 Or dpj0 = 191 Then

				Else

				End If
			End If
		Else
			teststd = "std"
			If testpfm(teststd) = 1 Then
				drs_scaletop = dpj1.ClientRectangle.Top
			Else

			End If
		End If

	End Function

    '         *************************************************************
    '         *       SCALELEFT
    '         *************************************************************
	Function drs_scaleleft(ByVal dpj0 As Short, ByVal dst0 As Short) As Single
		' Returns the Left of the image control; for 11 and 191 it also stores that Left in
		' f1imag2.left_position while the stored value is still 0. Form codes return the Left of
		' dpj1.ClientRectangle.
		Dim yes As Boolean
		Dim typ As String
		Dim teststd As String

		Select Case dpj0
			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Function
				End If
				typ = "feuille"

			Case Else
				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Function
				End If
				typ = "image"

		End Select

		'****************ETAPE1*******************

		If typ = "image" Then
			teststd = "std"
			If testpfm(teststd) = 1 Then
				If dpj0 = 11 Or dpj0 = 191 Then
					drs_scaleleft = dpj3.Left
					If f1imag2.left_position = 0 Then f1imag2.left_position = dpj3.Left

				Else
					drs_scaleleft = dpj2.Left
				End If
			Else
				If dpj0 = 11 Or dpj0 = 191 Then

				Else

				End If
			End If
		Else
			teststd = "std"
			If testpfm(teststd) = 1 Then
				drs_scaleleft = dpj1.ClientRectangle.Left
			Else

			End If
		End If


	End Function

    '         *************************************************************
    '         *       SCALEHEIGHT
    '         *************************************************************
	Function drs_scaleheight(ByVal dpj0 As Short, ByVal dst0 As Short) As Single
		' For 11 and 191, returns dpj3.Height and gives the f1imag2 scale height that value when
		' none is recorded yet; other images return dpj2.Height and forms the client height of
		' dpj1.
		Dim yes As Boolean
		Dim typ As String
		Dim teststd As String

		Select Case dpj0
			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Function
				End If
				typ = "feuille"

			Case Else

				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Function
				End If
				typ = "image"

		End Select

		'****************ETAPE1*******************

		If typ = "image" Then
			teststd = "std"
			If testpfm(teststd) = 1 Then
				If dpj0 = 11 Or dpj0 = 191 Then
					drs_scaleheight = dpj3.Height
					If f1imag2.get_hscaleheight(dpj0, dst0) = 0 Then f1imag2.set_hscaleheight(dpj0, dst0, dpj3.Height)
				Else
					drs_scaleheight = dpj2.Height
				End If
			Else
				If dpj0 = 11 Or dpj0 = 191 Then

				Else

				End If
			End If
		Else
			teststd = "std"
			If testpfm(teststd) = 1 Then
				drs_scaleheight = dpj1.ClientSize.Height
			Else

			End If
		End If

	End Function

    '         *************************************************************
    '         *          DRAW LINE
    '         *************************************************************
	Sub drz_line(ByVal dpj0 As Short, ByVal dst0 As Short, ByVal a1 As Single, ByVal a2 As Single, ByVal a3 As Single, ByVal a4 As Single, Optional ByRef p1 As Short = 0, Optional ByRef p2 As Short = 0, Optional ByRef c1 As Integer = 0, Optional ByRef p3 As String = "")
		' Draws a line or box: p1 1 brings in the current position (soc, qua) as the start, p2 1
		' makes a3 and a4 a size rather than a point, and p3 picks a plain line (""), an outlined
		' box ("B"), a filled box ("BF") or a box outline drawn as one closed polyline ("X"). The
		' pen takes c1 for this call only. After drawing, the current position moves to the far
		' end; any other p3 draws nothing but still moves the position.
		Dim dpj1 As Short
		Dim dpj2 As Short
		Dim bf1 As Short
		Dim bf2 As Short
		Dim curx As Single
		Dim oldx As Single
		Dim strnbdessous As Short
		Dim answer As Short
		Dim cury As Single
		Dim oldy As Single
		Dim flush As Short
		Dim nbarg As Short
		Dim strnxy As Short
		Dim case1 As String
		Dim defau As Short
		Dim led As Integer
		Dim soc As Single
		Dim ter As Integer
		Dim qua As Single
		Dim et1 As System.Drawing.PointF
		Dim et2 As System.Drawing.PointF
		Dim et3 As System.Drawing.PointF
		Dim et4 As System.Drawing.PointF
		Dim oldp As System.Drawing.PointF
		Dim newp As System.Drawing.PointF
		Dim i As Short
		Dim strnline As Short
		Dim bfr As String
		Dim f1r As String
		Dim grctrl As Short
		Dim goon As Short
		Dim rec As Boolean
		Dim rootor As Short
		Dim pntline() As System.Drawing.PointF
		Dim strnhtml As Short
		Dim strnattr As Short
		Dim strnor As Short
		Dim examine As Short
		Dim ance As String
		Dim epsi As System.Drawing.RectangleF
		Dim Lfonc As String
		Dim grc As System.Drawing.Drawing2D.GraphicsPath
		Dim gfi As System.Drawing.Drawing2D.GraphicsPath


		' case1 names the p1, p2 combination for the trace text and plays no part in the drawing.
		If p1 = 0 And p2 = 0 Then
			case1 = "c1"
		End If
		If p1 = 1 And p2 = 0 Then
			case1 = "c2"
		End If
		If p1 = 0 And p2 = 1 Then
			case1 = "c3"
		End If
		If p1 = 1 And p2 = 1 Then
			case1 = "c4"
		End If

		' While mmodulo contains "hbarrevp", grcalls counts each call and grctrl marks it for
		' tracing.
		If InStr(mmodulo, "hbarrevp") > 0 Then
			grcalls = grcalls + 1
			grctrl = 1
		End If

		' For "X" the corner points are cleared and pntline is sized to five points (indexes 0 to
		' 4): four corners plus the first again to close the outline.
		If p3 = "X" Then
			et1 = Nothing
			et2 = Nothing
			et3 = Nothing
			et4 = Nothing
			ReDim pntline(4)
		End If


		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		rec = False

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then
			If nogoobj() Or nogovar(dpj0, dst0) Then
				affect_og(dpj0, dst0)
			End If

			'**********GRAPHIC ENGINE1--bloc 1***************
			'*****définition du pinceau et de la brosse


			changedrawcolor(0, c1, 0, 1)


			' soc and qua are read only when p1 is 1; otherwise they start at 0 and the absolute
			' box branches set them where needed.
			If p1 = 1 Then
				soc = select_tbl(dpj0, dst0, "x")
				qua = select_tbl(dpj0, dst0, "y")
			End If

			If "n" = "O" And grctrl = 1 Then
				newfprint(11, "DISP : " & grcalls & " :  - currt x,y = " & soc & " ; " & qua & " ; " & vbTab & vbTab & vbTab & " - step case = " & case1 & " - coordinates = " & a1 & ";" & a2 & ";" & a3 & ";" & a4)
			End If

			' changedrawcolor(0, c1, 0, 1) above has saved the pen color and set it to c1; the
			' matching call with -1 after this Select puts it back, so c1 lasts for this call
			' only.
			Select Case p3

					'*************Polyline Storage*******************************************

				Case "X"

					' Absolute corners: (a1, a2) and (a3, a2) on the first row, (a1, a4) and (a3,
					' a4) on the second.
					If p1 = 0 And p2 = 0 Then
						et1.X = a1
						et2.X = a3
						et3.X = a1
						et4.X = a3

						et1.Y = a2
						et2.Y = a2
						et3.Y = a4
						et4.Y = a4
					End If

					If p1 = 1 And p2 = 0 Then
						et1.X = soc
						et2.X = a3
						et3.X = soc
						et4.X = a3

						et1.Y = qua
						et2.Y = qua
						et3.Y = a4
						et4.Y = a4
					End If

					' With p2 1, a3 and a4 are a width and height: a1 10, a2 20, a3 30, a4 5 gives
					' corners from (10, 20) to (40, 25).
					If p1 = 0 And p2 = 1 Then
						et1.X = a1
						et2.X = a1 + a3
						et3.X = a1
						et4.X = a1 + a3

						et1.Y = a2
						et2.Y = a2
						et3.Y = a2 + a4
						et4.Y = a2 + a4
					End If

					If p1 = 1 And p2 = 1 Then
						et1.X = soc
						et2.X = soc + a3
						et3.X = soc
						et4.X = soc + a3

						et1.Y = qua
						et2.Y = qua
						et3.Y = qua + a4
						et4.Y = qua + a4
					End If

					' The corners are joined in the order 1, 2, 4, 3 and back to 1, which walks
					' round the box: for (0, 0) to (10, 5) the path is (0,0), (10,0), (10,5),
					' (0,5), (0,0).
					pntline(0) = et1
					pntline(1) = et2
					pntline(2) = et4
					pntline(3) = et3
					pntline(4) = et1
					go.DrawLines(curpen, pntline)

					'*************Simple Line*******************************************

				Case "" ' draw

					If p1 = 0 And p2 = 0 Then
						go.DrawLine(curpen, a1, a2, a3, a4)
					End If

					' With p1 1, a1 and a2 offset the start from the current position and the end
					' lies a3, a4 further on; the segment is the same whether p2 is 0 or 1.
					If p1 = 1 And p2 = 0 Then
						go.DrawLine(curpen, soc + a1, qua + a2, soc + a1 + a3, qua + a2 + a4)
					End If

					If p1 = 0 And p2 = 1 Then
						go.DrawLine(curpen, a1, a2, a1 + a3, a2 + a4)
					End If

					If p1 = 1 And p2 = 1 Then
						go.DrawLine(curpen, soc + a1, qua + a2, soc + a1 + a3, qua + a2 + a4)
					End If


					'*************Rectangle*******************************************

				Case "B" ' box

					' The box is built by rect_factor into srect, which accepts negative sizes;
					' for two absolute points the smaller value of each pair is the corner and the
					' difference the size, so a1 30 and a3 10 give x 10 and width 20.
					grc = New System.Drawing.Drawing2D.GraphicsPath()
					If p1 = 0 And p2 = 0 Then
						If a3 >= a1 Then
							soc = a1
						Else : soc = a3
						End If
						If a4 >= a2 Then
							qua = a2
						Else : qua = a4
						End If

						rect_factor(soc, qua, Abs(a3 - a1), Abs(a4 - a2))

					End If
					If p1 = 0 And p2 = 1 Then
						rect_factor(a1, a2, a3, a4)
					End If

					' With p1 1 and p2 0, a3 and a4 are an absolute far corner measured against
					' the current position: at (10, 10) with a3 40 and a4 30 the box is 30 by 20.
					If p1 = 1 And p2 = 0 Then
						rect_factor(soc, qua, a3 - soc, a4 - qua)
					End If

					If p1 = 1 And p2 = 1 Then
						rect_factor(soc, qua, a3, a4)
					End If


					grc.Reset()
					
                    ' trans_til turns the stored fill style into the internal scale where -2 is
                    ' transparent: a transparent style gets only the outline, any other style is
                    ' filled with curbrush before the outline is drawn over it.
                    If trans_til(fillobj.curstyle, 0) > -2 Then
						grc.AddRectangle(srect)
						go.FillPath(curbrush, grc)
						go.DrawPath(curpen, grc)
					End If

					If trans_til(fillobj.curstyle, 0) = -2 Then
						grc.AddRectangle(srect)
						go.DrawPath(curpen, grc)
					End If
					grc.Dispose()

					'*************Filled Rectangle*******************************************


				Case "BF" ' box fill

					gfi = New System.Drawing.Drawing2D.GraphicsPath()
					' The fill colors become c1 front and back for this box only; changefillcolor
					' with -1 below restores them. Both style branches fill, so "BF" is filled
					' even under a transparent style.
					changefillcolor(1, c1, c1, 1)
					If p1 = 0 And p2 = 0 Then
						If a3 >= a1 Then
							soc = a1
						Else : soc = a3
						End If
						If a4 >= a2 Then
							qua = a2
						Else : qua = a4
						End If

						rect_factor(soc, qua, Abs(a3 - a1), Abs(a4 - a2))

					End If
					If p1 = 0 And p2 = 1 Then
						rect_factor(a1, a2, a3, a4)
					End If

					If p1 = 1 And p2 = 0 Then
						rect_factor(soc, qua, a3 - soc, a4 - qua)
					End If

					If p1 = 1 And p2 = 1 Then
						rect_factor(soc, qua, a3, a4)
					End If

                    If trans_til(fillobj.curstyle, 0) > -2 Then
						gfi.AddRectangle(srect)
						go.FillPath(curbrush, gfi)
					End If

					If trans_til(fillobj.curstyle, 0) = -2 Then
						gfi.AddRectangle(srect)
						go.FillPath(curbrush, gfi)
					End If

					'│││││││││reset back to default│││││││││
					changefillcolor(1, 0, 0, -1)
					gfi.Dispose()

			End Select

			'**********GRAPHIC ENGINE1--bloc RAZ***************

			changedrawcolor(0, 0, 0, -1)


		Else


			'************(socle)**********************

			If dpj0 = 11 Or dpj0 = 191 Then
				bfr = p3
				Select Case bfr
					Case "" ' box

						If p1 = 0 And p2 = 0 Then

						End If
						If p1 = 1 And p2 = 0 Then

						End If
						If p1 = 0 And p2 = 1 Then

						End If
						If p1 = 1 And p2 = 1 Then

						End If

					Case "B" ' box

						If p1 = 0 And p2 = 0 Then

						End If
						If p1 = 1 And p2 = 0 Then

						End If
						If p1 = 0 And p2 = 1 Then

						End If
						If p1 = 1 And p2 = 1 Then

						End If

					Case "BF" ' box fill

						If p1 = 0 And p2 = 0 Then

						End If
						If p1 = 1 And p2 = 0 Then

						End If
						If p1 = 0 And p2 = 1 Then

						End If
						If p1 = 1 And p2 = 1 Then

						End If

				End Select
			Else
				f1r = p3
				Select Case f1r
					Case "" ' box

						If p1 = 0 And p2 = 0 Then

						End If
						If p1 = 1 And p2 = 0 Then

						End If
						If p1 = 0 And p2 = 1 Then

						End If
						If p1 = 1 And p2 = 1 Then

						End If

					Case "B" ' box

						If p1 = 0 And p2 = 0 Then

						End If
						If p1 = 1 And p2 = 0 Then

						End If
						If p1 = 0 And p2 = 1 Then

						End If
						If p1 = 1 And p2 = 1 Then

						End If

					Case "BF" ' box fill

						If p1 = 0 And p2 = 0 Then

						End If
						If p1 = 1 And p2 = 0 Then

						End If
						If p1 = 0 And p2 = 1 Then

						End If
						If p1 = 1 And p2 = 1 Then

						End If

				End Select
			End If


			'************(socle)**********************
		End If

		' The position update runs after both spfm branches, so the current position moves even
		' when nothing was drawn.
		flush = False

		'*************Dependancies*******************

		nbarg = 0
		' Two absolute points: the position becomes the second point, (a3, a4), in one curxy call
		' with n 3.
		If p1 = 0 And p2 = 0 Then
			flush = curxy(dpj0, dst0, a3, a4, 3, nbarg)
		End If

		If p1 = 1 And p2 = 0 Then
			' The position moves to the end point drawn in the "" case. With the position at
			' (10,10) and a1=5, a2=0, a3=20, a4=30, the line runs from (15,10) to (35,40) and the
			' position becomes (35,40).
			flush = curxyinc(dpj0, dst0, 1, a1 + a3, nbarg)
			flush = curxyinc(dpj0, dst0, 2, a2 + a4, nbarg)
		End If

		' Absolute start with a size: the position is set to (a1, a2) and then moved by a3 and a4,
		' ending at (a1 + a3, a2 + a4).
		If p1 = 0 And p2 = 1 Then
			flush = curxy(dpj0, dst0, a1, a2, 3, nbarg)
			flush = curxyinc(dpj0, dst0, 1, a3, nbarg)
			flush = curxyinc(dpj0, dst0, 2, a4, nbarg)
		End If

		If p1 = 1 And p2 = 1 Then
			flush = curxyinc(dpj0, dst0, 1, a1 + a3, nbarg)
			flush = curxyinc(dpj0, dst0, 2, a2 + a4, nbarg)
		End If

	End Sub

    '         *************************************************************
    '         *          DRAW dot
    '         *************************************************************
	Sub drz_pset(ByVal dpj0 As Short, ByVal dst0 As Short, ByVal ic As Single, ByVal jc As Single, ByVal a1 As Integer, ByVal z1 As Integer, ByVal n As Integer)

		' Draws a dot at (ic, jc) as a circle whose diameter is drawobj.drawwidth, outlined with
		' pen color n and, when wider than 1, also filled with n. Pen and fill colors are saved
		' and restored around the drawing, and the current position is not changed.
		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then
			If nogoobj() Then
				affect_og(dpj0, dst0)
			End If

			Dim epsi As System.Drawing.RectangleF
			Dim soc As Single
			Dim qua As Single
			Dim ellip As Single
			Dim sps As Single

			ellip = drawobj.drawwidth ' ellipse 

			sps = ellip ' spoint

			' A width of 1 puts a one-unit circle at the point itself. Wider dots go through
			' ispair, which may take one off the width, and are then centred by integer division:
			' with a width of 5, 5 \ 2 = 2, so the square starts 2 left of and 2 above the point.
			If sps = 1 Then
				qua = jc
				soc = ic
			Else
				If ispair(CShort(ellip)) <> 0 Then
					ellip = ellip - 1
				End If

				soc = ic - ellip \ 2

				qua = jc - ellip \ 2

			End If

			epsi = New System.Drawing.RectangleF(soc, qua, ellip, ellip)

			'│││││││││définition du pinceau││││││││

			changedrawcolor(0, n, 0, 1)

			go.DrawEllipse(curpen, epsi)

			'│││││││││définition de la brosse ││││││││    

			If ellip > 1 Then
				changefillcolor(1, n, n, 1)

				go.FillEllipse(curbrush, epsi)

				'│││││││││reset back to default│││││││││

				changefillcolor(1, 0, 0, -1)

			End If
			'│││││││││reset back to default│││││││││

			changedrawcolor(0, 0, 0, -1)

		Else


			'************(socle)**********************

			If dpj0 = 11 Or dpj0 = 191 Then
				'************(socle)**********************

			Else
				'************(socle)**********************

			End If
		End If

	End Sub

    '         *************************************************************
    '         *          DRAW ARC
    '         *************************************************************
	Sub drz_circle(ByVal dpj0 As Short, ByVal dst0 As Short, ByVal c1 As Single, ByVal c2 As Single, ByVal rd As Single, ByVal co As Integer, ByVal st As Single, ByVal fn As Single, ByVal aspe As Single, ByVal p As Short)
		' Draws a circle or pie: (c1, c2) is the centre and rd the radius, so the bounding square
		' is 2*rd wide, rounded to whole units by CInt. st and fn are start and end angles in
		' radians; both 0 draws the full circle, any other pair draws a pie with DrawPie, which
		' includes the two radii, and fills it through a path unless the fill style is
		' transparent. The pen takes co for the call and is restored after; drawing here depends
		' on testpfm("std") rather than spfm.
		Dim newfn As Single
		Dim neword As Single
		Dim newst As Single
		Dim nfix As Single
		Dim answer As Short
		Dim ellip As System.Drawing.Rectangle
		Dim cx As Single
		Dim spx As Single
		Dim cqp As Single
		Dim dexcam As Single
		Dim i As Short
		Dim goon As Short
		Dim monbras As System.Drawing.Drawing2D.GraphicsPath

		If aspe = 0 Then
			aspe = 1
		End If

		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If testpfm("std") = 1 Then
			If nogoobj() Then
				affect_og(dpj0, dst0)
			End If


			'********* définition du pinceau ***************
			changedrawcolor(0, co, 0, 1)


			ellip = New Rectangle(CInt(c1 - rd), CInt(c2 - rd), CInt(rd * 2), CInt(rd * 2))

			' Negative angles are folded into one turn: -PI/2 becomes 2*PI - PI/2 = 3*PI/2.
			If st < 0 Then
				st = CSng(2 * System.Math.PI - System.Math.Abs(st))
			End If

			If fn < 0 Then
				fn = CSng(2 * System.Math.PI - System.Math.Abs(fn))
			End If

			spx = st * 180 / System.Math.PI

			cqp = fn * 180 / System.Math.PI
			If spx = 0 And cqp = 0 Then
				dexcam = 360

			Else
				' The sweep is the negated gap between the two angles in degrees: st 0 and fn PI/2
				' give spx 0, cqp 90 and a sweep of -90, which GDI+ draws counter-clockwise from
				' the start angle.
				dexcam = -System.Math.Abs(cqp - spx)

			End If

			' Only spx 0 with a sweep of exactly 360 reaches the ellipse branch, and the sweep is
			' 360 only when both angles were 0; CShort rounds both values before the comparison.
			If CShort(spx) <> 0 Or CShort(dexcam) <> 360 Then

				go.DrawPie(curpen, ellip, spx, dexcam)

                If trans_til(fillobj.curstyle, 0) > -2 Then
					monbras = New System.Drawing.Drawing2D.GraphicsPath()
					monbras.AddPie(ellip, spx, dexcam)
					go.FillPath(curbrush, monbras)
					monbras.Dispose()
				End If

			Else
				go.DrawEllipse(curpen, ellip)

                If trans_til(fillobj.curstyle, 0) > -2 Then
					monbras = New System.Drawing.Drawing2D.GraphicsPath()
					monbras.AddEllipse(ellip)
					go.FillPath(curbrush, monbras)
					monbras.Dispose()
				End If

			End If

			'│││││││││reset back to default│││││││││
			changedrawcolor(0, 0, 0, -1)


		Else


			'************(socle)**********************

			If dpj0 = 11 Or dpj0 = 191 Then

				Select Case p
					Case 0

					Case 1

					Case 2

					Case 3

					Case Else

						answer = showmess(0, mess(1162, 0), 64, "information")

				End Select

			Else

				Select Case p
					Case 0

					Case 1

					Case 2

					Case 3

					Case Else

						answer = showmess(0, mess(1162, 0), 64, "information")

				End Select

			End If

		End If

	End Sub

    '         *************************************************************
    '         *          DRAWwidth
    '         *************************************************************
	Sub drz_drawwidth(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef w As Short)

		' Sets the pen width that drz_pset uses through drawobj.drawwidth and records it in slot 8
		' for drs_drawwidth; drawobj.curtype is set to 0 first.
		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then

			'******************************

			drawobj.curtype = 0
			drawobj.drawwidth = w
			dpjarp(dpj2fl(dpj0), dst0, 8) = w
		Else


			'************(socle)**********************

			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If
		End If

	End Sub

    '         *************************************************************
    '         *          DRAWstyle
    '         *************************************************************
	Sub drz_drawstyle(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef S As Short)

		' Records S in slot 7 of dpjarp, which drs_drawstyle reads back.
		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then
			dpjarp(dpj2fl(dpj0), dst0, 7) = S
		Else


			'************(socle)**********************

			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If
		End If

	End Sub

    '         *************************************************************
    '         *          drawmode
    '         *************************************************************
	Sub drz_drawmode(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef m As Short)

		' Records m in slot 6 of dpjarp, which drs_drawmode reads back.
		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then
			dpjarp(dpj2fl(dpj0), dst0, 6) = m
		Else


			'************(socle)**********************

			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If
		End If

	End Sub

    '         *************************************************************
    '         *          fillstyle
    '         *************************************************************
	Sub drz_fillstyle(ByVal dpj0 As Short, ByVal dst0 As Short, ByVal fs As Short, ByVal fsn As Short)
		' Sets the fill style of the target. fsn 0 means fs uses the outer numbering 0 to 7 and
		' trans_til(fs, 0) gives the internal value; otherwise fs is internal and is turned back
		' for the brush. Internal values 0 and above make a two-color brush from fill slots 3 and
		' 4, -1 a one-color brush from slot 4 and -2 one from the backcolor in slot 2. The
		' internal value goes to slot 5, and fillobj takes the matching type 0, 1 or 2 with the
		' outer style.
		Dim answer As Short

		msub = "drz_fillstyle"

		On Error GoTo 25600


		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************
		Dim nstyle As Short
		Dim ncol1 As Integer
		Dim ncol2 As Integer
		Dim pcol As Integer
		Dim nfill As Short

		If spfm = 1 Then

			'******************************

			ncol1 = dpjarp(dpj2fl(dpj0), dst0, 3)
			ncol2 = dpjarp(dpj2fl(dpj0), dst0, 4)
			' Example: fs 0 with fsn 0 gives nstyle -1, a one-color brush in the fill back color,
			' slot 5 set to -1, curtype 1 and curstyle trans_til(-1, 1) = 0.
			If fsn = 0 Then
				nstyle = trans_til(fs, 0)
			Else
				nstyle = fs
				fs = trans_til(nstyle, 1)
			End If
			Select Case nstyle

				Case Is >= 0

					fillobj.applybrush(2, fs, ncol1, ncol2)

				Case -1

					pcol = ncol2
					fillobj.applybrush(1, fs, pcol, pcol)

				Case -2

					pcol = dpjarp(dpj2fl(dpj0), dst0, 2)
					fillobj.applybrush(0, fs, pcol, pcol)

			End Select

			nfill = nstyle

		Else
			'******************************

			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If

			' With spfm other than 1, fs is stored as given, without the trans_til conversion the
			' other branch applies.
			nfill = fs

		End If

		'********** actualisation des donnees *****************

		dpjarp(dpj2fl(dpj0), dst0, 5) = nfill

		' -2 is the transparent style and -1 the opaque one, as trans_til maps them.
		If nfill = -2 Then  'transparence
			fillobj.curtype = 0
			fillobj.curstyle = trans_til(-2, 1)

		ElseIf nfill = -1 Then 'couleur opaque
			fillobj.curtype = 1
			fillobj.curstyle = trans_til(-1, 1)

		Else
			fillobj.curtype = 2
			fillobj.curstyle = trans_til(nfill, 1)

		End If

	Exit Sub

25600:
		' The message joins the error text with msgplus; answer 6 resumes after the failing
		' statement, any other answer counts the failure in repet, sets varquit and calls sortie.
		errorplus()
		answer = showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0))
		If answer = 6 Then
25610:
			Resume Next

		Else
			Resume 25630
		End If
25630:
		repet = repet + 1
		varquit = "O"
		sortie()
    Exit Sub
25700:
	End Sub

    '         *************************************************************
    '         *          fillcolor
    '         *************************************************************
	Sub drz_fillcolor(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef fc As gcolors)
		' Sets the fill colors from fc and stores front and back in slots 3 and 4 whatever spfm
		' is, so a later drz_fillstyle builds its brush from them. A stored fill style above 0
		' selects fill type 2, anything else type 1, style 0 included.
		Dim xstyle As Short
		Dim answer As Short

		msub = "drz_fillcolor"

		On Error GoTo 25600


		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If
		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************


		If spfm = 1 Then
			'******************************
            If dpjarp(dpj2fl(dpj0), dst0, 5) > 0 Then
				xstyle = 2
			Else
				xstyle = 1
			End If
			changefillcolor(xstyle, fc.front, fc.back, 1)

		Else
			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If
		End If

		dpjarp(dpj2fl(dpj0), dst0, 3) = fc.front
		dpjarp(dpj2fl(dpj0), dst0, 4) = fc.back

	Exit Sub

25600:
		errorplus()
		answer = showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0))
		If answer = 6 Then
25610:
			Resume Next

		Else
			Resume 25630
		End If
25630:
		repet = repet + 1
		varquit = "O"
		sortie()
    Exit Sub
25700:

	End Sub

    '               forecolor

	Sub drz_forecolor(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef fc As Integer)

		' Sets fc as the pen color and as the fill back color, with fill front 0, and keeps it in
		' slot 1. These ar 1 calls save the previous colors in the static slots of changefillcolor
		' and changedrawcolor, so a following drawing command that restores with -1 returns to fc.
		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then
			changefillcolor(1, 0, fc, 1)
			changedrawcolor(0, fc, fc, 1)

		Else


			'************(socle)**********************

			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If
		End If

		'******************************

		dpjarp(dpj2fl(dpj0), dst0, 1) = fc

	End Sub

    '           direct macro : pre-load
	Sub drz_load(ByVal dpj0 As Short, Optional ByVal dst0 As Short = 0)

    'ACTION DEJA REALISEE ?
		pre_init(dpj0)
		' pre_init has already run; the form is then selected through bselobj, and when goflod
		' reports "loaded" for its form number and document nothing more happens, otherwise
		' frm_laden loads it. selobj calls drz_load for documents, and bselobj uses selobj1, so
		' the two do not call back into each other.
		If bselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'********* CHARGEMENT DE LA CIBLE SI NECESSAIRE *********

		If spfm = 1 Then
			If goflod(dpj2fl(dpj0), dst0) = "loaded" Then
				Exit Sub
			End If
			frm_laden(dpj0)
		Else

		End If
	End Sub


    '         *************************************************************
    '         *       DEFINITION OF SELECT OBJECT
    '         *************************************************************
	Function bselobj(ByRef dpj1 As Short, ByRef dst1 As Short) As Short
		' Form counterpart of aselobj with its own static cache: selobj1 runs when the code
		' differs from the last one and, for 19 and 191, on every call, with dst tracking the last
		' document. When selobj1 fails and the answer to message 1160 is not 6, the remembered
		' value is put back and the function exits.
		Static dpt1 As Short
		Static dst As Short
		Dim reset As Short
		Dim answer As Short
		Dim selret As Short
		Dim gettext As Boolean
		Dim yes As Boolean
		Dim yes2 As Boolean
		Dim yes3 As Boolean
		Dim gettext2 As Boolean
		dpf1 = dpj1

		If dpj1 <> dpt1 Then
			yes = True
			reset = dpt1
			dpt1 = dpj1
			selret = selobj1(dpj1, dst1)
			If selret = 0 Then
				answer = showmess(1, mess(1160, 0), 19, "information")
				If answer <> 6 Then
					yes2 = True
					dpt1 = reset
					Exit Function
				End If
				gettext = False
			End If
			gettext2 = False
		Else
			If dpj1 = 19 Or dpj1 = 191 Then
				If dst1 <> dst Then
					yes2 = True
					reset = dst
					dst = dst1
				End If
				selret = selobj1(dpj1, dst1)
				If selret = 0 Then
					answer = showmess(1, mess(1160, 0), 19, "information")
					If answer <> 6 Then
						yes3 = True
						dst = reset
						Exit Function
					End If
				End If
			End If
			gettext2 = False
		End If
	End Function

    '         *************************************************************
    '         *       DEFINITION OF SELECT OBJECT
    '         *************************************************************

	Function selobj1(ByVal ov As Short, ByVal ow As Short) As Short
		' Binds dpj1 to the form for a form code: 1 and 11 go to Feuille1, 19 and 191 to document
		' ow, 59 to printerobj1, and the others to their numbered form. 12 and unknown codes jump
		' to the handler, which works as in selobj.
		Dim dbglock As Boolean
		On Error GoTo 2501

		Select Case ov
			Case 1, 11

				dpj1 = Feuille1

			Case 19, 191

				dpj1 = doc(ow)

			Case 2

				dpj1 = Feuille2

			Case 3

				dpj1 = Feuille3

			Case 4

				dbglock = False
				dpj1 = Feuille4

			Case 5

				dpj1 = Feuille5

			Case 59

				dpj1 = printerobj1

			Case 6

				dpj1 = Feuille6

			Case 7

				dpj1 = Feuille7

			Case 8

				dpj1 = Feuille8

			Case 9

				dpj1 = Feuille9

			Case 12

				GoTo 2501

			Case 10, 110, 120, 130

				dbglock = False
				Select Case ov
					Case 10

						dbglock = False
						dpj1 = Feuille10

					Case 110

						dpj1 = feuille11

					Case 120

						dpj1 = feuille12

					Case 130

						dpj1 = feuille13

				End Select

			Case Else

				GoTo 2501

		End Select

		selobj1 = 1
		Exit Function
2501: 
		selobj1 = 0
		intreturn = objerrors()
		If intreturn = 0 Then
			If Err.Number > 0 Then Resume 
		ElseIf intreturn = 1 Then 
			If Err.Number > 0 Then Resume Next 
		ElseIf intreturn = 2 Then 
			MsgBox("Unrecoverable Error")
			proxbye()
		Else
			MsgBox("Unknown Error")
			Resume 2521
		End If
2521: 
		varquit = "O"
		sortie()
	End Function

    '         *************************************************************
    '         *          HDC
    '         *************************************************************
	Function drs_hdc(ByVal dpj0 As Short, ByVal dst0 As Short) As Integer
		' Returns go.GetHdc as an Integer; the caller must give it back with go.ReleaseHdc, as
		' lineheight and strwidth do. When the selection is declined the result stays 0 and GetHdc
		' is not called.
		If aselobj(dpj0, dst0) = 2 Then
			drsexit = "O"
		ElseIf dpj0 = 11 Or dpj0 = 191 Then

			drs_hdc = go.GetHdc.ToInt32

		Else
			drs_hdc = go.GetHdc.ToInt32

		End If
	End Function

    '         *************************************************************
    '         */*\* NETSM : NETTOYAGE DES INDICATEURS SCALEMODE
    '         *************************************************************
	Function drs_netsm(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef axe As String) As Single
		' Returns the size of one unit of the target's scale mode: mode 1 gives tppx or tppy by
		' axe, 3 gives 1, 4 gives the height of one line measured on "Texte", and 2 or any other
		' mode gives 0. The mode comes from the tables drz_scalemode fills.
		Dim dpj1 As Short
		Dim dpj2 As Short
		Dim coord As Single
		Dim ampl As Single
		Dim ampl2 As Single
		Dim yes As Boolean
		Dim strnbdessous As Short
		Dim strnxy As Short
		Dim typ As String

		Select Case dpj0
			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Function
				End If
				typ = "feuille"
			Case Else
				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Function
				End If
				typ = "image"

		End Select
		If typ = "image" Then
			If dpj0 = 11 Or dpj0 = 191 Then
				Select Case dpj3SM(dst0)
					Case 1
						If axe = "x" Then
							drs_netsm = tppx
						Else
							drs_netsm = tppy
						End If
					Case 2
					Case 3
						drs_netsm = 1
					Case 4
						drs_netsm = lineheight(dpj0, dst0, "Texte")
				End Select
			Else
				Select Case dpj2SM(dpj0, dst0)
					Case 1
						If axe = "x" Then
							drs_netsm = tppx
						Else
							drs_netsm = tppy
						End If
					Case 2
					Case 3
						drs_netsm = 1
					Case 4
						drs_netsm = lineheight(dpj0, dst0, "Texte")
				End Select
			End If
        Else
			Select Case dpj1SM(dpj0)
				Case 1
					If axe = "x" Then
						drs_netsm = tppx
					Else
						drs_netsm = tppy
					End If
				Case 2
				Case 3
					drs_netsm = 1
				Case 4
					drs_netsm = lineheight(dpj0, dst0, "Texte")
			End Select
		End If

	End Function

    '         *************************************************************
    '         *    drz_autoredraw   :  donne au panel l'acceptation du redraw
    '         *************************************************************
	Sub drz_autoredraw(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef vf As Short)
		' Sets up the image buffer of the target the first time vf is nonzero: with spfm 1 and
		' slot 0 still 0, setbitmap is called on the form that owns the image and slot 0 becomes
		' 1, so later calls skip it. norepaintimg follows vf on every call.
		Dim strnbdessous As Short
		Dim strnobj As Short
		Dim i As Short
		Dim yes As Boolean
		Dim typ As String
		Dim dbglock As Boolean

		Select Case dpj0
			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Sub
				End If
				typ = "feuille"

			Case Else

				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Sub
				End If
				typ = "image"
		End Select

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If vf And spfm = 1 Then
			' In the test on vf, = binds before And, so vf is And-ed bitwise with True (-1) and
			' any nonzero vf passes when spfm is 1; vf 2 works like 1.
			If dpjarp(dpj2fl(dpj0), dst0, 0) = 0 Then
				Select Case dpj0
					Case 1, 11
						' Codes 1 and 11 use Feuille1 for document 0 and doc(dst0) for any other
						' document.
						If dst0 = 0 Then
							Feuille1.setbitmap(dst0)
						Else
							doc(dst0).setbitmap(dst0)
						End If
					Case 31
						Feuille3.setbitmap(1)
					Case 41
						Feuille4.setbitmap(1)
					Case 42
						Feuille4.setbitmap(2)
					Case 43
						Feuille4.setbitmap(3)
					Case 6, 61
						Feuille6.setbitmap(1)
                    Case 191
                        doc(dst0).setbitmap(dst0)
                    Case 101
						Feuille10.setbitmap(1)
					Case 102
						Feuille10.setbitmap(2)
					Case 103
						Feuille10.setbitmap(3)
				End Select
				dpjarp(dpj2fl(dpj0), dst0, 0) = 1
			End If
			dbglock = False
		Else
			If typ = "image" Then

				If dpj0 = 11 Or dpj0 = 191 Then
				Else
				End If
			End If
		End If

		norepaintimg = vf <> 0

	End Sub
    '         *************************************************************
    '         *       DEFINITION OF DRS_AUTOREDRAW
    '         *************************************************************
	Function drs_autoredraw(ByVal dpj0 As Short, ByVal dst0 As Short) As Short
		' Returns slot 0 as set by drz_autoredraw: 1 once the buffer was set up, 0 before.
		Dim strnbdessous As Short
		Dim strnobj As Short
		Dim yes As Boolean
		Dim typ As String
		Dim teststd As String

		Select Case dpj0
			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "feuille"

			Case Else

				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "image"

		End Select

		'****************ETAPE1*******************

		'****************ETAPE2*******************

		teststd = "std"
		If testpfm(teststd) = 1 Then
			drs_autoredraw = dpjarp(dpj2fl(dpj0), dst0, 0)
		Else
			If typ = "image" Then
				If dpj0 = 11 Or dpj0 = 191 Then

					drs_autoredraw = 0

				Else
				End If
            ElseIf typ = "feuille" Then
			End If
		End If

    End Function

    '       MOUSEPOINTER
	Sub drz_mousepointer(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef m As Short)
		' Code 0 stands for the screen and is handled by screen_mousepointer, which runs only when
		' spfm is not 1; forms and images are selected but their pointer is not changed.
		Dim strnbdessous As Short
		Dim strnobj As Short
		Dim typ As String

		Select Case dpj0
			Case 0
				typ = "screen"

			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				Dim yes As Boolean
				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Sub
				End If
				typ = "feuille"

			Case Else

				Dim yes2 As Boolean
				yes2 = aselobj(dpj0, dst0) = 2
				If yes2 Then
					drzexit = "O"
					Exit Sub
				End If
				typ = "image"

		End Select

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then

		Else

			Select Case typ

				Case "screen"

					screen_mousepointer(m)

				Case "image"

					If dpj0 = 11 Or dpj0 = 191 Then

					Else

					End If

				Case "feuille"


			End Select

		End If

	End Sub

    '       MOUSEPOINTER
	Function drs_mousepointer(ByVal dpj0 As Short, ByVal dst0 As Short) As Short
		' Every target returns the same value, Cursor.Current converted by
		' convert_from_mousepointer; the selection only decides whether drsexit is set.
		Dim strnbdessous As Short
		Dim strnobj As Short
		Dim typ As String

		Select Case dpj0
			Case 0
				typ = "screen"

			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				Dim yes As Boolean
				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "feuille"

			Case Else

				Dim yes2 As Boolean
				yes2 = aselobj(dpj0, dst0) = 2
				If yes2 Then
					drsexit = "O"
					Exit Function
				End If
				typ = "image"

		End Select

		'****************ETAPE1*******************
		'****************ETAPE2*******************

		Select Case typ

			Case "screen"

				drs_mousepointer = convert_from_mousepointer(System.Windows.Forms.Cursor.Current)

			Case "image"

				If dpj0 = 11 Or dpj0 = 191 Then
					drs_mousepointer = convert_from_mousepointer(System.Windows.Forms.Cursor.Current)

				Else
					drs_mousepointer = convert_from_mousepointer(System.Windows.Forms.Cursor.Current)

				End If

			Case "feuille"
				drs_mousepointer = convert_from_mousepointer(System.Windows.Forms.Cursor.Current)

		End Select

	End Function

    '         *************************************************************
    '         *          DANS UN PROJET, IMPORT, PUIS PICT, STD, STDPAP, CONT
    '         *************************************************************
	Sub drz_paintpicture(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef strpic As String, ByRef xd As Short, ByRef yd As Short, ByRef wd As Short, ByRef hd As Short, ByRef xs As Integer, ByRef ys As Integer, ByRef ws As Integer, ByRef hs As Integer, ByRef opc As Integer, ByRef cfg As String)
		' Draws the picture file strpic into the rectangle xd, yd, wd, hd, stretched to that size.
		' With spfm 1 each backslash in the path is first replaced by the platform's directory
		' separator, and the file is opened, drawn and disposed of within the call. The other
		' branch draws only for 11 and 191, the same way for any cfg from c1 to c4.
		Dim dpj1 As Short
		Dim dpj2 As Short
		Dim strnbdessous As Short
		Dim strnobj As Short
		Dim defaultpath As Short
		Dim a As Short
		Dim w As Short
		Dim answer As Short
		Dim ob As System.Drawing.Image
		Dim fmt As Imaging.PixelFormat
		Dim r1 As System.Drawing.Rectangle
		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then

			ob = System.Drawing.Image.FromFile(Replace(strpic, "\", IO.Path.DirectorySeparatorChar))

			fmt = ob.PixelFormat

			' dpixtab "O" uses the DrawImage overload that takes position and size, the other path
			' a Rectangle; both stretch the picture to wd by hd.
			If dpixtab = "O" Then
				go.DrawImage(ob, xd, yd, wd, hd)
			Else
				r1 = New Rectangle(xd, yd, wd, hd)
				go.DrawImage(ob, r1)
			End If
			ob.Dispose()

		Else
			If opc = 0 Then
				opc = 13369376
			End If

			If dpj0 = 11 Or dpj0 = 191 Then
				Select Case cfg
					Case "c1"

						ob = System.Drawing.Image.FromFile(strpic)
						go.DrawImage(ob, CSng(xd), CSng(yd), CSng(wd), CSng(hd))

					Case "c2"

						ob = System.Drawing.Image.FromFile(strpic)
						go.DrawImage(ob, CSng(xd), CSng(yd), CSng(wd), CSng(hd))

					Case "c3"

						ob = System.Drawing.Image.FromFile(strpic)
						go.DrawImage(ob, CSng(xd), CSng(yd), CSng(wd), CSng(hd))

					Case "c4"

						ob = System.Drawing.Image.FromFile(strpic)
						go.DrawImage(ob, CSng(xd), CSng(yd), CSng(wd), CSng(hd))

				End Select
				' ob is Nothing when cfg is none of c1 to c4, hence the check before Dispose.
				If ob IsNot Nothing Then ob.Dispose()
			Else
				Select Case cfg
					Case "c1"

					Case "c2"

					Case "c3"

					Case "c4"

				End Select
			End If

		End If

	End Sub

    '         *************************************************************
    '         *          FORECOLOR
    '         *************************************************************
	Function drs_forecolor(ByVal dpj0 As Short, Optional ByVal dst0 As Short = 0) As Integer
		' Returns the forecolor kept in slot 1 by drz_forecolor when testpfm("std") is 1, and 0
		' otherwise.
		Dim strnbdessous As Short
		Dim typ As String
		Dim teststd As String

		Select Case dpj0
			Case 0
				typ = "screen"

			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				Dim yes As Boolean
				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "feuille"

			Case Else

				Dim yes2 As Boolean
				yes2 = aselobj(dpj0, dst0) = 2
				If yes2 Then
					drsexit = "O"
					Exit Function
				End If
				typ = "image"

		End Select

		'****************ETAPE1*******************

		'****************ETAPE2*******************

		teststd = "std"
		If testpfm(teststd) = 1 Then
			drs_forecolor = dpjarp(dpj2fl(dpj0), dst0, 1)
		Else
			Select Case typ

				Case "screen"


				Case "image"

					If dpj0 = 11 Or dpj0 = 191 Then

					Else

					End If

				Case "feuille"

			End Select
		End If

	End Function
    '⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠⌠   POINT-function



	Function drs_point(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef x As Single, ByRef y As Single) As Integer
		' Returns the color of the pixel at (x, y) of the image control as an RGB value, R + 256*G
		' + 65536*B, so pure red gives 255. The control's Image must hold a Bitmap and (x, y) must
		' lie inside it; the Single coordinates are rounded to whole pixels.
		Dim d As Object 'color

		Dim bmp As System.Drawing.Bitmap
		Dim px As System.Drawing.Color

		If aselobj(dpj0, dst0) = 2 Then
			drsexit = "O"
			Exit Function
		End If

		'****************ETAPE1*******************
		'****************ETAPE2*******************

		If dpj0 = 11 Or dpj0 = 191 Then

			bmp = dpj3.Image

		Else

			bmp = dpj2.Image

		End If

		px = bmp.GetPixel(x, y)
		d = RGB(px.R, px.G, px.B)
		drs_point = CInt(d)

	End Function

    '         *************************************************************
    '         *          CURXY1  (incrémentation en cursor,twip pixel, tp, pt...) ignore annonces
    '         *************************************************************
	Function curxyinc(ByVal dpj1 As Short, ByVal dst1 As Short, ByVal d As Short, ByVal lg As Single, ByVal rp As Short) As Short
		' Moves one axis of a target's current position by lg: d 1 is x and d 2 is y. 11 and 12
		' are images 1 and 2 of form 1 in curtb1, 191 and 192 images 1 and 2 of document dst1 in
		' curtb2, 31 to 111 the image of the form given by their digits, and 999 to 1001 use
		' curptb2. An unknown code returns 0 and changes nothing; otherwise the result is 1, and
		' rp 1 passes the axis to dbgcurxy.
		Dim dpj2 As Short
		Dim ampl As Single
		Dim ampl2 As Single
		Dim nouveau As Single
		Dim dbglock As Boolean

		' ncurxyinc counts every call, unknown codes included, and appears in the dbgcurxy trace.
		ncurxyinc = ncurxyinc + 1

		Select Case dpj1

			Case 11

				curtb1(1, 1, d) = curtb1(1, 1, d) + lg

			Case 12

				curtb1(1, 2, d) = curtb1(1, 2, d) + lg

			Case 191

				curtb2(dst1, 1, d) = curtb2(dst1, 1, d) + lg

			Case 192

				curtb2(dst1, 2, d) = curtb2(dst1, 2, d) + lg

			Case 31

				curtb1(3, 1, d) = curtb1(3, 1, d) + lg

			Case 41, 42, 43, 101, 102, 103
				dbglock = False
				Select Case dpj1

					Case 41

						curtb1(4, 1, d) = curtb1(4, 1, d) + lg

					Case 42

						curtb1(4, 2, d) = curtb1(4, 2, d) + lg

					Case 43

						curtb1(4, 3, d) = curtb1(4, 3, d) + lg

					Case 101, 102, 103

						dbglock = False
						Select Case dpj1

							Case 101

								curtb1(10, 1, d) = curtb1(10, 1, d) + lg

							Case 102

								curtb1(10, 2, d) = curtb1(10, 2, d) + lg

							Case 103

								curtb1(10, 3, d) = curtb1(10, 3, d) + lg

						End Select

				End Select

			Case 51

				curtb1(5, 1, d) = curtb1(5, 1, d) + lg

			Case 61

				curtb1(6, 1, d) = curtb1(6, 1, d) + lg

			Case 111

				dbglock = False
				curtb1(11, 1, d) = curtb1(11, 1, d) + lg

			Case 999, 1000, 1001

				curptb2(d) = curptb2(d) + lg
			Case Else

				curxyinc = 0
				Exit Function

		End Select
		curxyinc = 1

		If rp = 1 Then
			dbgcurxy(dpj1, dst1, d)
		End If
	End Function

    '         *************************************************************
    '         *          CURXY2    redéfinition absolue  des coordonnées courantes des objets
    '         *************************************************************
	Function curxy(ByRef dpj1 As Short, ByRef dst1 As Short, ByVal cx As Single, ByVal cy As Single, ByRef n As Short, ByRef rp As Short) As Short
		' Writes absolute coordinates into the same cells curxyinc moves: n 1 writes cx to x only,
		' n 2 cy to y only, n 3 both, so a caller can set one axis while the other stays. Any
		' other n shows message 1161 and returns 0, and an unknown code returns 0 on the first
		' pass; rp 1 passes n on to dbgcurxy.
		Dim mt1 As Short
		Dim mt2 As Short
		Dim inte2 As Short
		Dim answer As Short
		Dim cp(2) As Single
		Dim acp As Short
		Dim dbglock As Boolean

		ncurxy = ncurxy + 1

		' cp(1) and cp(2) line the two values up with the axis index, so the loop can use inte2
		' for both the cell and the value.
		cp(1) = cx
		cp(2) = cy

		Select Case n

			Case 1

				mt1 = 1
				mt2 = 1

			Case 2

				mt1 = 2
				mt2 = 2

			Case 3

				mt1 = 1
				mt2 = 2

			Case Else

				answer = showmess(0, mess(1161, 0), 16, "information")
				curxy = 0
				Exit Function

		End Select

		For inte2 = mt1 To mt2
			Select Case dpj1
				Case 11

					curtb1(1, 1, inte2) = cp(inte2)

				Case 12

					curtb1(1, 2, inte2) = cp(inte2)

				Case 191

					curtb2(dst1, 1, inte2) = cp(inte2)

				Case 192

					curtb2(dst1, 2, inte2) = cp(inte2)

				Case 31

					curtb1(3, 1, inte2) = cp(inte2)

				Case 41, 42, 43, 101, 102, 103
					dbglock = False
					Select Case dpj1
						Case 41

							curtb1(4, 1, inte2) = cp(inte2)

						Case 42

							curtb1(4, 2, inte2) = cp(inte2)

						Case 43

							curtb1(4, 3, inte2) = cp(inte2)

						Case 101, 102, 103

							dbglock = False
							Select Case dpj1
								Case 101

									curtb1(10, 1, inte2) = cp(inte2)

								Case 102

									curtb1(10, 2, inte2) = cp(inte2)

								Case 103

									curtb1(10, 3, inte2) = cp(inte2)

							End Select

					End Select

				Case 51

					curtb1(5, 1, inte2) = cp(inte2)

				Case 61

					curtb1(6, 1, inte2) = cp(inte2)

				Case 111

					dbglock = False
					curtb1(11, 1, inte2) = cp(inte2)

				Case 999, 1000, 1001

					curptb2(inte2) = cp(inte2)
				Case Else

					curxy = 0
					Exit Function

			End Select
			curxy = 1

		Next inte2
		If rp = 1 Then
			dbgcurxy(dpj1, dst1, n)
		End If
	End Function

    '         *************************************************************
    '         *          DBGCURXY
    '         *************************************************************
	Sub dbgcurxy(ByRef dpj1 As Short, ByRef dst1 As Short, ByRef n As Short)
		' Checks current positions for debugging: for n 1 to 3 it covers the same axes as curxy,
		' stores a difference per axis in dbcurtb1 or dbcurtb2 and, with debog "o" and
		' nomorpncurxy not "o", writes to output 7 each axis whose difference exceeds the
		' tolerance from deltim. n outside 1 to 3 shows message 1161, and a run-time error goes to
		' errorplus and ends the sub.
		Dim dclock As Short
		On Error GoTo 2500

		Dim score As Short
		Dim inte2 As Short
		Dim moins As Short
		Dim plus As Short
		Dim plusfois As String
		Dim answer As Short
		Dim scores As String
		Dim sxa As String
		Dim tya As String
		Dim smallscores As String
		Dim plusstring As String
		Dim bistring As String
		Dim newcurx As Single
		Dim newcury As Single
		Dim newinstant As Single
		Dim oldinstant As Single
		Dim basetime As Single
		Dim inte2bis As Short
		Dim ndebug As Short
		Dim errdebuged As Short
		Dim meanstring As String
		Dim connec1 As Short
		Dim connec2 As Short
		Dim bigstring As String
		Dim bigsfic As String
		Dim bigssheet As String
		Dim t As Short
		Dim valbidon As Short
		Dim lecase As String
		Dim valdbg As String
		Dim valcurxybbn As String
		Dim errdbg As String
		Dim howmanyerrors As Short
		Dim testfileexists As Short

		Dim aja() As Single
		Dim toto() As Single
		Dim eccart As Single
		Dim htmlactivanot As Short
		Dim tempo1 As String
		Dim numimg As Short
		Dim numform As Short
		Dim myconst As String
		Dim strnhtml As Short
		Dim tops As String
		Dim firstc As Short
		Dim secondc As Short
		Dim strnhtmyle As Short
		Dim dblock As Boolean

10:
		' ctemp 0 means the folder has not been checked yet; it becomes -1 once c:\temp is found,
		' while a call that creates the folder leaves ctemp at 0 and puts make_dir's result in
		' dclock.
		If ctemp = 0 Then
			If Not direxists("c:\temp") Then
				dclock = make_dir("c:\temp")
			Else
				ctemp = -1
			End If
		End If

		scores = ""

		Select Case n

			Case 1 To 3

20:
				If n = 1 Then
					firstc = 1
					secondc = 1
				End If

				If n = 2 Then
					firstc = 2
					secondc = 2
				End If

				If n = 3 Then
					firstc = 1
					secondc = 2
				End If

				ReDim aja(2)
				ReDim toto(2)

30:
				For inte2 = firstc To secondc
					'                          ╔═══════════════════════════╗
					'╔═════════════════════════╣   RE-AFFECTATION TEMPERRS  ╠══════════════════════════════════════════╗
					'                          ╚═══════════════════════════╝

40:
					If inte2 = 1 Then

						Select Case dpj1

							Case 11

							Case 12

							Case 191

							Case 192

							Case 31

							Case 41

								dblock = False
							Case 42

								dblock = False
							Case 43

								dblock = False
							Case 51

							Case 61

							Case 101

								dblock = False
							Case 102

								dblock = False
							Case 103

								dblock = False
							Case 111

								dblock = False
						End Select

					Else

80:
						Select Case dpj1

							Case 11

							Case 12

							Case 191

							Case 192

							Case 31

							Case 41

								dblock = False
							Case 42

								dblock = False
							Case 43

								dblock = False
							Case 51

							Case 61

							Case 101

								dblock = False
							Case 102

								dblock = False
							Case 103

								dblock = False
							Case 111

								dblock = False
						End Select

					End If

					'                             ╔════════════════════════╗
					'╔════════════════════════════╣   ANALYSE VARIABLEZ    ╠════════════════════════════════════════╗
					'                             ╚════════════════════════╝

110:
					' The code's digits are split as in aselind: 41 gives moins 4 and plus 1, 101
					' gives 10 and 1; for 191 and 192 only the last digit is taken, with the
					' document dst1.
					plusstring = Trim(CStr(dpj1))

120:
					Select Case dpj1

						Case 11, 12, 21, 31, 41, 42, 43, 51, 61, 101, 102, 103, 111

							If Len(plusstring) = 2 Then

								moins = Val(Left(plusstring, 1))
								plus = Val(Right(plusstring, 1))
							Else
								moins = Val(Left(plusstring, 2))
								plus = Val(Right(plusstring, 1))
							End If
							dbcurtb1(moins, plus, inte2) = aja(inte2) - toto(inte2)

						Case 191, 192

							plus = Val(Right(plusstring, 1))
							dbcurtb2(dst1, plus, inte2) = aja(inte2) - toto(inte2)

						Case Else

					End Select

				Next inte2

150:
				' Logging runs only while dclock is 0, that is when make_dir did not run in this
				' call or returned 0. When newfn(7, 2) is 0, opnfn(7, scores) is called and nlin7
				' restarts at 0; testkit(1) returning True ends the sub there.
				If debog = "o" And nomorpncurxy <> "o" Then
160:
					If dclock = 0 Then
170:
						If newfn(7, 2) = 0 Then
							score = opnfn(7, scores)
							nlin7 = 0
							If testkit(1) = True Then
								Exit Sub
							End If
						End If
						' eccart is the tolerance for the target's scale mode: 1 unit in modes 0
						' and 3, 5 in mode 1, 0.1 in mode 4.
						eccart = deltim(dpj1, dst1)
180:
						For inte2 = firstc To secondc
							If inte2 = 1 Then
								tya = "currentx"
							Else
								tya = "currenty"
							End If
190:
							Select Case dpj1

								Case 11, 12, 21, 31, 41, 51, 61, 101, 102, 103, 111

200:
									If Abs(dbcurtb1(moins, plus, inte2)) > eccart Then
										nlin7 = nlin7 + 1
										plusstring = Trim(CStr(dpj1))
										If Len(plusstring) = 2 Then
											bistring = Left(plusstring, 1)
											plusfois = Right(plusstring, 1)
										Else
											bistring = Left(plusstring, 2)
											plusfois = Right(plusstring, 1)
										End If
										newfprint(7, ncurxy & " : " & ncurxyinc & " : " & nlin7)
										newfprint(7, "Feuille" & bistring & ".Image" & plusfois & "." & tya & " = " & aja(inte2))
										newfprint(7, "valeur en tableau = " & toto(inte2))
									End If

								Case 191, 192

210:
									If Abs(dbcurtb2(dst1, plus, inte2)) > eccart Then
										nlin7 = nlin7 + 1
										plusfois = Right(CStr(dpj1), 1)
										newfprint(7, ncurxy & " : " & ncurxyinc & " : " & nlin7)
										newfprint(7, "doc(" & dst1 & ")Image" & plusfois & "." & tya & " = " & aja(inte2))
										newfprint(7, "valeur en tableau = " & toto(inte2))
									End If

								Case Else

							End Select

						Next inte2
					End If

				End If

			Case Else

220:
				GoTo 2530

		End Select
		Exit Sub
2530: 
		answer = showmess(0, mess(1161, 0), 16, "information")
	Exit Sub
2500: 
		errorplus()

	End Sub

    '         *************************************************************
    '         */*\* APPLYMOD (en = en demande , en // en reponse)
    '         *************************************************************
	Function applymod(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef v As Single, ByRef a As Short) As Single
		' Converts v into the target's scale mode on one axis: a 1 is vertical and uses tppy, a 0
		' horizontal and uses tppx. Modes 0 and 3 return v unchanged, mode 1 multiplies by the
		' factor, mode 4 multiplies and then divides by 240 vertically or 120 horizontally, and
		' other modes return 0. Codes 999 and 1000 take their mode from
		' prs_scalemode(printz.pzcase).
		Dim sm As Short

		If dpj0 = 999 Or dpj0 = 1000 Then
			sm = prs_scalemode(printz.pzcase)
		Else
			sm = drs_scalemode(dpj0, dst0)
		End If

		If a = 1 Then

			Select Case sm

				Case 0, 3

					applymod = v

				Case 1

					applymod = v * tppy

				Case 2

					'*************

				Case 4

					' Example: v 16 with tppy 15 in mode 4 gives 16*15/240 = 1.
					applymod = v * tppy / 240

				Case 5

					'************

				Case 6

					'******

				Case 7

			End Select

		End If

		If a = 0 Then
			Select Case sm

				Case 0, 3

					applymod = v

				Case 1

					applymod = v * tppx

				Case 2

					'*************

				Case 4

					applymod = v * tppx / 120

				Case 5

					'************

				Case 6

					'******

				Case 7

			End Select

		End If
	End Function

    '         *************************************************************
    '         *          TPPY
    '         *************************************************************
	Function lineheight(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef stra As String) As Single
		' Returns the height of one line of text on the target. With testpfm("std") above 0 it
		' measures stra with curfont, using "X" when stra is empty so an empty line still has a
		' height. Otherwise it reads GetTextMetrics for the device context and adds tmAscent,
		' tmDescent and tmExternalLeading, converted by applymod on the vertical axis, only in
		' MM_TEXT mapping; a failed metrics call gives 0.
		Dim hdc As Integer
		Dim result As Integer
		Dim resul2 As Integer
		Dim s As Short
		Dim araire As String
		Dim dbglock As Boolean
		If testpfm("std") > 0 Then

			If stra = "" Then
				araire = "X"
			Else
				araire = stra
			End If
			lineheight = go.MeasureString(araire, curfont).Height
		Else
			hdc = drs_hdc(dpj0, dst0)
			result = GetTextMetrics(hdc, tm)
			If result = 0 Then
				dbglock = False
				lineheight = 0
			Else
				s = GetMapMode(hdc)
				If s = MM_TEXT Then

					lineheight = applymod(dpj0, dst0, tm.tmAscent + tm.tmDescent + tm.tmExternalLeading, 1)

				End If
			End If
			' The context from drs_hdc is given back whether or not the metrics call succeeded, so
			' later drawing calls on go are not blocked.
			If hdc <> 0 Then go.ReleaseHdc()
        End If
	End Function

    '         *************************************************************
    '         *          deltim
    '         *************************************************************
	Function deltim(ByVal dpj0 As Short, ByVal dst0 As Short) As Single
		' Gives the tolerance for dbgcurxy by scale mode: 1 for modes 0 and 3, 5 for mode 1, 0.1
		' for mode 4, 0 for the others.
		Select Case drs_scalemode(dpj0, dst0)

			Case 0

				deltim = 1

			Case 1

				deltim = 5

			Case 2

				'*************

			Case 3

				deltim = 1

			Case 4

				deltim = 0.1

			Case 5

				'************

			Case 6

				'******

			Case 7

		End Select

	End Function

    '         *************************************************************
    '         *          STRwidth
    '         *************************************************************
	Function strwidth(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef stra As String, ByRef p As Short) As Single
		' Returns the width of stra on the target. With testpfm("std") above 0, MeasureString runs
		' with MeasureTrailingSpaces, so leading and trailing spaces count, inside a layout of
		' resohs by resovs, and p is not read. Otherwise GetTextExtentPoint32 gives the width in
		' the device context, p other than 0 adds tmOverhang, and applymod converts it
		' horizontally, only in MM_TEXT mapping; a failed call gives 0.
		Dim resul2 As Integer
		Dim resul3 As Integer
		Dim sf1 As Short
		Dim s As Short
		Dim txtsize As DECLIZ.Size
		Dim lm As StringFormat
		Dim mn As Short
		Dim mn2 As Short
		Dim mxw As SizeF
		Dim tabu() As Single
		Dim zhdc As Integer
		Dim result As Integer
		Dim resul1 As Integer
		Dim texteheight As SizeF
		Dim mn1 As Short
		Dim dbglock As Boolean
		lm = New System.Drawing.StringFormat

		' Each tab entry is the distance from the stop before, so the stops fall at 50, 100, 150,
		' 200, 350, 500, 650, 800, 850, 900, 950 and 1000 drawing units.
		ReDim tabu(11)

		tabu(0) = 50
		tabu(1) = 50
		tabu(2) = 50
		tabu(3) = 50
		tabu(4) = 150
		tabu(5) = 150
		tabu(6) = 150
		tabu(7) = 150
		tabu(8) = 50
		tabu(9) = 50
		tabu(10) = 50
		tabu(11) = 50


		If testpfm("std") > 0 Then

            lm.FormatFlags = StringFormatFlags.MeasureTrailingSpaces
            lm.SetTabStops(0, tabu)
			mxw = New System.Drawing.SizeF(resohs, resovs)

			sf1 = Len(stra)

            
            mn = 0
            mn2 = 1
            s = 0


			Dim jdh As SizeF

			' mn and s receive the number of characters fitted and of lines filled; only the width
			' is used.
			jdh = go.MeasureString(stra, curfont, mxw, lm, mn, s)

            strwidth = jdh.Width
        Else

			zhdc = drs_hdc(dpj0, dst0)

            resul3 = GetTextExtentPoint32(zhdc, stra, Len(stra), txtsize)

            result = GetTextMetrics(zhdc, tm)
			If resul3 = 0 Or result = 0 Then
				dbglock = False
				strwidth = 0
			Else
				s = GetMapMode(zhdc)
				If s = MM_TEXT Then
					If p = 0 Then

						strwidth = applymod(dpj0, dst0, txtsize.cx, 0)

					Else

						strwidth = applymod(dpj0, dst0, txtsize.cx + tm.tmOverhang, 0)
					End If
				End If

            End If
			' The context is released whenever one was obtained, also after a failed measurement.
			If zhdc <> 0 Then go.ReleaseHdc()
        End If
	End Function

    '         *************************************************************
    '         */*\* ASELIND  --- affectation des vaiables Z
    '         *************************************************************
	Function aselind(ByVal dpj1 As Short, ByRef vfrm As Short, ByRef vimg As Short) As Short
		' Splits a target code into form and image numbers for the position tables. Two-digit
		' codes give their first and last digit, three-digit codes their first two digits and last
		' digit: 42 gives 4 and 2, 103 gives 10 and 3. 191 and 192 give form 0 with image 1 or 2,
		' 999 gives 0 and 0, and these return 1; form codes return 0 and leave vfrm and vimg as
		' they were, and unknown codes show message 1161 and return 0.
		Dim untruc As String
		Dim answer As Short
		Dim dbglock As Boolean

		untruc = Trim(CStr(dpj1))

		Select Case dpj1

			Case 11, 12, 31, 41, 42, 43, 51, 61, 101, 102, 103, 111

				If Len(untruc) = 2 Then
					vfrm = Val(Left(untruc, 1))
					vimg = Val(Right(untruc, 1))
				Else
					vfrm = Val(Left(untruc, 2))
					vimg = Val(Right(untruc, 1))
				End If
				aselind = 1

			Case 191, 192

				vfrm = 0
				vimg = Val(Right(untruc, 1))
				aselind = 1

			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 110, 120

				aselind = 0

			Case 999

				vfrm = 0
				vimg = 0
				aselind = 1

			Case Else

				answer = showmess(0, mess(1161, 0), 16, "information")
				aselind = 0

		End Select

		dbglock = False

	End Function

    '         *************************************************************
    '         *     backcolor :  backcolor definition
    '         *************************************************************
	Function drs_backcolor(ByVal dpj0 As Short, ByVal dst0 As Short) As Integer
		' Returns the back color kept in slot 2 by drz_backcolor when testpfm("std") is 1, and 0
		' otherwise.
		Dim strnbdessous As Short
		Dim strnobj As Short
		Dim yes As Boolean
		Dim typ As String
		Dim teststd As String

		Select Case dpj0
			Case 0
				typ = "screen"

			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "feuille"

			Case Else

				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "image"

		End Select

		'****************ETAPE1*******************

		'****************ETAPE2*******************

		teststd = "std"
		If testpfm(teststd) = 1 Then
			drs_backcolor = dpjarp(dpj2fl(dpj0), dst0, 2)
		Else
			Select Case typ

				Case "screen"


				Case "image"
					If dpj0 = 11 Or dpj0 = 191 Then

					Else

					End If

				Case "feuille"

			End Select
		End If

	End Function

    '         *************************************************************
    '         *          scale `liens à l'activité en cours
    '         *************************************************************

	Sub drz_backcolor(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef bc As Integer)

		' Sets bc, a Win32 color value (0x00BBGGRR, so 255 is red), on the gotaj entry and in
		' curcolor, the color drz_cls clears to, and keeps it in slot 2 whatever spfm is;
		' drz_fillstyle takes slot 2 for its transparent brush.
		If aselobj(dpj0, dst0) = 2 Then
			drzexit = "O"
			Exit Sub
		End If

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then

			gotaj(dpj2fl(dpj0), dst0).backcolor = System.Drawing.ColorTranslator.FromWin32(bc)


            curcolor = System.Drawing.ColorTranslator.FromWin32(bc)

        Else
			If dpj0 = 11 Or dpj0 = 191 Then

			Else

			End If
		End If

		'******************************
		dpjarp(dpj2fl(dpj0), dst0, 2) = bc


	End Sub

    '               Font Name
	Function drs_fontname(ByVal dpj0 As Short, ByVal dst0 As Short) As String
		' Returns the family name of the shared curfont, or "" when the selection is declined.
		If aselobj(dpj0, dst0) = 2 Then
			drsexit = "O"
			drs_fontname = ""
			Exit Function
		End If

		If dpj0 = 11 Or dpj0 = 191 Then
			drs_fontname = curfont.FontFamily.Name
		Else
			drs_fontname = curfont.FontFamily.Name
		End If

	End Function

    '         *************************************************************
    '         *          scale `liens à l'activité en cours
    '         *************************************************************

	Sub drz_printform(ByVal dpj0 As Short, ByVal dst0 As Short)

		' Accepts only form codes; any other code shows message 1161 and sets drzexit without
		' selecting anything.
		Dim answer As Short
		Dim typ As String

		Select Case dpj0
			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				If bselobj(dpj0, dst0) = 2 Then
					drzexit = "O"
					Exit Sub
				End If
				typ = "feuille"

			Case Else

				answer = showmess(0, mess(1161, 0), 19, "information")
				drzexit = "O"
				Exit Sub

		End Select

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then

		Else

		End If

	End Sub

    '         *************************************************************
    '         *          FILLcolor
    '         *************************************************************
	Function drs_fillcolor(ByVal dpj0 As Short, ByVal dst0 As Short) As gcolors
		' Returns fill front and back from slots 3 and 4 as a gcolors when testpfm("std") is 1.
		Dim h As gcolors
		Dim front As Integer
		Dim back As Integer
		Dim strnbdessous As Short
		Dim teststd As String
		Dim strnobj As Short
		Dim yes As Boolean
		Dim typ As String

		Select Case dpj0
			Case 0
				typ = "screen"

			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "feuille"

			Case Else

				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "image"

		End Select

		'****************ETAPE1*******************

		'****************ETAPE2*******************

		teststd = "std"
		If testpfm(teststd) = 1 Then

			front = dpjarp(dpj2fl(dpj0), dst0, 3)
			back = dpjarp(dpj2fl(dpj0), dst0, 4)
			h.front = front
			h.back = back

			drs_fillcolor = h

		Else
			h.front = 0
			Select Case typ

				Case "screen"

				Case "image"

					If dpj0 = 11 Or dpj0 = 191 Then

					Else

					End If

				Case "feuille"

				Case Else

					drs_fillcolor = h

			End Select
		End If

	End Function

    '         *************************************************************
    '         *          FILLstyle
    '         *************************************************************
	Function drs_fillstyle(ByVal dpj0 As Short, ByVal dst0 As Short) As Short
		' Returns slot 5, which holds the internal style number written by drz_fillstyle rather
		' than the outer 0 to 7 number: a style set as fs 1 with fsn 0 reads back as -2.
		Dim strnbdessous As Short
		Dim strnobj As Short
		Dim yes As Boolean
		Dim typ As String
		Dim teststd As String

		Select Case dpj0
			Case 0
				typ = "screen"

			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "feuille"

			Case Else

				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "image"

		End Select

		'****************ETAPE1*******************

		'****************ETAPE2*******************

		teststd = "std"
		If testpfm(teststd) = 1 Then
			drs_fillstyle = dpjarp(dpj2fl(dpj0), dst0, 5)
		Else
			Select Case typ

				Case "screen"


				Case "image"

					If dpj0 = 11 Or dpj0 = 191 Then

					Else

					End If

				Case "feuille"

			End Select
		End If

	End Function

    '         *************************************************************
    '         */*\* SCALEMODE : DEFINITION OF AxeD'échellenormalisée
    '         *************************************************************
	Sub drz_scale(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef bc As Short, ByRef a1 As Single, ByRef a2 As Single, ByRef a3 As Single, ByRef a4 As Single)
		' With bc 1, sets a user scale from corners (a1, a2) and (a3, a4) through drz_scalewidth
		' with a3 - a1 and drz_scaleheight with a4 - a2, so corners (0, 0) and (1000, 500) give
		' 1000 by 500. Any other bc only sets curSM to 1; both run only when spfm is 1.
		Dim typ As String

		Select Case dpj0
			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				Dim yes As Boolean
				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Sub
				End If
				typ = "feuille"
			Case Else
				Dim yes2 As Boolean
				yes2 = aselobj(dpj0, dst0) = 2
				If yes2 Then
					drzexit = "O"
					Exit Sub
				End If
				typ = "image"
		End Select

		'****************ETAPE1*******************

		If spfm = 1 Then
			If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then
				select_og(dpj0, dst0)
			End If
		End If

		'****************ETAPE2*******************

		If spfm = 1 Then
			If bc = 1 Then
				drz_scalewidth(dpj0, dst0, a3 - a1)
				drz_scaleheight(dpj0, dst0, a4 - a2)
			Else
				curSM = 1
			End If
		Else
			If bc = 1 Then
				If typ = "image" Then
					If dpj0 = 11 Or dpj0 = 191 Then

					Else

					End If
				Else

				End If
			Else
				If typ = "image" Then
					If dpj0 = 11 Or dpj0 = 191 Then

					Else

					End If
				Else

				End If
			End If
		End If

		'****************ETAPE5*******************

	End Sub

    '         *************************************************************
    '         *          USABLEHEIGHT
    '         *************************************************************
	Function drs_nutilheight(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef unit As String) As Single
		' Returns the part of a form's height outside its client area, dpj1.Height minus
		' ClientSize.Height, when spfm is 1; images give 0. unit "p" or "tp" divides by tppy, "t"
		' or "pt" multiplies, any other unit keeps the value: 30 with tppy 15 gives 2 or 450.
		Dim strnbdessous As Short
		Dim strnobj As Short
		Dim firstfois As Single
		Dim factor As Short
		Dim yes As Boolean
		Dim typ As String

		Select Case dpj0
			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Function
				End If
				typ = "feuille"

			Case Else

				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Function
				End If

				typ = "image"
		End Select

		'****************ETAPE1*******************

		If typ = "image" Then
			If dpj0 = 11 Or dpj0 = 191 Then
				drs_nutilheight = 0

			Else
				drs_nutilheight = 0

			End If
		Else
			If spfm = 1 Then
				drs_nutilheight = dpj1.Height - dpj1.ClientSize.Height
			Else

			End If
		End If
		Select Case unit

			Case "p", "tp"

				drs_nutilheight = drs_nutilheight / tppy

			Case "t", "pt"

				drs_nutilheight = drs_nutilheight * tppy

			Case "pp", "tt"

				drs_nutilheight = drs_nutilheight

			Case Else

				drs_nutilheight = drs_nutilheight

		End Select

		'****************ETAPE2*******************

	End Function

    '      définition des ordonnées dans l'unité demandée par l'utilisateur, pas d'inc auto
    ' par contre decalage auto pour origine en bas gauche chez user
    ' cadre en bas à gauche de la ligne tracée ainsi que pour le texte

    '         *************************************************************
    '         *          UTILHEIGHT
    '         *************************************************************
	Function drs_utilheight(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef unit As String) As Single
		' Returns the usable height: the control Height for images, the client height of dpj1 for
		' forms when spfm is 1. unit "t" multiplies by tppy; "p" and any other unit keep the
		' value.
		Dim strnbdessous As Short
		Dim strnobj As Short
		Dim yes As Boolean
		Dim typ As String

		Select Case dpj0
			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Function
				End If
				typ = "feuille"

			Case Else

				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drzexit = "O"
					Exit Function
				End If

				typ = "image"
		End Select

		'****************ETAPE1*******************

		If typ = "image" Then
			If dpj0 = 11 Or dpj0 = 191 Then
				drs_utilheight = dpj3.Height
			Else
				drs_utilheight = dpj2.Height
			End If
		Else
			If spfm = 1 Then
				drs_utilheight = dpj1.ClientSize.Height
			Else


			End If
		End If

		'****************ETAPE2*******************
		Select Case unit

			Case "p"

				drs_utilheight = drs_utilheight

			Case "t"

				drs_utilheight = drs_utilheight * tppy


			Case Else

				drs_utilheight = drs_utilheight

		End Select

	End Function

    '         *************************************************************
    '         *          HEIGHT
    '         *************************************************************
	Function drs_height(ByVal dpj0 As Short, ByVal dst0 As Short) As Single
		Dim strnbdessous As Short
		Dim answer As Short
	End Function

    '         *************************************************************
    '         *          WIDTH
    '         *************************************************************
	Function drs_width(ByVal dpj0 As Short, ByVal dst0 As Short) As Single
		Dim strnbdessous As Short
		Dim answer As Short
	End Function

    '         *************************************************************
    '         *          TOP
    '         *************************************************************
	Function drs_top(ByVal dpj0 As Short, ByVal dst0 As Short) As Single
		Dim strnbdessous As Short
		Dim answer As Short
	End Function

    '         *************************************************************
    '         *          LEFT
    '         *************************************************************
	Function drs_left(ByVal dpj0 As Short, ByVal dst0 As Short) As Single
		Dim strnbdessous As Short
		Dim answer As Short
	End Function

    '         *************************************************************
    '         *          HEIGHT
    '         *************************************************************
	Sub drz_height(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef q As Single)
		Dim strnbdessous As Short
	End Sub

    '         *************************************************************
    '         *          WIDTH
    '         *************************************************************
	Sub drz_width(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef q As Single)
		Dim strnbdessous As Short
	End Sub

    '         *************************************************************
    '         *          TOP
    '         *************************************************************
	Sub drz_top(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef q As Single)
		Dim strnbdessous As Short
	End Sub

    '         *************************************************************
    '         *          LEFT
    '         *************************************************************
	Sub drz_left(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef q As Single)
		Dim strnbdessous As Short
	End Sub
    '         *************************************************************
    '         *          Conversion dpj --- id forms
    '         *************************************************************
	Function dpj2fl(ByRef dpj0 As Short) As Short
		' Maps a target code to the form number used as the first index of dpjarp, gotaj and
		' goflod. 1, 11, 19 and 191 map to 1, 41 to 43 to 4, 59 to 5, 110, 120 and 130 to 11, 12
		' and 13, and 999 to 1001 to 0. Any other code is divided by 10 and rounded into a Short:
		' 31 gives 3, 101 gives 10, 192 gives 19.
		Select Case dpj0

			Case 1, 11, 19, 191

				dpj2fl = 1

			Case 2, 3, 4, 5, 6, 7, 8, 9

				dpj2fl = dpj0

			Case 41, 42, 43

				dpj2fl = 4

			Case 59

				dpj2fl = 5

			Case 10, 12, 13, 110, 120, 130

				If dpj0 > 100 Then
					dpj2fl = dpj0 / 10
				Else
					dpj2fl = dpj0
				End If

			Case 999, 1000, 1001

				dpj2fl = 0

			Case Else

				dpj2fl = dpj0 / 10

		End Select
	End Function

	''' <summary>
	''' Returns the average width of one letter of curfont, the measured width of the 52 letters a
	''' to z and A to Z divided by 52: a measured 364 gives 7. drz_print multiplies it by sv for the
	''' indent; without testpfm("std") at 1 it is 0 and no indent is made.
	''' </summary>
	Function drs_spc() As Single
		Dim a As String
		Dim test1 As String
		test1 = "std"
		If testpfm(test1) = 1 Then
			a = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ"
			drs_spc = go.MeasureString(a, curfont).Width / 52
		Else
			drs_spc = 0
		End If
	End Function

	''' <summary>
	''' Returns the line spacing of curfont: GetHeight scaled by the family's line spacing over its
	''' em height, both for the Regular style. With a height of 20, spacing 2355 and em height 2048
	''' it is about 23.
	''' </summary>
	Function linespace() As Single
		Dim test1 As String
		test1 = "std"
		If testpfm(test1) > 0 Then
			linespace = curfont.GetHeight * (curfont.FontFamily.GetLineSpacing(FontStyle.Regular) / curfont.FontFamily.GetEmHeight(FontStyle.Regular))
		Else
			linespace = 0
		End If
	End Function

	''' <summary>
	''' Stores the reference width (ax "x") or height (ax "y") in slot 3 or 4 of the target's
	''' position row; drz_print scales by the control size over this value. Documents write row 1 of
	''' curtb2 for dst0 and images their curtb1 cell; form codes, for which aselind returns 0, and
	''' testpfm("std") at 0 change nothing.
	''' </summary>
	Sub xcurtb(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef v As Single, ByRef ax As String)
		Dim strnxy As Short
		Dim dpj1 As Short
		Dim dpj2 As Short
		Dim narrow As Short
		Dim strnbdessous As Short
		Dim uneimage As Short

		Dim teststd As String
		teststd = "std"
		If testpfm(teststd) = 0 Then
			Exit Sub
		End If
		strnxy = aselind(dpj0, dpj2, dpj1)

		If strnxy = 1 Then
			If dpj2 = 0 Then
				If ax = "x" Then
					curtb2(dst0, 1, 3) = v
				End If
				If ax = "y" Then
					curtb2(dst0, 1, 4) = v
				End If
			Else
				If ax = "x" Then
					curtb1(dpj2, dpj1, 3) = v
				End If
				If ax = "y" Then
					curtb1(dpj2, dpj1, 4) = v
				End If
			End If
		End If

	End Sub

	''' <summary>
	''' Switches the pen color in save-and-restore pairs. ar 1 saves drawobj.drawcolor in the static
	''' itemdrawcolor, installs c1 and c2 and sets curpen to c1; ar -1 puts the saved colors back
	''' and sets curpen to the saved front. One color is saved, so two ar 1 calls before a -1 lose
	''' the first saved color; every call sets drawobj.curtype to obj, and other ar values change no
	''' color.
	''' </summary>
	Sub changedrawcolor(ByVal obj As Short, ByVal c1 As Integer, ByVal c2 As Integer, ByVal ar As Short)
		Static itemdrawcolor As gcolors
		Static tempdrawcolor As gcolors

		drawobj.curtype = obj
		tempdrawcolor.front = c1
		tempdrawcolor.back = c2
		Select Case ar

			Case -1

				drawobj.drawcolor = itemdrawcolor
				curpen.Color = System.Drawing.ColorTranslator.FromWin32(itemdrawcolor.front)
			Case 1

				itemdrawcolor = drawobj.drawcolor
				drawobj.drawcolor = tempdrawcolor
				curpen.Color = System.Drawing.ColorTranslator.FromWin32(c1)

		End Select
	End Sub

	''' <summary>
	''' Applies colors to document snst under code 191 according to subj. With vp 0, "print" sets
	''' the forecolor col1, "form" the fill colors and style fils, and "drawf" the forecolor (0 when
	''' surdelim is "solid") plus col1 on both fill sides. With vp other than 0, "print" sets the
	''' fill colors, "form" and "drawf" the fill colors and style; "draw" and unknown subjects do
	''' nothing.
	''' </summary>
	Sub prochangecol(ByRef snst As Short, ByVal vp As Short, ByVal subj As String, ByVal fils As Short, ByRef col1 As Integer, ByRef col2 As Integer)

		Dim temper As gcolors

		msub = "prochangecol"

		On Error GoTo 25600

		temper.front = col1
		temper.back = col2

		If vp = 0 Then
			Select Case subj

				Case "print"

					drz_forecolor(191, snst, col1)

				Case "form"

					prochangebrush(snst, fils, col1, col2)

				Case "draw"


				Case "drawf"

					If surdelim = "solid" Then
						drz_forecolor(191, snst, 0)
					Else
						drz_forecolor(191, snst, col1)
					End If
					prochangebrush(snst, fils, col1, col1)


			End Select
		Else
			Select Case subj

				Case "print"

					drz_fillcolor(191, snst, temper)

				Case "form"

					'**********GRAPHIC ENGINE3--bloc 1***************
					'*****définition du pinceau et de la brosse

					prochangebrush(snst, fils, col1, col2)

				Case "draw"


				Case "drawf"

					prochangebrush(snst, fils, col1, col2)

			End Select
		End If

	Exit Sub

25600:
		errorplus()
		Dim answer As Short
		answer = showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0))
		If answer = 6 Then
25610:
			Resume Next

		Else
			Resume 25630
		End If
25630:
		repet = repet + 1
		varquit = "O"
		sortie()
    Exit Sub
25700:
	End Sub

	''' <summary>
	''' Writes col1 and col2 into slots 3 and 4 of form 1 for document snst, then sets the fill
	''' colors and the fill style fils in outer numbering (fsn 0). The style comes last because
	''' drz_fillstyle builds its brush from slots 3 and 4.
	''' </summary>
	Sub prochangebrush(ByRef snst As Short, ByVal fils As Short, ByRef col1 As Integer, ByRef col2 As Integer)
		Dim temper As gcolors

		temper.front = col1
		temper.back = col2

		dpjarp(1, snst, 3) = col1
		dpjarp(1, snst, 4) = col2

		drz_fillcolor(191, snst, temper)

		drz_fillstyle(191, snst, fils, 0)

	End Sub

	''' <summary>
	''' Same save-and-restore pairing as changedrawcolor, for fillobj.fillcolor with one saved value
	''' in the static itemfillcolor; obj sets fillobj.curtype only when it is 0 to 3, and no brush
	''' is rebuilt here.
	''' </summary>
	Sub changefillcolor(ByVal obj As Short, ByVal c1 As Integer, ByVal c2 As Integer, ByVal ar As Short)
		Static itemfillcolor As gcolors
		Static tempfillcolor As gcolors

		msub = "changefillcolor"
		On Error GoTo 25600

		If obj > -1 And obj < 4 Then
			fillobj.curtype = obj
		End If
		tempfillcolor.front = c1
		tempfillcolor.back = c2
		Select Case ar

			Case -1

				fillobj.fillcolor = itemfillcolor
			Case 1

				itemfillcolor = fillobj.fillcolor
				fillobj.fillcolor = tempfillcolor

		End Select

	Exit Sub

25600:
		errorplus()
		Dim answer As Short
		answer = showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0))
		If answer = 6 Then
25610:
			Resume Next

		Else
			Resume 25630
		End If
25630:
		repet = repet + 1
		varquit = "O"
		sortie()
    Exit Sub
25700:
	End Sub

	''' <summary>
	''' Reads the current x (ax "x") or y (any other ax) of a target from the cells curxy and
	''' curxyinc write; an unknown code gives 0.
	''' </summary>
	Function select_tbl(ByRef dpj1 As Short, ByRef dst1 As Short, ByRef ax As String) As Single
		Dim a As Short
		Dim b As Single
		Dim dbglock As Boolean
		If ax = "x" Then
			a = 1
		Else
			a = 2
		End If

		Select Case dpj1

			Case 11

				b = curtb1(1, 1, a)

			Case 12

				b = curtb1(1, 2, a)

			Case 191

				b = curtb2(dst1, 1, a)

			Case 192

				b = curtb2(dst1, 2, a)

			Case 31

				b = curtb1(3, 1, a)

			Case 41, 42, 43, 101, 102, 103
				dbglock = False
				Select Case dpj1

					Case 41

						b = curtb1(4, 1, a)

					Case 42

						b = curtb1(4, 2, a)

					Case 43

						b = curtb1(4, 3, a)

					Case 101, 102, 103

						dbglock = False
						Select Case dpj1

							Case 101

								b = curtb1(10, 1, a)

							Case 102

								b = curtb1(10, 2, a)

							Case 103

								b = curtb1(10, 3, a)

						End Select

				End Select

			Case 51

				b = curtb1(5, 1, a)

			Case 61

				b = curtb1(6, 1, a)

			Case 111

				dbglock = False
				b = curtb1(11, 1, a)

			Case 999, 1000, 1001

				b = curptb2(a)
			Case Else

				select_tbl = 0
				Exit Function

		End Select
		select_tbl = b

	End Function

	''' <summary>
	''' Converts fill styles between the outer numbering and the internal one where -2 is
	''' transparent and -1 opaque. rs 0 maps outer 0 to 7 to -1, -2, 0, 1, 3, 2, 4, 5; rs 1 maps
	''' internal -2 to 5 to 1, 0, 2, 3, 4, 5, 6, 7. Values outside these ranges, and any other rs,
	''' give 0.
	''' </summary>
	Function trans_til(ByVal stl As Short, ByVal rs As Short) As Short
		Select Case rs

			Case 0

				Select Case stl

					Case 0

						trans_til = -1
					Case 1

						trans_til = -2
					Case 2

						trans_til = 0
					Case 3

						trans_til = 1
					Case 4

						trans_til = 3
					Case 5

						trans_til = 2
					Case 6

						trans_til = 4
					Case 7

						trans_til = 5

				End Select

			Case 1

				Select Case stl

					Case -2

						trans_til = 1
					Case -1

						trans_til = 0
					Case 0

						trans_til = 2
					Case 1

						trans_til = 3
					Case 2

						trans_til = 4
					Case 3

						trans_til = 5
					Case 4

						trans_til = 6
					Case 5

						trans_til = 7

				End Select

		End Select
	End Function
	''' <summary>
	''' Repaints dpj3 for 11 and 191 and dpj2 for every other code so the drawing shows.
	''' </summary>
	Sub drz_refresh(ByVal dpj0 As Short, ByVal dst0 As Short)
		If dpj0 = 11 Or dpj0 = 191 Then
			dpj3.Refresh()
		Else
			dpj2.Refresh()
		End If
	End Sub

	''' <summary>
	''' Builds srect from a corner and a size that may be negative, turning it into a top-left
	''' corner and a positive size: p1 50 with s1 -20 gives x 30 and width 20. Values are rounded to
	''' whole units by CInt, and the result is 1.
	''' </summary>
	Function rect_factor(ByVal p1 As Single, ByVal p2 As Single, ByVal s1 As Single, ByVal s2 As Single) As Short
		Dim lewidth As Single
		Dim x As Single
		Dim leheight As Single
		Dim y As Single
		If s1 < 0 Then
			x = p1 + s1
			lewidth = -s1
		Else
			x = p1
			lewidth = s1
		End If
		If s2 < 0 Then
			y = p2 + s2
			leheight = -s2
		Else
			y = p2
			leheight = s2
		End If
		srect = New Rectangle(CInt(x), CInt(y), CInt(lewidth), CInt(leheight))
		rect_factor = 1

	End Function

	''' <summary>
	''' Shows a form owned by feuille0 and waits while keeping the message loop running. dpj0 picks
	''' the form: -1 printerobj1, 0 document dst0, 1 to 13 the numbered forms, with 3 and 13 kept on
	''' top while shown. sim 0 waits until the form is hidden or disposed; any other sim waits until
	''' globalresult, reset to 0 here, becomes nonzero. Nothing is shown when testpfm("std") is 0.
	''' </summary>
	Sub drz_showmodal(ByVal dpj0 As Short, Optional ByVal dst0 As Short = 0, Optional ByVal sim As Short = 0)

		Dim goon As Short
		Dim oy As System.Windows.Forms.Form
		Dim ontop As Boolean

		On Error GoTo 2500

		globalresult = 0
		ontop = False
		Select Case dpj0
			Case -1

				oy = printerobj1

			Case 0

				oy = doc(dst0)
			Case 1

				oy = Feuille1

			Case 2

				oy = Feuille2

			Case 3

				oy = Feuille3
				ontop = True

			Case 4

				oy = Feuille4

			Case 5

				oy = Feuille5

			Case 6

				oy = Feuille6

			Case 7

				oy = Feuille7

			Case 8

				oy = Feuille8

			Case 9

				oy = Feuille9

			Case 10

				oy = Feuille10

			Case 11

				oy = feuille11

			Case 12

				oy = feuille12

			Case 13

				oy = feuille13
				ontop = True
		End Select
		goon = testpfm("std")
		If goon = 0 Then Exit Sub

		If sim = 0 Then
			If ontop Then oy.TopMost = True
			' The window's own code ends the dialog by hiding, closing or disposing of it, which
			' Mono's ShowDialog does not all see: the wait is made here.
			oy.Show(feuille0)
			Do While oy.Visible And Not oy.IsDisposed
				System.Windows.Forms.Application.DoEvents()
				Sleep(10)
			Loop
			If ontop Then
				oy.TopMost = False
				ontop = False
			End If
		Else
			oy.Show(feuille0)
			' Something outside this loop must set globalresult to a nonzero value; until then the
			' loop sleeps 100 ms between passes of DoEvents.
			Do While globalresult = 0
				Sleep(100)
				System.Windows.Forms.Application.DoEvents()
			Loop
		End If
		Exit Sub

2500:
		' Reached with Err.Number 0, the handler goes straight to 2520; with an error it first
		' shows the error text and msgplus. An unknown dpj0 leaves oy as Nothing, so the Show call
		' fails and lands here; both paths set varquit and call sortie.
		errorplus()
		If Err.Number <> 0 Then
		Else
			GoTo 2520
		End If
		MsgBox(ErrorToString() & " ; " & msgplus & " : Unknown Error")
		Resume 2520
2520:
		varquit = "O"
		sortie()
	End Sub

	''' <summary>
	''' Returns the draw mode kept in slot 6 by drz_drawmode when testpfm("std") is 1, and 0
	''' otherwise.
	''' </summary>
	Function drs_drawmode(ByVal dpj0 As Short, ByVal dst0 As Short) As Short
		Dim strnbdessous As Short
		Dim strnobj As Short
		Dim yes As Boolean
		Dim typ As String
		Dim teststd As String

		Select Case dpj0
			Case 0
				typ = "screen"

			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "feuille"

			Case Else

				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "image"

		End Select

		'****************ETAPE1*******************

		'****************ETAPE2*******************

		teststd = "std"
		If testpfm(teststd) = 1 Then
			drs_drawmode = dpjarp(dpj2fl(dpj0), dst0, 6)
		Else

			Select Case typ

				Case "screen"


				Case "image"

					If dpj0 = 11 Or dpj0 = 191 Then

					Else

					End If

				Case "feuille"

			End Select
		End If

	End Function

	''' <summary>
	''' Returns the draw style kept in slot 7 by drz_drawstyle when testpfm("std") is 1, and 0
	''' otherwise.
	''' </summary>
	Function drs_drawstyle(ByVal dpj0 As Short, ByVal dst0 As Short) As Short
		Dim strnbdessous As Short
		Dim strnobj As Short
		Dim yes As Boolean
		Dim typ As String
		Dim teststd As String

		Select Case dpj0
			Case 0
				typ = "screen"

			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "feuille"

			Case Else

				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "image"

		End Select

		'****************ETAPE1*******************

		'****************ETAPE2*******************

		teststd = "std"
		If testpfm(teststd) = 1 Then
			drs_drawstyle = dpjarp(dpj2fl(dpj0), dst0, 7)
		Else


			Select Case typ

				Case "screen"


				Case "image"
					If dpj0 = 11 Or dpj0 = 191 Then

					Else

					End If

				Case "feuille"

			End Select
		End If

	End Function

	''' <summary>
	''' Returns the draw width kept in slot 8 by drz_drawwidth when testpfm("std") is 1, and 0
	''' otherwise.
	''' </summary>
	Function drs_drawwidth(ByVal dpj0 As Short, ByVal dst0 As Short) As Short
		Dim strnbdessous As Short
		Dim strnobj As Short
		Dim yes As Boolean
		Dim typ As String
		Dim teststd As String

		Select Case dpj0
			Case 0
				typ = "screen"

			Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120

				yes = bselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "feuille"

			Case Else

				yes = aselobj(dpj0, dst0) = 2
				If yes Then
					drsexit = "O"
					Exit Function
				End If
				typ = "image"

		End Select

		'****************ETAPE1*******************

		'****************ETAPE2*******************

		teststd = "std"
		If testpfm(teststd) = 1 Then
			drs_drawwidth = dpjarp(dpj2fl(dpj0), dst0, 8)
		Else

			Select Case typ

				Case "screen"


				Case "image"
					If dpj0 = 11 Or dpj0 = 191 Then

					Else

					End If

				Case "feuille"

			End Select
		End If

	End Function

	''' <summary>
	''' Disposes of curfont and builds a new one from curfontface, curfontsize and curfontstyle;
	''' callers set those fields first, and no other reference to the old font may be used after
	''' this call.
	''' </summary>
	Sub changefont()
		curfont.Dispose()
		curfont = New System.Drawing.Font(curfontface, curfontsize, curfontstyle)
	End Sub

End Module
