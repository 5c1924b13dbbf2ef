Option Strict Off
Option Explicit On
Partial Module AJOUTZ

    ''' <summary>
    ''' Écrit sur la feuille de tracé les lignes a à b de feuille1_image1 : colonne 1 le texte, colonne 2 sa couleur
    ''' en numéro QBColor ("0" noir, "12" rouge clair...). La couleur revient au noir ensuite.
    ''' </summary>
    Sub maj_f1(ByVal a As Short, ByVal b As Short)
        Dim i As Short
        Dim c As Integer
        For i = a To Math.Min(b, CShort(UBound(feuille1_image1, 1)))
            c = QBColor(CInt(Val(feuille1_image1(i, 2))) Mod 16)
            drz_forecolor(11, 0, c)
            drz_print(11, 0, feuille1_image1(i, 1) & "", 0, 0)
        Next i
        c = QBColor(0)
        drz_forecolor(11, 0, c)
    End Sub

End Module
