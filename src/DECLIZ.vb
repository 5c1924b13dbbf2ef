''' <summary>
''' Types, appels Windows et utilitaires communs. Aucune DLL Windows ici : chaque appel fait son travail avec
''' .NET (System.Drawing, Windows Forms, System.IO). Un hDC rendu par CreateIC ou GetDC est une clé de la table
''' dcs vers le Graphics du périphérique (écran, fenêtre, image ou imprimante) ; tout autre hDC est refusé (0, et
''' GetLastError rend 6) comme Windows refuse un handle invalide.
''' </summary>
Module DECLIZ

    '-----types----------------------------------------------------------------
    Public Structure linec 'segment des formeurs (EQUAZ)
        Public pnt1x, pnt1y, pnt2x, pnt2y, pntc1x, pntc1y, pntc2x, pntc2y, Length, coefa, coefb As Double
        Public tag, equation, color As String
        Public type As Short '0 secondaire, 1 principal, 2 et 3 bordures
    End Structure
    Public Structure linkpt 'lien entre deux segments c1 et c2, aux fractions val_Renamed et valop de leur longueur
        Public val_Renamed, valop As Single
        Public c1, c2, nn As Short
        Public atr As String
    End Structure
    Public Structure gcolors
        Public front, back As Integer
    End Structure
    Public Structure gstyles
        Public idinh, idnet, hstyle As Short
    End Structure
    Public Structure pointsng
        Public x, y As Single
    End Structure
    Public Structure TEXTMETRIC 'en pixels du périphérique
        Public tmAscent, tmDescent, tmExternalLeading, tmOverhang As Integer
    End Structure
    Public Structure DocInfo
        Public di_Size As Integer
        Public DocName, Output As String
    End Structure
    Public Structure OrientStructure
        Public Orientation As Integer '1 portrait, 2 paysage
    End Structure
    ''' <summary>
    ''' SIZE de GDI. Le New Size(a, b) que Feuille2.3.vb écrit sans qualification désigne ce type (membre d'un
    ''' module de Trace313) : il se convertit de lui-même en System.Drawing.Size.
    ''' </summary>
    Public Structure Size
        Public cx, cy As Integer
        Public Sub New(ByVal x As Integer, ByVal y As Integer)
            cx = x : cy = y
        End Sub
        Public Shared Widening Operator CType(ByVal s As Size) As Drawing.Size
            Return New Drawing.Size(s.cx, s.cy)
        End Operator
    End Structure

    '-----constantes-----------------------------------------------------------
    Public Const HORZSIZE As Integer = 4, VERTSIZE As Integer = 6, HORZRES As Integer = 8, VERTRES As Integer = 10
    Public Const BITSPIXEL As Integer = 12, PLANES As Integer = 14, NUMBRUSHES As Integer = 16, NUMPENS As Integer = 18
    Public Const NUMMARKERS As Integer = 20, NUMFONTS As Integer = 22, NUMCOLORS As Integer = 24, PDEVICESIZE As Integer = 26
    Public Const CLIPCAPS As Integer = 36, RASTERCAPS As Integer = 38, ASPECTX As Integer = 40, ASPECTY As Integer = 42
    Public Const ASPECTXY As Integer = 44, LOGPIXELSX As Integer = 88, LOGPIXELSY As Integer = 90
    Public Const SIZEPALETTE As Integer = 104, NUMRESERVED As Integer = 106, COLORRES As Integer = 108
    Public Const MM_TEXT As Integer = 1
    Public Const GWL_EXSTYLE As Integer = -20, WS_EX_LAYERED As Integer = &H80000
    Public Const WM_DDE_INITIATE As Integer = VBDDE.WM_DDE.INITIATE, WM_DDE_TERMINATE As Integer = VBDDE.WM_DDE.TERMINATE
    Public Const WM_DDE_ADVISE As Integer = VBDDE.WM_DDE.ADVISE, WM_DDE_UNADVISE As Integer = VBDDE.WM_DDE.UNADVISE
    Public Const WM_DDE_ACK As Integer = VBDDE.WM_DDE.ACK, WM_DDE_DATA As Integer = VBDDE.WM_DDE.DATA
    Public Const WM_DDE_REQUEST As Integer = VBDDE.WM_DDE.REQUEST, WM_DDE_POKE As Integer = VBDDE.WM_DDE.POKE
    Public Const WM_DDE_EXECUTE As Integer = VBDDE.WM_DDE.EXECUTE

    '-----variables------------------------------------------------------------
    Public calcul As New xenter
    Public dpj3 As PictureBox 'image du document courant (selobj 11 et 191)

    Private Class dctx 'contexte de périphérique : ps pour une imprimante, ctl pour une fenêtre
        Public g As Graphics, ps As Drawing.Printing.PrinterSettings, ctl As Control, f As Font = SystemFonts.DefaultFont
    End Class
    Private dcs As New Dictionary(Of Integer, dctx), dclast As Integer = &H10000
    Private lasterr As Integer
    Private wlong As New Dictionary(Of String, Integer) 'valeurs de SetWindowLong, par fenêtre et index
    Private fpcw As Integer = &H9001F 'mot de contrôle flottant _CW_DEFAULT
    Private chrono As New Stopwatch
    Private jobs As Integer

    '-----fichiers-------------------------------------------------------------
    Public Function fileexists(ByVal f As String) As Boolean
        Return IO.File.Exists(f)
    End Function
    Public Function direxists(ByVal d As String) As Boolean
        Return IO.Directory.Exists(d)
    End Function
    ' Crée le répertoire (et ceux qui manquent au-dessus) : 1 s'il a été créé, 0 sinon.
    Public Function make_dir(ByVal d As String) As Short
        If d = "" OrElse IO.Directory.Exists(d) Then Return 0
        Try
            IO.Directory.CreateDirectory(d)
            Return 1
        Catch
            Return 0
        End Try
    End Function
    ' Position du dernier séparateur (\, / ou le : d'un lecteur), 0 sans chemin.
    Private Function lastsep(ByVal f As String) As Integer
        Return Math.Max(Math.Max(InStrRev(f, "\"), InStrRev(f, "/")), InStrRev(f, ":"))
    End Function
    ' Nom du fichier avec son extension : "c:\d\a.xy" donne "a.xy".
    Public Function file_title(ByVal f As String) As String
        Return Mid(f, lastsep(f) + 1)
    End Function
    Public Function filetitle(ByVal f As String) As String
        Return file_title(f)
    End Function
    ' Répertoire avec son séparateur final : "c:\d\a.xy" donne "c:\d\".
    Public Function filepath(ByVal f As String) As String
        Return Left(f, lastsep(f))
    End Function
    ' Répertoire sans séparateur final, sauf une racine : "c:\d\a.xy" donne "c:\d", "c:\a.xy" donne "c:\".
    Public Function file_path(ByVal f As String) As String
        file_path = filepath(f)
        If Len(file_path) > 1 And Not file_path Like "?:\" Then file_path = Left(file_path, Len(file_path) - 1)
    End Function
    ' t : codes du répertoire à partir de t(1), comme les laisse readkey. 1 si un fichier peut y être créé.
    Public Function isdirectorywriteable(ByRef t() As Short) As Short
        Dim d As String = tab2str(t)
        If d = "" Then Return 0
        Try
            Dim f As String = IO.Path.Combine(d, IO.Path.GetRandomFileName)
            IO.File.WriteAllText(f, "")
            IO.File.Delete(f)
            Return 1
        Catch
            Return 0
        End Try
    End Function
    ' Marque (-1) ou blanchit (0) le fichier n de updated ; une marque rend Enregistrer actif.
    Public Sub ef_update(ByVal n As Short, Optional ByVal v As Short = -1)
        updated(n) = v
        If v = -1 Then f2savemnu = -1 : If Feuille2.f2_loaded Then Feuille2.majsavemnu(-1)
    End Sub

    '-----couleurs &HBBGGRR----------------------------------------------------
    Public Function redelem(ByVal c As Integer) As Short
        Return c And &HFF
    End Function
    Public Function grnelem(ByVal c As Integer) As Short
        Return (c >> 8) And &HFF
    End Function
    Public Function bluelem(ByVal c As Integer) As Short
        Return (c >> 16) And &HFF
    End Function

    '-----temps et système-----------------------------------------------------
    Public Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function
    ' 1 si un compteur haute résolution existe (qpc2 sert alors), 0 sinon.
    Public Function qph2() As Integer
        Return If(Stopwatch.IsHighResolution, 1, 0)
    End Function
    ' 0 démarre le chronomètre, 1 rend les secondes écoulées depuis.
    Public Function qpc2(ByVal n As Short) As Double
        If n = 0 Then chrono.Restart()
        Return chrono.Elapsed.TotalSeconds
    End Function
    Public Sub Sleep(ByVal ms As Integer)
        Threading.Thread.Sleep(ms)
    End Sub
    Public Function GetLastError() As Integer
        Return lasterr
    End Function
    Public Function getuserdefaultlangID() As Integer
        Return Globalization.CultureInfo.CurrentCulture.LCID And &HFFFF
    End Function
    ' _controlfp : .NET calcule toujours exceptions flottantes masquées ; le mot demandé est tenu et rendu.
    Public Function controlfp(ByVal newcw As Integer, ByVal mask As Integer) As Integer
        fpcw = (fpcw And Not mask) Or (newcw And mask)
        Return fpcw
    End Function
    ' Copie s (coupé à n - 1 caractères) et un nul en tête du tampon de l'appelant ; rend la longueur copiée.
    Private Function putbuf(ByRef buf As String, ByVal s As String, ByVal n As Integer) As Integer
        s = Left(s, Math.Max(n - 1, 0))
        buf = s & vbNullChar & Mid(buf, Len(s) + 2)
        Return Len(s)
    End Function
    Public Function GetWindowsDirectory(ByRef lpBuffer As String, ByVal nSize As Integer) As Integer
        Return putbuf(lpBuffer, Environment.GetFolderPath(Environment.SpecialFolder.Windows), nSize)
    End Function
    Public Function GetSystemDirectory(ByRef lpBuffer As String, ByVal nSize As Integer) As Integer
        Return putbuf(lpBuffer, Environment.SystemDirectory, nSize)
    End Function
    ' win.ini : [windows] device donne "imprimante,winspool," pour l'imprimante par défaut ; toute autre clé, lpDefault.
    Public Function GetProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer) As Integer
        Dim s As String = lpDefault, ps As New Drawing.Printing.PrinterSettings
        If LCase(lpAppName & "\" & lpKeyName) = "windows\device" And ps.IsValid Then s = ps.PrinterName & ",winspool,"
        Return putbuf(lpReturnedString, s, nSize)
    End Function

    '-----fenêtres-------------------------------------------------------------
    Public Function GetWindowLong(ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
        Dim v As Integer
        wlong.TryGetValue(hwnd & ":" & nIndex, v)
        Return v
    End Function
    Public Function SetWindowLong(ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
        SetWindowLong = GetWindowLong(hwnd, nIndex)
        wlong(hwnd & ":" & nIndex) = dwNewLong
    End Function
    ' Fenêtre WS_EX_LAYERED : LWA_COLORKEY (1) rend transparente la couleur crKey, LWA_ALPHA (2) donne l'opacité bAlpha / 255.
    Public Function SetLayeredWindowAttributes(ByVal hwnd As Integer, ByVal crKey As Integer, ByVal bAlpha As Byte, ByVal dwFlags As Integer) As Integer
        Dim f As Form = TryCast(Control.FromHandle(New IntPtr(hwnd)), Form)
        If f Is Nothing OrElse (GetWindowLong(hwnd, GWL_EXSTYLE) And WS_EX_LAYERED) = 0 Then lasterr = 87 : Return 0
        If (dwFlags And 1) <> 0 Then f.TransparencyKey = ColorTranslator.FromWin32(crKey)
        If (dwFlags And 2) <> 0 Then f.Opacity = bAlpha / 255
        Return 1
    End Function

    '-----contextes de périphérique--------------------------------------------
    Private Function dcnew(ByVal d As dctx) As Integer
        dclast += 4
        dcs(dclast) = d
        Return dclast
    End Function
    Private Function dcof(ByVal hdc As Integer) As dctx
        Dim d As dctx = Nothing
        If Not dcs.TryGetValue(hdc, d) Then lasterr = 6 'ERROR_INVALID_HANDLE
        Return d
    End Function
    Private Function dcfree(ByVal hdc As Integer) As Integer
        Dim d As dctx = dcof(hdc)
        If d Is Nothing Then Return 0
        dcs.Remove(hdc) : d.g.Dispose()
        Return 1
    End Function
    ' Contexte de la fenêtre hwnd, ou de l'écran entier pour 0. Celui d'une PictureBox qui a une image dessine dans
    ' cette image (comme le hDC d'une image VB6 en AutoRedraw) ; une image à palette y est d'abord copiée en couleurs vraies.
    Public Function GetDC(ByVal hwnd As Integer) As Integer
        Dim c As Control = Control.FromHandle(New IntPtr(hwnd)), pb As PictureBox = TryCast(c, PictureBox), g As Graphics
        If hwnd <> 0 And c Is Nothing Then lasterr = 1400 : Return 0
        If pb IsNot Nothing AndAlso pb.Image IsNot Nothing Then
            If (pb.Image.PixelFormat And Imaging.PixelFormat.Indexed) <> 0 Then pb.Image = New Bitmap(pb.Image)
            g = Graphics.FromImage(pb.Image)
        Else
            g = If(c Is Nothing, Graphics.FromHwnd(IntPtr.Zero), c.CreateGraphics)
        End If
        Return dcnew(New dctx With {.g = g, .ctl = c})
    End Function
    Public Function ReleaseDC(ByVal hwnd As Integer, ByVal hdc As Integer) As Integer
        Return dcfree(hdc)
    End Function
    Public Function DeleteDC(ByVal hdc As Integer) As Integer
        Return dcfree(hdc)
    End Function
    ' Contexte d'information : "DISPLAY" pour l'écran, sinon l'imprimante lpszDevice (celle par défaut si vide).
    Public Function CreateIC(ByVal lpszDriver As String, ByVal lpszDevice As String, ByVal lpszOutput As String, ByVal lpdvmInit As Integer) As Integer
        If UCase(lpszDriver) = "DISPLAY" Then Return GetDC(0)
        Dim ps As New Drawing.Printing.PrinterSettings
        If lpszDevice <> "" Then ps.PrinterName = lpszDevice
        Try
            Return dcnew(New dctx With {.g = printz.printergraphics(ps), .ps = ps})
        Catch
            lasterr = 1801 'ERROR_INVALID_PRINTER_NAME
            Return 0
        End Try
    End Function
    Public Function GetDeviceCaps(ByVal hdc As Integer, ByVal nIndex As Integer) As Integer
        Dim d As dctx = dcof(hdc)
        If d Is Nothing Then Return 0
        Dim dx As Single = d.g.DpiX, dy As Single = d.g.DpiY, w, h, bpp As Integer
        If d.ps Is Nothing Then 'l'écran, même pour le contexte d'une image
            Dim sc As Screen = If(d.ctl Is Nothing, Screen.PrimaryScreen, Screen.FromControl(d.ctl))
            w = sc.Bounds.Width : h = sc.Bounds.Height : bpp = sc.BitsPerPixel
            Using s As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                dx = s.DpiX : dy = s.DpiY
            End Using
        Else
            Dim r As RectangleF = printz.printarea(d.ps.DefaultPageSettings) 'en centièmes de pouce
            w = CInt(r.Width * dx / 100) : h = CInt(r.Height * dy / 100) : bpp = If(d.ps.SupportsColor, 24, 1)
        End If
        Select Case nIndex
            Case 0 : Return Environment.Version.Major * 256 + Environment.Version.Minor 'DRIVERVERSION
            Case 2 : Return If(d.ps Is Nothing, 1, 2) 'TECHNOLOGY : DT_RASDISPLAY, DT_RASPRINTER
            Case HORZSIZE : Return CInt(w * 25.4 / dx)
            Case VERTSIZE : Return CInt(h * 25.4 / dy)
            Case HORZRES : Return w
            Case VERTRES : Return h
            Case BITSPIXEL : Return bpp
            Case PLANES : Return 1
            Case NUMBRUSHES, NUMPENS, NUMCOLORS : Return If(bpp > 8, -1, 1 << bpp)
            Case NUMFONTS : Return FontFamily.Families.Length
            Case 32 : Return 255 'POLYGONALCAPS : GDI+ trace tous les polygones
            Case CLIPCAPS : Return 1 'CP_RECTANGLE
            Case RASTERCAPS : Return &H2E99 Or If(bpp > 8, 0, &H100) 'BITBLT GDI20 BITMAP64 DI_BITMAP DIBTODEV BIGFONT STRETCHBLT STRETCHDIB (PALETTE)
            Case ASPECTX : Return CInt(dy)
            Case ASPECTY : Return CInt(dx)
            Case ASPECTXY : Return CInt(Math.Sqrt(dx * dx + dy * dy))
            Case LOGPIXELSX : Return CInt(dx)
            Case LOGPIXELSY : Return CInt(dy)
            Case SIZEPALETTE : Return If(bpp > 8, 0, 1 << bpp)
            Case NUMRESERVED : Return If(bpp > 8, 0, 20)
            Case COLORRES : Return bpp
        End Select
        Return 0 'NUMMARKERS, PDEVICESIZE
    End Function
    ' Une unité logique vaut un pixel (MM_TEXT) tant que le Graphics dessine en pixels sans transformation ; sinon MM_ANISOTROPIC.
    Public Function GetMapMode(ByVal hdc As Integer) As Integer
        Dim d As dctx = dcof(hdc)
        If d Is Nothing Then Return 0
        Dim pix As Boolean = d.g.PageUnit = GraphicsUnit.Pixel Or (d.g.PageUnit = GraphicsUnit.Display And d.ps Is Nothing)
        Return If(pix And d.g.PageScale = 1 And d.g.Transform.IsIdentity, MM_TEXT, 8)
    End Function
    ' Montant, descendant et interligne externe de la police du contexte, en pixels.
    Private Sub fontpix(ByVal d As dctx, ByRef asc As Integer, ByRef desc As Integer, ByRef lead As Integer)
        Dim ff As FontFamily = d.f.FontFamily, st As FontStyle = d.f.Style
        Dim em As Single = d.f.SizeInPoints * d.g.DpiY / 72 / ff.GetEmHeight(st)
        asc = CInt(em * ff.GetCellAscent(st)) : desc = CInt(em * ff.GetCellDescent(st))
        lead = Math.Max(0, CInt(em * ff.GetLineSpacing(st)) - asc - desc)
    End Sub
    Public Function GetTextMetrics(ByVal hdc As Integer, ByRef lpMetrics As TEXTMETRIC) As Integer
        Dim d As dctx = dcof(hdc)
        If d Is Nothing Then Return 0
        fontpix(d, lpMetrics.tmAscent, lpMetrics.tmDescent, lpMetrics.tmExternalLeading)
        lpMetrics.tmOverhang = 0 'polices TrueType : pas de débord
        Return 1
    End Function
    ' Largeur et hauteur en pixels des cbString premiers caractères, dans la police du contexte.
    Public Function GetTextExtentPoint32(ByVal hdc As Integer, ByVal lpsz As String, ByVal cbString As Integer, ByRef lpSize As Size) As Integer
        Dim d As dctx = dcof(hdc), a, e, l As Integer
        If d Is Nothing Then Return 0
        Using b As New Bitmap(1, 1)
            b.SetResolution(d.g.DpiX, d.g.DpiY)
            Using g As Graphics = Graphics.FromImage(b), sf As StringFormat = CType(StringFormat.GenericTypographic.Clone, StringFormat)
                sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
                lpSize.cx = CInt(Math.Ceiling(g.MeasureString(Left(lpsz, cbString), d.f, PointF.Empty, sf).Width))
            End Using
        End Using
        fontpix(d, a, e, l)
        lpSize.cy = a + e
        Return 1
    End Function
    ' Recopie, étirée, l'image de la PictureBox du contexte source (GetDC, comme openmemdc) dans la destination ; seul SRCCOPY sert.
    Public Function StretchBlt(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal nSrcWidth As Integer, ByVal nSrcHeight As Integer, ByVal dwRop As Integer) As Integer
        Dim d As dctx = dcof(hdc), s As dctx = dcof(hSrcDC), pb As PictureBox
        If d Is Nothing Or s Is Nothing Then Return 0
        pb = TryCast(s.ctl, PictureBox)
        If pb Is Nothing OrElse pb.Image Is Nothing Then lasterr = 6 : Return 0
        d.g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor : d.g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half 'points recopiés tels quels, comme GDI
        d.g.DrawImage(pb.Image, New Rectangle(x, y, nWidth, nHeight), New Rectangle(xSrc, ySrc, nSrcWidth, nSrcHeight), GraphicsUnit.Pixel)
        If d.ctl IsNot Nothing Then d.ctl.Invalidate()
        Return 1
    End Function
    ' GETSETPRINTORIENT (30) lit l'orientation de l'imprimante : 1 portrait, 2 paysage ; tout autre échappement rend 0.
    Public Function Escape(ByVal hdc As Integer, ByVal nEscape As Integer, ByVal nCount As Integer, ByVal lpInData As String, ByVal lpOutData As Integer) As Integer
        Dim d As dctx = dcof(hdc)
        If d Is Nothing OrElse d.ps Is Nothing OrElse nEscape <> 30 Then Return 0
        Return If(d.ps.DefaultPageSettings.Landscape, 2, 1)
    End Function
    ' StartDoc : le travail de l'imprimante du contexte va dans le fichier Output s'il est donné ; rend son numéro.
    Public Function startdoc(ByVal hdc As Integer, ByRef lpdi As DocInfo) As Integer
        Dim d As dctx = dcof(hdc)
        If d Is Nothing OrElse d.ps Is Nothing Then Return -1
        d.ps.PrintToFile = lpdi.Output <> ""
        d.ps.PrintFileName = lpdi.Output
        jobs += 1
        Return jobs
    End Function

    '-----messages-------------------------------------------------------------
    Private Function codestr(ByVal z() As Short, ByVal d As Integer, ByVal n As Integer) As String
        Dim s As New System.Text.StringBuilder, i As Integer
        For i = d To d + n - 1
            s.Append(Chr(z(i)))
        Next
        Return s.ToString
    End Function
    ''' <summary>
    ''' Boîte de message de showmess. z : codes du texte (0 à n1 - 1), du nom de l'application (1000 à 1000 + n2 - 1)
    ''' et du titre (1030 à 1030 + n3 - 1) ; codes(0 à 3) : lettres du style (boutons, icône, bouton par défaut,
    ''' modalité). Un passage entre Chr(179) et Chr(180) (suivi ou non d'un n° de couleur et d'un Chr(180)) est mis
    ''' à part sur ses lignes. MsgBox se dimensionne seul : indar et x (plus longue ligne, nombre de lignes) ne
    ''' servent pas, ni lgc (les boutons suivent la langue du système). Rend la réponse de MsgBox (1 OK ... 7 Non).
    ''' </summary>
    Public Function messagef(ByVal lgc As Short, ByVal n1 As Short, ByVal n2 As Short, ByVal n3 As Short, ByVal indar As Short, ByVal x As Short, ByRef codes() As Short, ByRef z() As Short) As Short
        Dim st As Integer = Math.Max(0, "abcdef".IndexOf(Chr(codes(0)))) + 16 * ("abcd".IndexOf(Chr(codes(1))) + 1) + 256 * Math.Max(0, "abc".IndexOf(Chr(codes(2))))
        If codes(3) = Asc("a") Then st += 4096 Else If codes(3) = Asc("c") Then st += 16384
        Dim t As String = codestr(z, 0, Math.Min(CInt(n1), 1000)), ap As String = codestr(z, 1000, Math.Min(CInt(n2), 30)), ti As String = codestr(z, 1030, n3)
        t = Text.RegularExpressions.Regex.Replace(t, Chr(179) & "(.*?)" & Chr(180) & "(\d+" & Chr(180) & ")?", vbCrLf & "$1" & vbCrLf, Text.RegularExpressions.RegexOptions.Singleline)
        Return MsgBox(t, CType(st, MsgBoxStyle), If(ti = "", ap, ap & " - " & ti))
    End Function
    Public Sub messagep(ByVal lgc As Short, ByVal n1 As Short, ByVal n2 As Short, ByVal n3 As Short, ByVal indar As Short, ByVal x As Short, ByRef codes() As Short, ByRef z() As Short, ByRef rep As Short)
        rep = messagef(lgc, n1, n2, n3, indar, x, codes, z)
    End Sub
    ''' <summary>
    ''' Fenêtre d'attente de wart et dwart (plus de 2000 points) : lg 65 ("A") l'écrit en anglais, et md = 1 avec
    ''' nb > 0 ajoute la courbe v sur nb. Elle se ferme d'elle-même quand le programme attend de nouveau
    ''' l'utilisateur. Rend son handle.
    ''' </summary>
    Public Function messagei(ByVal lg As Short, ByVal md As Short, ByVal v As Integer, ByVal nb As Integer, ByVal hw As Integer) As Integer
        Dim t As String = If(lg = 65, "More than 2000 points: drawing, please wait", "Plus de 2000 points : tracé en cours, veuillez patienter")
        If md = 1 And nb > 0 Then t &= If(lg = 65, " (curve ", " (courbe ") & v & "/" & nb & ")"
        Dim f As New Form With {.Text = applicat, .FormBorderStyle = FormBorderStyle.FixedToolWindow, .ShowInTaskbar = False, .TopMost = True,
                                .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Drawing.Size(420, 60)}
        f.Controls.Add(New Label With {.Text = t, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
        Dim fin As EventHandler = Nothing
        fin = Sub(o, e)
                  RemoveHandler Application.Idle, fin
                  f.Dispose()
              End Sub
        AddHandler Application.Idle, fin
        f.Show(TryCast(Control.FromHandle(New IntPtr(hw)), Form))
        f.Refresh()
        Return f.Handle.ToInt32
    End Function

End Module
