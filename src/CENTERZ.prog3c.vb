' Draws the vertical axis of chart instance snst on the screen and, when printing is active, on
' the printer, then hands off to the curve, last-line and end-of-job routines. Module-level state
' set by other routines drives it: scales such as eyy, exx and cores, sizes such as hecr, lecr and
' hliu, and flags such as showax, t3d and dpixtab. It snaps the zero row to a position pve and,
' when the x range crosses zero, finds the axis column ph. It then draws the axis line and loops
' over the graduations, drawing ticks or dotted grid lines and placing labels. Several flags send
' control back to label 3000 to redraw, and any error goes to FINZ.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Module CENTERZ
	
	'2 CORES BEST in-depth modification 17 apr 2009 version 312-02: addition of "(coin)"
Public Sub prog3c(ByRef snst As Short, ByVal disp As Short, ByVal prit As Short, Optional ByVal p4net As Short = 0)
Dim ck As Single

3000:
' Any runtime error below jumps to FINZ, which reports it and then either resumes after the
' failing statement or ends through sortie.
On Error GoTo FINZ
program = "center"
modulo = "prog3c"
mmodulo = modulo
ynomu = "n"
premod()
ax = 0
Dim idec1 As Short = 0
' idec1v is the printer context for prit; every printer drawing call in this routine is gated by
' imprimif(idec1v) > 0.
Dim idec1v As Short = printz.detcca(prit)
Dim an As Short
Dim ap As Short
Dim e As Short
Dim j As Single
Dim p As Single

If imprimif(idec1v) > 0 Then printz.prz_forecolor((0))

' When barpic or pixwycur is "o", scaling, fonts and clearing are skipped, and the routine returns
' right after the axis work, before curves are drawn.
If barpic = "o" Or pixwycur = "o" Then GoTo 3011
If reponse = 1 Then GoTo APRES

3001:
calcech((snst))

If visu = "o" Then
	If imprimif(idec1v) > 0 Then
3004:
		If tpfm < 2 Then
			printz.prz_scaleheight(0, hpt)
			printz.prz_scalewidth(0, lpt)
		End If
		
3005:
		printz.prz_fontname(printerv1)
		printz.prz_fontsize(printerv2)
		printz.prz_fontbold(printerv3)
		printz.prz_fontitalic(printerv4)
		printz.prz_fontunderline(printerv5)

		ex2 = exx(snst)
		' In 3D mode with cblanc zero, lecr2 loses the horizontal depth offset (10 units times the
		' cosine of the fixed angle used by every 3D line here) and lcou2 loses one column; lcou2
		' is used for 3D printer grid lines.
		If t3d = "O" And cblanc = 0 Then
			lecr2 = lecr - 10 * Math.Cos(0.785375F)
			lcou2 = lcou - 1
		Else
			lecr2 = lecr
			lcou2 = lcou
		End If
	End If
	
3010:
	If disp = 1 Then
		bkc((snst))
		displayz.drz_cls(191, snst)
	End If
Else
	' Without visu = "o", all axis and curve drawing is skipped and only the comment and
	' end-of-job steps run.
	GoTo 13898
End If

3011:
gry = 0
co = lco / lpt

If imprimif(idec1v) > 0 Then
3012:
	If mportrait <> "O" Then
3013:
		adj0yp = 3
3014:
	Else
3015:
		adj0yp = 0
3016:
	End If
3017:
End If
Dim idec2v As Single
Dim idec3v As Single
Dim yfin As Single

If dpixtab <> "O" Then

	If signy1 <> -1 Then
		' ck is the vertical pixel position of y1, measured from hecr in the direction given by
		' signy1.
		ck = hecr + eyy(snst) * y1
	Else
		ck = hecr - eyy(snst) * y1
	End If

	j = Int(ck / (16 * cores))
	p = j + 1
	' Rounds ck to the nearer multiple of 16*cores, ties going down. For example, with cores 1 and
	' ck 40: j = 2, p = 3, both distances are 0.5, so e = 2 and pve = 32 - 3 + 16 = 45.
	If ck / (16 * cores) - j <= p - ck / (16 * cores) Then
		e = j
		pve = e * 16 * cores - 3 + 16 * cores
		ck = pve
	Else
		e = p
		pve = e * 16 * cores - 3 + 16 * cores
		ck = pve
	End If
	pvee(snst) = ck
Else
	an = an + 1
	' In dpixtab mode pve comes from gicald and gicalp on the y extents, scaled by
	' resov*cores/cores1p, with no rounding to rows.
	pve = CShort(resov * cores / cores1p * gicald(Math.Abs(y2), Math.Abs(gicalp(y1, -y2))))
	pvee(snst) = pve
	ck = pve
