' Builds a scatter plot of (x, y) points grouped into classes, then overlays two fitted straight
' lines with their coefficients and correlation figures. Points come either from random-access
' files 1, 2 and 3 or from dialog entry. Both paths fill the shared nop and tableau2 arrays and
' then meet at L4. From L4 the routine computes statistics with tabstat, supregclas and calcul2,
' derives pixel scales from the x and y extremes, draws axes and points, and waits on a modal
' form. When coefdir2alt is not "n/a", a second pass rescales y to fit the line ends, redraws,
' prints the legend and may call interval2; any runtime error goes to L5.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module CLASREGR
	
	Public Sub regclass()
		
        ' Every runtime error in this routine goes to L5, which offers to resume or quit.
        On Error GoTo L5
		
		modulo = "regclass"
		short3 = "o" 'Publipostage: fermeture du fichier 'fermeto3'
		'Par défaut on considère que le domaine à ajuster sera le domaine complet
		
		Dim d, c As Double
		Dim i, j, ouvert As Short
		Dim answer, fermer As String
		Dim k, l, n As Integer
		Dim answ As String
		Dim xmin, xmax As Double
		Dim lemin, lemax As Short
		Dim x, y As Single
		Dim ky, kz, ym, ym2, yj, yj2 As Double
		Dim ay, xt, xt2, ez, ez2, eh, eh2, xj As Single
		Dim nc As Integer
		Dim q As String = ""
		
		program = "statistic2"
		' c and d serve twice: first as running abscissa sums for the anoabs check, later as the x
		' scale offset.
		c = 0.0#
		d = 0.0#
		anoabs = ""
		condsiz = ""
		
5: 
		j = showmess(0, mess(265, 0), 64, mess(37, 0))
		
		f1imag2.curtarget = 0
		f1imag2.ivisible(0, 0)
		
		drz_autoredraw(11, 0, -1)
		choofont1(3, 1)
		
		drz_drawwidth(11, 0, 3)

		'Modif Trace313 3.1.3.2
		Feuille1.Commande1.Height = CInt(Feuille1.Commande1.Height / 2)
		Feuille1.Commande1.Width = CInt(Feuille1.Commande1.Width / 2)

		' With origin "grille", the question is skipped and the points are read straight from the
		' open files.
		If origin = "grille" Then GoTo 200
		
		' A reply of 6 (Yes) closes the files and reopens them through mnufileopen3; any other
		' reply goes to manual entry at L0.
		If showmess(1, mess(103, 0), 36, mess(506, 0)) = 6 Then
			fermer = "o"
			pclose(0)
150: 
            mnufileopen3() 'routine d'ouverture du fichier fiche3 avec tests
            If testkit(1) Then Exit Sub
            ' fich is used later in the plot title, so it falls back to fichier when empty.
            If fich = "" Then fich = fichier
			
			GoTo 200
		End If
		
		GoTo L0
		
200: 
		' A FreeFile result of 1 means no file number is in use yet, so the files are opened here.
		If FreeFile() = 1 Then
            ouvert = popena(0, "111000", 0)
            If testkit(4) Then Exit Sub
        End If
		
		'Modif Trace313 3.1.3.2
		FileGet(3, fiche3, 1)

		' Record 1 of file 3 gives the class count; record i of file 2 gives the point count of
		' class i.
		nt1 = fiche3.nbci
		maxpt = 0
		
		ReDim nop(nt1)
		
		For i = 1 To nt1
			
			'Modif Trace313 3.1.3.2
			FileGet(2, fiche2, i)

			nop(i) = fiche2.nopi
			If nop(i) > maxpt Then maxpt = nop(i)
			
		Next 
		
		' condsiz becomes "n" as soon as one class is smaller than the largest.
		For i = 1 To nt1
			If nop(i) <> maxpt Then condsiz = "n"
		Next 
		prfm = maxpt
		
		' The arrays are sized by the largest class; in tableau2 the third index 1 holds x and
		' index 2 holds y.
		ReDim tableau2(nt1, maxpt, 4)
		
