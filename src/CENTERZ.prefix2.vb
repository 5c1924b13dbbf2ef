' Draws a plot's horizontal reference (zero) line on the screen and on a printer, choosing its
' position and extent from the signs of the shared PRINCIPZ values y1, y2 and x2. All geometry
' (pve, lecr, lecr2, margey, hecr, the resolutions) is read from PRINCIPZ. The drawing goes to
' displayz.drz_line and printz.prz_line, or to line3e and line3pe when t3d is "O". Screen output
' happens only when disp is 1, and printer output only when imprimif accepts the code
' printz.detcca returns for prit, so a caller can request either or both. Before the line is
' drawn, the screen branches paint background boxes unless barpic is "o", and in most branches
' only when dpixtab is not "O" as well.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Module CENTERZ
	
	''' <summary>
	''' snst is passed unchanged to every screen call. h is read only by the 3D printer call in the
	''' y2 &lt;= 0, x2 &lt;= 0 case. prit selects the printer and is also forwarded to line3pe.
	''' </summary>
	Public Sub prefix2(ByRef snst As Short, ByVal h As Single, ByVal disp As Short, ByVal prit As Short)
		Dim monimpri, dp As Short
		' monimpri holds the printer code; each printer block below runs only when
		' imprimif(monimpri) > 0, whatever disp is.
		monimpri = printz.detcca(prit)
		' Three cases are tested in order: y1 non-negative with signy1 not -1 first, then y2 not
		' positive or signy2 = -1, then y1 negative with y2 positive. Because of this order, a
		' range with y1 >= 0, signy1 not -1 and y2 <= 0 takes this first case.
		If PRINCIPZ.y1 >= 0 And PRINCIPZ.signy1 <> -1 Then
			' Both statements after Then belong to the single-line If, so the pen width is set
			' only when printing. If tunax is fractional, CShort rounds .5 to even (2.5 gives 2,
			' 3.5 gives 4), and it throws above 32767.
			If imprimif(monimpri) > 0 Then dp = CShort(PRINCIPZ.tunax) : printz.prz_drawwidth(dp)
			' With x2 > 0 the line starts at x = 1 with no left offset. The Else side shifts both
			' ends right by cblanc*8, scaled by screenv2/rscr on screen and by printerv2/rptr on
			' the printer.
			If PRINCIPZ.x2 > 0 Then
				' 0000000000000000000000000  x2>0000000000000000000000
				If disp = 1 Then
					'  Affichage doublÃ©
					If PRINCIPZ.t3d <> "O" Then
						'ligne dela trace
						If PRINCIPZ.barpic <> "o" And PRINCIPZ.dpixtab <> "O" Then
							' Paints a box from pve down, full width resohs and height resovs -
							' pve, passing "BF" and colour 12632256, before the line is drawn over
							' it.
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.pve + 0.0!, PRINCIPZ.resohs, PRINCIPZ.resovs - PRINCIPZ.pve, CShort(0), CShort(1), CInt(12632256), "BF")
						End If
						' The flat line runs from x = 1 to lecr at height pve in colour lncol.
						displayz.drz_line(CShort(191), snst, 1, PRINCIPZ.pve + 0.0!, PRINCIPZ.lecr, PRINCIPZ.pve + 0.0!, CShort(0), CShort(0), PRINCIPZ.lncol, "")
					Else
						If PRINCIPZ.barpic <> "o" And PRINCIPZ.dpixtab <> "O" Then
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.pve + 0.0!, PRINCIPZ.resohs, PRINCIPZ.resovs - PRINCIPZ.pve, CShort(0), CShort(1), CInt(12632256), "BF")
						End If
						' line3e draws the same span from 1 to lecr at pve, with the fixed
						' arguments 0.785375, 10 and QBColor(0) that every 3D call in this routine
						' shares.
						line3e(snst, (1), PRINCIPZ.pve, PRINCIPZ.lecr, PRINCIPZ.pve, (0.785375!), (10), (VB.QBColor(0)))
					End If
				End If
				If imprimif(monimpri) > 0 Then
					If PRINCIPZ.t3d <> "O" Then
						' The printer line runs from 1 to lecr at pve; colour -1 and the tag
						' "prefix2" are passed to prz_line.
						printz.prz_line((CSng(1)), PRINCIPZ.pve, PRINCIPZ.lecr, PRINCIPZ.pve, CShort(0), CShort(0), CInt(-1), "", "prefix2")
					Else
						' The 3D printer call uses lecr2 rather than lecr as its right end.
						line3pe((1), (PRINCIPZ.pve), (PRINCIPZ.lecr2), (PRINCIPZ.pve), (0.785375!), (10), (VB.QBColor(0)), (prit))
					End If
				End If
			Else
				'  0000000000000000000000   x2<0  000000000000000000000000
				' margey=hecr+ 1/4 in
				' lecr=pve+1/8in
				If disp = 1 Then
					'  Affichage doublÃ©
					' nopartiel correspond à lecture  ROUTINE PERF
					'variable  nopartiel flag réaffichage à 2/1 du détecteur
					If PRINCIPZ.t3d <> "O" Then
						' The second box, at margey with width lecr plus the offset and height
						' -margey, is painted only in the shifted (x2 <= 0) layout of this case.
						If PRINCIPZ.barpic <> "o" And PRINCIPZ.dpixtab <> "O" Then
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.pve + 0.0!, PRINCIPZ.resohs, PRINCIPZ.resovs - PRINCIPZ.pve, CShort(0), CShort(1), CInt(12632256), "BF")
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.margey, (PRINCIPZ.lecr + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr), -PRINCIPZ.margey, CShort(0), CShort(1), CInt(12632256), "BF")
						End If
						
						' When dpixtab is "O", the boxes above are skipped and this box from pve
						' to lecr is painted in colour 12615935 instead.
						If PRINCIPZ.dpixtab = "O" Then
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.pve + 0.0!, PRINCIPZ.lecr, PRINCIPZ.resovs - PRINCIPZ.pve, CShort(0), 1, 12615935, "BF")
						End If
						' Worked offset: cblanc = 3, screenv2 = 800 and rscr = 1200 give
						' 3*8*800/1200 = 16, so the line runs from 17 to lecr + 16.
						displayz.drz_line(CShort(191), snst, 1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr, PRINCIPZ.pve + 0.0!, PRINCIPZ.lecr + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr, PRINCIPZ.pve + 0.0!, CShort(0), CShort(0), PRINCIPZ.lncol, "")
					Else
						'*******   Affichage en 3d , 2 fenetres *******
						If PRINCIPZ.barpic <> "o" And PRINCIPZ.dpixtab <> "O" Then
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.pve + 0.0!, PRINCIPZ.resohs, PRINCIPZ.resovs - PRINCIPZ.pve, CShort(0), CShort(1), CInt(12632256), "BF")
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.margey, (PRINCIPZ.lecr + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr), -PRINCIPZ.margey, CShort(0), CShort(1), CInt(12632256), "BF")
						End If
						' 3D mode draws two shifted lines, one at pve and one at margey, where 2D
						' mode draws only the one at pve.
						line3e(snst, (1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr), PRINCIPZ.pve, (PRINCIPZ.lecr + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr), PRINCIPZ.pve, (0.785375!), (10), (VB.QBColor(0)))
						line3e(snst, (1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr), PRINCIPZ.margey, (PRINCIPZ.lecr + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr), PRINCIPZ.margey, (0.785375!), (10), (VB.QBColor(0)))
						'***************************************************
					End If
				End If
				' The printer offset uses printerv2 / rptr, so it scales independently of the
				' screen's screenv2 / rscr.
				If imprimif(monimpri) > 0 Then
					If PRINCIPZ.t3d <> "O" Then
						'Ligne de centrage pour imprimante vous port rait'
						printz.prz_line((CSng(1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr)), PRINCIPZ.pve, (PRINCIPZ.lecr + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr), PRINCIPZ.pve, CShort(0), CShort(0), CInt(-1), "", "prefix2")
					Else
						' As on screen, 3D printing adds a second line at margey; the right end is
						' lecr2 plus the printer offset.
						line3pe((1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr), (PRINCIPZ.pve), (PRINCIPZ.lecr2 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr), (PRINCIPZ.pve), (0.785375!), (10), (VB.QBColor(0)), (prit))
						line3pe((1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr), (PRINCIPZ.margey), (PRINCIPZ.lecr2 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr), (PRINCIPZ.margey), (0.785375!), (10), (VB.QBColor(0)), (prit))
					End If
				End If
			End If
			'0000000000000000000000  y2<0 or y1>=0 10000000000000000
			' Doit mettre aussi un trait de t
		ElseIf PRINCIPZ.y2 <= 0 Or PRINCIPZ.signy2 = -1 Then
			' This case is reached only when the first test failed. Testing y2 <= 0 or signy2 = -1
			' here puts this case ahead of the mixed-sign case below.
			If imprimif(monimpri) > 0 Then dp = CShort(PRINCIPZ.tunax) : printz.prz_drawwidth(dp)
			'TRTR**************** ligne zéro y1<0 y2=0
			If PRINCIPZ.x2 > 0 Then
				'XXXXXXXXXXXXXXXXXX ligne de 0 , y1<0 y2=0, x2>0
				'/////////////////affichage double///////////////
				If disp = 1 Then
					If PRINCIPZ.t3d <> "O" Then
						If PRINCIPZ.barpic <> "o" Then
							' Only barpic is checked here, not dpixtab. One box starts at pve with
							' height -pve, and another runs from hecr + margey2 to the bottom.
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.pve, PRINCIPZ.resohs, -PRINCIPZ.pve, CShort(0), CShort(1), CInt(12632256), "BF")
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.hecr + PRINCIPZ.margey2, PRINCIPZ.resohs, PRINCIPZ.resovs - (PRINCIPZ.hecr + PRINCIPZ.margey2), CShort(0), CShort(1), CInt(12632256), "BF")
						End If
						displayz.drz_line(CShort(191), snst, 1, PRINCIPZ.pve + 0.0!, PRINCIPZ.lecr, PRINCIPZ.pve + 0.0!, CShort(0), CShort(0), PRINCIPZ.lncol, "")
					Else
						'/////////mode 3d /////////////////////////
						If PRINCIPZ.barpic <> "o" Then
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.pve, PRINCIPZ.resohs, -PRINCIPZ.pve, CShort(0), CShort(1), CInt(12632256), "BF")
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.hecr + PRINCIPZ.margey2, PRINCIPZ.resohs, PRINCIPZ.resovs - (PRINCIPZ.hecr + PRINCIPZ.margey2), CShort(0), CShort(1), CInt(12632256), "BF")
						End If
						line3e(snst, (1), PRINCIPZ.pve, PRINCIPZ.lecr, PRINCIPZ.pve, (0.785375!), (10), (VB.QBColor(0)))
					End If
				End If
				If imprimif(monimpri) > 0 Then
					'append image
					If PRINCIPZ.t3d <> "O" Then
						printz.prz_line((CSng(1)), PRINCIPZ.pve + 0.0!, PRINCIPZ.lecr, PRINCIPZ.pve + 0.0!, CShort(0), CShort(0), CInt(-1), "", "prefix2")
					Else
						'/////////////// Affichage ene 3d ,2 fenetres ////////
						line3pe((1), (PRINCIPZ.pve), (PRINCIPZ.lecr2), (PRINCIPZ.pve), (0.785375!), (10), (VB.QBColor(0)), (prit))
					End If
				End If
			Else
				' /////////////////////  y2<0, x2<0
				If disp = 1 Then
					' For x2 <= 0 the lower box starts at hecr + margey rather than at hecr +
					' margey2 as in the x2 > 0 case.
					If PRINCIPZ.t3d <> "O" Then
						If PRINCIPZ.barpic <> "o" And PRINCIPZ.dpixtab <> "O" Then
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.hecr + PRINCIPZ.margey, PRINCIPZ.resohs, PRINCIPZ.resovs - (PRINCIPZ.hecr + PRINCIPZ.margey), CShort(0), CShort(1), CInt(12632256), "BF")
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.pve, PRINCIPZ.resohs, -PRINCIPZ.pve, CShort(0), CShort(1), CInt(12632256), "BF")
						End If
						' When dpixtab is "O", the pve box is painted in colour 12615935, and the
						' default-colour pair above is skipped.
						If PRINCIPZ.dpixtab = "O" Then displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.pve + 0.0!, PRINCIPZ.resohs, -PRINCIPZ.pve, CShort(0), CShort(1), CInt(12615935), "BF")
						displayz.drz_line(CShort(191), snst, 1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr, PRINCIPZ.pve + 0.0!, PRINCIPZ.lecr + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr, PRINCIPZ.pve + 0.0!, CShort(0), CShort(0), PRINCIPZ.lncol, "")
					Else
						'//////////////////Mode 3d  affichage 2 fenetres //////////////////////
						If PRINCIPZ.barpic <> "o" And PRINCIPZ.dpixtab <> "O" Then
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.hecr + PRINCIPZ.margey, PRINCIPZ.resohs, PRINCIPZ.resovs - (PRINCIPZ.hecr + PRINCIPZ.margey), CShort(0), CShort(1), CInt(12632256), "BF")
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.pve, PRINCIPZ.resohs, -PRINCIPZ.pve, CShort(0), CShort(1), CInt(12632256), "BF")
						End If
						' The second 3D line sits at hecr + margey, matching the top of the lower
						' box.
						line3e(snst, (1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr), PRINCIPZ.pve, (PRINCIPZ.lecr + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr), PRINCIPZ.pve, (0.785375!), (10), (VB.QBColor(0)))
						line3e(snst, (1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr), (PRINCIPZ.hecr + PRINCIPZ.margey), (PRINCIPZ.lecr + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr), (PRINCIPZ.hecr + PRINCIPZ.margey), (0.785375!), (10), (VB.QBColor(0)))
					End If
				End If
				If imprimif(monimpri) > 0 Then
					If PRINCIPZ.t3d <> "O" Then
						' if not 3D
						printz.prz_line((CSng(1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr)), PRINCIPZ.pve + 0.0!, PRINCIPZ.lecr + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr, PRINCIPZ.pve + 0.0!, CShort(0), CShort(0), CInt(-1), "", "prefix2")
					Else       ' if 3D
						line3pe((1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr), (PRINCIPZ.pve), (PRINCIPZ.lecr2 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr), (PRINCIPZ.pve), (0.785375!), (10), (VB.QBColor(0)), (prit))
						' The second printer line is placed at hecr + h, so on paper h, not
						' margey, sets its height.
						line3pe((1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr), (PRINCIPZ.hecr + h), (PRINCIPZ.lecr2 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr), (PRINCIPZ.hecr + h), (0.785375!), (10), (VB.QBColor(0)), (prit))
					End If
				End If
			End If
		ElseIf (PRINCIPZ.y1 < 0 Or PRINCIPZ.signy1 = -1) And (PRINCIPZ.y2 > 0 And PRINCIPZ.signy2 <> -1) Then
			' TRTR******************** ligne ZERO  R2=-
			If imprimif(monimpri) > 0 Then dp = CShort(PRINCIPZ.tunax) : printz.prz_drawwidth(dp)
			' This is the mixed-sign case: y1 is negative (or signy1 is -1) while y2 is positive
			' and signy2 is not -1.
			If PRINCIPZ.x2 > 0 Then
				'/////////////  x2>0
				If disp = 1 Then
					If PRINCIPZ.t3d <> "O" Then
						If PRINCIPZ.barpic <> "o" And PRINCIPZ.dpixtab <> "O" Then
							' Only the box from hecr + margey down is painted in this case; no box
							' starts at pve.
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.hecr + PRINCIPZ.margey, PRINCIPZ.resohs, PRINCIPZ.resovs - (PRINCIPZ.hecr + PRINCIPZ.margey), CShort(0), CShort(1), CInt(12632256), "BF")
						End If
						displayz.drz_line(CShort(191), snst, 1, PRINCIPZ.pve + 0.0!, PRINCIPZ.lecr, PRINCIPZ.pve + 0.0!, CShort(0), CShort(0), PRINCIPZ.lncol, "")
					Else
						'******* 3d et mode 2 display
						If PRINCIPZ.barpic <> "o" Then
							' The 3D box checks only barpic, unlike the 2D box above, which also
							' requires dpixtab not to be "O".
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.hecr + PRINCIPZ.margey, PRINCIPZ.resohs, PRINCIPZ.resovs - (PRINCIPZ.hecr + PRINCIPZ.margey), CShort(0), CShort(1), CInt(12632256), "BF")
						End If
						line3e(snst, (1), PRINCIPZ.pve, PRINCIPZ.lecr, PRINCIPZ.pve, (0.785375!), (10), (VB.QBColor(0)))
					End If
				End If
				If imprimif(monimpri) > 0 Then
					' LIGNE de 0 sur image
					If PRINCIPZ.t3d <> "O" Then
						' if not 3D
						printz.prz_line((CSng(1)), PRINCIPZ.pve + 0.0!, PRINCIPZ.lecr, PRINCIPZ.pve + 0.0!, CShort(0), CShort(0), CInt(-1), "", "prefix2")
					Else
						line3pe((1), (PRINCIPZ.pve), (PRINCIPZ.lecr2), (PRINCIPZ.pve), (0.785375!), (10), (VB.QBColor(0)), (prit))
					End If
				End If
			Else
				' ////////////////// x2<0
				If disp = 1 Then
					If PRINCIPZ.t3d <> "O" Then
						If PRINCIPZ.barpic <> "o" And PRINCIPZ.dpixtab <> "O" Then
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.hecr + PRINCIPZ.margey, PRINCIPZ.resohs, PRINCIPZ.resovs - (PRINCIPZ.hecr + PRINCIPZ.margey), CShort(0), CShort(1), CInt(12632256), "BF")
							' The extra box at margey, with width lecr plus the offset and height
							' -margey, is painted with the lower box only in the shifted layout.
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.margey, (PRINCIPZ.lecr + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr), -PRINCIPZ.margey, CShort(0), CShort(1), CInt(12632256), "BF")
						End If
						displayz.drz_line(CShort(191), snst, 1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr, PRINCIPZ.pve + 0.0!, PRINCIPZ.lecr + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr, PRINCIPZ.pve + 0.0!, CShort(0), CShort(0), PRINCIPZ.lncol, "")
					Else
						'*************** 3d et mode2 display
						If PRINCIPZ.barpic <> "o" And PRINCIPZ.dpixtab <> "O" Then
							displayz.drz_line(CShort(191), snst, 0, PRINCIPZ.hecr + PRINCIPZ.margey, PRINCIPZ.resohs, PRINCIPZ.resovs - (PRINCIPZ.hecr + PRINCIPZ.margey), CShort(0), CShort(1), CInt(12632256), "BF")
						End If
						' Only one shifted 3D line is drawn here, at pve; there is no second line
						' at margey in this case.
						line3e(snst, (1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr), PRINCIPZ.pve, (PRINCIPZ.lecr + (PRINCIPZ.cblanc * 8) * PRINCIPZ.screenv2 / PRINCIPZ.rscr), PRINCIPZ.pve, (0.785375!), (10), (VB.QBColor(0)))
					End If
				End If
				If imprimif(monimpri) > 0 Then
					'    printer lign zéro relatif x2
					If PRINCIPZ.t3d <> "O" Then
						' The printer line uses the same offset formula as the other x2 <= 0
						' cases, with its right end at lecr plus the printer offset.
						printz.prz_line((CSng(1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr)), PRINCIPZ.pve + 0.0!, PRINCIPZ.lecr + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr, PRINCIPZ.pve + 0.0!, CShort(0), CShort(0), CInt(-1), "", "prefix2")
					Else
						' The 3D printer line ends at lecr2 plus the printer offset, and this case
						' draws no second line.
						line3pe((1 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr), (PRINCIPZ.pve), (PRINCIPZ.lecr2 + (PRINCIPZ.cblanc * 8) * PRINCIPZ.printerv2 / PRINCIPZ.rptr), (PRINCIPZ.pve), (0.785375!), (10), (VB.QBColor(0)), (prit))
					End If
				End If
			End If
		End If
	End Sub
End Module