End If
If debogwr = "O" Then
	printz.newfprint(3, "prog3c " & fonktion & " pve =" & pve)
End If

5000:
Dim usr1 As Short
Dim idev As Single
Dim oripar As Short
Dim incv As Short
Dim incph As Short
Dim jpmv As Single
Dim inity1 As Single
Dim iszerogr As Short
Dim idecal As Short
Dim igr As Single
Dim i0 As Single
Dim m As Single
Dim r As Single

' The vertical axis exists only when x1 is negative and x2 positive; both branches give m = 24, so
' m is always 24*cores here.
If x1 < 0 And x2 > 0 Then
5002:
	If y2 <= 0 Or signy2 = -1 Then
5004:
		m = 24
5006:
	Else
5008:
		m = 24
5010:
	End If
	m = m * cores
	axe = "y"
	r = calko()
	If dpixtab <> "O" Then
5012:
		Dim xpmv As Single = (lecr - 16) * 1
		' ph is the axis column: the width lecr - 16 divided by gicalpd of the x extents, then
		' floored to a multiple of 8 plus 5 (100 gives 12*8+5 = 101). If it falls within
		' 8*sigf(sigy) of lecr, the computation is repeated with that margin removed.
		ph = xpmv / gicalpd(Math.Abs(x1), Math.Abs(x2), Math.Abs(x1) * r)

5014:
		incph = Int(ph / 8)

5016:
		ph = incph * 8 + 5
		If ph < lecr - 8 * sigf(sigy) Then
			ph1 = ph
			ph2 = ph
		Else
			xpmv = (lecr - 16 - 8 * sigf(sigy)) * 1
			ph = xpmv / gicalpd(Math.Abs(x1), Math.Abs(x2), Math.Abs(x1) * r)
			incph = Int(ph / 8)
			ph = incph * 8 + 5
			ph1 = ph
			ph2 = ph
		End If
		phii(snst) = ph1
	Else
		Dim xphmax As Single = lecr
		Dim x1v As Single = Math.Abs(x1)
	
		ph = CShort(xphmax * gicald(x1v, Math.Abs(gicalp(x1, -x2))))
		phii(snst) = ph
		ph1 = ph
		ph2 = ph
	End If

	' The string comparison is always true, so only bacpic decides whether the background picture
	' is drawn.
	If "oui" = "oui" And bacpic = "O" Then
		backpic1(snst, prit)
	End If

	If showax = "O" And disp = 1 Then
		Dim coul As Integer
		If dpixtab = "O" Then
			coul = 12615935
		Else
			coul = 12632256
		End If
5020:
		' Screen axis: a filled box in coul, then the axis line at ph, blue and inset 5 in dpixtab
		' mode, black and offset by margey otherwise; in 3D the line is drawn with line3e.
		If t3d <> "O" Then
			displayz.drz_line(191, snst, lecr, 0, (resoh - lecr), resovs, 0, 1, coul, "BF")
			gdscr((snst))
			If dpixtab = "O" Then
				lncol = 16711680
				displayz.drz_line(191, snst, (ph), 5, (ph), (hecr - 5), 0, 0, lncol, "")
			Else
				lncol = 0
				displayz.drz_line(191, snst, (ph), margey, (ph), (hecr + margey), 0, 0, lncol, "")
			End If
		Else
			displayz.drz_line(191, snst, lecr, 0, (resoh - lecr), resovs, 0, 1, coul, "BF")
			gdscr((snst))

			displayz.drz_line(191, snst, 0, margey, lecr, -margey, 0, 1, coul, "BF")
			line3e(snst, ph, margey, ph, (hecr + margey), 0.785375F, 10, QBColor(0))
		End If
	End If

5021:
	If imprimif(idec1v) > 0 And showax = "O" Then
		' On the printer the axis runs from m to yfin, which is minumv of hecr + m and 95% of
		' resov.
		yfin = minumv(hecr + m, resov * 0.95)
		If t3d <> "O" Then
			printz.prz_drawwidth((tunax))
			printz.prz_line(ph, m, ph, yfin, 0, 0, -1, "", "prog3c")
			printz.prz_drawwidth((1))
		Else
			line3pe(ph, m, ph, yfin, 0.785375F, 10, QBColor(0), prit)
		End If
	End If

5040:
	li = 1 / (hecr / hliu)
	If showax = "O" Then
		prefix3(snst, disp, prit)

5070:
		li = hliu / hecr