220: 
		ReDim tabl1(nt1, 9)
		
230: 
		ReDim tably(nt1)
		
240: 
		ReDim tably2(nt1)
		ReDim cumuly(nt1)
		ReDim tabl2(nt1, maxpt, 3)
		
		' Points are read from file 1 starting at record 106 + nbc*62 and stepping 30 records per
		' point. l is never reset, so the classes lie back to back.
		l = 106 + (nbc * 62)
		
250: 
		For i = 1 To nt1
			
			limita = nop(i)
			k = 0
			
260: 
			For n = 1 To nop(i)
				
				k = k + 1
				' ifprgri is called only for classes above 10000 points; testkit(1) is checked
				' after every point so the read can be stopped.
				If nop(i) > 10000 Then Call ifprgri(limita, n, k, i)
                If testkit(1) Then Exit Sub
				
				'Modif Trace313 3.1.3.2
				FileGet(1, fiche, l)
				
				' d adds the class's first x times its count, and c adds every x. For example,
				' with three points, first x 2, and values 2, 2, 5, d gets 6 and c gets 9, so
				' anoabs becomes "o". Both sums run across classes, so a mismatch usually
				' persists.
				If n = 1 Then d = d + (fiche.absc * nop(i))
				
270: 
				tableau2(i, n, 1) = fiche.absc
				tableau2(i, n, 2) = fiche.ordo
				l = l + 30
				c = c + fiche.absc
				
			Next 
			
			If c <> d Then anoabs = "o"
		Next 
		
		drz_mousepointer(0, 0, 0)
		If Feuille3.Visible Then frm_ausladen(3)
		
		' The file path skips the manual entry block.
		GoTo L4
L0: 
		
		' A No reply (7) abandons the routine and counts a repeat.
		If showmess(1, mess(267, 0), 36, mess(37, 0)) = 7 Then
			repet = repet + 1
			Exit Sub
		End If
		
275: 
		' The class count must be an integer from 2 to 32767. An empty answer asks whether to
		' retry.
		answer = dinputbox(mess(268, 0), "", "", 0, 0)
		If testkit(3) Then Exit Sub
		
		If answer = "" Then
			If showmess(1, mess(101, 0), 36, mess(98, 0)) = 6 Then
				GoTo 275
			Else
				repet = repet + 1
				Exit Sub
			End If
		End If
		
		' On an invalid value, No sets varquit and leaves, and Yes asks again.
		If chekinteger(answer, 2, 32767) <> "ok" Then
			If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
				varquit = "O"
				Exit Sub
			Else
				GoTo 275
			End If
		End If
		nt1 = CShort(answer)
				
278: 
		' The points-per-class count must be from 1 to 32767, and every class gets that same
		' count.
		answer = dinputbox(mess(269, 0), mess(96, 0), "", 0, 0)
		If testkit(3) Then Exit Sub
		
		If answer = "" Then
			If showmess(1, mess(101, 0), 36, mess(99, 0)) = 6 Then
				GoTo 278
			Else
				repet = repet + 1
				Exit Sub
			End If
		End If
		
		If chekinteger(answer, 1, 32767) <> "ok" Then
			If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
				varquit = "O"
				Exit Sub
			Else
				GoTo 278
			End If
		End If
		prfm = CShort(answer)
		
280:
		ReDim tableau2(nt1, prfm, 4)
		ReDim tabl1(nt1, 9)
		ReDim tably(nt1)
		ReDim tably2(nt1)
		ReDim nop(nt1)
		ReDim cumuly(nt1)
		ReDim tabl2(nt1, prfm, 3)

		ReDim tabl2(nt1, prfm, 3)
		maxpt = prfm
		For i = 1 To nt1
			nop(i) = prfm
		Next 
		
