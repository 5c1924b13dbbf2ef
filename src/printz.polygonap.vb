Option Strict Off
Option Explicit On
Partial Module printz

    ''' <summary>
    ''' Surfaces et graphiques polaires à l'imprimante (tpfm 0 et 1) : le polygone de chaque courbe f est dans
    ''' tabp(f, 1..n) (n, son dernier point non nul), rempli de color2 et bordé de color1. pzcase 2 dessine dans
    ''' l'image de l'aperçu (printerobj2), 1 et 3 sur l'imprimante VB6, qui n'a pas de polygone : elle reçoit le
    ''' remplissage en 256 bandes horizontales jointives, puis les côtés. hdc est le contexte de la même sortie. Rend
    ''' le nombre de polygones tracés.
    ''' </summary>
    Public Function polygonap(ByVal snst As Short, ByVal hdc As Integer, ByVal c1 As Integer, ByVal c2 As Integer, ByVal tabp(,,) As Short) As Short
        Dim f, i, j, n As Integer
        Dim pts() As PointF
        Dim ymin, ymax, dy, y, xa, xb As Single
        Dim xs As New List(Of Single)
        Dim g As Graphics
        For f = 1 To UBound(tabp, 1)
            n = UBound(tabp, 2)
            Do While n > 0 AndAlso tabp(f, n, 0) = 0 AndAlso tabp(f, n, 1) = 0
                n = n - 1
            Loop
            If n < 3 Then Continue For
            ReDim pts(n - 1)
            For i = 1 To n
                pts(i - 1) = New PointF(tabp(f, i, 0), tabp(f, i, 1))
            Next i
            If pzcase = 2 Then
                g = Graphics.FromImage(printerobj2.Image)
                g.FillPolygon(New SolidBrush(ColorTranslator.FromWin32(c2)), pts)
                g.DrawPolygon(New Pen(ColorTranslator.FromWin32(c1)), pts)
                g.Dispose()
                printerobj2.Refresh()
            Else
                ymin = pts(0).Y : ymax = ymin
                For i = 1 To n - 1
                    ymin = Math.Min(ymin, pts(i).Y) : ymax = Math.Max(ymax, pts(i).Y)
                Next i
                dy = (ymax - ymin) / 256
                If dy > 0 Then
                    For y = ymin To ymax - dy / 2 Step dy
                        ' côtés coupés par le milieu de la bande, pris deux à deux de gauche à droite
                        xs.Clear()
                        For i = 0 To n - 1
                            j = (i + 1) Mod n
                            If (pts(i).Y <= y + dy / 2) <> (pts(j).Y <= y + dy / 2) Then
                                xs.Add(pts(i).X + (y + dy / 2 - pts(i).Y) * (pts(j).X - pts(i).X) / (pts(j).Y - pts(i).Y))
                            End If
                        Next i
                        xs.Sort()
                        For i = 0 To xs.Count - 2 Step 2
                            xa = xs(i) : xb = xs(i + 1)
                            cpprinter.Line(False, xa, y, False, xb, y + dy, c2, True, True)
                        Next i
                    Next y
                End If
                For i = 0 To n - 1
                    cpprinter.Line(False, pts(i).X, pts(i).Y, False, pts((i + 1) Mod n).X, pts((i + 1) Mod n).Y, c1)
                Next i
            End If
            polygonap = polygonap + 1
        Next f
    End Function

End Module