5071:
		' maxi comes from the drawable height over eyy plus epsilon when the y range keeps one
		' sign, and from the larger of |y1| and |y2| when it crosses zero.
		If y2 <= 0 Or signy2 = -1 Or y1 >= 0 And signy1 <> -1 Then
			maxi = (hecr - margey) / eyy(snst) + Math.Abs(epsilon)
		End If
5072:
		If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
5073:
			If Math.Abs(y1) >= Math.Abs(y2) Then
				maxi = Math.Abs(y1)
			End If
5074:
			If Math.Abs(y2) > Math.Abs(y1) Then
				maxi = Math.Abs(y2)
			End If
5075:
		End If

5150:
		semilog()
5160:
		ynom()

5214:
		' For a zero-crossing range, scans the graduations to find migry, the signed graduation
		' value nearest zero, and its index jpmv; migry later offsets every label.
		If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
			If signy1 <> -1 Then
5216:
				inity1 = y1
			Else
				inity1 = -y1
			End If
			iszerogr = hliu
5218:
			If dpixtab <> "O" Then
				igr = 1
			Else
				igr = 0
			End If
			' Graduation value: hliu 10, igr 1, cores 1, eyy 16 and inity1 -5 give gry = 9*16/16 -
			' 5 = 4.
			gry = (hliu - igr) * 16 * cores / eyy(snst) + inity1
			migry = gry
5220:
			For igr = sgrad1 To hliu Step sgrad1
5222:
				gry = (hliu - igr) * 16 * cores / eyy(snst) + inity1

5224:
				If Math.Abs(gry) < Math.Abs(migry) Then
5226:
					If gry < 0 Then
						migry = -Math.Abs(gry)
						jpmv = igr
					End If
5228:
					If gry >= 0 Then
						migry = Math.Abs(gry)
						jpmv = igr
					End If
5230:
				Else
5232:
				End If
5234:
			Next
5236:
		Else
5238:
			inity1 = 0
5240:
		End If

		' iszerogr is hliu only in the zero-crossing case and 0 otherwise, so ady shifts the rows
		' only when zero lies inside the range.
		ady = DECLIZ.calcul.xady(pve, iszerogr, cores)

		usr1 = 0
		forcol((snst))
5241:
		' pasp is the pixel spacing of hliu graduations across the height left after one 16*cores
		' row.
		Dim pasp As Single = (hecr - 16 * cores) / (hliu - 1)

		If debogwr = "O" Then
			printz.newfprint(3, "prog3c " & fonktion & "migry = " & migry & "ady = " & ady)
		End If

5242:
		' idev is chosen per sign case: all non-negative counts down from hliu + 1, all
		' non-positive uses -i0, and zero-crossing uses hliu + 1 - i0, or ynumi - usr1 + 1 with
		' yaxo "Y", where usr1 counts iterations.
		For i0 = igrad1 To hliu Step sgrad1
			incv = borbin(i0, (igrad1), (hliu), sgrad1)
			usr1 = usr1 + 1
5244:
			If y1 >= 0 And signy1 <> -1 Then
5246:
				idev = hliu + 1 - i0
				oripar = 1
5248:
			End If

5250:
			If y2 <= 0 Or signy2 = -1 Then
5252:
				idev = -i0
				oripar = -1
5254:
			End If

5258:
			If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
				oripar = 1
				idecal = 0
5262:
				If yaxo <> "Y" Then
					idev = hliu + oripar - i0
				Else
					idev = ynumi - usr1 + 1
				End If
5264:
			Else
5268:
			End If
