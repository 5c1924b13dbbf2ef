Option Strict Off
Option Explicit On
Partial Module LIENZ

    ' ce que l'utilisateur a choisi dans Feuille9 : répertoire, fichier, lecteur et application de la liaison
    Public Structure f9selections
        Public rep, fil, drv, apl As String
    End Structure
    Public curf9selections As f9selections

    ''' <summary>
    ''' Boîte de saisie : titre, texte et réponse en codes de caractères dès l'indice 0, finis par 0. La réponse
    ''' proposée est dans rep, et la réponse donnée y est rangée. Rend 1, ou 0 si la boîte est annulée ou vide.
    ''' </summary>
    Function inputqueryu10(ByVal titre() As Short, ByVal texte() As Short, ByVal rep() As Short) As Short
        Dim s As String
        Dim i As Integer
        s = dinputbox(codes0(texte), codes0(titre), codes0(rep))
        If s = "" Then Return 0
        For i = 0 To UBound(rep) - 1
            If i < Len(s) Then rep(i) = Asc(Mid(s, i + 1, 1)) Else rep(i) = 0
        Next i
        rep(UBound(rep)) = 0
        Return 1
    End Function

    Private Function codes0(ByVal t() As Short) As String
        Dim s As New System.Text.StringBuilder
        Dim i As Integer
        For i = 0 To UBound(t)
            If t(i) = 0 Then Exit For
            s.Append(Chr(t(i)))
        Next i
        Return s.ToString
    End Function

End Module
