Option Strict Off
Option Explicit On
Partial Module SUITSZ

    Public myfractopt(6) As Double 'Julia/Mandelbrot (fboxf) : 0 choix, 1..4 bornes infx supx infy supy, 5 et 6 point de référence

    ''' <summary>
    ''' Suite de Bernoulli : le terme suivant de x est 2x, calculé en décimal à pres chiffres après la virgule pour
    ''' que 0.1, 0.2, 0.4... ne dérivent pas ; l'appelant en retire 1 quand il dépasse 1. Rend 1, ou 0 (fin de la
    ''' suite) pour un terme hors de [0, 1] que le doublement ne peut plus ramener.
    ''' </summary>
    Public Function yfunc5(ByVal x As Double, ByVal i As Integer, ByVal opd As Integer, ByRef e3 As Double, ByVal pres As Short) As Short
        If Double.IsNaN(x) Or x < 0 Or x > 1 Then Return 0
        e3 = CDbl(Math.Round(CDec(x) * 2D, Math.Max(0, Math.Min(CInt(pres), 28))))
        Return 1
    End Function

    ' Avancement du calcul des ensembles (colonne n sur nmax), avec un bouton pour l'arrêter : rend 0 si
    ' l'utilisateur l'a arrêté ou a fermé la fenêtre, 1 sinon. La fenêtre se ferme à la dernière colonne.
    Private pdufen As Form, pdubar As ProgressBar, pduarret As Boolean
    Public Function askpdu(ByVal n As Short, ByVal nmax As Short) As Short
        Dim b As Button
        If pdufen IsNot Nothing AndAlso pdufen.IsDisposed Then pdufen = Nothing : Return 0 'fermée par l'utilisateur
        If pdufen Is Nothing Then
            pduarret = False
            pdufen = New Form With {.Text = applicat, .FormBorderStyle = FormBorderStyle.FixedToolWindow, .ShowInTaskbar = False,
                                    .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(320, 70), .TopMost = True}
            pdubar = New ProgressBar With {.Maximum = Math.Max(1, CInt(nmax))}
            pdubar.SetBounds(10, 10, 300, 20)
            b = New Button With {.Text = IIf(langue = "F", "Arrêter", "Stop")}
            b.SetBounds(120, 38, 80, 26)
            AddHandler b.Click, Sub(o As Object, e As EventArgs) pduarret = True
            pdufen.Controls.Add(pdubar) : pdufen.Controls.Add(b)
            pdufen.Show()
        End If
        pdubar.Value = Math.Max(0, Math.Min(CInt(n), pdubar.Maximum))
        Application.DoEvents()
        askpdu = IIf(pduarret, 0, 1)
        If pduarret Or n >= nmax Then pdufen.Dispose() : pdufen = Nothing
    End Function

End Module