282: 
		For i = 1 To nt1
			
			' A failed x entry jumps to 282, which restarts the class loop at class 1.
			answer = dinputbox("valeur indice/value index" & Space(1) & CStr(i) & Space(1) & "variable x", mess(96, 0), "", 0, 0)
			If testkit(3) Then Exit Sub
			
			If answer = "" Then
				If showmess(1, mess(101, 0), 36, mess(99, 0)) = 6 Then
					GoTo 282
				Else
					repet = repet + 1
					Exit Sub
				End If
			End If
			
			If cheksingle(answer, -3.402823E+38F, 3.402823E+38F) <> "ok" Then
				If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
					varquit = "O"
					Exit Sub
				End If
				GoTo 282
			End If
			
			' Pour un x donné de valeurs réputées identiques on affecte a toutes les y sa valeur
			For n = 1 To prfm
				' The one x value entered is copied to every point of the class.
				tableau2(i, n, 1) = CSng(answer)
			Next 
			
284: 
			For k = 1 To prfm
286: 
				' A failed y entry jumps to 286 and asks again for this same point only.
				answ = dinputbox("valeur indices/value index" & Space(1) & CStr(i) & Space(2) & CStr(k) & Space(3) & "variable y", mess(96, 0), "", 0, 0)
				If testkit(3) Then Exit Sub
				
				If answ = "" Then
					If showmess(1, mess(101, 0), 36, mess(98, 0)) = 6 Then
						GoTo 286
					Else
						repet = repet + 1
						Exit Sub
					End If
				End If
				
				If cheksingle(answ, -3.402823E+38F, 3.402823E+38F) <> "ok" Then
					If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then
						varquit = "O"
						Exit Sub
					End If
					GoTo 286
				End If
				
				tableau2(i, k, 2) = CSng(answ)
288: 
			Next 
290: 
		Next 
		
		' on procède au controle des effectifs conditionnels
L4: 
		pclose(0)
		' tabstat runs once if at least one class has 1000 points or fewer. If all classes are
		' larger, q stays "n" and message 785 is shown instead.
		For i = 1 To nt1
			If nop(i) <= 1000 Then
				tabstat()
				q = "o"
				Exit For
			Else
				q = "n"
			End If
		Next 
		
		If q = "n" Then j = showmess(0, mess(785, 0), 64, mess(37, 0))
		
		' When stattab is "echec", Yes carries on with usetab "n", which skips interval2 at the
		' end. No leaves through sortie.
		If stattab = "echec" Then
			If showmess(1, mess(270, 0), 36, mess(271, 0)) = 6 Then
				usetab = "n"
			Else
				repet = repet + 1
				sortie()
				Exit Sub
			End If
		End If
		
300: 
		' calcul2 reads the classes as supregclas lays them out (xi, tablexy) and their counts in mop.
		ReDim mop(nt1) : supregclas()
		' testkit(1) after calcul2 allows a stop before drawing; the handler and module name are
		' then set again.
		calcul2()
		If testkit(1) Then Exit Sub
		On Error GoTo L5
		
		modulo = "regclass"
		
320: 
		' The drawing area takes its height and width from the vertical and horizontal resolution.
		hecr = resov
		lecr = resoh
		
330: 
		
340: 
		' Both extremes start at the first point. lemin and lemax record the class in which the x
		' extremes were found; the strict comparisons keep the earliest class on ties.
		xmin = tableau2(1, 1, 1)
		xmax = tableau2(1, 1, 1)
		y1 = tableau2(1, 1, 2)
		y2 = tableau2(1, 1, 2)
345: 
		lemin = 1
		lemax = 1
		
		' Recherche des valeurs minimum et maximum pour l'échelle
350: 
		k = 1
360: 
		For i = 1 To nt1
			limita = nop(i)
			k = 0
			
			For n = 1 To nop(i)
				k = k + 1
				If nop(i) > 10000 Then Call ifprgri(limita, n, k, i)
                If testkit(1) Then Exit Sub
				
370: 
				If tableau2(i, n, 1) < xmin Then
					xmin = tableau2(i, n, 1)
					lemin = i
				End If
				
