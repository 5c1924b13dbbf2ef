' Paints the picture named by picnom onto surface 191 for slot snst, placing it with that slot's
' bounds from left1, haut1, right1 and bas1. When dpixtab is "O", it reads the bitmap information
' for varfile, sets the surface scale to resovs by resohs, and then picks the start corner and
' signed extents from the modulo code. Any other dpixtab value gives a single paint with the
' bounds used as given. snst is used only as an index into the bound arrays and is passed on to
' every drawing call.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Printing
Imports System.Drawing
Partial Module CENTERZ
	
    Sub backpic1p(ByRef snst As Short)
		'backpic1p no action done on picture 1 POUR UNE PRISE D IMAGE
		Dim bordz1 As Short
		Dim h, w As Short
		
		Dim i As Integer
		Dim j As Integer
		Dim datavu As String
		Dim strnom As String
		Dim xvu As Short
		Dim cptangplus As Short
		Dim c3, c1, c2 As Integer
		Const lmod As Integer = &HCC0020 ' nouvelle formule
		If dpixtab = "O" Then
			
			
			
			' The bitmap information for varfile is read before the surface is scaled and painted.
			datavu = varfile
			infobitmap(datavu)
			strnom = "n"
			
			If strnom = "o" Then ' mentionnée pour indquer le mode
				
				Select Case modulo
					Case Is = "prog1a"
                        displayz.drz_paintpicture(191, snst, picnom, left1(snst), haut1(snst), right1(snst), CShort(-(bas1(snst))), 0, -src4a, -1, src4a, lmod, "c3")
						
					Case Is = "prog1b"
						displayz.drz_paintpicture(191, snst, picnom, left1(snst), haut1(snst), right1(snst), bas1(snst), 0, 0, -1, -1, lmod, "c2")
						
					Case Is = "prog1c"
                        displayz.drz_paintpicture(191, snst, picnom, left1(snst), haut1(snst), right1(snst), CShort(-(bas1(snst))), 0, -src4a, -1, src4a, lmod, "c3")
						
					Case Is = "prog2a"
                        displayz.drz_paintpicture(191, snst, picnom, left1(snst), haut1(snst), CShort(-(right1(snst))), CShort(-(bas1(snst))), -src3a, -src4a, src3a, src4a, lmod, "c1")
						
					Case Is = "prog2b"
                        displayz.drz_paintpicture(191, snst, picnom, left1(snst), haut1(snst), CShort(-(right1(snst))), bas1(snst), -src3a, 0, src3a, -1, lmod, "c4")
						
					Case Is = "prog2c"
                        displayz.drz_paintpicture(191, snst, picnom, left1(snst), haut1(snst), right1(snst), CShort(-(bas1(snst))), 0, -src4a, -1, src4a, lmod, "c3")
						
					Case Is = "prog3a"
                        displayz.drz_paintpicture(191, snst, picnom, left1(snst), haut1(snst), right1(snst), CShort(-(bas1(snst))), 0, -src4a, -1, src4a, lmod, "c3")
						
					Case Is = "prog3b"
                        displayz.drz_paintpicture(191, snst, picnom, left1(snst), haut1(snst), right1(snst), bas1(snst), 0, 0, -1, -1, lmod, "c2")
						
					Case Is = "prog3c"
                        displayz.drz_paintpicture(191, snst, picnom, left1(snst), haut1(snst), right1(snst), CShort(-(bas1(snst))), 0, -src4a, -1, src4a, lmod, "c3")
						
				End Select
				
				
			Else
				' The scale is set before any paint, so the bound values that follow are measured
				' in resovs by resohs units.
				drz_scaleheight(191, snst, resovs)
				drz_scalewidth(191, snst, resohs)
				' The digit picks the horizontal layout: the prog2 codes start at right1 with a
				' negated width, and the others start at left1. The letter picks the vertical
				' layout: the a and c codes start at bas1 with a negated height, and the b codes
				' start at haut1 with a positive height. The source arguments are 0, 0, -1, -1 in
				' every case, and the raster-operation argument is 0. A modulo value outside these
				' nine codes paints nothing.
				Select Case modulo
					Case Is = "prog1a"
                        ' With bas1 = 480, the destination starts at y 480 with height -480, so it
                        ' runs back to 0.
                        displayz.drz_paintpicture(191, snst, picnom, left1(snst), bas1(snst), right1(snst), CShort(-(bas1(snst))), 0, 0, -1, -1, 0, "c2")
						
					Case Is = "prog1b"
                        displayz.drz_paintpicture(191, snst, picnom, left1(snst), haut1(snst), right1(snst), bas1(snst), 0, 0, -1, -1, 0, "c2")
						
					Case Is = "prog1c"
                        displayz.drz_paintpicture(191, snst, picnom, left1(snst), bas1(snst), right1(snst), CShort(-(bas1(snst))), 0, 0, -1, -1, 0, "c2")
						
					Case Is = "prog2a"
                        ' Both extents are negated here. With right1 = 640 and bas1 = 480, the
                        ' destination spans x from 640 to 0 and y from 480 to 0.
                        displayz.drz_paintpicture(191, snst, picnom, right1(snst), bas1(snst), CShort(-(right1(snst))), CShort(-(bas1(snst))), 0, 0, -1, -1, 0, "c2")
						
					Case Is = "prog2b"
                        ' Only the width is negated, so x runs from right1 back to 0, while y
                        ' keeps haut1 as the top and bas1 as the height.
                        displayz.drz_paintpicture(191, snst, picnom, right1(snst), haut1(snst), CShort(-(right1(snst))), bas1(snst), 0, 0, -1, -1, 0, "c2")
						
					Case Is = "prog2c"
                        displayz.drz_paintpicture(191, snst, picnom, right1(snst), bas1(snst), CShort(-(right1(snst))), CShort(-(bas1(snst))), 0, 0, -1, -1, 0, "c2")
						
					Case Is = "prog3a"
                        displayz.drz_paintpicture(191, snst, picnom, left1(snst), bas1(snst), right1(snst), CShort(-(bas1(snst))), 0, 0, -1, -1, 0, "c2")
						
					Case Is = "prog3b"
                        displayz.drz_paintpicture(191, snst, picnom, left1(snst), haut1(snst), right1(snst), bas1(snst), 0, 0, -1, -1, 0, "c2")
						
					Case Is = "prog3c"
                        displayz.drz_paintpicture(191, snst, picnom, left1(snst), bas1(snst), right1(snst), CShort(-(bas1(snst))), 0, 0, -1, -1, 0, "c2")
						
				End Select
			End If
		Else
			
			
            ' Here the surface scale is left unchanged, and the raster-operation value 13369376 is
            ' the decimal form of the value held in lmod.
            displayz.drz_paintpicture(191, snst, picnom, left1(snst), haut1(snst), right1(snst), bas1(snst), 0, 0, -1, -1, 13369376, "c2")
		End If
		
	End Sub
	
End Module
