Option Strict Off
Option Explicit On
Partial Module PRINCIPZ

    '*********Globales partagées par les modules (tampons des appels, état du dessin, impression)

    Public Const KK_PI As Double = Math.PI
    ' couleurs VB6 (rouge + 256 * vert + 65536 * bleu, comme vb_red et vb_blue)
    Public Const vbBlack As Integer = &H0, vbRed As Integer = &HFF, vbGreen As Integer = &HFF00, vbYellow As Integer = &HFFFF
    Public Const vbBlue As Integer = &HFF0000, vbCyan As Integer = &HFFFF00, vbWhite As Integer = &HFFFFFF
    Public Const nbprinc As Short = 16 'documents doc(1..16) que f1imag2 peut viser

    ' tampons de codes de caractères : (0) longueur, (1..255) codes ; tabval entre, tabstring1 et nulstr reçoivent
    Public tabval(255), tabstring1(255), nulstr(255) As Short
    Public tabsrc(3) As Integer 'largeur, hauteur, bits par point et couleurs de l'image de fond (infobmp)
    Public tabpts As pointsng 'centre de la cible (f1imag2) dans l'image du document
    Public rcol(255), gcol(255), bcol(255) As Short 'palette du modèle bmc (wpalcol)
    Public mymdl(10) As Short 'options des fractales (rboxr)
    Public myopt(4) As Short 'choix sur un point du dessin (tboxt)

    ' état du dessin : écran (go) et imprimante (gop)
    Public go, gop As Graphics
    Public curfont, pcurfont As Font
    Public curfontstyle, pcurfontstyle As FontStyle
    Public curfontface, pcurfontface As String
    Public curfontsize, PcurfontSIZE As Single
    Public curpen, pcurpen As Pen
    Public curbrush, pcurbrush As Brush
    Public curhbrush As Drawing2D.HatchBrush
    Public cursbrush As SolidBrush
    Public curcolor, pcurcolor As Color
    Public srect As Rectangle
    Public fillobj, drawobj, pfillobj, pdrawobj As graphobj
    Public vbprinter As printerclass

    ' impression : tpfm 1 imprimante VB6, 2 PrintDocument, 3 printerclass ; printerobj1..5 la feuille d'aperçu
    Public printerobj, cpprinter As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
    Public cpprintform As Microsoft.VisualBasic.PowerPacks.Printing.PrintForm
    Public printDlg As VBPrnDlgLib.PrinterDlg
    Public printdoc() As System.Drawing.Printing.PrintDocument
    Public printersettings As System.Drawing.Printing.PrinterSettings
    Public printerobj1 As Form
    Public printerobj2 As PictureBox
    Public printerobj3, printerobj4 As Button
    Public printerobj5 As TextBox

    Public Structure OSVERSIONINFO
        Public dwMajorVersion, dwPlatformId As Integer
    End Structure
    Public osversus As New OSVERSIONINFO With {.dwMajorVersion = Environment.OSVersion.Version.Major, .dwPlatformId = Environment.OSVersion.Platform}

    ' la cible (rectangle ou cible de fléchettes) des images du dessin, créée au premier usage comme un As New de VB6
    Private f1img As nestimg
    Public ReadOnly Property f1imag2() As nestimg
        Get
            If f1img Is Nothing Then f1img = New nestimg
            Return f1img
        End Get
    End Property

    '*********Réglages du programme (clés 0 à 8), gardés dans le registre de l'utilisateur
    ' 0 données, 1 images, 7 dessins (répertoires), 2 langue, 3 condensé, 4 couleurs standard, 5 bmp inversé,
    ' 6 extension des modèles, 8 police ; 3 à 5 sont des nombres, les autres du texte.
    Private ReadOnly nomcle() As String = {"datadir", "imagedir", "language", "condensed", "stdcolors", "invertbmp", "modelext", "drawingdir", "font"}

    Private Function clereg(ByVal hk As Short) As Microsoft.Win32.RegistryKey
        ' hk 0 : les réglages de l'utilisateur, sinon ceux de la machine
        If hk = 0 Then clereg = Microsoft.Win32.Registry.CurrentUser Else clereg = Microsoft.Win32.Registry.LocalMachine
        Return clereg.CreateSubKey("Software\" & appmanufac & "\" & applicat)
    End Function

    ' Lit la clé ky : un nombre dans nval, un texte dans tab (tab(0) longueur, codes dès tab(1)) et nval = sa longueur.
    ' Rend 1, ou 0 si la clé n'a jamais été écrite (nval et tab restent alors tels quels).
    Function readkey(ByVal hk As Short, ByVal ky As Short, ByRef nval As Short, ByVal tab() As Short) As Short
        Dim v As Object
        Using k As Microsoft.Win32.RegistryKey = clereg(hk)
            v = k.GetValue(nomcle(ky))
        End Using
        If v Is Nothing Then Return 0
        Select Case ky
            Case 3, 4, 5 : nval = CShort(v)
            Case Else : str2tab(CStr(v), tab) : nval = CShort(Len(CStr(v)))
        End Select
        Return 1
    End Function

    ' Écrit la clé ky : le nombre nval (clés 3 à 5) ou le texte de tab, rangé par totab255. Rend 1, 0 en cas d'échec.
    Function writekey(ByVal hk As Short, ByVal ky As Short, ByVal nval As Short, ByVal tab() As Short) As Short
        Try
            Using k As Microsoft.Win32.RegistryKey = clereg(hk)
                If ky >= 3 And ky <= 5 Then k.SetValue(nomcle(ky), CInt(nval)) Else k.SetValue(nomcle(ky), tab2str(tab))
            End Using
            Return 1
        Catch
            Return 0
        End Try
    End Function

    ' Choix d'une image : r = 0 un bitmap à convertir en bmc, sinon une image de fond. Son nom va dans tab ; rend 1, 0 si annulé.
    Function openfile(ByVal tab() As Short, ByVal r As Short) As Short
        Dim filtre As String
        If r = 0 Then filtre = "bitmap (*.bmp)|*.bmp" Else filtre = "images (*.bmp;*.gif;*.jpg;*.png)|*.bmp;*.gif;*.jpg;*.png|all files (*.*)|*.*"
        dialoc = "o"
        vbcompat.dialog_filenameset("")
        vbcompat.dialog_fileaction(1, 0, "", "", filtre, 1, "", dinitial(1))
        dialoc = "n"
        If restab(1) = "" Then Return 0
        str2tab(restab(1), tab)
        Return 1
    End Function

    ' Répertoire propre à l'utilisateur (detexwindir) : defexwindows le fixe et le crée, getexwindows le rend dans tab.
    Private exwindows As String = ""
    Function defexwindows(ByVal tab() As Short) As Short
        exwindows = Replace(tab2str(tab), "\", IO.Path.DirectorySeparatorChar)
        make_dir(exwindows)
        If direxists(exwindows) Then Return 1 Else Return 0
    End Function
    Function getexwindows(ByVal tab() As Short) As Short
        str2tab(exwindows, tab)
        Return CShort(Len(exwindows))
    End Function

    ' Le message sans bouton de zboxz (nomodmsg) reste au premier plan tant que le programme continue : il se range
    ' en bas à droite de l'écran pour ne pas cacher les questions qui suivent.
    Sub initdef()
        Dim wa As Rectangle = Screen.PrimaryScreen.WorkingArea
        If zboxfen Is Nothing OrElse zboxfen.IsDisposed Then Exit Sub
        zboxfen.Location = New Point(wa.Right - zboxfen.Width, wa.Bottom - zboxfen.Height)
    End Sub
    ' nomormsg : l'utilisateur a répondu, le message de zboxz se ferme.
    Sub imgdefhide()
        If zboxfen IsNot Nothing Then zboxfen.Close() : zboxfen = Nothing
    End Sub

    ' Les nombres des fichiers s'écrivent avec un point : on prévient quand le séparateur décimal du système est la virgule.
    Sub virgula()
        If Mid(CStr(1.5), 2, 1) = "," Then
            showmess(0, "Le séparateur décimal du système est la virgule ; les données du programme s'écrivent avec un point." & q &
                     "The decimal separator of the system is a comma; the data of the program are written with a point.", 64, "information")
        End If
    End Sub

    ' 1 si une imprimante est installée (l'impression peut être proposée), 0 sinon.
    Function validprint() As Short
        If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0 Then Return 1 Else Return 0
    End Function

    ' Choix d'un fichier sans l'ouvrir, à partir du répertoire rep (celui des données si vide) : fichiers, namefile
    ' et titlefile reçoivent son nom ; la boîte annulée, ils restent vides et varquit "O" arrête l'appelant (testkit(1)).
    Sub mnufileopen2(ByVal rep As String)
        Dim filtre As String
        If rep = "" Then rep = dinitial(0)
        If program = "bmcbmp" Then filtre = "models (*.bmc)|*.bmc|all files (*.*)|*.*" Else filtre = "data files (*.xy)|*.xy|all files (*.*)|*.*"
        dialoc = "o"
        vbcompat.dialog_filenameset("")
        vbcompat.dialog_fileaction(1, 0, "", "", filtre, 1, "", rep)
        dialoc = "n"
        fichiers = restab(1)
        namefile = restab(1)
        titlefile = restab(2)
        If fichiers = "" Then varquit = "O"
    End Sub

    ' Densités des traits imprimés (Feuille7, cadre 4) : courbes tuncur et axes tunax entre 1 et maxtun.
    Sub checktun()
        tuncur = Math.Max(1S, Math.Min(tuncur, maxtun))
        tunax = Math.Max(1.0F, Math.Min(tunax, CSng(maxtun)))
    End Sub

    ' Feuille5 sert tour à tour d'aperçu (son image) et de fenêtre de texte : reprise par un autre programme, elle
    ' refait son titre et ne montre que ce qui lui sert.
    Sub reusef5()
        If goflod(5, 0) = "loaded" Then
            goflod(5, 0) = "reused"
            Feuille5.mig_frm_load()
            goflod(5, 0) = "loaded"
        End If
        Feuille5.Texte1.Visible = program <> "apersu"
        Feuille5.Commande3.Visible = program = "dbmdl"
        If program <> "apersu" Then Feuille5.Texte1.Text = ""
    End Sub

    ' La feuille de tracé reprend sa taille pleine avant un tracé calculé sur resoh x resov.
    Public Sub tailleFense()
        If Feuille1.WindowState <> FormWindowState.Maximized Then Feuille1.WindowState = FormWindowState.Maximized
    End Sub

    ' choofont, puis les feuilles peuvent de nouveau se redimensionner (choofont laisse dialoc à "o" quand il
    ' s'arrête sans police enregistrée).
    Sub choofont1(ByVal obj As Short, ByVal chkfont As Short)
        choofont(obj, chkfont)
        dialoc = "n"
    End Sub

    '*********Fenêtre de sélection du tracé : showsel l'ouvre ou la ferme, showsel1 à showsel4 y posent une question.
    ' Réponses : 0 et 1 selon la question, 9 abandonner le tracé.
    Private selfen, selown As Form, selq As Label, selb(2) As Button
    Private selrep, sellg As Short

    Function showsel(ByVal lev As Short, ByVal lg As Short, ByVal largeur As Short, ByVal vis As Short, ByVal hw As Integer) As Integer
        Dim i As Short
        If vis = 0 Then
            If selfen IsNot Nothing Then selfen.Dispose() : selfen = Nothing
            Return 0
        End If
        sellg = lg
        selown = TryCast(Control.FromHandle(New IntPtr(hw)), Form) 'fenêtre propriétaire, feuille0 à défaut
        If selfen Is Nothing Then
            selfen = New Form With {.FormBorderStyle = FormBorderStyle.FixedDialog, .MaximizeBox = False, .MinimizeBox = False,
                                    .ShowInTaskbar = False, .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(460, 130)}
            selq = New Label
            selq.SetBounds(10, 10, 440, 70)
            selfen.Controls.Add(selq)
            For i = 0 To 2
                selb(i) = New Button With {.DialogResult = DialogResult.OK}
                selb(i).SetBounds(120 + 110 * i, 90, 100, 28)
                AddHandler selb(i).Click, Sub(o As Object, e As EventArgs) selrep = CShort(CType(o, Button).Tag)
                selfen.Controls.Add(selb(i))
            Next
        End If
        selfen.Text = applicat & IIf(lg = 70, " : sélection", " : selection") & IIf(lev = 0, IIf(lg = 70, " (version d'évaluation)", " (evaluation edition)"), "")
        Return selfen.Handle.ToInt32
    End Function

    ' Pose la question ; oui et non sont les codes rendus par les deux premiers boutons, defaut celui du bouton par défaut.
    Private Function selask(ByVal fr As String, ByVal en As String, ByVal oui As Short, ByVal non As Short, ByVal defaut As Short) As Short
        Dim fra As Boolean
        If selfen Is Nothing Then showsel(0, ascp(langue), resoh, 1, 0)
        fra = sellg = 70
        selq.Text = IIf(fra, fr, en)
        selb(0).Text = IIf(fra, "Oui", "Yes") : selb(0).Tag = oui
        selb(1).Text = IIf(fra, "Non", "No") : selb(1).Tag = non
        selb(2).Text = IIf(fra, "Abandonner", "Quit") : selb(2).Tag = 9
        selfen.AcceptButton = selb(IIf(defaut = oui, 0, 1))
        selrep = 9 'fenêtre fermée sans réponse
        selfen.ShowDialog(If(selown, CType(feuille0, Form)))
        Return selrep
    End Function

    Function showsel1(ByVal defaut As Short, ByVal rsv As Short) As Short
        Return selask("Appliquer les filtres enregistrés avec les données ?", "Apply the filters recorded with the data?", 1, 0, defaut)
    End Function
    Function showsel2(ByVal defaut As Short, ByVal rsv As Short) As Short
        Return selask("Tracer les taux de variation d'un point au suivant, (y(i) - y(i-1)) / y(i-1), à la place des valeurs ?",
                      "Plot the rates of change from one point to the next, (y(i) - y(i-1)) / y(i-1), instead of the values?", 1, 0, defaut)
    End Function
    Function showsel3(ByVal defaut As Short, ByVal delta As Single, ByVal rsv As Short) As Short
        Return selask("Le décalage d'abscisse enregistré (" & delta & ") est hors de l'étendue des x. Garder ce changement de variable ?",
                      "The recorded x offset (" & delta & ") lies outside the range of x. Keep this change of variable?", 0, 1, defaut)
    End Function
    Function showsel4(ByVal defaut As Short, ByVal rsv As Short) As Short
        Return selask("Ces ordonnées peuvent être tracées à l'échelle semi-logarithmique. L'utiliser ?",
                      "These ordinates can be plotted on a semi-logarithmic scale. Use it?", 1, 0, defaut)
    End Function

    ' Légende des courbes (plus de 15 noms) : n noms, de longueurs lens(1..n), à la suite dans noms (codes dès
    ' noms(1)), chacun dans sa couleur cols(k). Rend le nombre de noms listés.
    Function spans(ByVal lg As Short, ByVal full As Short, ByVal n As Short, ByVal lens() As Short, ByVal noms() As Short, ByVal cols() As Integer) As Integer
        Dim f As New Form With {.Text = IIf(lg = 70, "Légende", "Legend") & IIf(full = 0, IIf(lg = 70, " (version d'évaluation)", " (evaluation edition)"), ""),
                                .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(320, 420), .ShowInTaskbar = False, .MinimizeBox = False}
        Dim lv As New ListView With {.Dock = DockStyle.Fill, .View = View.List}
        Dim k, c As Short, p As Integer = 1, nom As String
        For k = 1 To n
            nom = ""
            For c = 1 To lens(k)
                If p <= UBound(noms) Then nom = nom & Chr(noms(p))
                p = p + 1
            Next c
            lv.Items.Add(New ListViewItem(k & " : " & nom) With {.ForeColor = ColorTranslator.FromWin32(cols(k))})
        Next k
        f.Controls.Add(lv)
        f.ShowDialog(feuille0)
        f.Dispose()
        Return lv.Items.Count
    End Function

End Module