380: 
				If tableau2(i, n, 1) > xmax Then
					xmax = tableau2(i, n, 1)
					lemax = i
				End If
			Next 
390: 
		Next 
		
400: 
		' y1 and y2 become the smallest and largest y over all points.
		For i = 1 To nt1
410: 
			For n = 1 To nop(i)
420: 
				If tableau2(i, n, 2) <= y1 Then y1 = tableau2(i, n, 2)
430: 
				If tableau2(i, n, 2) >= y2 Then y2 = tableau2(i, n, 2)
440: 
			Next 
445: 
		Next 
		
		' d is half the x range when all x lie further from zero than the range spans; zero is
		' then left off the axis.
		If (xmin > 0 And System.Math.Abs(xmin) > System.Math.Abs(xmax - xmin)) Or (xmax < 0 And System.Math.Abs(xmax) > System.Math.Abs(xmax - xmin) And (xmax - xmin) <> 0) Then
			d = (xmax - xmin) / 2
		Else
			d = 0
		End If
		
		If d = 0 Then
450: 
			' With d at zero and nonnegative x, the scale maps 0..xmax onto lecr-40 pixels. For
			' nonpositive x, it maps 0..|xmin| instead.
			If xmin >= 0 Then ex = (lecr - 40) / (xmax - 0)
455: 
			If xmax <= 0 Then ex = (lecr - 40) / System.Math.Abs(xmin)
			c = 0
		Else
460: 
			' Example: xmin 100 and xmax 110 give d = 5, c = 95 and ex = (lecr-40)/15. So x 100
			' lands 5*ex past ay, and x 110 lands at lecr-25.
			If xmin >= 0 Then
				ex = (lecr - 40) / (xmax - xmin + d)
				c = xmin - d
			End If
465: 
			If xmax <= 0 Then
				ex = (lecr - 40) / (xmax - xmin + d)
				c = xmax + d
			End If
		End If
470: 
		' When x spans both signs, c stays 0 and the full |xmin|+|xmax| fills the width.
		If (xmin < 0 And xmax > 0) Then ex = (lecr - 40) * 1 / (System.Math.Abs(xmin) + System.Math.Abs(xmax))
		
480: 
		' ey scales y the same way, from zero to the extreme away from zero, or across both signs.
		' There is no y offset.
		If y1 >= 0 Then ey = (hecr - (resov / 4)) / y2
490: 
		If y2 <= 0 Then ey = (hecr - (resov / 4)) / System.Math.Abs(y1)
500: 
		If (y1 < 0 And y2 > 0) Then ey = (hecr - (resov / 4)) * 1 / (System.Math.Abs(y1) + System.Math.Abs(y2))
		
570: 
		Feuille1.Commande1.Enabled = True
		scalemodef(1)
		
		' The button is moved to 80% of the primary screen width.
		Feuille1.Commande1.Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width * 0.8
580: 
590: 
		drz_cls(11, 0)
		scalemodef(3)
		drz_drawwidth(11, 0, 1)
600: 
		' ay is the pixel column of value c: 15 for nonnegative x, lecr-30 for nonpositive x.
		If xmin >= 0 Then
			drz_line(11, 0, 15, 1, 15, hecr, 0, 0, 0, "")
			ay = 15
		End If
610: 
		If xmax <= 0 Then
			drz_line(11, 0, lecr - 30, 1, lecr - 30, hecr, 0, 0, 0, "")
			ay = lecr - 30
		End If
		
620: 
		If (xmin < 0 And xmax > 0) Then
630: 
			' With mixed signs, the axis sits at the fraction |xmin|/(|xmin|+|xmax|) of the width.
			' For example, xmin -2 and xmax 6 give 15 + lecr/4.
			drz_line(11, 0, 15 + (lecr * 1 / ((System.Math.Abs(xmin) + System.Math.Abs(xmax)) / System.Math.Abs(xmin))), 1, 15 + (lecr * 1 / ((System.Math.Abs(xmin) + System.Math.Abs(xmax)) / System.Math.Abs(xmin))), hecr, 0, 0, 0, "")
