' Converts each point of figure f from polar form into coordinates around the centre pc16, plus
' printer coordinates when printing is active, and from the second point on rebuilds a point list
' whose last entry repeats the first point.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math
Partial Module CENTERZ
	
	Public Sub courbe3(ByRef snst As Short, ByVal prit As Short)
		
		' detection courbe 3 points sur repere
		
		Dim imp As Short
		Dim numRet As Short
		Dim dx As Single
		Dim dy As Single

        mmodulo = "courbe3"
		
		imp = printz.detcca(prit)
		
		If calvers() = 1 Then
			limnbc(snst) = nbc
		Else
			' Unless calvers() returns 1, more than 3 curves are capped at 3 and a message is
			' shown.
			If nbc > 3 Then
				limnbc(snst) = 3
                numRet = showmess(0, mess(208, 0), 64, mess(11, 0))
			Else
				limnbc(snst) = nbc
			End If
		End If
		
		limi1 = 1
		
		'**** list vers mm
		
		For ijl = 1 To nop(f)
			
			' Example: radius 10, ponder 1, eyy 2, angle 0 give x 20 right of centre and y equal
			' to centre y.
			sx(f, 1, ijl) = (pc16(snst, 1) + coord(f, 1, ijl, 2) * ponder(f) * eyy(snst) * Cos(angle(ijl)))
			sy(f, 1, ijl) = (pc16(snst, 2) - coord(f, 1, ijl, 2) * ponder(f) * eyy(snst) * Sin(angle(ijl)))
			
			If imprimif(imp) > 0 Then
				sx2(f, 1, ijl) = (coord(f, 1, ijl, 2) * ponder(f) * eyp * Cos(angle(ijl)))
				sy2(f, 1, ijl) = (-coord(f, 1, ijl, 2) * ponder(f) * eyp * Sin(angle(ijl)))
			End If
			
			If ptmark = 0 Then ptmark = 3
            marques((snst))

            If ijl > 1 Then

                tabpnt(snst, f, ijl - 1, 0) = sx(f, 1, ijl - 1)
                tabpnt(snst, f, ijl - 1, 1) = sy(f, 1, ijl - 1)
                tabpnt(snst, f, ijl, 0) = sx(f, 1, ijl)
                tabpnt(snst, f, ijl, 1) = sy(f, 1, ijl)
                ' Slot ijl+1 holds the first point until the next pass overwrites it, so the list
                ' always ends on the first point.
                tabpnt(snst, f, ijl + 1, 0) = sx(f, 1, 1)
                tabpnt(snst, f, ijl + 1, 1) = sy(f, 1, 1)
                If imprimif(imp) > 0 Then
                    dx = nhpt2 / hpt
                    dy = nlpt2 / lpt
                    tabpntp(f, ijl - 1, 0) = pc1p + sx2(f, 1, ijl - 1) * dx
                    tabpntp(f, ijl - 1, 1) = pc2p + sy2(f, 1, ijl - 1) * dy
                    tabpntp(f, ijl, 0) = pc1p + sx2(f, 1, ijl) * dx
                    tabpntp(f, ijl, 1) = pc2p + sy2(f, 1, ijl) * dy
                    tabpntp(f, ijl + 1, 0) = pc1p + sx2(f, 1, 1) * dx
                    tabpntp(f, ijl + 1, 1) = pc2p + sy2(f, 1, 1) * dy

                End If
            Else

            End If
        Next
		
	End Sub
End Module
