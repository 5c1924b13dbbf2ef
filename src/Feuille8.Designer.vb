Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class Feuille8
#Region "Windows Form Designer generated code "
    <DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Text4 As System.Windows.Forms.TextBox
    Public WithEvents Text5 As System.Windows.Forms.TextBox
    Public WithEvents Commande10 As System.Windows.Forms.Button
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents Grid1 As AxMSFlexGridLib.AxMSFlexGrid
	Public WithEvents coche3 As System.Windows.Forms.CheckBox
	Public WithEvents Coche2 As System.Windows.Forms.CheckBox
	Public WithEvents Commande17 As System.Windows.Forms.Button
	Public WithEvents Commande16 As System.Windows.Forms.Button
	Public WithEvents Commande15 As System.Windows.Forms.Button
	Public WithEvents Commande6 As System.Windows.Forms.Button
	Public WithEvents Commande7 As System.Windows.Forms.Button
	Public WithEvents Commande5 As System.Windows.Forms.Button
	Public WithEvents Frame7 As System.Windows.Forms.GroupBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Combo2 As System.Windows.Forms.ComboBox
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Commande8 As System.Windows.Forms.Button
    Public WithEvents Commande9 As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents Commande14 As System.Windows.Forms.Button
	Public WithEvents Commande13 As System.Windows.Forms.Button
	Public WithEvents Commande12 As System.Windows.Forms.Button
	Public WithEvents Commande11 As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents List1 As System.Windows.Forms.ListBox
	Public WithEvents coche1 As System.Windows.Forms.CheckBox
	Public WithEvents Commande2 As System.Windows.Forms.Button
	Public WithEvents Commande1 As System.Windows.Forms.Button
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents slider1 As System.Windows.Forms.TrackBar
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents etiq8 As System.Windows.Forms.Label
    Public WithEvents etiq7 As System.Windows.Forms.Label
    Public WithEvents etiq6 As System.Windows.Forms.Label
    Public WithEvents etiq5 As System.Windows.Forms.Label
    Public WithEvents etiq4 As System.Windows.Forms.Label
    Public WithEvents etiq3 As System.Windows.Forms.Label
    Public WithEvents etiq2 As System.Windows.Forms.Label
    Public WithEvents etiq1 As System.Windows.Forms.Label
    Public WithEvents frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Commande4 As System.Windows.Forms.Button
    Public WithEvents Commande3 As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Feuille8))
		Me.components = New Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.Text5 = New System.Windows.Forms.TextBox()
        Me.Commande10 = New System.Windows.Forms.Button()
		Me.Grid1 = New AxMSFlexGridLib.AxMSFlexGrid()
		Me.Frame7 = New System.Windows.Forms.GroupBox()
		Me.coche3 = New System.Windows.Forms.CheckBox()
		Me.Coche2 = New System.Windows.Forms.CheckBox()
		Me.Commande17 = New System.Windows.Forms.Button()
		Me.Commande16 = New System.Windows.Forms.Button()
		Me.Commande15 = New System.Windows.Forms.Button()
		Me.Commande6 = New System.Windows.Forms.Button()
		Me.Commande7 = New System.Windows.Forms.Button()
		Me.Commande5 = New System.Windows.Forms.Button()
		Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Commande8 = New System.Windows.Forms.Button()
        Me.Commande9 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.Commande14 = New System.Windows.Forms.Button()
		Me.Commande13 = New System.Windows.Forms.Button()
		Me.Commande12 = New System.Windows.Forms.Button()
		Me.Commande11 = New System.Windows.Forms.Button()
		Me.Frame3 = New System.Windows.Forms.GroupBox()
		Me.List1 = New System.Windows.Forms.ListBox()
		Me.coche1 = New System.Windows.Forms.CheckBox()
		Me.Commande2 = New System.Windows.Forms.Button()
		Me.Commande1 = New System.Windows.Forms.Button()
        Me.slider1 = New System.Windows.Forms.TrackBar()
        Me.Timer1 = New System.Windows.Forms.Timer(components)
        Me.frame2 = New System.Windows.Forms.GroupBox()
        Me.etiq8 = New System.Windows.Forms.Label()
        Me.etiq7 = New System.Windows.Forms.Label()
        Me.etiq6 = New System.Windows.Forms.Label()
        Me.etiq5 = New System.Windows.Forms.Label()
        Me.etiq4 = New System.Windows.Forms.Label()
        Me.etiq3 = New System.Windows.Forms.Label()
        Me.etiq2 = New System.Windows.Forms.Label()
        Me.etiq1 = New System.Windows.Forms.Label()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Commande4 = New System.Windows.Forms.Button()
        Me.Commande3 = New System.Windows.Forms.Button()
        Me.Frame4.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.frame2.SuspendLayout()
        Me.SuspendLayout()
        Me.ToolTip1.Active = True
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.slider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.Text = "TRACER : grille"
		Me.ClientSize = New System.Drawing.Size(626, 440)
		Me.Location = New System.Drawing.Point(37, 50)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Icon = CType(resources.GetObject("Feuille8.Icon"), System.Drawing.Icon)
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Tag = "feuille8"
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.MaximizeBox = True
		Me.MinimizeBox = True
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = True
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "Feuille8"
		Me.Frame4.BackColor = System.Drawing.SystemColors.Window
		Me.Frame4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Frame4.Size = New System.Drawing.Size(145, 114)
		Me.Frame4.Location = New System.Drawing.Point(477, 300)
		Me.Frame4.TabIndex = 44
		Me.Frame4.Tag = "frame4"
		Me.Frame4.Enabled = True
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Visible = True
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame4.Name = "Frame4"
        Me.Text4.AutoSize = False
        Me.Text4.Size = New System.Drawing.Size(120, 41)
        Me.Text4.Location = New System.Drawing.Point(7, 10)
        Me.Text4.Multiline = True
        Me.Text4.TabIndex = 47
        Me.Text4.AcceptsReturn = True
        Me.Text4.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Text4.BackColor = System.Drawing.SystemColors.Window
        Me.Text4.CausesValidation = True
        Me.Text4.Enabled = True
        Me.Text4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text4.HideSelection = True
        Me.Text4.ReadOnly = False
        Me.Text4.MaxLength = 0
        Me.Text4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text4.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Text4.TabStop = True
        Me.Text4.Visible = True
        Me.Text4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Text4.Name = "Text4"
        Me.Text5.AutoSize = False
        Me.Text5.Size = New System.Drawing.Size(120, 25)
        Me.Text5.Location = New System.Drawing.Point(7, 54)
        Me.Text5.TabIndex = 46
        Me.Text5.AcceptsReturn = True
        Me.Text5.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Text5.BackColor = System.Drawing.SystemColors.Window
        Me.Text5.CausesValidation = True
        Me.Text5.Enabled = True
        Me.Text5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text5.HideSelection = True
        Me.Text5.ReadOnly = False
        Me.Text5.MaxLength = 0
        Me.Text5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text5.MultiLine = False
        Me.Text5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text5.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Text5.TabStop = True
        Me.Text5.Visible = True
        Me.Text5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Text5.Name = "Text5"
        Me.Commande10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Commande10.Text = "validation"
        Me.AcceptButton = Me.Commande10
        Me.Commande10.Size = New System.Drawing.Size(97, 25)
        Me.Commande10.Location = New System.Drawing.Point(17, 84)
        Me.Commande10.TabIndex = 45
        Me.Commande10.BackColor = System.Drawing.SystemColors.Control
        Me.Commande10.CausesValidation = True
        Me.Commande10.Enabled = True
        Me.Commande10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Commande10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Commande10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Commande10.TabStop = True
        Me.Commande10.Name = "Commande10"
		Me.Grid1.OcxState = CType(resources.GetObject("Grid1.OcxState"), System.Windows.Forms.AxHost.State)
		Me.Grid1.Size = New System.Drawing.Size(353, 321)
		Me.Grid1.Location = New System.Drawing.Point(120, 56)
		Me.Grid1.TabIndex = 43
		Me.Grid1.Name = "Grid1"
		Me.Frame7.BackColor = System.Drawing.SystemColors.Window
		Me.Frame7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Frame7.Size = New System.Drawing.Size(105, 200)
		Me.Frame7.Location = New System.Drawing.Point(8, 31)
		Me.Frame7.TabIndex = 32
		Me.Frame7.Tag = "frame7"
		Me.Frame7.Enabled = True
		Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame7.Visible = True
        Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame7.Name = "Frame7"
		Me.coche3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.coche3.BackColor = System.Drawing.SystemColors.Window
		Me.coche3.Text = "Check1"
		Me.coche3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.coche3.Size = New System.Drawing.Size(17, 14)
		Me.coche3.Location = New System.Drawing.Point(72, 30)
		Me.coche3.TabIndex = 42
		Me.coche3.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.coche3.CausesValidation = True
		Me.coche3.Enabled = True
		Me.coche3.Cursor = System.Windows.Forms.Cursors.Default
		Me.coche3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.coche3.Appearance = System.Windows.Forms.Appearance.Normal
		Me.coche3.TabStop = True
		Me.coche3.CheckState = System.Windows.Forms.CheckState.Unchecked
		Me.coche3.Visible = True
		Me.coche3.Name = "coche3"
		Me.Coche2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche2.BackColor = System.Drawing.SystemColors.Window
		Me.Coche2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche2.Size = New System.Drawing.Size(17, 14)
		Me.Coche2.Location = New System.Drawing.Point(72, 11)
		Me.Coche2.TabIndex = 41
		Me.Coche2.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Coche2.Text = ""
		Me.Coche2.CausesValidation = True
		Me.Coche2.Enabled = True
		Me.Coche2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche2.Appearance = System.Windows.Forms.Appearance.Normal
		Me.Coche2.TabStop = True
		Me.Coche2.CheckState = System.Windows.Forms.CheckState.Unchecked
		Me.Coche2.Visible = True
		Me.Coche2.Name = "Coche2"
		Me.Commande17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande17.Text = "restaurer"
		Me.Commande17.Size = New System.Drawing.Size(80, 20)
		Me.Commande17.Location = New System.Drawing.Point(8, 167)
		Me.Commande17.TabIndex = 38
		Me.Commande17.BackColor = System.Drawing.SystemColors.Control
		Me.Commande17.CausesValidation = True
		Me.Commande17.Enabled = True
		Me.Commande17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande17.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande17.TabStop = True
		Me.Commande17.Name = "Commande17"
		Me.Commande16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande16.Text = "appliquer"
		Me.Commande16.Size = New System.Drawing.Size(80, 20)
		Me.Commande16.Location = New System.Drawing.Point(8, 139)
		Me.Commande16.TabIndex = 37
		Me.Commande16.BackColor = System.Drawing.SystemColors.Control
		Me.Commande16.CausesValidation = True
		Me.Commande16.Enabled = True
		Me.Commande16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande16.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande16.TabStop = True
		Me.Commande16.Name = "Commande16"
		Me.Commande15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande15.Text = "rechercher"
		Me.Commande15.Size = New System.Drawing.Size(80, 20)
		Me.Commande15.Location = New System.Drawing.Point(8, 108)
		Me.Commande15.TabIndex = 36
		Me.Commande15.BackColor = System.Drawing.SystemColors.Control
		Me.Commande15.CausesValidation = True
		Me.Commande15.Enabled = True
		Me.Commande15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande15.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande15.TabStop = True
		Me.Commande15.Name = "Commande15"
		Me.Commande6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande6.Text = "liaison"
		Me.Commande6.Size = New System.Drawing.Size(80, 20)
		Me.Commande6.Location = New System.Drawing.Point(8, 78)
		Me.Commande6.TabIndex = 35
		Me.Commande6.BackColor = System.Drawing.SystemColors.Control
		Me.Commande6.CausesValidation = True
		Me.Commande6.Enabled = True
		Me.Commande6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande6.TabStop = True
		Me.Commande6.Name = "Commande6"
		Me.Commande7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande7.Text = "statistiques"
		Me.Commande7.Size = New System.Drawing.Size(80, 20)
		Me.Commande7.Location = New System.Drawing.Point(8, 47)
		Me.Commande7.TabIndex = 34
		Me.Commande7.BackColor = System.Drawing.SystemColors.Control
		Me.Commande7.CausesValidation = True
		Me.Commande7.Enabled = True
		Me.Commande7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande7.TabStop = True
		Me.Commande7.Name = "Commande7"
		Me.Commande5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande5.Text = "copier"
		Me.Commande5.Size = New System.Drawing.Size(56, 20)
		Me.Commande5.Location = New System.Drawing.Point(8, 16)
		Me.Commande5.TabIndex = 33
		Me.Commande5.BackColor = System.Drawing.SystemColors.Control
		Me.Commande5.CausesValidation = True
		Me.Commande5.Enabled = True
		Me.Commande5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande5.TabStop = True
		Me.Commande5.Name = "Commande5"
		Me.Frame6.BackColor = System.Drawing.SystemColors.Window
		Me.Frame6.Text = "conversions dates"
		Me.Frame6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Frame6.Size = New System.Drawing.Size(145, 217)
		Me.Frame6.Location = New System.Drawing.Point(479, 80)
		Me.Frame6.TabIndex = 21
		Me.Frame6.Tag = "frame6"
		Me.Frame6.Enabled = True
		Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame6.Visible = True
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame6.Name = "Frame6"
        Me.Combo1.Size = New System.Drawing.Size(54, 21)
        Me.Combo1.Location = New System.Drawing.Point(54, 20)
        Me.Combo1.TabIndex = 31
        Me.Combo1.BackColor = System.Drawing.SystemColors.Window
        Me.Combo1.CausesValidation = True
        Me.Combo1.Enabled = True
        Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo1.IntegralHeight = True
        Me.Combo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo1.Sorted = False
        Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.Combo1.TabStop = True
        Me.Combo1.Visible = True
        Me.Combo1.Name = "Combo1"
        Me.Combo2.Size = New System.Drawing.Size(54, 21)
        Me.Combo2.Location = New System.Drawing.Point(54, 54)
        Me.Combo2.TabIndex = 29
        Me.Combo2.BackColor = System.Drawing.SystemColors.Window
        Me.Combo2.CausesValidation = True
        Me.Combo2.Enabled = True
        Me.Combo2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo2.IntegralHeight = True
        Me.Combo2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo2.Sorted = False
        Me.Combo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.Combo2.TabStop = True
        Me.Combo2.Visible = True
        Me.Combo2.Name = "Combo2"
        Me.Text1.AutoSize = False
        Me.Text1.Size = New System.Drawing.Size(54, 21)
        Me.Text1.Location = New System.Drawing.Point(54, 87)
        Me.Text1.TabIndex = 27
        Me.Text1.AcceptsReturn = True
        Me.Text1.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Text1.BackColor = System.Drawing.SystemColors.Window
        Me.Text1.CausesValidation = True
        Me.Text1.Enabled = True
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.HideSelection = True
        Me.Text1.ReadOnly = False
        Me.Text1.MaxLength = 0
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.MultiLine = False
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Text1.TabStop = True
        Me.Text1.Visible = True
        Me.Text1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text1.Name = "Text1"
        Me.Text2.AutoSize = False
        Me.Text2.Size = New System.Drawing.Size(54, 21)
        Me.Text2.Location = New System.Drawing.Point(54, 127)
        Me.Text2.TabIndex = 24
        Me.Text2.AcceptsReturn = True
        Me.Text2.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Text2.BackColor = System.Drawing.SystemColors.Window
        Me.Text2.CausesValidation = True
        Me.Text2.Enabled = True
        Me.Text2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text2.HideSelection = True
        Me.Text2.ReadOnly = False
        Me.Text2.MaxLength = 0
        Me.Text2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text2.MultiLine = False
        Me.Text2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Text2.TabStop = True
        Me.Text2.Visible = True
        Me.Text2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text2.Name = "Text2"
        Me.Commande8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Commande8.Text = "nombre -> date"
        Me.Commande8.Size = New System.Drawing.Size(107, 25)
        Me.Commande8.Location = New System.Drawing.Point(7, 152)
        Me.Commande8.TabIndex = 23
        Me.Commande8.BackColor = System.Drawing.SystemColors.Control
        Me.Commande8.CausesValidation = True
        Me.Commande8.Enabled = True
        Me.Commande8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Commande8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Commande8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Commande8.TabStop = True
        Me.Commande8.Name = "Commande8"
        Me.Commande9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Commande9.Text = "date -> nombre"
        Me.Commande9.Size = New System.Drawing.Size(107, 21)
        Me.Commande9.Location = New System.Drawing.Point(7, 184)
        Me.Commande9.TabIndex = 22
        Me.Commande9.BackColor = System.Drawing.SystemColors.Control
        Me.Commande9.CausesValidation = True
        Me.Commande9.Enabled = True
        Me.Commande9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Commande9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Commande9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Commande9.TabStop = True
        Me.Commande9.Name = "Commande9"
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Text = "jour :"
        Me.Label1.Size = New System.Drawing.Size(47, 17)
        Me.Label1.Location = New System.Drawing.Point(7, 20)
        Me.Label1.TabIndex = 30
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label1.Enabled = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.UseMnemonic = True
        Me.Label1.Visible = True
        Me.Label1.AutoSize = False
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label1.Name = "Label1"
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.Text = "mois :"
        Me.Label2.Size = New System.Drawing.Size(47, 17)
        Me.Label2.Location = New System.Drawing.Point(7, 54)
        Me.Label2.TabIndex = 28
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label2.Enabled = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.UseMnemonic = True
        Me.Label2.Visible = True
        Me.Label2.AutoSize = False
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label2.Name = "Label2"
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.Text = "an :"
        Me.Label3.Size = New System.Drawing.Size(47, 17)
        Me.Label3.Location = New System.Drawing.Point(7, 87)
        Me.Label3.TabIndex = 26
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label3.Enabled = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.UseMnemonic = True
        Me.Label3.Visible = True
        Me.Label3.AutoSize = False
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label3.Name = "Label3"
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label4.Text = "nombre :"
        Me.Label4.Size = New System.Drawing.Size(47, 17)
        Me.Label4.Location = New System.Drawing.Point(7, 127)
        Me.Label4.TabIndex = 25
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label4.Enabled = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.UseMnemonic = True
        Me.Label4.Visible = True
        Me.Label4.AutoSize = False
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label4.Name = "Label4"
        Me.Frame1.BackColor = System.Drawing.SystemColors.Window
        Me.Frame1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Frame1.Size = New System.Drawing.Size(135, 41)
        Me.Frame1.Location = New System.Drawing.Point(479, 32)
        Me.Frame1.TabIndex = 16
        Me.Frame1.Tag = "frame1"
        Me.Frame1.Enabled = True
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Visible = True
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Name = "Frame1"
		Me.Commande14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande14.Text = ">>"
		Me.Commande14.Size = New System.Drawing.Size(27, 17)
		Me.Commande14.Location = New System.Drawing.Point(104, 16)
		Me.Commande14.TabIndex = 20
		Me.Commande14.BackColor = System.Drawing.SystemColors.Control
		Me.Commande14.CausesValidation = True
		Me.Commande14.Enabled = True
		Me.Commande14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande14.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande14.TabStop = True
		Me.Commande14.Name = "Commande14"
		Me.Commande13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande13.Text = ">"
		Me.Commande13.Size = New System.Drawing.Size(27, 17)
		Me.Commande13.Location = New System.Drawing.Point(70, 16)
		Me.Commande13.TabIndex = 19
		Me.Commande13.BackColor = System.Drawing.SystemColors.Control
		Me.Commande13.CausesValidation = True
		Me.Commande13.Enabled = True
		Me.Commande13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande13.TabStop = True
		Me.Commande13.Name = "Commande13"
		Me.Commande12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande12.Text = "<"
		Me.Commande12.Size = New System.Drawing.Size(27, 17)
		Me.Commande12.Location = New System.Drawing.Point(37, 16)
		Me.Commande12.TabIndex = 18
		Me.Commande12.BackColor = System.Drawing.SystemColors.Control
		Me.Commande12.CausesValidation = True
		Me.Commande12.Enabled = True
		Me.Commande12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande12.TabStop = True
		Me.Commande12.Name = "Commande12"
		Me.Commande11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande11.Text = "<<"
		Me.Commande11.Size = New System.Drawing.Size(27, 17)
		Me.Commande11.Location = New System.Drawing.Point(4, 16)
		Me.Commande11.TabIndex = 17
		Me.Commande11.BackColor = System.Drawing.SystemColors.Control
		Me.Commande11.CausesValidation = True
		Me.Commande11.Enabled = True
		Me.Commande11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande11.TabStop = True
		Me.Commande11.Name = "Commande11"
		Me.Frame3.BackColor = System.Drawing.SystemColors.Window
		Me.Frame3.Text = "points/poids"
		Me.Frame3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Frame3.Size = New System.Drawing.Size(105, 137)
		Me.Frame3.Location = New System.Drawing.Point(8, 240)
		Me.Frame3.TabIndex = 12
		Me.Frame3.Tag = "frame3"
		Me.Frame3.Enabled = True
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Visible = True
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.Name = "Frame3"
		Me.List1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.List1.Size = New System.Drawing.Size(73, 19)
		Me.List1.Location = New System.Drawing.Point(8, 16)
		Me.List1.TabIndex = 39
		Me.List1.BackColor = System.Drawing.SystemColors.Window
		Me.List1.CausesValidation = True
		Me.List1.Enabled = True
		Me.List1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.List1.IntegralHeight = True
		Me.List1.Cursor = System.Windows.Forms.Cursors.Default
		Me.List1.SelectionMode = System.Windows.Forms.SelectionMode.One
		Me.List1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.List1.Sorted = False
		Me.List1.TabStop = True
		Me.List1.Visible = True
		Me.List1.MultiColumn = False
		Me.List1.Name = "List1"
		Me.coche1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.coche1.BackColor = System.Drawing.SystemColors.Window
		Me.coche1.Text = "mise à jour"
		Me.coche1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.coche1.Size = New System.Drawing.Size(64, 24)
		Me.coche1.Location = New System.Drawing.Point(8, 107)
		Me.coche1.TabIndex = 15
		Me.coche1.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.coche1.CausesValidation = True
		Me.coche1.Enabled = True
		Me.coche1.Cursor = System.Windows.Forms.Cursors.Default
		Me.coche1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.coche1.Appearance = System.Windows.Forms.Appearance.Normal
		Me.coche1.TabStop = True
		Me.coche1.CheckState = System.Windows.Forms.CheckState.Unchecked
		Me.coche1.Visible = True
		Me.coche1.Name = "coche1"
		Me.Commande2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande2.Text = "supprimer"
		Me.Commande2.Size = New System.Drawing.Size(67, 20)
		Me.Commande2.Location = New System.Drawing.Point(8, 74)
		Me.Commande2.TabIndex = 14
		Me.Commande2.BackColor = System.Drawing.SystemColors.Control
		Me.Commande2.CausesValidation = True
		Me.Commande2.Enabled = True
		Me.Commande2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande2.TabStop = True
		Me.Commande2.Name = "Commande2"
		Me.Commande1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande1.Text = "ajouter"
		Me.Commande1.Size = New System.Drawing.Size(67, 20)
		Me.Commande1.Location = New System.Drawing.Point(8, 47)
		Me.Commande1.TabIndex = 13
		Me.Commande1.BackColor = System.Drawing.SystemColors.Control
		Me.Commande1.CausesValidation = True
		Me.Commande1.Enabled = True
		Me.Commande1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande1.TabStop = True
		Me.Commande1.Name = "Commande1"
        Me.slider1.Size = New System.Drawing.Size(345, 25)
        Me.slider1.Location = New System.Drawing.Point(120, 384)
        Me.slider1.TabIndex = 11
        Me.slider1.Name = "Slider1"
        Me.Timer1.Interval = 1000
        Me.Timer1.Enabled = True
        Me.frame2.BackColor = System.Drawing.SystemColors.Window
        Me.frame2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.frame2.Size = New System.Drawing.Size(353, 33)
        Me.frame2.Location = New System.Drawing.Point(120, 24)
        Me.frame2.TabIndex = 3
        Me.frame2.Tag = "frame2"
        Me.frame2.Enabled = True
        Me.frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frame2.Visible = True
        Me.frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.frame2.Name = "frame2"
        Me.etiq8.Text = "etiq8"
        Me.etiq8.Size = New System.Drawing.Size(29, 13)
        Me.etiq8.Location = New System.Drawing.Point(350, 8)
        Me.etiq8.TabIndex = 40
        Me.etiq8.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.etiq8.BackColor = System.Drawing.SystemColors.Control
        Me.etiq8.Enabled = True
        Me.etiq8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.etiq8.Cursor = System.Windows.Forms.Cursors.Default
        Me.etiq8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.etiq8.UseMnemonic = True
        Me.etiq8.Visible = True
        Me.etiq8.AutoSize = True
        Me.etiq8.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.etiq8.Name = "etiq8"
        Me.etiq7.Text = "etiq7"
        Me.etiq7.Size = New System.Drawing.Size(29, 13)
        Me.etiq7.Location = New System.Drawing.Point(300, 8)
        Me.etiq7.TabIndex = 10
        Me.etiq7.Tag = "frame2"
        Me.etiq7.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.etiq7.BackColor = System.Drawing.SystemColors.Control
        Me.etiq7.Enabled = True
        Me.etiq7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.etiq7.Cursor = System.Windows.Forms.Cursors.Default
        Me.etiq7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.etiq7.UseMnemonic = True
        Me.etiq7.Visible = True
        Me.etiq7.AutoSize = True
        Me.etiq7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.etiq7.Name = "etiq7"
        Me.etiq6.Text = "etiq6"
        Me.etiq6.Size = New System.Drawing.Size(29, 13)
        Me.etiq6.Location = New System.Drawing.Point(250, 8)
        Me.etiq6.TabIndex = 9
        Me.etiq6.Tag = "frame2"
        Me.etiq6.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.etiq6.BackColor = System.Drawing.SystemColors.Control
        Me.etiq6.Enabled = True
        Me.etiq6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.etiq6.Cursor = System.Windows.Forms.Cursors.Default
        Me.etiq6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.etiq6.UseMnemonic = True
        Me.etiq6.Visible = True
        Me.etiq6.AutoSize = True
        Me.etiq6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.etiq6.Name = "etiq6"
        Me.etiq5.Text = "etiq5"
        Me.etiq5.Size = New System.Drawing.Size(29, 13)
        Me.etiq5.Location = New System.Drawing.Point(200, 8)
        Me.etiq5.TabIndex = 8
        Me.etiq5.Tag = "frame2"
        Me.etiq5.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.etiq5.BackColor = System.Drawing.SystemColors.Control
        Me.etiq5.Enabled = True
        Me.etiq5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.etiq5.Cursor = System.Windows.Forms.Cursors.Default
        Me.etiq5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.etiq5.UseMnemonic = True
        Me.etiq5.Visible = True
        Me.etiq5.AutoSize = True
        Me.etiq5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.etiq5.Name = "etiq5"
        Me.etiq4.Text = "etiq4"
        Me.etiq4.Size = New System.Drawing.Size(29, 13)
        Me.etiq4.Location = New System.Drawing.Point(150, 8)
        Me.etiq4.TabIndex = 7
        Me.etiq4.Tag = "frame2"
        Me.etiq4.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.etiq4.BackColor = System.Drawing.SystemColors.Control
        Me.etiq4.Enabled = True
        Me.etiq4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.etiq4.Cursor = System.Windows.Forms.Cursors.Default
        Me.etiq4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.etiq4.UseMnemonic = True
        Me.etiq4.Visible = True
        Me.etiq4.AutoSize = True
        Me.etiq4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.etiq4.Name = "etiq4"
        Me.etiq3.Text = "etiq3"
        Me.etiq3.Size = New System.Drawing.Size(29, 13)
        Me.etiq3.Location = New System.Drawing.Point(100, 8)
        Me.etiq3.TabIndex = 6
        Me.etiq3.Tag = "frame2"
        Me.etiq3.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.etiq3.BackColor = System.Drawing.SystemColors.Control
        Me.etiq3.Enabled = True
        Me.etiq3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.etiq3.Cursor = System.Windows.Forms.Cursors.Default
        Me.etiq3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.etiq3.UseMnemonic = True
        Me.etiq3.Visible = True
        Me.etiq3.AutoSize = True
        Me.etiq3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.etiq3.Name = "etiq3"
        Me.etiq2.Text = "etiq2"
        Me.etiq2.Size = New System.Drawing.Size(29, 13)
        Me.etiq2.Location = New System.Drawing.Point(50, 8)
        Me.etiq2.TabIndex = 5
        Me.etiq2.Tag = "frame2"
        Me.etiq2.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.etiq2.BackColor = System.Drawing.SystemColors.Control
        Me.etiq2.Enabled = True
        Me.etiq2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.etiq2.Cursor = System.Windows.Forms.Cursors.Default
        Me.etiq2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.etiq2.UseMnemonic = True
        Me.etiq2.Visible = True
        Me.etiq2.AutoSize = True
        Me.etiq2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.etiq2.Name = "etiq2"
        Me.etiq1.Text = "etiq1"
        Me.etiq1.Size = New System.Drawing.Size(29, 13)
        Me.etiq1.Location = New System.Drawing.Point(1, 8)
        Me.etiq1.TabIndex = 4
        Me.etiq1.Tag = "frame2"
        Me.etiq1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.etiq1.BackColor = System.Drawing.SystemColors.Control
        Me.etiq1.Enabled = True
        Me.etiq1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.etiq1.Cursor = System.Windows.Forms.Cursors.Default
        Me.etiq1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.etiq1.UseMnemonic = True
        Me.etiq1.Visible = True
        Me.etiq1.AutoSize = True
        Me.etiq1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.etiq1.Name = "etiq1"
        Me.Text3.AutoSize = False
        Me.Text3.Size = New System.Drawing.Size(617, 27)
        Me.Text3.Location = New System.Drawing.Point(8, 0)
        Me.Text3.Multiline = True
        Me.Text3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Text3.TabIndex = 2
        Me.Text3.AcceptsReturn = True
        Me.Text3.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Text3.BackColor = System.Drawing.SystemColors.Window
        Me.Text3.CausesValidation = True
        Me.Text3.Enabled = True
        Me.Text3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text3.HideSelection = True
        Me.Text3.ReadOnly = False
        Me.Text3.MaxLength = 0
        Me.Text3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text3.TabStop = True
        Me.Text3.Visible = True
        Me.Text3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Text3.Name = "Text3"
        Me.Commande4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Commande4.Text = "ok"
        Me.Commande4.Size = New System.Drawing.Size(47, 27)
        Me.Commande4.Location = New System.Drawing.Point(8, 384)
        Me.Commande4.TabIndex = 1
        Me.Commande4.BackColor = System.Drawing.SystemColors.Control
        Me.Commande4.CausesValidation = True
        Me.Commande4.Enabled = True
        Me.Commande4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Commande4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Commande4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Commande4.TabStop = True
        Me.Commande4.Name = "Commande4"
        Me.Commande3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Commande3.Text = "fermer"
        Me.Commande3.Size = New System.Drawing.Size(47, 27)
        Me.Commande3.Location = New System.Drawing.Point(64, 384)
        Me.Commande3.TabIndex = 0
        Me.Commande3.BackColor = System.Drawing.SystemColors.Control
        Me.Commande3.CausesValidation = True
        Me.Commande3.Enabled = True
        Me.Commande3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Commande3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Commande3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Commande3.TabStop = True
        Me.Commande3.Name = "Commande3"
        Me.Controls.Add(Frame4)
        Me.Controls.Add(Grid1)
        Me.Controls.Add(Frame7)
        Me.Controls.Add(Frame6)
        Me.Controls.Add(Frame1)
        Me.Controls.Add(Frame3)
        Me.Controls.Add(slider1)
        Me.Controls.Add(frame2)
        Me.Controls.Add(Text3)
        Me.Controls.Add(Commande4)
        Me.Controls.Add(Commande3)
        Me.Frame4.Controls.Add(Text4)
        Me.Frame4.Controls.Add(Text5)
        Me.Frame4.Controls.Add(Commande10)
        Me.Frame7.Controls.Add(coche3)
        Me.Frame7.Controls.Add(Coche2)
        Me.Frame7.Controls.Add(Commande17)
        Me.Frame7.Controls.Add(Commande16)
        Me.Frame7.Controls.Add(Commande15)
        Me.Frame7.Controls.Add(Commande6)
        Me.Frame7.Controls.Add(Commande7)
        Me.Frame7.Controls.Add(Commande5)
        Me.Frame6.Controls.Add(Combo1)
        Me.Frame6.Controls.Add(Combo2)
        Me.Frame6.Controls.Add(Text1)
        Me.Frame6.Controls.Add(Text2)
        Me.Frame6.Controls.Add(Commande8)
        Me.Frame6.Controls.Add(Commande9)
        Me.Frame6.Controls.Add(Label1)
        Me.Frame6.Controls.Add(Label2)
        Me.Frame6.Controls.Add(Label3)
        Me.Frame6.Controls.Add(Label4)
        Me.Frame1.Controls.Add(Commande14)
        Me.Frame1.Controls.Add(Commande13)
        Me.Frame1.Controls.Add(Commande12)
        Me.Frame1.Controls.Add(Commande11)
        Me.Frame3.Controls.Add(List1)
        Me.Frame3.Controls.Add(coche1)
        Me.Frame3.Controls.Add(Commande2)
        Me.Frame3.Controls.Add(Commande1)
        Me.frame2.Controls.Add(etiq8)
        Me.frame2.Controls.Add(etiq7)
        Me.frame2.Controls.Add(etiq6)
        Me.frame2.Controls.Add(etiq5)
        Me.frame2.Controls.Add(etiq4)
        Me.frame2.Controls.Add(etiq3)
        Me.frame2.Controls.Add(etiq2)
        Me.frame2.Controls.Add(etiq1)
        CType(Me.slider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame4.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.frame2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region 
End Class