640: 
			ay = 15 + (lecr * 1 / ((System.Math.Abs(xmin) + System.Math.Abs(xmax)) / System.Math.Abs(xmin)))
650: 
		Else
660: 
		End If
		
670: 
680: 
		' pve is the pixel row of y = 0. It defaults to hecr - resov/5 even when that line is not
		' drawn, and the later cases override it.
		If y1 >= 0 Then drz_line(11, 0, 1, hecr - (resov / 5), lecr, hecr - (resov / 5), 0, 0, 0, "")
		pve = hecr - (resov / 5)
690: 
		If y2 <= 0 Then
			drz_line(11, 0, 1, 15, lecr, 15, 0, 0, 0, "")
			pve = 15
		End If
		
700: 
		If (y1 < 0 And y2 > 0) Then
710: 
			drz_line(11, 0, 1, hecr - (resov / 5) - (((hecr - (resov / 5)) * 1 / ((System.Math.Abs(y1) + System.Math.Abs(y2)) / System.Math.Abs(y1)))), lecr, hecr - (resov / 5) - (((hecr - (resov / 5)) * 1 / ((System.Math.Abs(y1) + System.Math.Abs(y2)) / System.Math.Abs(y1)))), 0, 0, 0, "")
720: 
			pve = hecr - (resov / 5) - (((hecr - (resov / 5)) * 1 / ((System.Math.Abs(y1) + System.Math.Abs(y2)) / System.Math.Abs(y1))))
730: 
		Else
740: 
		End If
750: 
		' The button is placed on the horizontal axis.
		Feuille1.Commande1.Top = pve
		
1500: 
1501: 
		drz_drawwidth(11, 0, 3)
1550: 
		For i = 1 To nt1
1555: 
			For n = 1 To nop(i)
1560: 
				' Screen rows grow downward, so y is subtracted from pve.
				x = ay + ((tableau2(i, n, 1) - c) * ex)
1570: 
				y = pve - (tableau2(i, n, 2) * ey)
1600: 
				' The raw points are drawn in QBColor 12, light red.
				drz_pset(11, 0, x, y, n, nop(i), QBColor(12))
1610: 
			Next 
1615: 
		Next 
		
		drz_currentx(11, 0, 50, 0, 0)
		drz_currenty(11, 0, pve - 12, 0, 0)
		If langue = "F" Then
            drz_print(11, 0, "NUAGE DE POINTS :" & Space(2) & "'" & fich & "'", 0, 0)
        Else
            drz_print(11, 0, "SCATTER OF POINTS :" & Space(2) & "'" & fich & "'", 0, 0)
        End If

		If Feuille3.Visible Then frm_ausladen(3)
		
		drz_mousepointer(0, 0, 0)
		Feuille1.Hide()
		keyp = "ena"
		' Form 1 is shown modally and the routine waits here; testkit(2) can end the run
		' afterwards.
		drz_showmodal(1, 0, 0)
		If testkit(2) Then Exit Sub
		
		' The second pass runs only when a fit is available, signalled by coefdir2alt not being
		' "n/a".
		If coefdir2alt <> "n/a" Then
3700: 
			drz_cls(11, 0)
			scalemodef(3)
			drz_drawwidth(11, 0, 2)
			drz_currentx(11, 0, 50, 0, 0)
			drz_currenty(11, 0, pve - 12, 0, 0)
            If langue = "F" Then
                drz_print(11, 0, "NUAGE DE POINTS" & Space(1), 1, 0)
                drz_print(11, 0, " AVEC AJUSTEMENT :" & Space(1), 1, 0)
                drz_print(11, 0, Space(2) & "'" & fich & "'", 0, 0)
            Else
                drz_print(11, 0, "SCATTER OF POINTS" & Space(1), 1, 0)
                drz_print(11, 0, " WITH ADJUSTMENT :" & Space(1), 1, 0)
                drz_print(11, 0, Space(2) & "'" & fich & "'", 0, 0)
            End If