5270:
			If imprimif(idec1v) > 0 Then
				' Row position: (i0 + idecal + loin) rows of 16*cores scaled by coin, plus ady
				' rows.
				printz.prz_currenty((i0 + idecal + loin) * 16 * cores * coin + ady * 16 * cores, 0, 0)
				printz.prz_currentx(ph, 0, 0)
				idec2v = printz.prs_currentx(printz.pzcase)
				idec3v = printz.prs_currenty(printz.pzcase)

				' With tracklin "n" every graduation gets a short tick: 5 units, or a slanted
				' segment in 3D.
				If tracklin = "n" Then
					If t3d <> "O" Then
						printz.prz_line(idec2v, idec3v, (idec2v + 5), idec3v, 0, 0, -1, "", "prog3c")
					Else
						printz.prz_line(idec2v, idec3v, (idec2v + Math.Cos(0.785375F) * 10 * 2), (idec3v - Math.Sin(0.785375F) * 10 * 2), 0, 0, QBColor(8), "", "prog3c")
					End If
				Else
					' With k = CShort(pve/(16*cores)), a dotted grid line is drawn when i0 is more
					' than one row from k and k - (i0 + 1) is a multiple of 5; other rows get a
					' tick. With k = 10, i0 = 4 gives 5, a grid line; i0 = 5 gives 4, a tick.
					If (i0 - CShort(pve / (16 * cores)) > 1 And Int((CShort(pve / (16 * cores)) - (i0 + 1)) / 5) = (CShort(pve / (16 * cores)) - (i0 + 1)) / 5 Or i0 - CShort(pve / (16 * cores)) < -1 And Int((CShort(pve / (16 * cores)) - (i0 + 1)) / 5) = (CShort(pve / (16 * cores)) - (i0 + 1)) / 5) Then

						printz.prz_drawwidth((1))
						printz.prz_drawstyle((1))
						If t3d <> "O" Then
							printz.prz_line(idec2v, idec3v, (idec2v - ph2), idec3v, 0, 0, QBColor(8), "", "prog3c")
							printz.prz_line(idec2v, idec3v, (idec2v + lcou * 8 - ph2), idec3v, 0, 0, QBColor(8), "", "prog3c")
						Else
							line3pe(idec2v, idec3v, (idec2v - ph2), idec3v, 0.785375F, 10, QBColor(8), (prit))
							line3pe(idec2v, idec3v, (idec2v + lcou2 * 8 - ph2), idec3v, 0.785375F, 10, QBColor(8), (prit))
						End If

						' Restores axis width tunax and solid style after the dotted grid line.
						printz.prz_drawwidth((tunax))
						printz.prz_drawstyle((0))
					Else
						If t3d <> "O" Then
							printz.prz_line(idec2v, idec3v, (idec2v + 5), idec3v, 0, 0, -1, "", "prog3c")
						Else
							printz.prz_line(idec2v, idec3v, (idec2v + Math.Cos(0.785375F) * 10 * 2), (idec3v - Math.Sin(0.785375F) * 10 * 2), 0, 0, QBColor(8), "", "prog3c")
						End If
					End If
				End If
			End If

			If disp = 1 Then
5272:
				displayz.drz_currenty(191, snst, (i0 + idecal + loin) * 16 * cores * coin + ady * 16 * cores, 0, 0)
				displayz.drz_currentx(191, snst, ph, 0, 0)
				Dim idec4 As Single = displayz.drs_currentx(191, snst)
				Dim idec5 As Single = displayz.drs_currenty(191, snst)
				If tracklin = "n" Then
					If t3d <> "O" Then
						displayz.drz_line(191, snst, idec4, idec5, idec4 + 5, idec5, 0, 0, 0, "")
					Else
						displayz.drz_line(191, snst, idec4, idec5, idec4 + Math.Cos(0.785375F) * 10 * 2, idec5 - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "")
					End If

				Else
					' Same grid rule as the printer branch, drawn on screen in colour 7.
					If (i0 - CShort(pve / (16 * cores)) > 1 And Int((CShort(pve / (16 * cores)) - (i0 + 1)) / 5) = (CShort(pve / (16 * cores)) - (i0 + 1)) / 5 Or i0 - CShort(pve / (16 * cores)) < -1 And Int((CShort(pve / (16 * cores)) - (i0 + 1)) / 5) = (CShort(pve / (16 * cores)) - (i0 + 1)) / 5) Then
						If t3d <> "O" Then
							displayz.drz_line(191, snst, idec4, idec5, idec4 - ph2, idec5, 0, 0, QBColor(7), "")
							displayz.drz_line(191, snst, idec4, idec5, idec4 + lcou * 8 - ph2, idec5, 0, 0, QBColor(7), "")
						Else
							line3e(snst, idec4, idec5, (idec4 - ph2), idec5, 0.785375F, 10, QBColor(7))
							line3e(snst, idec4, idec5, (idec4 + lcou * 8 - ph2), idec5, 0.785375F, 10, QBColor(7))
						End If
					Else
						If t3d <> "O" Then
							displayz.drz_line(191, snst, idec4, idec5, idec4 + 5, idec5, 0, 0, 0, "")
						Else
							displayz.drz_line(191, snst, idec4, idec5, idec4 + Math.Cos(0.785375F) * 10 * 2, idec5 - Math.Sin(0.785375F) * 10 * 2, 0, 0, QBColor(8), "")
						End If
					End If
				End If
				loscry(snst, i0, idecal, ady)
			End If
