Option Strict Off
Option Explicit On
Partial Module ENTRYZ

    ' 1 pour un mois de 31 jours (1, 3, 5, 7, 8, 10, 12), 0 sinon.
    Function ismonth1(ByVal m As Short) As Short
        Select Case m
            Case 1, 3, 5, 7, 8, 10, 12 : Return 1
            Case Else : Return 0
        End Select
    End Function

    ' Décalage à droite de n bits : decalr(6, 1) = 3, decalr(4, 2) = 1.
    Function decalr(ByVal v As Short, ByVal n As Short) As Short
        Return v >> n
    End Function

End Module
