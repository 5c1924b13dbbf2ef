' Works out drawing ranges, edges and page scaling for printing and print preview. frpic1p and
' pstretchdimp both branch on the layout string modulo: frpic1p sets start, end and step values
' for x and y, and pstretchdimp sets the four stretch bounds. progapers flips the preview and
' print flags, sizes the preview form and its buttons, calls progapers2, then clears the flags.
' infobitmap stores the first two bitmap values in src3a and src4a, which checkscale reads when it
' decides whether to double the printer scale. mportrait, set by printdiam, picks the orientation
' that progapers and checkscale use.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Drawing.Printing
Imports System.Windows.Forms
Partial Module CENTERZ
	
	''' <summary>
	''' Module-level flag that printdiam reads and sets. frpic1p declares a local cr that hides it.
	''' </summary>
	Private cr As String
	
	Sub frpic1p()
		Dim scaley As Short
		Dim cr As String
		Dim dscale As Single
		
		' Assigning to a Short rounds the result, e.g. resov=600, cores=2, cores1p=3 gives 400.
		scaley = resov * cores / cores1p
		' The digit sets the x run: 1 goes from ph2 up to mandelx, 2 goes from ph2 down to 1, 3
		' goes from 1 to mandelx in steps of 1. The letter sets the y run: a goes from pve down to
		' 1, b from pve up to mandely, c from mandely down to 1 in steps of -1.
		Select Case modulo
			Case "prog1a"
				stepx = (resoh - ph2) / resoh
				indx = ph2
				onfx = mandelx
				
				' Reduces to -pve/scaley, e.g. pve=100 and scaley=400 give -0.25.
				stepy = -((scaley - (scaley - pve)) / scaley)
				indy = pve
				onfy = 1
			Case "prog1b"
				stepx = (resoh - ph2) / resoh
				indx = ph2
				onfx = mandelx
				
				stepy = (scaley - pve) / scaley
				indy = pve
			    onfy = mandely
			Case "prog1c"
				stepx = (resoh - ph2) / resoh
				indx = ph2
				onfx = mandelx
				
				stepy = -1
				indy = mandely
				onfy = 1
				
			Case "prog2a"
				' Reduces to -ph2/resoh.
				stepx = -((resoh - (resoh - ph2)) / resoh)
				indx = ph2
				onfx = 1
				
				stepy = -((scaley - (scaley - pve)) / scaley)
				indy = pve
				onfy = 1
			Case "prog2b"
				stepx = -((resoh - (resoh - ph2)) / resoh)
				indx = ph2
				onfx = 1
				
				stepy = (scaley - pve) / scaley
				indy = pve
				onfy = mandely
			Case "prog2c"
				stepx = -((resoh - (resoh - ph2)) / resoh)
				indx = ph2
				onfx = 1
				
				stepy = -1
				indy = mandely
				onfy = 1
			Case "prog3a"
				stepx = 1
				indx = 1
				onfx = mandelx
				
				stepy = -((scaley - (scaley - pve)) / scaley)
				indy = pve
				onfy = 1
			Case "prog3b"
				stepx = 1
				indx = 1
				onfx = mandelx
				
				stepy = (scaley - pve) / scaley
				indy = pve
				onfy = mandely
			Case "prog3c"
				stepx = 1
				indx = 1
				onfx = mandelx
				
				stepy = -1
				indy = mandely
				onfy = 1
		End Select
		
		' When previewing, bounds above 1 and both steps are converted from screen resolution to
		' printer scale. A bound of 1 stays at 1. For example, resoh=800 and a scale width of 1600
		' turn indx 200 into 400.
		If preview = "o" Then
			If onfx > 1 Then onfx = onfx * prs_scalewidth(pzcase) / resoh
			If indx > 1 Then indx = indx * prs_scalewidth(pzcase) / resoh
			If onfy > 1 Then onfy = onfy * prs_scaleheight(pzcase) / resov
			If indy > 1 Then indy = indy * prs_scaleheight(pzcase) / resov
			stepx = (stepx * prs_scalewidth(pzcase) / resoh)
			stepy = (stepy * prs_scaleheight(pzcase) / resov)
		End If
		
	End Sub
	Sub printdiam()
		Dim mesit As String
		' While use_escap is "O", only the first call adds the mess(1073) prefix, because cr is
		' set afterwards.
		If use_escap = "O" And cr = "" Then
			mesit = mess(1073, 0) & q & mess(1034, 0)
			cr = "o"
		Else
			mesit = mess(1034, 0)
		End If
		' The answer decides mportrait, which later chooses the preview form shape in progapers
		' and which scale each bitmap value is compared to in checkscale.
		If showmess(1, mesit, 68, "information") = 6 Then
			mportrait = "N"
		Else
			mportrait = "O"
		End If
	End Sub
	Sub lastlinpcy(ByRef parco As Single)
		Dim ix As Single
		Dim x As Short
		Dim y As Short
		' The y position counts 16 units per row, scaled by parco. With hliu=10 and parco=1 it is
		' (10+4)*16 = 224. The swapped x and y arguments are both zero, so only ix differs between
		' the branches.
		If hliu < hli Then
			ix = ((hliu + 4) * 16) * parco
			x = 0
			y = 0
			Call prz_currenty(ix, x, y)
		Else
			ix = ((hli - 2) * 16) * parco
			y = 0
			x = 0
			Call prz_currenty(ix, y, x)
		End If
	End Sub
	Sub gdscr(ByRef snst As Short)
		Dim volt As Short
		Dim forme As Short
		Dim lightcolor As Integer
		Dim patt As String
		' The left bar is drawn only for layouts without "1" in modulo. The right and bottom bars
		' are always drawn.
		If InStr(modulo, "1") = 0 Then
			Call drz_line(191, snst, 0, 0, 2, resovs, 0, 1, 16761024, "BF")
		End If
		Call drz_line(191, snst, resoh - 2, 0, 10, resovs, 0, 1, 16761024, "BF")
		Call drz_line(191, snst, 0, resovs, resohs, -2, 0, 1, 16761024, "BF")
	End Sub
	Sub infobitmap(ByRef var As String)
		Dim retval As Short
		' The extra parentheses pass var by value, so totab255 cannot change the caller's string.
		Call totab255((var))
        retval = infobmp(tabval, tabsrc)
		Dim puzzle As Boolean
        puzzle = True
        src1a = 0
        src2a = 0
		' The first two tabsrc entries become src3a and src4a, which checkscale reads.
		src3a = tabsrc(0)
		src4a = tabsrc(1)
	End Sub
	Function checkscale(ByRef a As Short) As Short
		
		Dim resw As Short
		Dim resh As Short
		Dim sc1 As Short
		Dim sc2 As Short
		
		resw = prs_scalewidth(pzcase)
		resh = prs_scaleheight(pzcase)
		' With mportrait "N", src3a is tested against the width and src4a against the height. In
		' the other orientation the pairs are swapped. When a value exceeds the scale, that scale
		' and right2 or bas2 are doubled, e.g. src3a=1200 against a width of 800 gives a width of
		' 1600.
		If a = 0 Then
			If mportrait = "N" Then
				If src3a > Math.Abs(resw) Then
					sc1 = 2
					right2 = right2 * sc1
					prz_scalewidth(0, resw * sc1)
				End If
			Else
				If src3a > Math.Abs(resh) Then
					sc2 = 2
					bas2 = bas2 * sc2
					prz_scaleheight(0, resh * sc2)
				End If
			End If
		End If
		If a = 1 Then
			If mportrait = "N" Then
				If src4a > Math.Abs(resh) Then
					sc2 = 2
					bas2 = bas2 * sc2
					prz_scaleheight(0, resh * sc2)
				End If
			Else
				If src4a > Math.Abs(resw) Then
					sc1 = 2
					right2 = right2 * sc1
					prz_scalewidth(0, resw * sc1)
				End If
			End If
		End If
		
	End Function
	Sub progapers()
		
		Dim puzzle As Boolean
		Dim lu As Short
		Dim limy As String
		Dim lastoffy As String
		Dim hDC As Short
		Dim hDC7 As Short
		Dim winw As Short
		Dim winh As Short
		
		Dim w3 As Single
		Dim h3 As Single
		Dim w4 As Single
		Dim h4 As Single
		
		Dim w1 As Single
		
		
		On Error GoTo 122250
122000:
		program = "apersu"
		limy = ""
		lcheck = 0

        fonktion = "previsu"
		
		' Calls alternate: after a preview pass, the next call sets preview "of" and imprim "O",
		' and the check below then returns early.
		If imprim = "o" Then imprim = "oo"
        If preview = "o" Then
            preview = "of"
            imprim = "O"
        Else
            preview = "o"
        End If

        If imprimif(0) = 2 Then

            Call printdialog()
            If testkit(1) Then preview = "" : Exit Sub
            printcol = "O"
            ' limy records that r was set here, so r is emptied again only in that case.
            If r = "" Then
                r = "O" : limy = "O"
            End If

        End If
		
		If preview = "of" And imprim = "O" Then
			
			puzzle = True : Exit Sub
			
		End If
		
		Call checktun()
		
122010:
		'*************** initialise printer1 size picture and command buttons *
        printerobj1 = Feuille5
        printerobj2 = Feuille5.image1
        printerobj3 = Feuille5.Commande1
        printerobj4 = Feuille5.Commande2
        printerobj5 = Feuille5.Texte1
122020:
        Call reusef5()
        hDC = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        hDC7 = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        Call prz_autoredraw(1)
122030:
		
		' The form takes two thirds of the screen, e.g. 1920x1080 gives 1280x720. Width and height
		' are swapped for any other orientation.
		If mportrait = "N" Or mportrait = "*" Then
            printerobj1.Width = ((hDC * 2) / 3)
            printerobj1.Height = ((hDC7 * 2) / 3)
		Else
            printerobj1.Width = ((hDC7 * 2) / 3)
            printerobj1.Height = ((hDC * 2) / 3)
		End If
        printerobj2.Top = VB6.TwipsToPixelsY(wxi(0, 10, 0, ""))
        printerobj2.Left = VB6.TwipsToPixelsX(wxi(0, 10, 0, ""))
        printerobj2.Width = printerobj1.Width * 0.95
		
		'*************************************************
122040:
        ' Each button is 10% of the image width and 5% of its height. w1 puts one button at the
        ' right edge with a margin of 5, and w4 puts the other to its left with a gap of 5.
        w3 = printerobj2.Width * 0.1
        h3 = printerobj2.Height * 0.05
		
		w1 = prs_scalewidth(5) - (w3 + 5)
		
        'position the command buttons accurately
        w4 = (prs_scalewidth(5) - ((w3 * 2) + 10))
		
        h4 = (prs_scaleheight(5) - (h3 + 5))
		
        printerobj3.SetBounds(CInt(w1), CInt(h4), CInt(w3), CInt(h3))
        printerobj4.SetBounds(CInt(w4), CInt(h4), CInt(w3), CInt(h3))
122060:
		
        progapers2(printerobj2)
        If imprimif(0) = 2 Then
            printcol = ""
            If limy = "O" Then r = ""
            enapers = 0
        End If
		
		' Clearing the flags lets the next call start the toggle again.
		preview = ""
		imprim = ""
		fonktion = ""
		
		Call relachdc9()
		
		Exit Sub
122250:
		Call errorplus()
		' A return of 6 resumes after the failing statement. Anything else increments repet and
		' quits through sortie.
		If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
122510:
            Resume Next
		End If
		Resume 122530
122530:
		repet = repet + 1
		varquit = "O"
		Call sortie()
	End Sub
	Sub pstretchdimp(ByRef le2 As Single, ByRef ha2 As Single, ByRef ri2 As Single, ByRef ba2 As Single)
		' Outside the dpixtab "O" branch the bounds include margey or cblanc margins. Inside it
		' the top starts at 0, and the b cases and most 1/3 cases set ba2 or ri2 as an extent
		' measured from ha2 or le2, not as an absolute edge.
		If dpixtab <> "O" Then
			Select Case modulo
				Case "prog1a"
					ha2 = margey
					ba2 = pve - margey
					le2 = ph2
					ri2 = lecr - ph2
				Case "prog1b"
					ha2 = pve
					ba2 = hecr
					le2 = ph2
					ri2 = lecr - ph2
				Case "prog1c"
					ha2 = margey
					ba2 = hecr
					le2 = ph2
					ri2 = lecr - ph2
					
				Case "prog2a"
					ha2 = margey
					ba2 = pve - margey
					le2 = (cblanc * 8) * printerv2 / rptr
					ri2 = ph2
				Case "prog2b"
					ha2 = pve
					ba2 = hecr
					le2 = (cblanc * 8) * printerv2 / rptr
					ri2 = ph2
				Case "prog2c"
					ha2 = margey
					ba2 = hecr
					le2 = (cblanc * 8) * printerv2 / rptr
					ri2 = ph2
					
				Case "prog3a"
					ha2 = margey
					ba2 = pve - margey
					le2 = 0
					ri2 = lecr
				Case "prog3b"
					ha2 = pve
					ba2 = hecr
					le2 = 0
					ri2 = lecr
				Case "prog3c"
					ha2 = margey
					ba2 = hecr
					le2 = 0
					ri2 = lecr
			End Select
		Else
			Select Case modulo
				Case "prog1a"
					
					ha2 = 0
					ba2 = CShort(pve)
					le2 = ph2
					ri2 = CShort(lecr) - le2
				Case "prog1b"
					ha2 = CShort(pve)
					ba2 = CShort(hecr) - ha2
					le2 = ph2
					ri2 = CShort(lecr) - le2
				Case "prog1c"
					ha2 = 0
					ba2 = resov
					le2 = ph2
					ri2 = CShort(lecr) - le2
					
				Case "prog2a"
					ha2 = 0
					ba2 = CShort(pve)
					le2 = 0
					ri2 = ph2
				Case "prog2b"
					ha2 = CShort(pve)
					ba2 = CShort(hecr) - ha2
					le2 = 0
					ri2 = ph2
				Case "prog2c"
					ha2 = 0
					ba2 = resov
					le2 = 0
					ri2 = ph2
					
				Case "prog3a"
					ha2 = 0
					ba2 = CShort(pve)
					le2 = 0
					ri2 = lecr
				Case "prog3b"
					ha2 = CShort(pve)
					ba2 = CShort(hecr) - ha2
					le2 = 0
					ri2 = CShort(lecr) - le2
				Case "prog3c"
					ha2 = 0
					ba2 = resov
					le2 = 0
					ri2 = CShort(lecr) - le2
			End Select
		End If
	End Sub
End Module