3820: 
			For i = 1 To nt1
				If i = 1 Then
					' Both branches give the same pixel ends, xmin and xmax. The else branch only
					' adds warning 272 when the extremes are not the first points of two different
					' classes.
					If lemin <> lemax And tableau2(lemin, 1, 1) = xmin And tableau2(lemax, 1, 1) = xmax Then
3860: 
						xt = ay + ((tableau2(lemin, 1, 1) - c) * ex)
3870: 
						xt2 = ay + ((tableau2(lemax, 1, 1) - c) * ex)
					Else
						j = showmess(0, mess(272, 0), 48, mess(37, 0))
						xt = ay + ((xmin - c) * ex)
						xt2 = ay + ((xmax - c) * ex)
					End If
					
3880: 
					' The mean-value line (coefdir2, cst2) and the raw-value line (coefdir3, cst3)
					' are evaluated at xmin and xmax.
					ym = fncourbe2(xmin, coefdir2, cst2)
					ym2 = fncourbe3(xmin, coefdir3, cst3)
3890: 
					yj = fncourbe2(xmax, coefdir2, cst2)
					yj2 = fncourbe3(xmax, coefdir3, cst3)
					' ky and kz widen the y range to include the mean line's ends. The raw line's
					' ends only raise warning 775 when they fall outside that range.
					If ym <= y1 Then
						ky = ym
					Else
						ky = y1
					End If
					If yj >= y2 Then
						kz = yj
					Else
						kz = y2
					End If
					If ym2 < ky Or yj2 > kz Then j = showmess(0, mess(775, 0), 48, mess(37, 0))
					' ey, the axes, ay and pve are recomputed from ky and kz so that the mean line
					' fits the window.
					If ky >= 0 Then ey = (hecr - (resov / 4)) / kz
					If kz <= 0 Then ey = (hecr - (resov / 4)) / System.Math.Abs(ky)
					If (ky < 0 And kz > 0) Then ey = (hecr - (resov / 4)) * 1 / (System.Math.Abs(ky) + System.Math.Abs(kz))
					
					If xmin >= 0 Then
						drz_line(11, 0, 15, 1, 15, hecr, 0, 0, 0, "")
						ay = 15
					End If
					If xmax <= 0 Then
						drz_line(11, 0, lecr - 30, 1, lecr - 30, hecr, 0, 0, 0, "")
						ay = lecr - 30
					End If
					
					If (xmin < 0 And xmax > 0) Then
						drz_line(11, 0, 15 + (lecr * 1 / ((System.Math.Abs(xmin) + System.Math.Abs(xmax)) / System.Math.Abs(xmin))), 1, 15 + (lecr * 1 / ((System.Math.Abs(xmin) + System.Math.Abs(xmax)) / System.Math.Abs(xmin))), hecr, 0, 0, 0, "")
						ay = 15 + (lecr * 1 / ((System.Math.Abs(xmin) + System.Math.Abs(xmax)) / System.Math.Abs(xmin)))
					Else
					End If
					
					If ky >= 0 Then drz_line(11, 0, 1, hecr - (resov / 5), lecr, hecr - (resov / 5), 0, 0, 0, "")
					pve = hecr - (resov / 5)
					If kz <= 0 Then
						drz_line(11, 0, 1, 15, lecr, 15, 0, 0, 0, "")
						pve = 15
					End If
					If (ky < 0 And kz > 0) Then
						drz_line(11, 0, 1, hecr - (resov / 5) - (((hecr - (resov / 5)) * 1 / ((System.Math.Abs(ky) + System.Math.Abs(kz)) / System.Math.Abs(ky)))), lecr, hecr - (resov / 5) - (((hecr - (resov / 5)) * 1 / ((System.Math.Abs(ky) + System.Math.Abs(kz)) / System.Math.Abs(ky)))), 0, 0, 0, "")
						pve = hecr - (resov / 5) - (((hecr - (resov / 5)) * 1 / ((System.Math.Abs(ky) + System.Math.Abs(kz)) / System.Math.Abs(ky))))
					End If
