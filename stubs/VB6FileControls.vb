' Stand-in for the VB6 file controls of Microsoft.VisualBasic.Compatibility.VB6 (not to be had
' here): DriveListBox, DirListBox and FileListBox, lists of the real file system with the members
' the file window (Feuille9) uses. Written from its callers.
Imports IO = System.IO

Namespace Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>The drives; on Linux the one root "/". Drive is the chosen one, else the current one.</summary>
    Public Class DriveListBox
        Inherits ComboBox

        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
            If IO.Path.DirectorySeparatorChar = "/"c Then
                Items.Add("/")
            Else
                For Each d As String In IO.Directory.GetLogicalDrives()
                    Items.Add(d.TrimEnd("\"c).ToLower())
                Next
            End If
            SelectedIndex = Items.IndexOf(Drive)
        End Sub

        Public ReadOnly Property Drive As String
            Get
                If SelectedIndex >= 0 Then Return CStr(SelectedItem)
                Dim r As String = IO.Path.GetPathRoot(Environment.CurrentDirectory)
                If r.Length > 1 Then r = r.TrimEnd("\"c).ToLower()
                Return r
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The folders from the root down to Path, then the subfolders of Path. As in VB6,
    ''' DirListIndex is -1 for Path itself, 0 and up for its subfolders, -2 and down for its
    ''' parents; a double click opens the folder and raises Change.
    ''' </summary>
    Public Class DirListBox
        Inherits ListBox

        Private m_Path As String
        Private m_Dirs As New List(Of String)
        Private m_Cur As Integer

        Public Event Change As EventHandler

        Public Sub New()
            Path = Environment.CurrentDirectory
        End Sub

        Public Property Path As String
            Get
                Return m_Path
            End Get
            Set(ByVal v As String)
                ' An empty path (a folder not chosen yet) leaves the list on its folder.
                If v = "" Then Return
                If v.EndsWith(":") Then v &= "\"
                v = IO.Path.GetFullPath(v)
                If v.Length > IO.Path.GetPathRoot(v).Length Then v = v.TrimEnd(IO.Path.DirectorySeparatorChar)
                If Not IO.Directory.Exists(v) Then Throw New IO.DirectoryNotFoundException(v)
                If v = m_Path Then Return
                m_Path = v
                Refresh()
                RaiseEvent Change(Me, EventArgs.Empty)
            End Set
        End Property

        Public ReadOnly Property DirListIndex As Integer
            Get
                If SelectedIndex < 0 Then Return -1
                Return SelectedIndex - m_Cur - 1
            End Get
        End Property

        Public Overrides Sub Refresh()
            Items.Clear()
            m_Dirs.Clear()
            Dim d As IO.DirectoryInfo = New IO.DirectoryInfo(m_Path)
            Do While d IsNot Nothing
                m_Dirs.Insert(0, d.FullName)
                d = d.Parent
            Loop
            m_Cur = m_Dirs.Count - 1
            Dim subs As String() = Array.FindAll(IO.Directory.GetDirectories(m_Path),
                                                 Function(x) (IO.File.GetAttributes(x) And IO.FileAttributes.Hidden) = 0)
            Array.Sort(subs, StringComparer.OrdinalIgnoreCase)
            m_Dirs.AddRange(subs)
            For i As Integer = 0 To m_Dirs.Count - 1
                Dim n As String = IO.Path.GetFileName(m_Dirs(i).TrimEnd(IO.Path.DirectorySeparatorChar))
                If n = "" Then n = m_Dirs(i)
                Items.Add(Space(2 * Math.Min(i, m_Cur + 1)) & n)
            Next
            SelectedIndex = m_Cur
            MyBase.Refresh()
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            If SelectedIndex >= 0 Then Path = m_Dirs(SelectedIndex)
        End Sub
    End Class

    ''' <summary>
    ''' The files of Path that fit Pattern (patterns joined by ";", matched without case) and the
    ''' attribute switches, sorted by name. Refresh reads the folder again.
    ''' </summary>
    Public Class FileListBox
        Inherits ListBox

        Private m_Path As String = Environment.CurrentDirectory
        Private m_Pattern As String = "*.*"

        Public Property Archive As Boolean = True
        Public Property Hidden As Boolean
        Public Property Normal As Boolean = True
        Public Property [ReadOnly] As Boolean = True
        Public Property System As Boolean

        Public Property Path As String
            Get
                Return m_Path
            End Get
            Set(ByVal v As String)
                m_Path = v
                Refresh()
            End Set
        End Property

        Public Property Pattern As String
            Get
                Return m_Pattern
            End Get
            Set(ByVal v As String)
                m_Pattern = v
                Refresh()
            End Set
        End Property

        Public Overrides Sub Refresh()
            Items.Clear()
            Dim names As New List(Of String)
            For Each f As IO.FileInfo In New IO.DirectoryInfo(m_Path).GetFiles()
                Dim a As IO.FileAttributes = f.Attributes
                If (a And IO.FileAttributes.Hidden) <> 0 AndAlso Not Hidden Then Continue For
                If (a And IO.FileAttributes.System) <> 0 AndAlso Not System Then Continue For
                If (a And IO.FileAttributes.ReadOnly) <> 0 AndAlso Not [ReadOnly] Then Continue For
                If Not (Normal OrElse Archive) Then Continue For
                For Each p As String In m_Pattern.Split(";"c)
                    p = p.Trim().ToLower()
                    If p = "*.*" Then p = "*"
                    If f.Name.ToLower() Like p Then
                        names.Add(f.Name)
                        Exit For
                    End If
                Next
            Next
            names.Sort(StringComparer.OrdinalIgnoreCase)
            Items.AddRange(names.ToArray())
            MyBase.Refresh()
        End Sub
    End Class

End Namespace
