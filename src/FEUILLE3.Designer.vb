<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Feuille3
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents RichText1p As System.Windows.Forms.RichTextBox
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents Commande1 As System.Windows.Forms.Button
	Public WithEvents Commande2 As System.Windows.Forms.Button
	Public WithEvents Commande3 As System.Windows.Forms.Button
	Public WithEvents Commande4 As System.Windows.Forms.Button
	Public WithEvents Commande5 As System.Windows.Forms.Button
	Public WithEvents Commande6 As System.Windows.Forms.Button
	Public WithEvents Text1m As System.Windows.Forms.TextBox
	Public WithEvents Text1p As System.Windows.Forms.TextBox
	Public WithEvents Check1 As System.Windows.Forms.CheckBox
	Public WithEvents Texte2 As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Feuille3))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.RichText1p = New System.Windows.Forms.RichTextBox
		Me.Image1 = New System.Windows.Forms.PictureBox
		Me.Commande1 = New System.Windows.Forms.Button
		Me.Commande2 = New System.Windows.Forms.Button
		Me.Commande3 = New System.Windows.Forms.Button
		Me.Commande4 = New System.Windows.Forms.Button
		Me.Commande5 = New System.Windows.Forms.Button
		Me.Commande6 = New System.Windows.Forms.Button
		Me.Text1m = New System.Windows.Forms.TextBox
		Me.Text1p = New System.Windows.Forms.TextBox
		Me.Check1 = New System.Windows.Forms.CheckBox
		Me.Texte2 = New System.Windows.Forms.TextBox
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
		Me.Text = "Tracer : entrée des données"
		Me.ClientSize = New System.Drawing.Size(632, 158)
		Me.Location = New System.Drawing.Point(4, 304)
		Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Icon = CType(resources.GetObject("Feuille3.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Tag = "feuille3"
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = True
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "Feuille3"
		Me.RichText1p.Size = New System.Drawing.Size(25, 25)
		Me.RichText1p.Location = New System.Drawing.Point(8, 128)
		Me.RichText1p.TabIndex = 11
		Me.RichText1p.Rtf = resources.GetString("RichText1p.TextRTF")
		Me.RichText1p.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.RichText1p.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
		Me.RichText1p.Name = "RichText1p"
		Me.Image1.BackColor = System.Drawing.SystemColors.Window
		Me.Image1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Image1.Size = New System.Drawing.Size(561, 25)
		Me.Image1.Location = New System.Drawing.Point(8, 96)
		Me.Image1.TabIndex = 5
		Me.Image1.Dock = System.Windows.Forms.DockStyle.None
		Me.Image1.CausesValidation = True
		Me.Image1.Enabled = True
		Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Image1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Image1.TabStop = True
		Me.Image1.Visible = True
		Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me.Image1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Image1.Name = "Image1"
		Me.Commande1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande1.Text = "ok"
		Me.AcceptButton = Me.Commande1
		Me.Commande1.Size = New System.Drawing.Size(65, 27)
		Me.Commande1.Location = New System.Drawing.Point(0, 1)
		Me.Commande1.TabIndex = 0
		Me.Commande1.BackColor = System.Drawing.SystemColors.Control
		Me.Commande1.CausesValidation = True
		Me.Commande1.Enabled = True
		Me.Commande1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande1.TabStop = True
		Me.Commande1.Name = "Commande1"
		Me.Commande2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.CancelButton = Me.Commande2
		Me.Commande2.Text = "annuler"
		Me.Commande2.Size = New System.Drawing.Size(65, 20)
		Me.Commande2.Location = New System.Drawing.Point(1, 30)
		Me.Commande2.TabIndex = 2
		Me.Commande2.BackColor = System.Drawing.SystemColors.Control
		Me.Commande2.CausesValidation = True
		Me.Commande2.Enabled = True
		Me.Commande2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande2.TabStop = True
		Me.Commande2.Name = "Commande2"
		Me.Commande3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande3.Text = "fermer"
		Me.Commande3.Size = New System.Drawing.Size(49, 25)
		Me.Commande3.Location = New System.Drawing.Point(0, 56)
		Me.Commande3.TabIndex = 3
		Me.Commande3.BackColor = System.Drawing.SystemColors.Control
		Me.Commande3.CausesValidation = True
		Me.Commande3.Enabled = True
		Me.Commande3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande3.TabStop = True
		Me.Commande3.Name = "Commande3"
		Me.Commande4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande4.Text = "imprimer"
		Me.Commande4.Enabled = False
		Me.Commande4.Size = New System.Drawing.Size(57, 25)
		Me.Commande4.Location = New System.Drawing.Point(48, 56)
		Me.Commande4.TabIndex = 4
		Me.Commande4.BackColor = System.Drawing.SystemColors.Control
		Me.Commande4.CausesValidation = True
		Me.Commande4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande4.TabStop = True
		Me.Commande4.Name = "Commande4"
		Me.Commande5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande5.Text = "fin"
		Me.Commande5.Size = New System.Drawing.Size(33, 25)
		Me.Commande5.Location = New System.Drawing.Point(608, 96)
		Me.Commande5.TabIndex = 8
		Me.Commande5.BackColor = System.Drawing.SystemColors.Control
		Me.Commande5.CausesValidation = True
		Me.Commande5.Enabled = True
		Me.Commande5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande5.TabStop = True
		Me.Commande5.Name = "Commande5"
		Me.Commande6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande6.Text = "stop"
		Me.Commande6.Size = New System.Drawing.Size(41, 25)
		Me.Commande6.Location = New System.Drawing.Point(648, 96)
		Me.Commande6.TabIndex = 9
		Me.Commande6.BackColor = System.Drawing.SystemColors.Control
		Me.Commande6.CausesValidation = True
		Me.Commande6.Enabled = True
		Me.Commande6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande6.TabStop = True
		Me.Commande6.Name = "Commande6"
		Me.Text1m.AutoSize = False
		Me.Text1m.Size = New System.Drawing.Size(545, 49)
		Me.Text1m.Location = New System.Drawing.Point(80, 0)
		Me.Text1m.Multiline = True
		Me.Text1m.TabIndex = 6
		Me.Text1m.AcceptsReturn = True
		Me.Text1m.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.Text1m.BackColor = System.Drawing.SystemColors.Window
		Me.Text1m.CausesValidation = True
		Me.Text1m.Enabled = True
		Me.Text1m.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text1m.HideSelection = True
		Me.Text1m.ReadOnly = False
		Me.Text1m.MaxLength = 0
		Me.Text1m.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text1m.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text1m.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.Text1m.TabStop = True
		Me.Text1m.Visible = True
		Me.Text1m.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Text1m.Name = "Text1m"
		Me.Text1p.AutoSize = False
		Me.Text1p.Size = New System.Drawing.Size(545, 49)
		Me.Text1p.Location = New System.Drawing.Point(80, 0)
		Me.Text1p.Multiline = True
		Me.Text1p.ScrollBars = System.Windows.Forms.ScrollBars.Both
		Me.Text1p.WordWrap = False
		Me.Text1p.TabIndex = 7
		Me.Text1p.AcceptsReturn = True
		Me.Text1p.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.Text1p.BackColor = System.Drawing.SystemColors.Window
		Me.Text1p.CausesValidation = True
		Me.Text1p.Enabled = True
		Me.Text1p.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text1p.HideSelection = True
		Me.Text1p.ReadOnly = False
		Me.Text1p.MaxLength = 0
		Me.Text1p.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text1p.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text1p.TabStop = True
		Me.Text1p.Visible = True
		Me.Text1p.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Text1p.Name = "Text1p"
		Me.Check1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Check1.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
		Me.Check1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Check1.Size = New System.Drawing.Size(17, 33)
		Me.Check1.Location = New System.Drawing.Point(576, 96)
		Me.Check1.TabIndex = 10
		Me.Check1.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Check1.Text = ""
		Me.Check1.CausesValidation = True
		Me.Check1.Enabled = True
		Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check1.Appearance = System.Windows.Forms.Appearance.Normal
		Me.Check1.TabStop = True
		Me.Check1.CheckState = System.Windows.Forms.CheckState.Unchecked
		Me.Check1.Visible = True
		Me.Check1.Name = "Check1"
		Me.Texte2.AutoSize = False
		Me.Texte2.Size = New System.Drawing.Size(517, 25)
		Me.Texte2.Location = New System.Drawing.Point(104, 56)
		Me.Texte2.Multiline = False
		Me.Texte2.TabIndex = 1
		Me.Texte2.AcceptsReturn = True
		Me.Texte2.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.Texte2.BackColor = System.Drawing.SystemColors.Window
		Me.Texte2.CausesValidation = True
		Me.Texte2.Enabled = True
		Me.Texte2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Texte2.HideSelection = True
		Me.Texte2.ReadOnly = False
		Me.Texte2.MaxLength = 0
		Me.Texte2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Texte2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Texte2.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.Texte2.TabStop = True
		Me.Texte2.Visible = True
		Me.Texte2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Texte2.Name = "Texte2"
		Me.Controls.Add(RichText1p)
		Me.Controls.Add(Image1)
		Me.Controls.Add(Commande1)
		Me.Controls.Add(Commande2)
		Me.Controls.Add(Commande3)
		Me.Controls.Add(Commande4)
		Me.Controls.Add(Commande5)
		Me.Controls.Add(Commande6)
		Me.Controls.Add(Text1m)
		Me.Controls.Add(Text1p)
		Me.Controls.Add(Check1)
		Me.Controls.Add(Texte2)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