3900: 
					' ez and eh are the pixel rows of the mean line at xmin and xmax; ez2 and eh2
					' are those of the raw line.
					ez = pve - (ym * ey)
					ez2 = pve - (ym2 * ey)
3910: 
					eh = pve - (yj * ey)
					eh2 = pve - (yj2 * ey)
				End If
				' Each class mean tably(i) is placed at the class's first x. yj is reused here
				' because eh no longer needs it.
				xj = ay + ((tableau2(i, 1, 1) - c) * ex)
				yj = pve - (tably(i) * ey)
				limita = nop(i)
				k = 0
				For n = 1 To nop(i)
					k = k + 1
					If nop(i) > 10000 Then Call ifprgri(limita, n, k, i)
                    If testkit(1) Then Exit Sub
					x = ay + ((tableau2(i, n, 1) - c) * ex)
					y = pve - (tableau2(i, n, 2) * ey)
					drz_pset(11, 0, x, y, n, nop(i), QBColor(12))
				Next 
3920: 
				' Class means are drawn in QBColor 9, light blue.
				drz_pset(11, 0, xj, yj, i, nt1, QBColor(9))
3950: 
			Next 
			
3960: 
			' The mean line is drawn in blue and the raw line in light red, matching the legend
			' colours.
			drz_line(11, 0, xt, ez, xt2, eh, 0, 0, QBColor(1), "")
            drz_line(11, 0, xt, ez2, xt2, eh2, 0, 0, QBColor(12), "")
            scalemodef(4)
            ' The legend uses a resoh/8 by resov/16 grid; wxi and wxs turn grid positions into
            ' drawing coordinates.
            scalef(0, 0, resoh / 8, resov / 16)
			' The current fore colour is saved so it can be restored after each coloured legend
			' entry.
			nc = drs_forecolor(11, 0)
			x = wxi(0, 2, 4, "x")
			drz_currentx(11, 0, x, 0, 0)
			y = wxs(0, (resov / 16) - 7, 4, "y")
			drz_currenty(11, 0, y, 0, 0)
			
3980: 
			' This legend row gives slope a for both fits; the next row gives intercept b.
			drz_print(11, 0, "a: (ax+b):  " & Space(1), 1, 0)
			
			drz_forecolor(11, 0, QBColor(1))
			drz_print(11, 0, "valeurs moyennes/mean values :" & Space(1) & VB6.Format(coefdir2, "0.000"), 0, 0)
			x = wxs(0, (resoh / 2) / 8, 4, "x")
			drz_currentx(11, 0, x, 0, 0)
			y = wxs(0, (resov / 16) - 7, 4, "y")
			drz_currenty(11, 0, y, 0, 0)
			
			drz_forecolor(11, 0, QBColor(12))
			drz_print(11, 0, "; valeurs brutes/brutto values :" & VB6.Format(coefdir3, "0.000"), 0, 0)
			x = wxi(0, 2, 4, "x")
			drz_currentx(11, 0, x, 0, 0)
			y = wxs(0, (resov / 16) - 6, 4, "y")
			drz_currenty(11, 0, y, 0, 0)
			drz_forecolor(11, 0, nc)
			
