' Reads one field of the current record of the shared recordset rs and returns it as a Double
' chosen by its type code. convertfieldval finds the field by name, or by position when the name
' is empty. For one type code it calls timestamptodate, which builds a day count through calcul.
Option Strict Off
Option Explicit On
Partial Module IMPORTZ
	
	Function convertfieldval(ByVal pof As String, ByVal poos As Short) As Object
		Dim ftype As Short
		Dim locv As Double
		If pof <> "" Then
			ftype = rs.Fields(pof).Type
		Else
			' With an empty name and a negative position, no field is read and the result is -1.
			If poos >= 0 Then
				ftype = CShort(rs.Fields(poos).Type) 
				pof = rs.Fields(poos).Name
			Else
				ftype = -1
			End If
		End If
		' Unlisted type codes and the two empty cases leave locv at its starting 0.
		Select Case ftype
			Case -1
				locv = -1
			Case 20
				locv = rs.Fields(pof).Value
			Case 11
				locv = Int(rs.Fields(pof).Value)
			Case 7
				' Int drops the time of day, so the count stays on the same day: 45000.75 gives
				' 45000.
				locv = Int(rs.Fields(pof).Value.toOADate)
			Case 5
				locv = rs.Fields(pof).Value
			Case 6
				
			Case 4
				locv = rs.Fields(pof).Value
			Case 2
				locv = rs.Fields(pof).Value
			Case 3
				locv = rs.Fields(pof).Value
			Case 8192
				locv = 0
			Case 128
				locv = 0
			Case 129
				locv = CDbl(rs.Fields(pof).Value)
			Case 133
				locv = Int(rs.Fields(pof).Value.toOADate)
			Case 134
				locv = 0
			Case 135
				' The value is formatted as yyyyMMdd text before it is turned into a day count.
				locv = timestamptodate(Format(rs.Fields(pof).Value, "yyyyMMdd"))
            Case 205
                locv = 0
            Case 201
                locv = 0
            Case 203
                locv = 0
            Case 131
                locv = Int(rs.Fields(pof).Value)
            Case 132
                locv = 0
            Case 204
                locv = 0
            Case 200
                locv = 0
            Case 202
                locv = 0
            Case 130
                GoTo f1
            Case 0
				locv = 0
			Case 10
				locv = 0
			Case 72
				locv = 0
			Case 9
				
			Case 17
				locv = rs.Fields(pof).Value
			Case 12
				locv = Int(rs.Fields(pof).Value)
			Case 13
				locv = 0
			Case 14
				locv = Int(rs.Fields(pof).Value)
			Case 16
				locv = rs.Fields(pof).Value
			Case 18
				locv = rs.Fields(pof).Value
			Case 19
				locv = rs.Fields(pof).Value
			Case 21
				locv = rs.Fields(pof).Value
		End Select
		Return locv
		'---------------------------------------------------------------------------------------------------
f1: locv = 0
		Return locv
	End Function
	Public Function timestamptodate(ByRef ts As String) As Short
        Dim a As Integer
        Dim b, c As Short
        Dim ab As Integer
        ' Mid cuts characters 1-4, 5-6 and 7-8, and each piece becomes an Integer when assigned to
        ' ab.
        ab = Mid(ts, 1, 4)
        a = calcul.year2(ab)
        ab = Mid(ts, 5, 2)
        b = calcul.month2(ab)
        ab = Mid(ts, 7, 2)
        c = calcul.day2(ab)
        ' The day count must fit in a Short, or CShort throws.
        Return CShort(calcul.prog1nnj(c, b, a))
    End Function
End Module
