' Holds shared module state and two routines: one shows Commande1 as Feuille1's default button,
' placed against resoh and resov; the other maps a run of consecutive global point numbers onto
' curves laid end to end and reports each curve's share.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Partial Module AJOUTZ
	
	Dim nombre2 As Integer
	Dim nombre3() As Integer
	''' <summary>
	''' nopcum(f) is the last global point number of curve f, so nopcum(0) must hold 0.
	''' </summary>
	Dim nopcum() As Integer
	Dim col() As Short
	Dim majnop As String
	Dim majnopsum As String
	Dim mincord() As Single
	Dim maxcord() As Single
	Dim varexit As Short
	Dim ficabs() As Double
	Dim ficord() As Double
	Dim tabfich5(,) As String
	Dim feuille1_image1(60, 2) As String
	Dim lignec(25) As String
	
	Sub f1cde1()
		
		'rem deplacement frame1
		Feuille1.Commande1.Visible = True
		Feuille1.Commande1.Enabled = True
		VB6.SetDefault(Feuille1.Commande1, True)
		drz_scalemode(1, 0, 3)
		drz_scaleheight(1, 0, resov)
		drz_scalewidth(1, 0, resoh)
		f1imag2.curtarget = 0 : f1imag2.ivisible(0, 0)
		Feuille1.Commande1.Top = resov * 0.8
		Feuille1.Commande1.Left = resoh * 0.8
	End Sub
	Sub fina(ByRef empl As Integer, ByRef nombre As Short)
		'rem effacement des points selectionnés
		Dim deb As Integer
		Dim fin As Integer
		Dim nombrer(0 To nombre) As Integer
		Dim g As Integer
		Dim txt As String
		Dim blocage As Short
		Dim noprint As Short
		deb = 1
		nombre2 = 0
		For f = 1 To nbc
			nombre3(f) = 0
			nopcum(f) = nopcum(f - 1) + nop(f)
			For g = deb To nombre
				fin = g
				' Global number empl+g-1 belongs to curve f until it passes nopcum(f); subtracting
				' nopcum(f-1) gives its number within the curve.
				If empl + fin - 1 <= nopcum(f) Then
					nombrer(fin) = empl + fin - 1 - nopcum(f - 1)
					nombre2 = nombre2 + 1
					nombre3(f) = nombre3(f) + 1
				Else
					' fin keeps the last point that fitted; if the loop runs out instead, fin
					' stays nombre.
					fin = fin - 1
					Exit For
				End If
			Next g
			If nombre2 > 0 Then
				' rem mettre à jour les couleurs
				drz_print(11, 0, "les points" & vbTab & empl + deb - 1 & vbTab & "à" & vbTab & empl + fin - 1 & vbTab & "appartiennent à la courbe" & vbTab & f, 0, 0)
				drz_print(11, 0, " ce sont les points numéro" & vbTab & nombrer(deb) & vbTab & "à" & vbTab & nombrer(fin) & vbTab & "de cette courbe", 0, 0)
				drz_print(11, 0, "le nombre de points de la courbe  " & vbTab & f & vbTab & "sera diminué de  " & vbTab & nombre3(f), 0, 0)
			End If
			' With nop 5 and 5, empl 4, nombre 4: curve 1 takes 4 to 5, deb becomes 3, curve 2
			' takes 6 to 7 (local 1 to 2), then nombre2 reaches 4 and the loop stops.
			If nombre2 > 0 Then deb = fin + 1
			If nombre2 >= nombre Then Exit For
		Next f
		If nombre2 = 0 Then
			drz_print(11, 0, "les points concernés sont hors des limites des courbes. ", 0, 0)
			drz_print(11, 0, "Utilisez le module détection pour tenter de réaménager le fichier coordonnées.", 0, 0)
		End If
	End Sub
End Module