5276:
			' expolog receives the sign case, spacing, migry and inity1 for each graduation; the
			' printer label is then placed by locatepr.
			expolog(idev, oripar, pasp, migry, inity1, snst, incv)

			If imprimif(idec1v) > 0 Then
				locatepr(i0, idecal, adj0yp, ady, prit)
			End If

			' seuil is the closeness to zero below which a 3D graduation counts as the zero line:
			' 1.001 with aproxor "o", otherwise 0.001.
			If aproxor = "o" Then
				seuil = 1.001
			Else
				seuil = 0.001
			End If

			If t3d = "O" And Math.Abs(gry) < seuil Then
				cx3 = displayz.drs_currentx(191, snst)
				cy3 = (i0 + idecal) * 16 * cores + ady * 16 * cores - (10 - ap) * (screenv2 / 8 - 1.6)
				If imprimif(idec1v) > 0 Then
					px3 = printz.prs_currentx(printz.pzcase)
					py3 = (i0 + idecal) * 16 * cores + ady * 16 * cores + 1.5 * adj0yp - (ady3)
				End If

				If echelle = "semilog" Then
					' gry3 rebuilds the graduation value from idev minus epsilon and migry,
					' exponentiated for semilog, otherwise scaled by 10^-fac.
					gry3 = Math.Exp(Math.Abs(((idev - oripar + 1) * pasp / eyy(snst) + inity1 - epsilon - migry)))
				Else
					gry3 = ((idev - oripar + 1) * pasp / eyy(snst) + inity1 - epsilon - migry) * (10 ^ (-fac))
				End If
			End If

5432:
			prog1prity(snst, sigy, disp, prit)

			If debogwr = "O" Then
				printz.newfprint(3, "module = " & modulo & " : " & fonktion & " : instance = " & CStr(snst) & "valeur graduation y = " & gry)
			End If

5434:
5440:
		Next
	End If

5450:
End If

6000:
axe = "x"

If showax = "O" Then
	Dim x123 As Double
6010:
	' Unless qdat is "o" or "O", x123 is the usable column width in x units plus |delta|;
	' factorfax sets fax, and 10^fax is kept per instance in ecxx. With qdat the factor is 0.
	If qdat <> "o" And qdat <> "O" Then
6019:
		x123 = (lcou - (sigf(sigy) + 2.625)) / co / exx(snst) + Math.Abs(delta)
6020:
		factorfax(x123)
		ecx = 10 ^ fax
		ecxx(snst) = ecx
6039:
	Else
6040:
		ecx = 0
		ecxx(snst) = 0
6041:
	End If

8000:
8010:
	If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
		If imprimif(idec1v) > 0 And barpic <> "o" Then printz.prz_drawwidth((tunax))

8040:
		li = hliu / hecr

8500:
		If x1 < 0 And x2 > 0 Then
			' grax3 receives the axis column and ck, which is the snapped zero row or, in dpixtab
			' mode, pve.
			grax3(snst, (ph), (ck), "3c", (disp), prit)
8750:
		End If
8760:
	End If
End If


If barpic = "o" Or pixwycur = "o" Then Exit Sub

13000:
' Curves are drawn only with visu = "o"; wart runs first.
If visu = "o" Then
	wart(nopsum, 0)
	courbes(snst, disp, prit)
End If

13600:
lastlin(snst, disp, prit)

13898:
comment(lblanc, cblanc, 1, (prit))

13899:
If testkit(1) Then
	Exit Sub
End If

14893:
If InStr(preview, "o") > 0 Then
	Exit Sub
End If
APRES:
14894:
' printfin runs only when selmodinlauf is 0; selmodinlauf 1 then returns without the restart
' checks.
If selmodinlauf = 0 Then
	printfin()
End If

14895:
If testkit(1) Then
	Exit Sub
End If
If selmodinlauf = 1 Then
	Exit Sub
End If
14896:
' t50 = "X" jumps to the End statement, which terminates the whole program.
If t50 = "X" Then
	GoTo 15000
End If

14897:
' pondu with testvu(0) zero, final or final2 sends control back to label 3000 to redraw the chart;
' relance returns to the caller instead.
If pondu = "O" And testvu(0) = 0 Then
	GoTo 3000
End If

14898:
If final = "o" Then
	GoTo 3000
End If

14899:
If final2 = "o" Then
	GoTo 3000
End If

If relance = "o" Then
	Exit Sub
End If

15000:
End
FINZ:
15600:
errorplus()
' When showmess returns 6, execution resumes after the failing statement; any other answer goes on
' to count the failure in repet, set varquit to "O" and call sortie.
If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
15610:
	Resume Next
End If
Resume 15630

15630:
repet = repet + 1
varquit = "O"
sortie()

End Sub
End Module
