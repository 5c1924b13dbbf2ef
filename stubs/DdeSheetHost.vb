' Stand-in for the spreadsheet program that the DDE link reads (Excel, Lotus 1-2-3, StarOffice, OpenOffice or
' LibreOffice), which can't be had here: a DDE server. Its window answers a WM_DDE_INITIATE for the service
' names the program uses ("excel", "123w", "soffice") and a workbook it holds open; each conversation then
' answers WM_DDE_REQUEST for one cell with the cell's text, read from the workbook file (CSV, xls or xlsx,
' through ExcelDataReader). It runs when the environment variable TRACE313_SHEETS lists workbook files
' (separated as in PATH): the program's first search for a DDE server starts it with them open.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions

Public Class DdeSheetHost
    Inherits Control

    Private Shared ReadOnly services As String() = {"excel", "123w", "soffice"}
    Private Shared ReadOnly classeurs As New Dictionary(Of String, List(Of Feuille))(StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly fenetres As New List(Of DdeSheetHost) ' la première est celle du serveur
    Private Shared lance As Boolean
    Private ReadOnly classeur As List(Of Feuille) ' Nothing pour la fenêtre du serveur, le classeur d'une conversation

    Private Class Feuille
        Friend Nom As String
        Friend ReadOnly Lignes As New List(Of String())
    End Class

    Private Sub New(ByVal classeur As List(Of Feuille))
        Me.classeur = classeur
        fenetres.Add(Me)
    End Sub

    ' The program's first search for a DDE server starts the stand-in with the workbooks of TRACE313_SHEETS.
    Friend Shared Sub Demarre()
        If lance Then Exit Sub
        lance = True
        For Each f As String In (Environment.GetEnvironmentVariable("TRACE313_SHEETS") & "").Split({Path.PathSeparator}, StringSplitOptions.RemoveEmptyEntries)
            Open(f)
        Next
    End Sub

    ' Opens a workbook, known from then on by its file name, and reads its sheets.
    Public Shared Sub Open(ByVal fichier As String)
        Dim feuilles As New List(Of Feuille)
        Using st As FileStream = File.Open(fichier, FileMode.Open, FileAccess.Read, FileShare.ReadWrite),
              rd As ExcelDataReader.IExcelDataReader = If(Path.GetExtension(fichier).ToLowerInvariant = ".csv", ExcelDataReader.ExcelReaderFactory.CreateCsvReader(st), ExcelDataReader.ExcelReaderFactory.CreateReader(st))
            Do
                Dim f As New Feuille With {.Nom = rd.Name}
                While rd.Read()
                    Dim v(rd.FieldCount - 1) As String
                    For i As Integer = 0 To rd.FieldCount - 1
                        v(i) = Convert.ToString(rd.GetValue(i))
                    Next
                    f.Lignes.Add(v)
                End While
                feuilles.Add(f)
            Loop While rd.NextResult()
        End Using
        classeurs(Path.GetFileName(fichier)) = feuilles
        If fenetres.Count = 0 Then Serveurs.Add(New DdeSheetHost(Nothing))
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        Dim bas, haut As Short
        If m.Msg = WM_DDE_INITIATE And classeur Is Nothing Then
            UnpackDDElParam(m.Msg, m.LParam, bas, haut)
            Initie(m.WParam, Nom(bas), Nom(haut))
        ElseIf m.Msg = WM_DDE_REQUEST And classeur IsNot Nothing Then
            UnpackDDElParam(m.Msg, m.LParam, bas, haut)
            FreeDDElParam(m.Msg, m.LParam)
            Repond(m.WParam, bas, Nom(haut))
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Shared Function Nom(ByVal atome As Short) As String
        Dim s As String = New String(ChrW(0), 256)
        Dim n As Integer = GlobalGetAtomName(atome, s, 256)
        Return s.Substring(0, n)
    End Function

    ' An empty service or topic stands for any. Each workbook that fits gets a conversation window, which
    ' acknowledges with the names asked for.
    Private Sub Initie(ByVal client As IntPtr, ByVal service As String, ByVal sujet As String)
        If service <> "" And Array.IndexOf(services, service.ToLowerInvariant) < 0 Then Exit Sub
        For Each nomClasseur As String In New List(Of String)(classeurs.Keys)
            If sujet = "" OrElse String.Equals(nomClasseur, NomDuClasseur(sujet), StringComparison.OrdinalIgnoreCase) Then
                Dim a1 As Short = GlobalAddAtom(If(service = "", services(0), service)), a2 As Short = GlobalAddAtom(If(sujet = "", nomClasseur, sujet))
                SendMessage(client, WM_DDE_ACK, New DdeSheetHost(classeurs(nomClasseur)).Handle, Mots(a1, a2))
                GlobalDeleteAtom(a1)
                GlobalDeleteAtom(a2)
            End If
        Next
    End Sub

    ' "C:\dossier\classeur.xls", "classeur.xls" and "[classeur.xls]Feuil1" all name classeur.xls.
    Private Shared Function NomDuClasseur(ByVal sujet As String) As String
        Dim m As Match = Regex.Match(sujet, "^\[(.+)\]")
        Return If(m.Success, m.Groups(1).Value, sujet.Substring(sujet.LastIndexOfAny({"\"c, "/"c}) + 1))
    End Function

    ' A cell asked for as text (CF_TEXT, or the Windows Forms text format) comes back in WM_DDE_DATA; any other
    ' item or format gets a negative WM_DDE_ACK. Both carry a global memory block and a new reference to the item.
    Private Sub Repond(ByVal client As IntPtr, ByVal format As Short, ByVal item As String)
        Dim texte As String = Cellule(item), atome As Short = GlobalAddAtom(item)
        If texte Is Nothing Or (format <> 1 And format <> DataFormats.GetFormat(DataFormats.Text).Id) Then
            Dim ack As IntPtr = Marshal.AllocHGlobal(2)
            Marshal.WriteInt16(ack, 0S)
            PostMessage(client, WM_DDE_ACK, Handle, PackDDElParam(WM_DDE_ACK, ack, atome))
        Else
            Dim octets As Byte() = Encoding.Default.GetBytes(texte & vbNullChar)
            Dim h As IntPtr = Marshal.AllocHGlobal(4 + octets.Length)
            Marshal.WriteInt16(h, &H3000S) ' fResponse, fRelease
            Marshal.WriteInt16(h, 2, format)
            Marshal.Copy(octets, 0, h + 4, octets.Length)
            PostMessage(client, WM_DDE_DATA, Handle, PackDDElParam(WM_DDE_DATA, h, atome))
        End If
    End Sub

    ' Items: R1C1 or L1C1 (Excel), or A1 after an optional sheet and ":" (1-2-3), "." (StarOffice) or "!".
    ' A cell outside the sheet is empty; an item that isn't a cell gives Nothing.
    Private Function Cellule(ByVal item As String) As String
        Dim m As Match = Regex.Match(item, "^(?:(.*)[.:!])?(?:[RL](\d+)C(\d+)|([A-Z]+)(\d+))$", RegexOptions.IgnoreCase)
        If Not m.Success Then Return Nothing
        Dim f As Feuille = Onglet(m.Groups(1).Value)
        If f Is Nothing Then Return Nothing
        Dim r, c As Integer
        If m.Groups(2).Success Then
            r = CInt(m.Groups(2).Value)
            c = CInt(m.Groups(3).Value)
        Else
            r = CInt(m.Groups(5).Value)
            For Each ch As Char In m.Groups(4).Value.ToUpperInvariant
                c = c * 26 + AscW(ch) - 64
            Next
        End If
        If r < 1 Or c < 1 Then Return Nothing
        If r > f.Lignes.Count OrElse c > f.Lignes(r - 1).Length Then Return ""
        Return If(f.Lignes(r - 1)(c - 1), "")
    End Function

    ' A sheet by its name, or by its letter as 1-2-3 names them (A the first); a workbook of one sheet (a CSV
    ' file) answers to any name.
    Private Function Onglet(ByVal nom As String) As Feuille
        If nom = "" Or classeur.Count = 1 Then Return classeur(0)
        For Each f As Feuille In classeur
            If String.Equals(f.Nom, nom, StringComparison.OrdinalIgnoreCase) Then Return f
        Next
        If nom.Length = 1 AndAlso Char.IsLetter(nom(0)) AndAlso AscW(Char.ToUpperInvariant(nom(0))) - 65 < classeur.Count Then Return classeur(AscW(Char.ToUpperInvariant(nom(0))) - 65)
        Return Nothing
    End Function
End Class
