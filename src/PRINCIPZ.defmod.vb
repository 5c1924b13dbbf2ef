' Picks the routine name stored in modulo from the signs of the x1..x2 range (groups 1–3) and the
' y1..y2 range (a–c), where signy1 or signy2 equal to -1 counts as negative.
Option Strict Off
Option Explicit On

Partial Module PRINCIPZ
	Public Sub defmod()
		
		
		' Later matches overwrite earlier ones, so x1 = x2 = 0 with y1 = y2 = 0 and no -1 flag
		' gives "prog2b".
		If (x1 >= 0#) And (y1 >= 0#) And signy1 <> - 1 Then modulo = "prog1a"
		If (x1 >= 0#) And (y2 <= 0# Or signy2 = - 1) Then modulo = "prog1b"
		If (x1 >= 0#) And (y1 < 0# Or signy1 = - 1) And (y2 > 0#) And signy2 <> - 1 Then modulo = "prog1c"
		
		If (x2 <= 0#) And (y1 >= 0#) And signy1 <> - 1 Then modulo = "prog2a"
		If (x2 <= 0#) And (y2 <= 0# Or signy2 = - 1) Then modulo = "prog2b"
		If (x2 <= 0#) And (y1 < 0# Or signy1 = - 1) And (y2 > 0#) And signy2 <> - 1 Then modulo = "prog2c"
		
		If (x1 < 0#) And (x2 > 0#) And (y1 >= 0#) And signy1 <> - 1 Then modulo = "prog3a"
		If (x1 < 0#) And (x2 > 0#) And (y2 <= 0# Or signy2 = - 1) Then modulo = "prog3b"
		If (x1 < 0#) And (x2 > 0#) And (y1 < 0# Or signy1 = - 1) And (y2 > 0#) And signy2 <> - 1 Then modulo = "prog3c"
		
		
		
	End Sub
End Module
