' Draws a horizontal baseline at height pve for a plot, on screen, on the printer, or both, and
' sets orientation and factor values from module-level settings. prefix3 reads only shared module
' state (y1, y2, signy1, signy2, x2, pve, lecr, margey, hecr, t3d and others) and picks one of
' three branches from the signs of the y range. Each branch optionally fills edge bands and then
' draws the line with the flat or 3D routine. premod writes imod, rscr and rptr from mportrait and
' modulo.
Imports System.Math
Imports System.Drawing.Printing
Imports System.Resources
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic.Strings
Imports Trace313.PRINCIPZ
Imports Trace313.Printer

Partial Module CENTERZ
	
	''' <summary>
	''' snst goes ByRef to drz_line and line3e, so those calls can change the caller's value. disp =
	''' 1 enables screen drawing, and prit is only passed to detcca and line3pe.
	''' </summary>
	Public Sub prefix3(ByRef snst As Short, ByVal disp As Short, ByVal prit As Short)
		' Every print step below is gated on imprimif(detimp) > 0, so detimp is computed once here
		' and reused for all of them.
		Dim detimp As Short = detcca(prit)  'detecte si impression
        ' The three conditions cover every case, so exactly one branch runs. If this test fails,
        ' then y1 < 0 or signy1 = -1. If the next test also fails, then y2 > 0 and signy2 <> -1,
        ' which is exactly the third test. A signy value of -1 forces a bound to count as negative
        ' whatever its number.
        If y1 >= 0 And signy1 <> -1 Then  'debut partie positive
            ' The printer pen width is set from tunax before any printed line in this branch, and
            ' the other two branches repeat this.
            If imprimif(detimp) > 0 Then prz_drawwidth(CShort(tunax))
            ' When x2 > 0 the line starts at x = 1 and ends at lecr, and boxes are filled first.
            ' Otherwise only the line is drawn, shifted right by cblanc * 8. For example, cblanc =
            ' 2 runs it from 17 to lecr + 16.
            If x2 > 0 Then
                If disp = 1 Then 'affichage sur ecran
                    If t3d <> "O" Then   'largeur de trace standard
                        ' The two BF boxes fill the region from pve toward the bottom edge
                        ' (resovs) and the region above margey. They are skipped when barpic is
                        ' "o" or dpixtab is "O".
                        If barpic <> "o" And dpixtab <> "O" Then displayz.drz_line(191, snst, 0, pve, resohs, resovs - pve, 0, 1, 12632256, "BF")
                        If barpic <> "o" And dpixtab <> "O" Then displayz.drz_line(191, snst, 0, margey, lecr, -margey, 0, 1, 12632256, "BF") ' bande d'effacement utile
                        ' With dpixtab set, the lower region is filled in the pale colour instead,
                        ' and only as wide as lecr.
                        If dpixtab = "O" Then displayz.drz_line(191, snst, 0, pve, lecr, resovs - pve, 0, 1, 12615935, "BF") ' orange pale
                        ' This is the baseline itself, drawn in the current line colour lncol.
                        displayz.drz_line(191, snst, 1, pve, lecr, pve, 0, 0, lncol, "")  '  a 1 des cycles
                    Else
                        If barpic <> "o" And dpixtab <> "O" Then displayz.drz_line(191, snst, 0, pve, resohs, resovs - pve, 0, 1, 12632256, "BF")
                        If barpic <> "o" And dpixtab <> "O" Then displayz.drz_line(191, snst, 0, margey, lecr, -margey, 0, 1, 12632256, "BF") ' bande d'effacement utile
                        If dpixtab = "O" Then displayz.drz_line(191, snst, 0, pve, lecr, resovs - pve, 0, 1, 12615935, "BF") ' orange pale
                        ' In 3D mode the baseline is drawn with line3e, and a second line is added
                        ' at margey. Both use the same fixed angle and depth arguments as every
                        ' other 3D call here.
                        line3e(snst, 1, pve, lecr, pve, 0.785375, 10, QBColor(0))
                        line3e(snst, 1, margey, lecr, margey, 0.785375, 10, QBColor(0))
                    End If
                End If 'fin affichage ecran
                If imprimif(detimp) > 0 Then 'impression 
                    If t3d <> "O" Then
                        prz_line(1, pve, lecr, pve, 0, 0, -1, "", "prefix3")
                    Else
                        ' The printed 3D lines end at lecr2, while the screen lines end at lecr.
                        line3pe(1, pve, lecr2, pve, 0.785375, 10, QBColor(0), prit)
                        line3pe(1, margey, lecr2, margey, 0.785375, 10, QBColor(0), prit)
                    End If
                End If 'fin impression
            Else
                ' Here x2 <= 0, so no boxes are filled in any mode.
                If disp = 1 Then
                    If t3d <> "O" Then
                        displayz.drz_line(191, snst, 1 + cblanc * 8, pve, lecr + cblanc * 8, pve, 0, 0, lncol, "")
                    Else
                        line3e(snst, 1 + cblanc * 8, pve, lecr + cblanc * 8, pve, 0.785375, 10, QBColor(0))
                    End If
                End If

                If imprimif(detimp) > 0 Then
                    If t3d <> "O" Then
                        prz_line(1 + cblanc * 8, pve, lecr + cblanc * 8, pve, 0, 0, -1, "", "prefix3")
                    Else
                        line3pe(1 + cblanc * 8, pve, lecr2 + cblanc * 8, pve, 0.785375, 10, QBColor(0), prit)
                    End If
                End If
            End If
        ElseIf y2 <= 0 Or signy2 = -1 Then
            If imprimif(detimp) > 0 Then prz_drawwidth(CShort(tunax))


            If x2 > 0 Then

                If disp = 1 Then 'affichage sur ecran
                    If t3d <> "O" Then   'largeur de trace standard
                        ' The height -pve runs from pve back up to the top edge.
                        If barpic <> "o" And dpixtab <> "O" Then displayz.drz_line(191, snst, 0, pve, resohs, -pve + 0, 0, 1, 12632256, "BF")
                        ' The region below the plot area starts at hecr + margey and runs to
                        ' resovs.
                        If barpic <> "o" And dpixtab <> "O" Then displayz.drz_line(191, snst, 0, hecr + margey, resohs, resovs - (hecr + margey), 0, 1, 12632256, "BF") ' bande d'effacement utile
                        If dpixtab = "O" Then displayz.drz_line(191, snst, 0, pve, resohs, -pve, 0, 1, 12615935, "BF") ' orange pale
                        displayz.drz_line(191, snst, 1, pve, lecr, pve, 0, 0, lncol, "")  '  a 1 des cycles
                    Else
                        If barpic <> "o" And dpixtab <> "O" Then displayz.drz_line(191, snst, 0, pve, resohs, -pve, 0, 1, 12632256, "BF")
                        If barpic <> "o" And dpixtab <> "O" Then displayz.drz_line(191, snst, 0, hecr + margey, resohs, resovs - (hecr + margey), 0, 1, 12632256, "BF") ' bande d'effacement utile
                        line3e(snst, 1, pve, lecr, pve, 0.785375, 10, QBColor(0))
                        line3e(snst, 1, hecr + margey, lecr, hecr + margey, 0.785375, 10, QBColor(0))
                    End If
                End If 'fin affichage ecran
                If imprimif(detimp) > 0 Then 'impression 
                    If t3d <> "O" Then
                        prz_line(1, pve + 0, lecr, pve + 0, 0, 0, -1, "", "prefix3")
                    Else
                        line3pe(1, pve, lecr2, pve, 0.785375, 10, QBColor(0), prit)
                        line3pe(1, hecr + margey, lecr2, hecr + margey, 0.785375, 10, QBColor(0), prit)
                    End If
                End If 'fin impression

            Else
                If disp = 1 Then
                    If t3d <> "O" Then
                        displayz.drz_line(191, snst, 1 + cblanc * 8, pve, lecr + cblanc * 8, pve, 0, 0, lncol, "")
                    Else
                        line3e(snst, 1 + cblanc * 8, pve, lecr + cblanc * 8, pve, 0.785375, 10, QBColor(0))
                    End If
                End If

                If imprimif(detimp) > 0 Then
                    If t3d <> "O" Then
                        prz_line(1 + cblanc * 8, pve + 0, lecr + cblanc * 8, pve + 0, 0, 0, -1, "", "prefix3")
                    Else
                        line3pe(1 + cblanc * 8, pve + 0, lecr2 + cblanc * 8, pve + 0, 0.785375, 10, QBColor(0), prit)
                    End If
                End If
            End If
        ElseIf (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
            If imprimif(detimp) > 0 Then prz_drawwidth(CShort(tunax))

            If x2 > 0 Then

                If disp = 1 Then 'affichage sur ecran
                    If t3d <> "O" Then   'largeur de trace standard
                        If barpic <> "o" And dpixtab <> "O" Then displayz.drz_line(191, snst, 0, hecr + margey, resohs, resovs - (hecr + margey), 0, 1, 12632256, "BF")
                        If barpic <> "o" And dpixtab <> "O" Then displayz.drz_line(191, snst, 0, margey, lecr, -margey, 0, 1, 12632256, "BF") ' bande d'effacement utile
                        ' In this case pve lies inside the plot area, so the baseline is drawn
                        ' between the two filled bands.
                        displayz.drz_line(191, snst, 1, pve, lecr, pve, 0, 0, lncol, "")  '  a 1 des cycles
                    Else
                        If barpic <> "o" And dpixtab <> "O" Then displayz.drz_line(191, snst, 0, hecr + margey, resohs, resovs - (hecr + margey), 0, 1, 12632256, "BF")
                        line3e(snst, 1, pve, lecr, pve, 0.785375, 10, QBColor(0))
                    End If
                End If 'fin affichage ecran
                If imprimif(detimp) > 0 Then 'impression 
                    If t3d <> "O" Then
                        prz_line(1, pve + 0, lecr, pve + 0, 0, 0, -1, "", "prefix3")
                    Else
                        line3pe(1, pve, lecr2, pve, 0.785375, 10, QBColor(0), prit)
                    End If
                End If 'fin impression

            Else
                If disp = 1 Then
                    If t3d <> "O" Then
                        displayz.drz_line(191, snst, 1 + cblanc * 8, pve, lecr + cblanc * 8, pve, 0, 0, lncol, "")
                    Else
                        line3e(snst, 1 + cblanc * 8, pve, lecr + cblanc * 8, pve, 0.785375, 10, QBColor(0))
                    End If
                End If

                If imprimif(detimp) > 0 Then
                    If t3d <> "O" Then
                        prz_line(1 + cblanc * 8, pve + 0, lecr + cblanc * 8, pve + 0, 0, 0, -1, "", "prefix3")
                    Else
                        line3pe(1 + cblanc * 8, pve + 0, lecr2 + cblanc * 8, pve + 0, 0.785375, 10, QBColor(0), prit)
                    End If
                End If
            End If
        End If 'partie positive et negativ


    End Sub
    ''' <summary>
    ''' This sets imod and the pair rscr and rptr, which is read elsewhere and is not used within
    ''' this module.
    ''' </summary>
    Public Sub premod()
        ' imod is 2 only when mportrait is exactly "O", and any other value gives 0.
        If mportrait = "O" Then
            imod = 2
        Else
            imod = 0
        End If

        ' rscr is 12 in every case, so only rptr varies. Names in the prog1 and prog3 groups give
        ' rptr = 8, while the prog2 names and everything else give 12. For example, "prog3b" gives
        ' 12 and 8, and "prog4" falls to Case Else and gives 12 and 12.
        Select Case modulo
            Case "prog1a"
                rscr = 12
                rptr = 8
            Case "prog1b"
                rscr = 12
                rptr = 8
            Case "prog1c"
                rscr = 12
                rptr = 8
            Case "prog3a"
                rscr = 12
                rptr = 8
            Case "prog3b"
                rscr = 12
                rptr = 8
            Case "prog3c"
                rscr = 12
                rptr = 8
            ' The prog2 group repeats the Case Else values, so removing these cases would not
            ' change the result.
            Case "prog2a"
                rscr = 12
                rptr = 12
            Case "prog2b"
                rscr = 12
                rptr = 12
            Case "prog2c"
                rscr = 12
                rptr = 12
            Case Else
                rscr = 12
                rptr = 12
        End Select
    End Sub


End Module
