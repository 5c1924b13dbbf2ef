''' <summary>
''' Suite de center6 : images bmp et bmc, fractales, dates en secondes, association des fichiers.
''' Un .bmc est un bmp compressé (gzip) ; un bmp renommé en .bmc (searmdlu) se lit aussi.
''' Les noms de fichiers arrivent en codes de caractères (totab255, openfile).
''' </summary>
Partial Module center6

    ' Octets du bmp du fichier fic (bmp, ou bmc décompressé) ; Nothing s'il manque ou n'en est pas un.
    Function bmpfic(ByVal fic As String) As Byte()
        If fic = "" OrElse Not IO.File.Exists(fic) Then Return Nothing
        Dim b() As Byte = IO.File.ReadAllBytes(fic)
        If b.Length > 2 AndAlso b(0) = &H1F AndAlso b(1) = &H8B Then
            Using z As New IO.Compression.GZipStream(New IO.MemoryStream(b), IO.Compression.CompressionMode.Decompress), m As New IO.MemoryStream
                z.CopyTo(m)
                b = m.ToArray
            End Using
        End If
        If b.Length < 54 OrElse b(0) <> 66 OrElse b(1) <> 77 Then Return Nothing
        Return b
    End Function

    Sub bmcwrite(ByVal fic As String, ByVal b() As Byte)
        Using z As New IO.Compression.GZipStream(IO.File.Create(fic), IO.Compression.CompressionMode.Compress)
            z.Write(b, 0, b.Length)
        End Using
    End Sub

    ' Nombre de couleurs de la palette d'un bmp, 0 au-delà de 8 bits par point.
    Function ncoul(ByVal b() As Byte) As Integer
        Dim bits As Short = BitConverter.ToInt16(b, 28)
        If bits > 8 Then Return 0
        If BitConverter.ToInt32(b, 46) > 0 Then Return BitConverter.ToInt32(b, 46)
        Return CInt(2 ^ bits)
    End Function

    ''' <summary>
    ''' Le bmc (ou bmp) nommé dans tab devient le .bmp de même nom. Rend 1 si c'est fait, 99 si le
    ''' fichier manque, 2 s'il n'est pas une image bmc/bmp, 3 si l'écriture échoue ; mute = 0
    ''' signale l'échec.
    ''' </summary>
    Public Function convert_to_bmp(ByVal tab() As Short, ByVal mute As Short, ByVal rsv As Short) As Short
        Dim src As String = tab2str(tab)
        If src = "" OrElse Not IO.File.Exists(src) Then Return 99
        Return bmcconv(src, IO.Path.ChangeExtension(src, ".bmp"), False, mute)
    End Function

    ''' <summary>
    ''' Le bmp nommé dans tab devient le .bmc (compressé) de même nom ; mêmes retours que
    ''' convert_to_bmp.
    ''' </summary>
    Public Function convert_from_bmp(ByVal tab() As Short, ByVal mute As Short) As Short
        Dim src As String = tab2str(tab)
        If src = "" OrElse Not IO.File.Exists(src) Then Return 99
        Return bmcconv(src, IO.Path.ChangeExtension(src, ".bmc"), True, mute)
    End Function

    Private Function bmcconv(ByVal src As String, ByVal dst As String, ByVal comp As Boolean, ByVal mute As Short) As Short
        Dim r As Short = 1
        Try
            Dim b() As Byte = bmpfic(src)
            If b Is Nothing Then
                r = 2
            ElseIf comp Then
                bmcwrite(dst, b)
            ElseIf dst <> src Then
                IO.File.WriteAllBytes(dst, b)
            End If
        Catch ex As Exception
            r = 3
        End Try
        If r <> 1 And mute = 0 Then showmess(0, mess(1355, 0) & " : " & src, 48, "information")
        Return r
    End Function

    ''' <summary>
    ''' Taille de l'image nommée dans tab : tabsrc(0) largeur, 1 hauteur, 2 bits par point, 3
    ''' couleurs de la palette. Rend 1, ou 0 si ce n'est pas une image bmp/bmc.
    ''' </summary>
    Public Function infobmp(ByVal tab() As Short, ByVal tabsrc() As Integer) As Short
        Dim b() As Byte = bmpfic(tab2str(tab))
        If b Is Nothing Then Return 0
        tabsrc(0) = BitConverter.ToInt32(b, 18)
        tabsrc(1) = Math.Abs(BitConverter.ToInt32(b, 22))
        tabsrc(2) = BitConverter.ToInt16(b, 28)
        tabsrc(3) = ncoul(b)
        Return 1
    End Function

    ''' <summary>
    ''' Palette de l'image nommée dans tab dans r, g, b (rouge, vert, bleu) ; cardcol reçoit le
    ''' dernier indice rempli. Rend 0, 1 si ce n'est pas une image bmp/bmc, 2 si elle n'a pas de
    ''' palette.
    ''' </summary>
    Public Function wpalcol(ByVal tab() As Short, ByVal r() As Short, ByVal g() As Short, ByVal b() As Short, ByRef cardcol As Short, ByVal rsv As Short) As Short
        Dim bm() As Byte = bmpfic(tab2str(tab))
        If bm Is Nothing Then Return 1
        Dim nc As Integer = Math.Min(ncoul(bm), UBound(r) + 1)
        Dim deb As Integer = 14 + BitConverter.ToInt32(bm, 14)
        Dim k As Short
        If nc = 0 Then Return 2
        For k = 0 To CShort(nc - 1)
            b(k) = bm(deb + 4 * k) : g(k) = bm(deb + 4 * k + 1) : r(k) = bm(deb + 4 * k + 2)
        Next
        cardcol = CShort(nc - 1)
        Return 0
    End Function

    ' Images des contextes en mémoire d'openmemdc, par contexte.
    Private memdc As New Dictionary(Of Integer, PictureBox)

    ''' <summary>
    ''' Ouvre l'image nommée dans tab dans deux contextes en mémoire (pour le périphérique hdc) :
    ''' rend le premier, range le second dans dc2 (la source de StretchBlt), la taille dans tabsrc
    ''' (comme infobmp), wd et hg, les bits par point dans depht et les plans dans depwh. Rend 0 si
    ''' l'image ne se lit pas.
    ''' </summary>
    Public Function openmemdc(ByVal hdc As Integer, ByRef dc2 As Integer, ByVal tab() As Short, ByVal tabsrc() As Integer, ByRef wd As Integer, ByRef hg As Integer, ByRef depht As Integer, ByRef depwh As Short) As Integer
        If infobmp(tab, tabsrc) = 0 Then Return 0
        Dim dc(1) As Integer
        Dim i As Short
        For i = 0 To 1
            Dim pb As New PictureBox
            pb.Image = New Bitmap(New IO.MemoryStream(bmpfic(tab2str(tab))))
            pb.Size = pb.Image.Size
            dc(i) = GetDC(pb.Handle.ToInt32)
            memdc(dc(i)) = pb
        Next
        wd = tabsrc(0) : hg = tabsrc(1) : depht = tabsrc(2) : depwh = 1
        dc2 = dc(1)
        Return dc(0)
    End Function

    ' Ferme un contexte d'openmemdc et libère son image ; rend 1, ou 0 s'il n'en est pas un.
    Public Function deldc(ByVal hdc As Integer) As Integer
        Dim pb As PictureBox = Nothing
        If Not memdc.TryGetValue(hdc, pb) Then Return 0
        memdc.Remove(hdc)
        DeleteDC(hdc)
        pb.Image.Dispose() : pb.Dispose()
        Return 1
    End Function

    ' Fin du document imprimé dans un fichier (startdoc) : le travail de l'imprimante se termine et son contexte est libéré.
    Public Function endoco(ByVal hdc As Integer) As Integer
        vbcompat.printer_enddoc()
        Return DeleteDC(hdc)
    End Function

    ' Teinte t (0 à 1) du cercle des couleurs à pleine saturation : rouge, jaune, vert, cyan, bleu, magenta.
    Function huecol(ByVal t As Double) As Integer
        Dim h As Double = (t * 6) Mod 6
        Dim p As Integer = CInt(255 * (h - Int(h))), q As Integer = 255 - p
        Select Case Int(h)
            Case 0 : Return RGB(255, p, 0)
            Case 1 : Return RGB(q, 255, 0)
            Case 2 : Return RGB(0, 255, p)
            Case 3 : Return RGB(0, q, 255)
            Case 4 : Return RGB(p, 0, 255)
            Case Else : Return RGB(255, 0, q)
        End Select
    End Function

    ' Couleur d'un point échappé à la passe n : teinte (n - 1) / 255, en boucle toutes les 255 passes.
    Function passcol(ByVal n As Short) As Integer
        Return huecol(((n - 1) Mod 255) / 255)
    End Function

    ''' <summary>
    ''' Couleur d'un point de Mandelbrot (pxf, pxf2) de l'image resoh x resov sur la fenêtre infx..
    ''' supy : result passes sur pr ; un point resté dedans (result = pr) est noir, ou blanc pour
    ''' l'impression (uppflag = 1) ; les autres ont la teinte de passcol.
    ''' </summary>
    Public Function mandelcol(ByVal pr As Short, ByVal resoh As Short, ByVal resov As Short, ByVal result As Short, ByVal infx As Double, ByVal supx As Double, ByVal infy As Double, ByVal supy As Double, ByVal pxf As Integer, ByVal pxf2 As Integer, ByVal uppflag As Short, ByVal rsv As Short) As Integer
        If result < pr Then Return passcol(result)
        If uppflag = 1 Then Return &HFFFFFF Else Return 0
    End Function

    ''' <summary>
    ''' Couleur d'un point de Julia : dehors comme mandelcol ; dedans, un gris selon le carré du
    ''' module final varlib (0 à 4 : du noir au blanc, l'inverse pour l'impression).
    ''' </summary>
    Public Function juliacol(ByVal pr As Short, ByVal resoh As Short, ByVal resov As Short, ByVal result As Short, ByVal varlib As Single, ByVal infx As Double, ByVal supx As Double, ByVal infy As Double, ByVal supy As Double, ByVal pxf As Integer, ByVal pxf2 As Integer, ByVal uppflag As Short, ByVal rsv As Short) As Integer
        If result < pr Then Return passcol(result)
        Dim gr As Integer = CInt(Math.Min(Math.Max(varlib, 0), 4) * 255 / 4)
        If uppflag = 1 Then gr = 255 - gr
        Return RGB(gr, gr, gr)
    End Function

    ''' <summary>
    ''' Calcule l'ensemble de Mandelbrot (typ = 0) ou de Julia de point c (refx, refy) sur w x h
    ''' points de la fenêtre xmin..ymax, pr passes au plus (calcul.mdlring3), et l'écrit dans
    ''' director\mdl{nfic}{extmdl} avec ses paramètres dans mdl{nfic}.txt, que explmdl relit.
    ''' pcol : 0 palette de couleurs standard, 1 couleurs vraies (mandelcol, juliacol), 2 palette en
    ''' dégradé ; modset &gt;= 2 : pour l'impression ; pcolset = 1 : lignes de niveau seules (un
    ''' point ne garde sa couleur que si ses passes diffèrent du point à gauche ou au-dessus) ;
    ''' gshow = 1 : calcul interruptible (intermed = "annul") ; loadset = 1 : le modèle devient le
    ''' modèle courant. Rend 1 ; 10 interrompu, 11 écriture impossible, 12 paramètres faux.
    ''' </summary>
    Public Function memobmp(ByVal w As Short, ByVal h As Short, ByVal pr As Short, ByVal lgc As Short, ByRef nfic As Short, ByVal typ As Short, ByVal xmin As Double, ByVal xmax As Double, ByVal ymin As Double, ByVal ymax As Double, ByVal refx As Double, ByVal refy As Double, ByVal pcolset As Short, ByVal loadset As Short, ByVal gshow As Short, ByVal pcol As Short, ByVal rsv As Short, ByVal modset As Short) As Short
        If w < 1 Or h < 1 Or pr < 1 Or xmin = xmax Or ymin = ymax Then Return 12
        Dim n(w - 1, h - 1) As Short, mg(w - 1, h - 1) As Single, pix(w - 1, h - 1) As Integer
        Dim i, j, k, lim As Short
        Dim imp As Short = CShort(IIf(modset >= 2, 1, 0))
        Dim pal() As Integer = Nothing
        For j = 0 To CShort(h - 1)
            If gshow = 1 Then
                Application.DoEvents()
                If intermed = "annul" Then Return 10
            End If
            For i = 0 To CShort(w - 1)
                lim = 0
                If typ = 0 Then
                    n(i, j) = calcul.mdlring3(pr, xmin + i * (xmax - xmin) / w, ymax - j * (ymax - ymin) / h, 0, 0, mg(i, j), lim)
                Else
                    n(i, j) = calcul.mdlring3(pr, refx, refy, xmin + i * (xmax - xmin) / w, ymax - j * (ymax - ymin) / h, mg(i, j), lim)
                End If
            Next
        Next
        If pcol <> 1 Then
            ReDim pal(255)
            pal(0) = mandelcol(pr, w, h, pr, xmin, xmax, ymin, ymax, 0, 0, imp, 0)
            For k = 1 To 255
                pal(k) = CInt(IIf(pcol = 0, QBColor((k - 1) Mod 15 + 1), passcol(k)))
            Next
        End If
        For j = 0 To CShort(h - 1)
            For i = 0 To CShort(w - 1)
                k = n(i, j)
                If pcolset = 1 AndAlso (i = 0 OrElse n(i - 1, j) = k) AndAlso (j = 0 OrElse n(i, j - 1) = k) Then k = pr
                If pal IsNot Nothing Then
                    pix(i, j) = CInt(IIf(k >= pr, 0, 1 + (k - 1) Mod 255))
                ElseIf typ = 0 Then
                    pix(i, j) = mandelcol(pr, w, h, k, xmin, xmax, ymin, ymax, i, j, imp, 0)
                Else
                    pix(i, j) = juliacol(pr, w, h, k, mg(i, j), xmin, xmax, ymin, ymax, i, j, imp, 0)
                End If
            Next
        Next
        Dim nom As String = director & "\mdl" & nfic
        Try
            If LCase(extmdl) = ".bmp" Then IO.File.WriteAllBytes(nom & extmdl, bmpbytes(pix, pal)) Else bmcwrite(nom & extmdl, bmpbytes(pix, pal))
            IO.File.WriteAllLines(nom & ".txt", New String() {"mandelx1=" & xmin, "mandelx2=" & xmax, "mandely1=" & ymin, "mandely2=" & ymax, "refix=" & CStr(IIf(typ = 0, 0, refx)), "refiy=" & CStr(IIf(typ = 0, 0, refy)), "pran=" & pr, "nobcol=" & CStr(IIf(pal Is Nothing, 0, 256)), "sepcol=" & CStr(IIf(pcol = 2, 1, 0))})
        Catch ex As Exception
            showmess(0, IIf(lgc = 70, "Écriture impossible : ", "Cannot write: ") & nom & extmdl & q & ex.Message, 16, "information")
            Return 11
        End Try
        If loadset = 1 Then
            mdlfile1(inst) = nom & extmdl
            mdlfile2 = nom & ".txt"
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Bmp de pix(largeur, hauteur) : 8 bits, pix étant l'indice dans la palette pal (couleurs
    ''' rouge + 256 vert + 65536 bleu), ou 24 bits, pix étant la couleur, si pal est Nothing.
    ''' </summary>
    Function bmpbytes(ByVal pix(,) As Integer, ByVal pal() As Integer) As Byte()
        Dim w As Integer = pix.GetLength(0), h As Integer = pix.GetLength(1)
        Dim oct As Integer = CInt(IIf(pal Is Nothing, 3, 1)), ncol As Integer = 0
        If pal IsNot Nothing Then ncol = pal.Length
        Dim ligne As Integer = (w * oct + 3) And Not 3, deb As Integer = 54 + 4 * ncol
        Dim m As New IO.MemoryStream
        Dim o As New IO.BinaryWriter(m)
        Dim i, j As Integer
        ' en-têtes : "BM", taille, réservé, début des points ; puis BITMAPINFOHEADER
        o.Write(CShort(19778)) : o.Write(deb + ligne * h) : o.Write(0) : o.Write(deb)
        o.Write(40) : o.Write(w) : o.Write(h) : o.Write(CShort(1)) : o.Write(CShort(8 * oct))
        o.Write(0) : o.Write(ligne * h) : o.Write(2835) : o.Write(2835) : o.Write(ncol) : o.Write(0)
        ' couleurs en bleu, vert, rouge (et 0 dans la palette) ; lignes de bas en haut
        For i = 0 To ncol - 1
            o.Write(New Byte() {CByte((pal(i) >> 16) And 255), CByte((pal(i) >> 8) And 255), CByte(pal(i) And 255), 0})
        Next
        For j = h - 1 To 0 Step -1
            For i = 0 To w - 1
                If oct = 1 Then
                    o.Write(CByte(pix(i, j)))
                Else
                    o.Write(New Byte() {CByte((pix(i, j) >> 16) And 255), CByte((pix(i, j) >> 8) And 255), CByte(pix(i, j) And 255)})
                End If
            Next
            o.Write(New Byte(ligne - w * oct - 1) {})
        Next
        Return m.ToArray
    End Function

    ''' <summary>
    ''' Dates en secondes (test, types 2 et 3). sens = 0 : jours x unite + reste, moins l'origine
    ''' du 1.1.1970 à 0:0:0 si orig = 1, en entier (entier = 1) ou avec ndec décimales. sens = 1 :
    ''' le nombre saisi dans tab (chiffres, termes ajoutés ou retirés par + et -) divisé par
    ''' unite, plus jours et l'origine, avec ndec décimales. Le résultat remplace tab (longueur puis
    ''' codes) ; rend 1, ou 0 si la saisie n'est pas un nombre.
    ''' </summary>
    Public Function calforgiga(ByVal jours As Integer, ByVal unite As Integer, ByVal reste As Integer, ByVal ndec As Short, ByVal entier As Short, ByVal tab() As Short, ByVal orig As Short, ByVal sens As Short) As Short
        Dim v As Decimal = 0
        Dim j0 As Integer = 0
        Dim t, terme, c As String
        Dim sg, p As Short
        If orig = 1 Then j0 = calcul.prog1nnj(1, 1, 1970) - 1
        If sens = 0 Then
            v = (CDec(jours) - j0) * unite + reste
        Else
            t = Replace(tab2str(tab), " ", "")
            If t = "" Or unite = 0 Then Return 0
            terme = "" : sg = 1
            For p = 1 To CShort(Len(t) + 1)
                c = Mid(t, p, 1)
                If c Like "#" Then
                    terme &= c
                ElseIf c = "" Or c = "+" Or c = "-" Then
                    If terme <> "" Then
                        v += sg * CDec(terme)
                    ElseIf p > 1 Then
                        Return 0
                    End If
                    terme = ""
                    sg = CShort(IIf(c = "-", -1, 1))
                Else
                    Return 0
                End If
            Next
            v = v / unite + jours + j0
        End If
        If entier = 1 Then t = Decimal.Truncate(v).ToString Else t = Decimal.Round(v, ndec, MidpointRounding.AwayFromZero).ToString("F" & ndec)
        str2tab(t, tab)
        Return 1
    End Function

    ''' <summary>
    ''' Associe les fichiers .xy au programme pour l'utilisateur (mode = 1) : sous Windows la clé
    ''' de classe .xy ; ailleurs le type MIME application/x-trace313-xy et une entrée de bureau
    ''' (freedesktop), avec la mise à jour des bases du bureau quand ses outils sont là. Rend 1.
    ''' </summary>
    Public Function associationdesfichiers1(ByVal mode As Short) As Short
        Dim exe As String = Application.ExecutablePath
        If mode <> 1 Then Return 0
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\.xy", "", "Trace313.xy")
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\Trace313.xy\shell\open\command", "", """" & exe & """ ""%1""")
            Return 1
        End If
        Dim d As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
        If d = "" Then d = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "/.local/share"
        IO.Directory.CreateDirectory(d & "/mime/packages")
        IO.Directory.CreateDirectory(d & "/applications")
        IO.File.WriteAllText(d & "/mime/packages/trace313-xy.xml", "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf & "<mime-info xmlns=""http://www.freedesktop.org/standards/shared-mime-info"">" & vbLf & "  <mime-type type=""application/x-trace313-xy""><comment>Trace313 xy data</comment><glob pattern=""*.xy""/></mime-type>" & vbLf & "</mime-info>" & vbLf)
        IO.File.WriteAllText(d & "/applications/trace313.desktop", "[Desktop Entry]" & vbLf & "Type=Application" & vbLf & "Name=Trace313" & vbLf & "Exec=env MONO_IOMAP=all mono """ & exe & """ %f" & vbLf & "MimeType=application/x-trace313-xy;" & vbLf & "Terminal=false" & vbLf)
        For Each cmd As String() In New String()() {New String() {"update-mime-database", """" & d & "/mime"""}, New String() {"update-desktop-database", """" & d & "/applications"""}, New String() {"xdg-mime", "default trace313.desktop application/x-trace313-xy"}}
            Try
                Process.Start(cmd(0), cmd(1)).WaitForExit(10000)
            Catch ex As Exception
                ' outil du bureau absent : les fichiers écrits suffisent à la prochaine lecture
            End Try
        Next
        Return 1
    End Function

End Module
