''' <summary>
''' Les fonctions de la bibliothèque native du programme (center6.dll, center6a.dll, center6b.dll),
''' écrites ici en Visual Basic : boîtes de dialogue (ce fichier), images bmp/bmc et fractales,
''' dates en secondes et association des fichiers .xy (CENTER6.2.vb). Les tableaux que l'appelant
''' passe sont remplis en place ; lg est le code du caractère de langue (70 = "F" : français) ;
''' vers est calvers() (0 = version d'évaluation).
''' </summary>
Module center6

    ' Fenêtre du message sans bouton de zboxz, que imgdefhide ferme.
    Public zboxfen As Form

    Private Function lt(ByVal lg As Short, ByVal fr As String, ByVal en As String) As String
        If lg = 70 Then Return fr Else Return en
    End Function

    ' Chaîne des codes tab(1..) jusqu'au premier 0, comme les remplissent totab255 et openfile.
    Function tab2str(ByVal tab() As Short) As String
        Dim s As New System.Text.StringBuilder
        Dim i As Short
        For i = 1 To CShort(UBound(tab))
            If tab(i) = 0 Then Exit For
            s.Append(Chr(tab(i)))
        Next
        Return s.ToString
    End Function

    ' Range s dans tab : tab(0) = longueur, tab(1..) = codes, le reste à 0.
    Sub str2tab(ByVal s As String, ByVal tab() As Short)
        Dim i As Short
        tab(0) = CShort(Len(s))
        For i = 1 To CShort(UBound(tab))
            If i <= Len(s) Then tab(i) = ascp(Mid(s, i, 1)) Else tab(i) = 0
        Next
    End Sub

    ' Lit un nombre saisi avec une virgule ou un point ; faux si ce n'en est pas un.
    Function numok(ByVal s As String, ByRef v As Double) As Boolean
        Return Double.TryParse(Replace(Trim(s), ",", "."), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v)
    End Function

    Private Function ctl(Of T As {Control, New})(ByVal f As Form, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal txt As String) As T
        Dim c As New T
        c.SetBounds(x, y, w, 22)
        c.Text = txt
        f.Controls.Add(c)
        Return c
    End Function

    ' Étiquette et zone de saisie sur une ligne ; l'étiquette sert aussi au message d'erreur.
    Private Function champ(ByVal f As Form, ByVal x As Integer, ByVal y As Integer, ByVal etiq As String, ByVal val As String) As TextBox
        ctl(Of Label)(f, x, y + 3, 200, etiq)
        Dim t As TextBox = ctl(Of TextBox)(f, x + 205, y, 90, val)
        t.Tag = etiq
        Return t
    End Function

    ' Boîte modale w x h, boutons OK et Annuler en bas à droite.
    Private Function boite(ByVal lg As Short, ByVal titre As String, ByVal w As Integer, ByVal h As Integer) As Form
        Dim f As New Form
        f.Text = titre
        f.ClientSize = New System.Drawing.Size(w, h)
        f.FormBorderStyle = FormBorderStyle.FixedDialog
        f.MaximizeBox = False : f.MinimizeBox = False : f.ShowInTaskbar = False
        f.StartPosition = FormStartPosition.CenterScreen
        Dim ok As Button = ctl(Of Button)(f, w - 180, h - 32, 80, "OK")
        Dim an As Button = ctl(Of Button)(f, w - 90, h - 32, 80, lt(lg, "Annuler", "Cancel"))
        ok.DialogResult = DialogResult.OK : an.DialogResult = DialogResult.Cancel
        f.AcceptButton = ok : f.CancelButton = an
        Return f
    End Function

    ' Montre la boîte ; elle ne se ferme autrement que par Annuler que si valide() accepte. Elle est
    ' libérée au retour (ses contrôles gardent ce qui y a été saisi, que l'appelant lit ensuite).
    Private Function montre(ByVal f As Form, ByVal valide As Func(Of Boolean)) As DialogResult
        AddHandler f.FormClosing, Sub(o, e)
                                      If f.DialogResult <> DialogResult.Cancel AndAlso Not valide() Then e.Cancel = True
                                  End Sub
        Using f
            Return f.ShowDialog()
        End Using
    End Function

    ' Lit les zones tb dans v ; signale la première qui n'est pas un nombre entre mini et maxi.
    Private Function lire(ByVal lg As Short, ByVal tb() As TextBox, ByVal v() As Double, ByVal mini As Double, ByVal maxi As Double) As Boolean
        Dim i As Short
        For i = 0 To CShort(UBound(tb))
            If Not numok(tb(i).Text, v(i)) OrElse v(i) < mini OrElse v(i) > maxi Then
                showmess(0, lt(lg, "Valeur non valide : ", "Invalid value: ") & CStr(tb(i).Tag), 48, "information")
                tb(i).Focus()
                Return False
            End If
        Next
        Return True
    End Function

    ' Boîte à choix unique (boutons radio) : rend l'indice choisi, ou -1 si elle est annulée.
    Private Function choix(ByVal lg As Short, ByVal titre As String, ByVal libs() As String, ByVal coche As Short, ByVal actif() As Boolean) As Short
        Dim f As Form = boite(lg, titre, 380, 50 + 28 * libs.Length)
        Dim rb(UBound(libs)) As RadioButton
        Dim i As Short
        For i = 0 To CShort(UBound(libs))
            rb(i) = ctl(Of RadioButton)(f, 10, 10 + 28 * i, 360, libs(i))
            rb(i).Enabled = actif(i)
            rb(i).Checked = (i = coche)
        Next
        If montre(f, Function() True) <> DialogResult.OK Then Return -1
        For i = 0 To CShort(UBound(libs))
            If rb(i).Checked Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Soufflet : lit les dimensions dans vecdon (1 focale, 2 coefficient d'extension, 3 largeur
    ''' avant, 4 largeur et 5 hauteur arrière, 6 nombre de plis, 7 espace inter-côtés, 8 largeur
    ''' inter-ribs, 11 et 12 suppléments de longueur côtés et haut/bas), le nom de l'appareil dans
    ''' tab et les solutions voulues dans lesol (1 développée, 2 avec recouvrement, 3 compacte, 4 et
    ''' 5 en positions .pct, 6 forme). Rend 1, avec la solution de balgsol, ou 2 si annulé.
    ''' </summary>
    Public Function bboxb(ByVal lg As Short, ByVal vers As Short, ByVal vecdon() As Single, ByVal topflds() As Single, ByVal sideflds() As Single, ByVal tab() As Short, ByVal lesol() As Short) As Short
        Dim f As Form = boite(lg, mess(1358, 0), 560, 370)
        Dim ind() As Short = {1, 2, 3, 4, 5, 6, 7, 8, 12, 11}
        Dim etq() As Short = {1359, 1360, 1362, 1363, 1364, 1361, 1365, 1366, 1424, 1425}
        ' un soufflet de chambre 4x5 en mm, proposé quand vecdon est vide
        Dim prop() As Single = {150, 2, 90, 125, 110, 12, 4, 5, 0, 0}
        Dim sols() As String = {lt(lg, "forme développée", "developed form"), lt(lg, "développée avec recouvrement", "developed with overlap"), lt(lg, "forme compacte", "compact form"), lt(lg, "positions développées (.pct)", "developed positions (.pct)"), lt(lg, "positions compactes (.pct)", "compact positions (.pct)")}
        Dim tb(9) As TextBox, v(9) As Double, sol(4) As CheckBox
        Dim k As Short
        Dim nom As TextBox = champ(f, 10, 10, lt(lg, "Nom de l'appareil", "Camera name"), tab2str(tab))
        For k = 0 To 9
            tb(k) = champ(f, 10, 40 + 28 * k, mess(etq(k), 0), CStr(IIf(vecdon(ind(k)) <> 0, vecdon(ind(k)), prop(k))))
        Next
        For k = 0 To 4
            sol(k) = ctl(Of CheckBox)(f, 330, 40 + 28 * k, 220, sols(k))
            sol(k).Checked = lesol(k + 1) <> 0 Or k = 0
        Next
        Dim forme As ComboBox = ctl(Of ComboBox)(f, 330, 190, 220, "")
        forme.DropDownStyle = ComboBoxStyle.DropDownList
        forme.Items.AddRange(New Object() {lt(lg, "côtés droits (coupés)", "straight sides (cut-off)"), lt(lg, "en pointe, avec diagonales", "shaped, with diagonals"), lt(lg, "en pointe", "shaped")})
        forme.SelectedIndex = Math.Min(Math.Max(lesol(6), 0S), 2S)
        Dim essai(12) As Single
        Dim r As DialogResult = montre(f, Function()
                                              If Not lire(lg, tb, v, 0, 100000) Then Return False
                                              For k = 0 To 9
                                                  essai(ind(k)) = CSng(v(k))
                                              Next
                                              If balgsol(essai, topflds, sideflds) = 1 Then Return True
                                              showmess(0, lt(lg, "Ces dimensions ne donnent pas de soufflet (longueur, plis ou cadres incohérents).", "These dimensions give no bellows (length, folds or frames inconsistent)."), 48, "information")
                                              Return False
                                          End Function)
        If r <> DialogResult.OK Then Return 2
        Array.Copy(essai, vecdon, Math.Min(essai.Length, vecdon.Length))
        str2tab(nom.Text, tab)
        For k = 0 To 4
            lesol(k + 1) = CShort(IIf(sol(k).Checked, 1, 0))
        Next
        lesol(6) = CShort(forme.SelectedIndex)
        Return 1
    End Function

    ''' <summary>
    ''' Résout le soufflet : longueur L = focale x coefficient ; le cadre avant des plis est la
    ''' largeur avant moins l'espace inter-côtés sur racine de 2 ; les sections au milieu du haut
    ''' (v(10)) et des côtés (v(9)) sont les obliques de L et de la marge en hauteur ou en largeur,
    ''' plus leur supplément (v(12), v(11)). Les v(6) ribs de largeur v(8) s'y répartissent en
    ''' v(6) + 1 intervalles égaux, rangés dans top et sid (1..v(6)).
    ''' Rend 1, ou 0 si les dimensions ne donnent pas de soufflet.
    ''' </summary>
    Function balgsol(ByVal v() As Single, ByVal top() As Single, ByVal sid() As Single) As Short
        Dim L, wff, ex, ey As Double
        Dim n, i As Short
        L = v(1) * v(2)
        wff = v(3) - v(7) / Math.Sqrt(2)
        ex = (v(4) - wff) / 2 : ey = (v(5) - wff) / 2
        If L <= 0 Or wff <= 0 Or ex < 0 Or ey < 0 Or v(6) <> Int(v(6)) Or v(6) < 1 Or v(6) > UBound(top) Or v(6) > UBound(sid) Then Return 0
        n = CShort(v(6))
        v(10) = CSng(Math.Sqrt(L * L + ey * ey) + v(12))
        v(9) = CSng(Math.Sqrt(L * L + ex * ex) + v(11))
        If n * v(8) >= v(10) Or n * v(8) >= v(9) Then Return 0
        For i = 1 To n
            top(i) = (v(10) - n * v(8)) / (n + 1)
            sid(i) = (v(9) - n * v(8)) / (n + 1)
        Next
        Return 1
    End Function

    ''' <summary>
    ''' Conversions multiples : un nombre écrit dans une base de 2 à 16 est montré dans toutes.
    ''' Rend 1 quand la boîte est fermée par OK, 2 sinon.
    ''' </summary>
    Public Function cboxc(ByVal lg As Short, ByVal vers As Short) As Short
        Dim f As Form = boite(lg, lt(lg, "Conversions multiples", "Multiple conversions"), 420, 420)
        ctl(Of Label)(f, 10, 13, 80, lt(lg, "Nombre", "Number"))
        Dim nb As TextBox = ctl(Of TextBox)(f, 90, 10, 150, "")
        Dim bs As ComboBox = ctl(Of ComboBox)(f, 250, 10, 60, "")
        Dim cv As Button = ctl(Of Button)(f, 320, 9, 90, lt(lg, "Convertir", "Convert"))
        Dim res As TextBox = ctl(Of TextBox)(f, 10, 45, 400, "")
        Dim b As Short
        bs.DropDownStyle = ComboBoxStyle.DropDownList
        For b = 2 To 16
            bs.Items.Add(CStr(b))
        Next
        bs.SelectedIndex = 8
        res.Multiline = True : res.ReadOnly = True : res.Height = 325
        res.Font = New Font(FontFamily.GenericMonospace, 9)
        AddHandler cv.Click, Sub()
                                 Dim n As Long = basein(UCase(Trim(nb.Text)), CShort(bs.SelectedIndex + 2))
                                 res.Text = ""
                                 Select Case n
                                     Case -1 : showmess(0, mess(1044, 0), 48, mess(98, 0))
                                     Case -2 : showmess(0, mess(1045, 0), 48, mess(98, 0))
                                     Case -3 : showmess(0, mess(1046, 0), 48, mess(98, 0))
                                     Case Else
                                         For b = 2 To 16
                                             res.AppendText("base " & Format(b, "00") & " : " & basecvt(n, b) & vbCrLf)
                                         Next
                                 End Select
                             End Sub
        If montre(f, Function() True) = DialogResult.OK Then Return 1 Else Return 2
    End Function

    ''' <summary>
    ''' Valeur de cc écrit en base bs (chiffres 0-9, A-F) : -1 si cc est vide ou a un caractère
    ''' illégal, -2 si un chiffre dépasse la base, -3 au-delà de 2147483647.
    ''' </summary>
    Function basein(ByVal cc As String, ByVal bs As Short) As Long
        Dim n As Long, d, i As Short
        If cc = "" Then Return -1
        For i = 1 To CShort(Len(cc))
            d = CShort(InStr("0123456789ABCDEF", Mid(cc, i, 1)) - 1)
            If d < 0 Then Return -1
            If d >= bs Then Return -2
            n = n * bs + d
            If n > 2147483647 Then Return -3
        Next
        Return n
    End Function

    ' n en base b par binconv, sans le "0" que binconv met en tête.
    Function basecvt(ByVal n As Long, ByVal b As Short) As String
        Dim s As String = binconv(CInt(n), b).TrimStart("0"c)
        If s = "" Then s = "0"
        Return s
    End Function

    ''' <summary>
    ''' Couleur d'une courbe : les couleurs colfix(1..139) en damier ; rend le numéro choisi et
    ''' range sa couleur dans attr, ou rend 0 si la boîte est annulée.
    ''' </summary>
    Public Function dboxd(ByVal lg As Short, ByVal vers As Short, ByRef attr As Integer) As Short
        Dim f As Form = boite(lg, lt(lg, "Couleur de la courbe", "Curve colour"), 436, 330)
        Dim choisi As Short = 0
        Dim vu As Label = ctl(Of Label)(f, 10, 300, 220, "")
        Dim k As Short
        For k = 1 To 139
            Dim p As Panel = ctl(Of Panel)(f, 10 + 30 * ((k - 1) Mod 14), 10 + 28 * ((k - 1) \ 14), 26, "")
            Dim n As Short = k
            p.BackColor = ColorTranslator.FromOle(colfix(k))
            p.BorderStyle = BorderStyle.FixedSingle
            AddHandler p.Click, Sub()
                                    choisi = n
                                    vu.Text = mess(649, 0) & n
                                End Sub
            If colfix(k) = attr And choisi = 0 Then choisi = k : vu.Text = mess(649, 0) & k
        Next
        If montre(f, Function() choisi > 0) <> DialogResult.OK Then Return 0
        attr = colfix(choisi)
        Return choisi
    End Function

    ''' <summary>
    ''' Ensembles de Julia et de Mandelbrot : type (opt(0) : 0 Mandelbrot, 1 Julia), fenêtre
    ''' (opt(1..4) : x min, x max, y min, y max), point c de Julia (opt(5), opt(6)) et nombre de
    ''' passes (pran2, vide = 0 garde le courant). Julia est proposé pour un point de référence
    ''' (paramset = 1, ou refix/refiy donnés hors uppflag), Mandelbrot sinon. Rend 1 pour la fenêtre
    ''' saisie, 2 pour la fenêtre par défaut, 0 si annulé.
    ''' </summary>
    Public Function fboxf(ByVal lg As Short, ByVal vers As Short, ByVal uppflag As Short, ByVal paramset As Short, ByVal refix As Double, ByVal refiy As Double, ByVal inf1 As Double, ByVal inf2 As Double, ByVal inf3 As Double, ByVal inf4 As Double, ByVal opt() As Double, ByRef pran2 As Short) As Short
        Dim f As Form = boite(lg, lt(lg, "Ensembles de Julia et de Mandelbrot", "Julia and Mandelbrot sets"), 420, 290)
        Dim mdl As RadioButton = ctl(Of RadioButton)(f, 10, 10, 190, "Mandelbrot")
        Dim jul As RadioButton = ctl(Of RadioButton)(f, 210, 10, 190, "Julia")
        jul.Checked = paramset = 1 Or (uppflag = 0 And (refix <> 0 Or refiy <> 0))
        mdl.Checked = Not jul.Checked
        If inf1 = inf2 Or inf3 = inf4 Then inf1 = -1.75 : inf2 = 1.75 : inf3 = -1.75 : inf4 = 1.75
        Dim vals() As Double = {inf1, inf2, inf3, inf4, refix, refiy}
        Dim libs() As String = {"x min", "x max", "y min", "y max", lt(lg, "Julia : partie réelle de c", "Julia: real part of c"), lt(lg, "Julia : partie imaginaire de c", "Julia: imaginary part of c")}
        Dim tb(5) As TextBox, v(5), p(0) As Double
        Dim k As Short
        For k = 0 To 5
            tb(k) = champ(f, 10, 40 + 28 * k, libs(k), CStr(vals(k)))
        Next
        Dim tp() As TextBox = {champ(f, 10, 208, lt(lg, "Nombre de passes", "Iterations"), CStr(IIf(pran2 = 0, "", pran2)))}
        Dim dft As Button = ctl(Of Button)(f, 10, 258, 160, lt(lg, "Fenêtre par défaut", "Default window"))
        dft.DialogResult = DialogResult.Retry
        Dim r As DialogResult = montre(f, Function()
                                              If Trim(tp(0).Text) = "" Then tp(0).Text = "0"
                                              If Not lire(lg, tb, v, Double.MinValue, Double.MaxValue) OrElse Not lire(lg, tp, p, 0, 32767) Then Return False
                                              If v(0) <> v(1) And v(2) <> v(3) And p(0) = Int(p(0)) Then Return True
                                              showmess(0, lt(lg, "Les bornes en x et en y doivent différer, et le nombre de passes être entier.", "The x and y bounds must differ, and the iterations be a whole number."), 48, "information")
                                              Return False
                                          End Function)
        If r = DialogResult.Cancel Then Return 0
        opt(0) = CDbl(IIf(jul.Checked, 1, 0))
        For k = 1 To 6
            opt(k) = v(k - 1)
        Next
        pran2 = CShort(p(0))
        If r = DialogResult.Retry Then Return 2 Else Return 1
    End Function

    ''' <summary>
    ''' Couleur de fond des hachures : rend la couleur choisie (rouge + 256 vert + 65536 bleu),
    ''' ou 0 si la boîte est annulée.
    ''' </summary>
    Public Function kboxk(ByVal lg As Short, ByVal vers As Short) As Integer
        Dim f As Form = boite(lg, lt(lg, "Couleur de fond des hachures", "Hatch brush back colour"), 300, 170)
        Dim fond As Color = ColorTranslator.FromOle(bkhcol0)
        Dim vue As Panel = ctl(Of Panel)(f, 10, 10, 120, "")
        Dim ch As Button = ctl(Of Button)(f, 150, 10, 140, lt(lg, "Choisir...", "Choose..."))
        vue.Height = 110
        AddHandler vue.Paint, Sub(o, e)
                                  Using hb As New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.DiagonalCross, Color.Black, fond)
                                      e.Graphics.FillRectangle(hb, vue.ClientRectangle)
                                  End Using
                              End Sub
        AddHandler ch.Click, Sub()
                                 Dim d As New ColorDialog
                                 d.Color = fond : d.FullOpen = True
                                 If d.ShowDialog() = DialogResult.OK Then fond = d.Color : vue.Invalidate()
                             End Sub
        If montre(f, Function() True) <> DialogResult.OK Then Return 0
        Return ColorTranslator.ToOle(fond)
    End Function

    ''' <summary>
    ''' Affichage des valeurs pondérées : choix unique entre mypnd(0) valeurs finales, mypnd(1)
    ''' histogramme (inactif quand il vaut -1) et mypnd(2) aucun ; le choix est mis à 1, les autres
    ''' à 0. Rend 1, ou 2 si annulé.
    ''' </summary>
    Public Function pboxp(ByVal lg As Short, ByVal vers As Short, ByVal mypnd() As Short) As Short
        Dim libs() As String = {lt(lg, "Afficher les valeurs pondérées finales", "Display the final weighted values"), lt(lg, "Afficher l'histogramme des poids", "Display the histogram of weights"), lt(lg, "Ne pas afficher les valeurs pondérées", "Do not display the weighted values")}
        Dim c As Short = CShort(IIf(mypnd(0) = 1, 0, IIf(mypnd(1) = 1, 1, 2)))
        c = choix(lg, lt(lg, "Valeurs pondérées", "Weighted values"), libs, c, New Boolean() {True, mypnd(1) <> -1, True})
        If c < 0 Then Return 2
        For i As Short = 0 To 2
            mypnd(i) = CShort(IIf(i = c, 1, 0))
        Next
        Return 1
    End Function

    ''' <summary>
    ''' Options des fractales, cases à 1 ou 0 dans mymdl : 0 reprendre le modèle n° mymdl(7) parmi
    ''' les mymdl(6) trouvés, 1 affichage par bitmap, 2 modèle pour l'impression, 3 graphique en
    ''' mémoire, 4 lignes de niveau, 8 affichage condensé, 9 couleurs standard, 10 palette de 256
    ''' couleurs ; mymdl(5) nombre de passes. La version d'évaluation ne reprend que les modèles 0
    ''' à 2, comme la base bmc. Rend 1, ou 2 si annulé (mymdl reste alors tel quel).
    ''' </summary>
    Public Function rboxr(ByVal lg As Short, ByVal vers As Short, ByVal mymdl() As Short) As Short
        Dim f As Form = boite(lg, lt(lg, "Options des fractales", "Fractal options"), 440, 330)
        Dim ind() As Short = {0, 1, 2, 3, 4, 8, 9, 10}
        Dim libs() As String = {lt(lg, "Reprendre le modèle n°", "Use the stored model no."), lt(lg, "Affichage par bitmap (calcul rapide)", "Display by bitmap (fast calculation)"), lt(lg, "Modèle pour l'impression (fond blanc)", "Model for printing (white background)"), lt(lg, "Garder le graphique en mémoire", "Keep the graph in memory"), lt(lg, "Lignes de niveau", "Level lines"), lt(lg, "Affichage condensé (sans suivi du calcul)", "Condensed display (no progress)"), lt(lg, "Couleurs standard", "Standard colours"), lt(lg, "Palette de 256 couleurs", "256-colour palette")}
        Dim cc(7) As CheckBox
        Dim k As Short
        For k = 0 To 7
            cc(k) = ctl(Of CheckBox)(f, 10, 10 + 28 * k, 280, libs(k))
            cc(k).Checked = mymdl(ind(k)) = 1
        Next
        Dim num As ComboBox = ctl(Of ComboBox)(f, 300, 10, 70, "")
        num.DropDownStyle = ComboBoxStyle.DropDownList
        For k = 0 To CShort(mymdl(6) - 1)
            num.Items.Add(CStr(k))
        Next
        If mymdl(6) > 0 Then num.SelectedIndex = Math.Min(Math.Max(mymdl(7), 0S), CShort(mymdl(6) - 1)) Else cc(0).Enabled = False : num.Enabled = False
        Dim tp() As TextBox = {champ(f, 10, 240, lt(lg, "Nombre de passes", "Iterations"), CStr(IIf(mymdl(5) > 0, mymdl(5), pran)))}
        Dim p(0) As Double
        Dim r As DialogResult = montre(f, Function()
                                              If Not lire(lg, tp, p, 0, 32767) Then Return False
                                              If vers = 0 And cc(0).Checked And num.SelectedIndex > 2 Then showmess(0, mess(1069, 0), 64, "information") : Return False
                                              Return True
                                          End Function)
        If r <> DialogResult.OK Then Return 2
        For k = 0 To 7
            mymdl(ind(k)) = CShort(IIf(cc(k).Checked, 1, 0))
        Next
        mymdl(5) = CShort(p(0))
        If num.SelectedIndex >= 0 Then mymdl(7) = CShort(num.SelectedIndex)
        Return 1
    End Function

    ''' <summary>
    ''' Critères de recherche de la grille, pour x puis pour y : l'opérateur en code de caractère
    ''' dans mycrit(13) et mycrit(14) (&lt; 60, = 61, &gt; 62, &lt;= 121, &gt;= 123, entre 91,
    ''' hors de 93, 0 aucun), les bornes en trois entiers (crit3) : x1 en 1..3, y1 en 4..6, x2 en
    ''' 7..9, y2 en 10..12. Rend 1, ou 2 si annulé.
    ''' </summary>
    Public Function sboxs(ByVal lg As Short, ByVal vers As Short, ByVal mycrit() As Short) As Short
        Dim f As Form = boite(lg, lt(lg, "Critères de recherche", "Search criteria"), 420, 130)
        Dim codes() As Short = {0, 60, 61, 62, 121, 123, 91, 93}
        Dim ops() As Object = {lt(lg, "(aucun)", "(none)"), "<", "=", ">", "<=", ">=", lt(lg, "entre", "between"), lt(lg, "hors de", "outside")}
        Dim op(1) As ComboBox, b(3) As TextBox, v(3) As Double
        Dim k As Short
        For k = 0 To 1
            ctl(Of Label)(f, 10, 13 + 35 * k, 30, Chr(120 + k))
            op(k) = ctl(Of ComboBox)(f, 40, 10 + 35 * k, 110, "")
            op(k).DropDownStyle = ComboBoxStyle.DropDownList
            op(k).Items.AddRange(ops)
            op(k).SelectedIndex = 0
            b(k) = ctl(Of TextBox)(f, 160, 10 + 35 * k, 120, "0")
            b(k + 2) = ctl(Of TextBox)(f, 290, 10 + 35 * k, 120, "0")
            b(k).Tag = Chr(120 + k) & "1" : b(k + 2).Tag = Chr(120 + k) & "2"
        Next
        If montre(f, Function() lire(lg, b, v, -1.0E+300, 1.0E+300)) <> DialogResult.OK Then Return 2
        For k = 0 To 3
            crit3(v(k), mycrit, CShort(1 + 3 * k))
        Next
        mycrit(13) = codes(op(0).SelectedIndex)
        mycrit(14) = codes(op(1).SelectedIndex)
        Return 1
    End Function

    ''' <summary>
    ''' Range v dans t(k..k+2) en entier, décimales et exposant, que l'appelant relit par Val de
    ''' t(k) &amp; "." &amp; t(k+1) &amp; "e" &amp; t(k+2) : la mantisse entière la plus précise qui
    ''' tient dans un Short, sans zéros de fin, et 0 décimales (0,5 donne 5, 0, -1).
    ''' </summary>
    Sub crit3(ByVal v As Double, ByVal t() As Short, ByVal k As Short)
        Dim e As Short = -40
        Dim m As Double
        If v <> 0 Then
            Do While Math.Abs(Math.Round(v / 10 ^ e)) > 32767
                e += 1S
            Loop
            m = Math.Round(v / 10 ^ e)
            Do While m <> 0 And m Mod 10 = 0
                m /= 10 : e += 1S
            Loop
        Else
            e = 0
        End If
        t(k) = CShort(m) : t(k + 1) = 0 : t(k + 2) = e
    End Sub

    ''' <summary>
    ''' Choix sur un point du dessin (X, Y dans l'image ; la boîte s'ouvre au pointeur) : myopt(0)
    ''' zoom sur une zone, 1 Mandelbrot sur la fenêtre entière, 2 Julia en ce point, 3 nouvelle
    ''' opération, 4 enregistrer les paramètres dans la base bmc. Le choix est mis à 1, les autres à
    ''' 0 ; rend 1, ou 2 si annulé (tout à 0).
    ''' </summary>
    Public Function tboxt(ByVal lg As Short, ByVal vers As Short, ByVal X As Single, ByVal Y As Single, ByVal myopt() As Short) As Short
        Dim libs() As String = {lt(lg, "Agrandir une zone", "Zoom on a zone"), lt(lg, "Mandelbrot sur la fenêtre entière", "Mandelbrot on the whole window"), lt(lg, "Julia en ce point", "Julia at this point"), lt(lg, "Nouvelle opération", "New operation"), lt(lg, "Enregistrer les paramètres (base bmc)", "Save the parameters (bmc database)")}
        Dim c As Short = CShort(Array.IndexOf(myopt, 1S))
        Dim i As Short
        If c < 0 Or c > 4 Then c = 0
        c = choix(lg, lt(lg, "Options", "Options"), libs, c, New Boolean() {True, True, True, True, True})
        For i = 0 To 4
            myopt(i) = CShort(IIf(i = c, 1, 0))
        Next
        If c < 0 Then Return 2 Else Return 1
    End Function

    ''' <summary>
    ''' Message n1 sans bouton, au premier plan, sur le fond de couleur fond que transapp rend
    ''' transparent ; rend le handle de la fenêtre (zboxfen), laissée ouverte jusqu'à imgdefhide.
    ''' </summary>
    Public Function zboxz(ByVal lg As Short, ByVal vers As Short, ByVal n1 As Short, ByVal fond As Integer) As Integer
        If zboxfen IsNot Nothing Then zboxfen.Close()
        zboxfen = New Form
        Dim t As Label = ctl(Of Label)(zboxfen, 0, 0, 400, mess(n1, 0))
        zboxfen.FormBorderStyle = FormBorderStyle.None
        zboxfen.TopMost = True : zboxfen.ShowInTaskbar = False
        zboxfen.StartPosition = FormStartPosition.CenterScreen
        zboxfen.BackColor = ColorTranslator.FromOle(fond)
        t.Font = New Font(t.Font.FontFamily, 14, FontStyle.Bold)
        t.ForeColor = Color.DarkBlue
        t.AutoSize = True
        zboxfen.ClientSize = t.PreferredSize
        zboxfen.Show()
        Return zboxfen.Handle.ToInt32
    End Function

End Module
