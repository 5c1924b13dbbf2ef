Option Strict Off
Option Explicit On
Partial Module CENTERZ

    Public mypnd(2) As Short 'affichage des valeurs pondérées (pboxp) : 0 finales, 1 histogramme, 2 aucun

    ''' <summary>
    ''' Ce que reçoit l'imprimante pour le code n de detcca : 0 rien, 1 l'impression (imprim "o" ou "O"), 2 l'aperçu
    ''' (preview "o", ou "of" quand il imprime), 3 les deux. Impair : un document est ouvert, que endoca termine. Le
    ''' code -1 (tpfm 2, passage à l'écran) ne reçoit rien.
    ''' </summary>
    Public Function imprimif(ByVal n As Short) As Short
        If n < 0 Then Return 0
        If imprim = "o" Or imprim = "O" Then imprimif = 1
        If preview = "o" Or preview = "of" Then imprimif = imprimif + 2
    End Function

    ''' <summary>
    ''' Surfaces et graphiques polaires de la feuille snst : chaque courbe f a son polygone dans tabpnt(snst, f, 1..n)
    ''' (n, son dernier point non nul), rempli de sa couleur col3(snst, f) (color2 à défaut) selon son motif motivl(snst)
    ''' bordé de color1. hdc (dc1(snst)) est le contexte de la même image. Rend le nombre de polygones tracés.
    ''' </summary>
    Public Function polygona(ByVal snst As Short, ByVal hdc As Integer, ByVal c1 As Integer, ByVal c2 As Integer, ByVal tab(,,,) As Short) As Short
        Dim f, i, n As Integer
        Dim img As Short = 191
        Dim pts() As Point
        Dim gc As gcolors
        For f = 1 To UBound(tab, 2)
            n = UBound(tab, 3)
            Do While n > 0 AndAlso tab(snst, f, n, 0) = 0 AndAlso tab(snst, f, n, 1) = 0
                n = n - 1
            Loop
            If n < 3 Then Continue For
            ReDim pts(n - 1)
            For i = 1 To n
                pts(i - 1) = New Point(tab(snst, f, i, 0), tab(snst, f, i, 1))
            Next i
            gc.front = c1
            If col3 IsNot Nothing AndAlso f <= UBound(col3, 2) AndAlso col3(snst, f) <> 0 Then gc.back = col3(snst, f) Else gc.back = c2
            If motivl(snst) > 1 And bkhcol0 <> 0 Then gc.back = bkhcol0 'fond des hachures choisi (kboxk)
            drz_fillcolor(img, snst, gc) 'choisit l'image de snst et la brosse (curbrush)
            drz_fillstyle(img, snst, motivl(snst), 0) 'le motif de la feuille (Feuille7)
            If nogoobj() Or nogovar(img, snst) Then affect_og(img, snst) 'go y dessine
            If trans_til(fillobj.curstyle, 0) > -2 Then go.FillPolygon(curbrush, pts)
            go.DrawPolygon(New Pen(ColorTranslator.FromWin32(c1)), pts)
            polygona = polygona + 1
        Next f
    End Function

    ' Image de fond (picnom) portée à l'imprimante dans le cadre left2, haut2, right2, bas2 : le pendant de backpic1.
    Public Sub bacpic3p()
        Dim xd, yd, wd, hd As Short
        xd = left2 : yd = haut2 : wd = right2 - left2 : hd = bas2 - haut2
        prz_paintpicture(picnom, xd, yd, wd, hd, 0, 0, 0, 0, 0, "bacpic3p")
    End Sub

    ' Image en table de pixels (dpixtab) : openmemdc l'a mise dans dca, l'impression lit dcb ; elle y est recopiée
    ' aux dimensions src3a x src4a de srcdim.
    Public Sub bacver3s(ByVal dca As Integer, ByVal dcb As Integer)
        StretchBlt(dcb, 0, 0, src3a, src4a, dca, 0, 0, src3a, src4a, &HCC0020) 'SRCCOPY
    End Sub

    ' Date vide : mois de trois espaces (champ fixe de cdat), which " " tant que letcdat n'a rien rangé ("???" pour cformat).
    Public Function initcdat() As vbcompat.cdat
        initcdat.month_Renamed = Space(3)
        initcdat.which = " ".ToCharArray()
    End Function

End Module