3990: 
			drz_print(11, 0, "b: (ax+b):  " & Space(1), 1, 0)
			
			drz_forecolor(11, 0, QBColor(1))
			drz_print(11, 0, "valeurs moyennes/mean values :" & Space(1) & VB6.Format(cst2, "0.000"), 0, 0)
			x = wxs(0, (resoh / 2) / 8, 4, "x")
			drz_currentx(11, 0, x, 0, 0)
			y = wxs(0, (resov / 16) - 6, 4, "y")
			drz_currenty(11, 0, y, 0, 0)
			
			drz_forecolor(11, 0, QBColor(12))
			drz_print(11, 0, "; valeurs brutes/brutto values :" & Space(1) & VB6.Format(cst3, "0.000"), 0, 0)
			drz_forecolor(11, 0, nc)
			
			x = wxi(0, 2, 4, "x")
			drz_currentx(11, 0, x, 0, 0)
			y = wxs(0, (resov / 16) - 5, 4, "y")
			drz_currenty(11, 0, y, 0, 0)
			' The last three rows print the correlation ratio ry1 and the two line correlations,
			' ry3bis for raw y and ry2bis for mean y.
			If langue = "F" Then
4000: 
				drz_print(11, 0, "rapport de corrélation selon les moyennes conditionnelles (SCE/SCT : sce selon moyennes cond.) :" & Space(1) & VB6.Format(ry1, "0.#####"), 0, 0)
				x = wxi(0, 2, 4, "x")
				drz_currentx(11, 0, x, 0, 0)
				y = wxs(0, (resov / 16) - 4, 4, "y")
				drz_currenty(11, 0, y, 0, 0)
4010: 
				drz_print(11, 0, "coefficient de corrélation selon la régression linéaire (données y brutes) (SCE/SCT sce selon ajustement) :" & Space(1) & VB6.Format(ry3bis, "0.#####"), 0, 0)
				x = wxi(0, 2, 4, "x")
				drz_currentx(11, 0, x, 0, 0)
				y = wxs(0, (resov / 16) - 3, 4, "y")
				drz_currenty(11, 0, y, 0, 0)
4020: 
				drz_print(11, 0, "coefficient de corrélation selon la régression linéaire (données y moyennes) (SCE/SCT sce selon ajustement) :" & Space(1) & VB6.Format(ry2bis, "0.#####"), 0, 0)
			Else
				drz_print(11, 0, "correlation ratio according to intra-class means (SES/STS : ses according to cond. means) :" & Space(1) & VB6.Format(ry1, "0.#####"), 0, 0)
				x = wxi(0, 2, 4, "x")
				drz_currentx(11, 0, x, 0, 0)
				y = wxs(0, (resov / 16) - 4, 4, "y")
				drz_currenty(11, 0, y, 0, 0)
				drz_print(11, 0, "correlation coefficient according to linear regression (data y : brutto) (SES/STS ses according to adjustment) :" & Space(1) & VB6.Format(ry3bis, "0.#####"), 0, 0)
				x = wxi(0, 2, 4, "x")
				drz_currentx(11, 0, x, 0, 0)
				y = wxs(0, (resov / 16) - 3, 4, "y")
				drz_currenty(11, 0, y, 0, 0)
				drz_print(11, 0, "correlation coefficient according to linear regression (data y : means) (SES/STS ses according to adjustment) :" & Space(1) & VB6.Format(ry2bis, "0.#####"), 0, 0)
			End If
			
			If Feuille3.Visible Then frm_ausladen(3)
			drz_mousepointer(0, 0, 0)
			Feuille1.Hide()
			keyp = "ena"
			drz_showmodal(1, 0, 0)
			If testkit(2) Then Exit Sub
			
			drz_drawwidth(11, 0, 1)
			' interval2 is skipped when the statistics table was declined after a failed tabstat.
			If usetab <> "n" Then Call interval2()
			
		End If
		
		' The normal exit restores scale mode 1, calls sortie and unloads form 1.
		scalemodef(1)
		sortie()
		frm_ausladen(1)
		Exit Sub
		
L5: 
4500: 
		errorplus()
		' Style 20 asks Yes/No. Yes (6) resumes at the statement after the one that failed, and
		' anything else goes to L6.
		If showmess(1, ErrorToString() & msgplus & Space(1) & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
4510: 
			Resume Next
		End If
		Resume L6
L6: 
4530: 
		' The quit path counts a repeat, sets varquit and cleans up through sortie.
		repet = repet + 1
		varquit = "O"
		sortie()
	End Sub
End Module
