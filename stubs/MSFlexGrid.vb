' Stand-in for the MSFlexGrid ActiveX control (AxMSFlexGridLib.AxMSFlexGrid and MSFlexGridLib), which can't
' be had here: a Windows Forms control that holds a grid of text cells, draws them with fixed rows and
' columns, scrolls by whole rows and columns, and selects with the mouse and the keys. Widths are in twips.
Imports System.ComponentModel

Namespace MSFlexGridLib
    ''' <summary>
    ''' Only two settings exist here; MSFlexGridLib also defines flexHighlightNever as 0, which this
    ''' stub cannot take.
    ''' </summary>
    Public Enum HighLightSettings
        flexHighlightAlways = 1
        flexHighlightWithFocus = 2
    End Enum
End Namespace

Namespace AxMSFlexGridLib
    Public Class AxMSFlexGrid
        Inherits Control
        Implements ISupportInitialize

        Public Event DblClick As EventHandler

        Private Const twipsParPixel As Integer = 15 ' écran à 96 points par pouce
        Private Const largeurDefaut As Integer = 960
        Private ReadOnly vs As New VScrollBar, hs As New HScrollBar
        Private ReadOnly cells As New List(Of String())
        Private ReadOnly widths As New List(Of Integer)
        Private ncols, nfixr, nfixc, mrow, mcol, mrowsel, mcolsel As Integer
        Private glisse As Integer ' souris enfoncée sur : 1 des cellules, 2 une colonne fixe, 3 une ligne fixe

        Public Property HighLight As MSFlexGridLib.HighLightSettings = MSFlexGridLib.HighLightSettings.flexHighlightAlways
        ' The persisted state of the ActiveX control that the designer hands on; the stand-in keeps it.
        Public Property OcxState As AxHost.State

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.Selectable Or ControlStyles.StandardClick Or ControlStyles.StandardDoubleClick, True)
            BackColor = SystemColors.Window
            vs.Dock = DockStyle.Right
            hs.Dock = DockStyle.Bottom
            vs.Visible = False
            hs.Visible = False
            Controls.Add(vs)
            Controls.Add(hs)
            AddHandler vs.ValueChanged, Sub() Invalidate()
            AddHandler hs.ValueChanged, Sub() Invalidate()
            ' Valeurs par défaut du contrôle : 2 lignes, 2 colonnes, une ligne et une colonne fixes.
            Cols = 2
            Rows = 2
            FixedRows = 1
            FixedCols = 1
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        ''' <summary>
        ''' EndInit does nothing here, so the OcxState the designer hands on is kept but never
        ''' applied: the grid keeps its built-in two rows and two columns. An AxHost instead applies
        ''' the saved state to the ActiveX control when initialization ends, restoring the rows,
        ''' columns and widths set at design time.
        ''' </summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Property Rows As Integer
            Get
                Return cells.Count
            End Get
            Set(ByVal value As Integer)
                While cells.Count < value
                    cells.Add(New String(ncols - 1) {})
                End While
                If value < cells.Count Then cells.RemoveRange(value, cells.Count - value)
                If nfixr > value Then nfixr = value
                Place(Math.Min(mrow, value - 1), mcol)
                Barres()
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return ncols
            End Get
            Set(ByVal value As Integer)
                ncols = value
                For i As Integer = 0 To cells.Count - 1
                    Dim r As String() = cells(i)
                    ReDim Preserve r(value - 1)
                    cells(i) = r
                Next
                While widths.Count < value
                    widths.Add(largeurDefaut)
                End While
                If value < widths.Count Then widths.RemoveRange(value, widths.Count - value)
                If nfixc > value Then nfixc = value
                Place(mrow, Math.Min(mcol, value - 1))
                Barres()
            End Set
        End Property

        Public Property FixedRows As Integer
            Get
                Return nfixr
            End Get
            Set(ByVal value As Integer)
                nfixr = value
                Place(Math.Max(mrow, Math.Min(value, Rows - 1)), mcol)
                Barres()
            End Set
        End Property

        Public Property FixedCols As Integer
            Get
                Return nfixc
            End Get
            Set(ByVal value As Integer)
                nfixc = value
                Place(mrow, Math.Max(mcol, Math.Min(value, ncols - 1)))
                Barres()
            End Set
        End Property

        ' Setting Row or Col moves the current cell and brings the selection back to it.
        Public Property Row As Integer
            Get
                Return mrow
            End Get
            Set(ByVal value As Integer)
                If value < 0 Or value >= Rows Then Err.Raise(30009, "MSFlexGrid", "Invalid Row value")
                Place(value, mcol)
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return mcol
            End Get
            Set(ByVal value As Integer)
                If value < 0 Or value >= ncols Then Err.Raise(30010, "MSFlexGrid", "Invalid Col value")
                Place(mrow, value)
            End Set
        End Property

        ''' <summary>
        ''' RowSel and ColSel are read-only in this stub and change only through the mouse and keys;
        ''' in MSFlexGrid both can also be set to extend the selection from code.
        ''' </summary>
        Public ReadOnly Property RowSel As Integer
            Get
                Return mrowsel
            End Get
        End Property

        Public ReadOnly Property ColSel As Integer
            Get
                Return mcolsel
            End Get
        End Property

        ' First scrollable column shown, and first scrollable row shown.
        Public ReadOnly Property LeftCol As Integer
            Get
                Return nfixc + hs.Value
            End Get
        End Property

        ''' <summary>
        ''' TopRow is private and LeftCol read-only in this stub, while MSFlexGrid exposes both as
        ''' properties that can be set to scroll the grid.
        ''' </summary>
        Private ReadOnly Property TopRow As Integer
            Get
                Return nfixr + vs.Value
            End Get
        End Property

        Public Property ColWidth(ByVal index As Integer) As Integer
            Get
                Return widths(index)
            End Get
            Set(ByVal value As Integer)
                widths(index) = value
                Barres()
            End Set
        End Property

        ' The text of the current cell.
        Public Shadows Property Text As String
            Get
                Return If(cells(mrow)(mcol), "")
            End Get
            Set(ByVal value As String)
                cells(mrow)(mcol) = value
                Invalidate()
            End Set
        End Property

        ' Adds a row at the end; the tabs of item separate its cells from column 0 on.
        Public Sub AddItem(ByVal item As String)
            ' Rows are only appended here; MSFlexGrid's AddItem also takes an optional index that
            ' inserts the row at that position.
            Dim r(ncols - 1) As String
            Dim parts As String() = item.Split(ControlChars.Tab)
            Array.Copy(parts, r, Math.Min(parts.Length, ncols))
            cells.Add(r)
            Barres()
        End Sub

        Public Sub RemoveItem(ByVal index As Integer)
            If index < 0 Or index >= Rows Then Err.Raise(30009, "MSFlexGrid", "Invalid Row value")
            If index >= nfixr And Rows - nfixr = 1 Then Err.Raise(30015, "MSFlexGrid", "Cannot remove last non-fixed row")
            cells.RemoveAt(index)
            Place(Math.Min(mrow, Rows - 1), mcol)
            Barres()
        End Sub

        Private Sub Place(ByVal r As Integer, ByVal c As Integer)
            mrow = Math.Max(r, 0)
            mcol = Math.Max(c, 0)
            mrowsel = mrow
            mcolsel = mcol
            Invalidate()
        End Sub

        '----- dessin et défilement

        Private Function Largeur(ByVal c As Integer) As Integer
            Return widths(c) \ twipsParPixel
        End Function

        Private Function Hauteur() As Integer
            Return Font.Height + 3
        End Function

        ' Rows and columns drawn, in order: the fixed ones, then the scrollable ones from TopRow/LeftCol.
        Private Iterator Function Lignes() As IEnumerable(Of Integer)
            For r As Integer = 0 To Rows - 1
                If r < nfixr Or r >= TopRow Then Yield r
            Next
        End Function

        Private Iterator Function Colonnes() As IEnumerable(Of Integer)
            For c As Integer = 0 To ncols - 1
                If c < nfixc Or c >= LeftCol Then Yield c
            Next
        End Function

        ' Scrollbars are shown when the rows or columns don't fit.
        Private Sub Barres()
            Dim h As Integer = ClientSize.Height, w As Integer = ClientSize.Width
            Dim fixw As Integer = 0, totw As Integer = 0
            For c As Integer = 0 To ncols - 1
                If c < nfixc Then fixw += Largeur(c) Else totw += Largeur(c)
            Next
            Dim fixh As Integer = nfixr * Hauteur(), toth As Integer = (Rows - nfixr) * Hauteur()
            Dim needv As Boolean = fixh + toth > h, needh As Boolean = fixw + totw > w - If(needv, vs.Width, 0)
            If needh And Not needv Then needv = fixh + toth > h - hs.Height
            Borne(vs, Math.Max(0, Rows - nfixr - 1), Math.Max(1, (h - fixh - If(needh, hs.Height, 0)) \ Hauteur()), needv)
            Borne(hs, Math.Max(0, ncols - nfixc - 1), 1, needh)
            Invalidate()
        End Sub

        Private Shared Sub Borne(ByVal b As ScrollBar, ByVal max As Integer, ByVal page As Integer, ByVal voir As Boolean)
            b.Value = If(voir, Math.Min(b.Value, Math.Max(0, max - page + 1)), 0)
            b.Maximum = max
            b.LargeChange = page
            b.Visible = voir
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            Barres()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            Barres()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics, y As Integer = 0, rh As Integer = Hauteur()
            Dim marque As Boolean = HighLight <> MSFlexGridLib.HighLightSettings.flexHighlightWithFocus OrElse Focused
            g.Clear(BackColor)
            For Each r As Integer In Lignes()
                Dim x As Integer = 0
                For Each c As Integer In Colonnes()
                    Dim cell As New Rectangle(x, y, Largeur(c), rh)
                    Dim fixe As Boolean = r < nfixr Or c < nfixc
                    Dim choisie As Boolean = marque And Not fixe And Not (r = mrow And c = mcol) And Entre(r, mrow, mrowsel) And Entre(c, mcol, mcolsel)
                    If fixe Then g.FillRectangle(SystemBrushes.Control, cell)
                    If choisie Then g.FillRectangle(SystemBrushes.Highlight, cell)
                    TextRenderer.DrawText(g, cells(r)(c), Font, cell, If(choisie, SystemColors.HighlightText, ForeColor), TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    g.DrawRectangle(SystemPens.ControlDark, cell)
                    If r = mrow And c = mcol And Focused Then ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(cell, -1, -1))
                    x += cell.Width
                    If x > ClientSize.Width Then Exit For
                Next
                y += rh
                If y > ClientSize.Height Then Exit For
            Next
            MyBase.OnPaint(e)
        End Sub

        Private Shared Function Entre(ByVal v As Integer, ByVal a As Integer, ByVal b As Integer) As Boolean
            Return v >= Math.Min(a, b) And v <= Math.Max(a, b)
        End Function

        '----- souris et clavier

        ' The cell under a point, or -1.
        Private Sub Cellule(ByVal p As Point, ByRef r As Integer, ByRef c As Integer)
            r = -1
            c = -1
            Dim y As Integer = 0
            For Each i As Integer In Lignes()
                y += Hauteur()
                If p.Y < y Then r = i : Exit For
            Next
            Dim x As Integer = 0
            For Each i As Integer In Colonnes()
                x += Largeur(i)
                If p.X < x Then c = i : Exit For
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            Dim r, c As Integer
            Cellule(e.Location, r, c)
            If e.Button <> MouseButtons.Left Or r < 0 Or c < 0 Or (r < nfixr And c < nfixc) Then Exit Sub
            ' A click on a fixed column selects the whole row, one on a fixed row the whole column.
            If c < nfixc Then
                glisse = 2
                Place(r, nfixc)
                Etend(r, ncols - 1)
            ElseIf r < nfixr Then
                glisse = 3
                Place(nfixr, c)
                Etend(Rows - 1, c)
            Else
                glisse = 1
                If (ModifierKeys And Keys.Shift) <> 0 Then Etend(r, c) Else Place(r, c)
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If e.Button <> MouseButtons.Left Then Exit Sub
            Dim r, c As Integer
            Cellule(e.Location, r, c)
            Select Case glisse
                Case 1 : If r >= nfixr And c >= nfixc Then Etend(r, c)
                Case 2 : If r >= nfixr Then Etend(r, ncols - 1)
                Case 3 : If c >= nfixc Then Etend(Rows - 1, c)
            End Select
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            glisse = 0
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            RaiseEvent DblClick(Me, e)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            vs.Value = Math.Max(0, Math.Min(vs.Value - Math.Sign(e.Delta) * 3, vs.Maximum - vs.LargeChange + 1))
        End Sub

        Private Sub Etend(ByVal r As Integer, ByVal c As Integer)
            mrowsel = r
            mcolsel = c
            Invalidate()
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ' Arrows, pages, Home and End move the current cell; with Shift they stretch the selection.
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Dim r As Integer = If(e.Shift, mrowsel, mrow), c As Integer = If(e.Shift, mcolsel, mcol)
            Select Case e.KeyCode
                Case Keys.Up : r -= 1
                Case Keys.Down : r += 1
                Case Keys.Left : c -= 1
                Case Keys.Right : c += 1
                Case Keys.PageUp : r -= vs.LargeChange
                Case Keys.PageDown : r += vs.LargeChange
                Case Keys.Home : c = nfixc : If e.Control Then r = nfixr
                Case Keys.End : c = ncols - 1 : If e.Control Then r = Rows - 1
                Case Else : Exit Sub
            End Select
            r = Math.Max(nfixr, Math.Min(r, Rows - 1))
            c = Math.Max(nfixc, Math.Min(c, ncols - 1))
            If e.Shift Then Etend(r, c) Else Place(r, c)
            Montre(r, c)
            e.Handled = True
        End Sub

        ' Scrolls so that cell (r, c) is in view.
        Private Sub Montre(ByVal r As Integer, ByVal c As Integer)
            If r >= nfixr And vs.Visible Then
                If r < TopRow Then vs.Value = r - nfixr
                If r >= TopRow + vs.LargeChange Then vs.Value = Math.Min(r - nfixr - vs.LargeChange + 1, vs.Maximum)
            End If
            If c >= nfixc And hs.Visible Then
                If c < LeftCol Then hs.Value = c - nfixc
                Do
                    Dim x As Integer = If(vs.Visible, vs.Width, 0)
                    For i As Integer = 0 To c
                        If i < nfixc Or i >= LeftCol Then x += Largeur(i)
                    Next
                    If x <= ClientSize.Width Or hs.Value >= hs.Maximum Then Exit Do
                    hs.Value += 1
                Loop
            End If
        End Sub
    End Class
End Namespace
