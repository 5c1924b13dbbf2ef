<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Feuille5
#Region "Code généré par le Concepteur Windows Form "
	Inherits System.Windows.Forms.Form
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form.
	'Ne la modifiez pas à l'aide de l'éditeur de code.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Feuille5))
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Commande3 = New System.Windows.Forms.Button
		Me.image1 = New System.Windows.Forms.PictureBox
		Me.Commande2 = New System.Windows.Forms.Button
		Me.Commande1 = New System.Windows.Forms.Button
		Me.Texte1 = New System.Windows.Forms.TextBox
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.BackColor = System.Drawing.SystemColors.Window
		Me.Text = "Tracer : aide et informations techniques"
		Me.ClientSize = New System.Drawing.Size(632, 398)
		Me.Location = New System.Drawing.Point(74, 115)
		Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Icon = CType(resources.GetObject("Feuille5.Icon"), System.Drawing.Icon)
		Me.Tag = "feuille5"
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
		Me.Name = "Feuille5"
		Me.Commande3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande3.Text = "selectionner"
		Me.Commande3.Size = New System.Drawing.Size(89, 33)
		Me.Commande3.Location = New System.Drawing.Point(176, 352)
		Me.Commande3.TabIndex = 4
		Me.Commande3.BackColor = System.Drawing.SystemColors.Control
		Me.Commande3.CausesValidation = True
		Me.Commande3.Enabled = True
		Me.Commande3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande3.TabStop = True
		Me.Commande3.Name = "Commande3"
		Me.image1.BackColor = System.Drawing.SystemColors.Window
		Me.image1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.image1.Size = New System.Drawing.Size(457, 177)
		Me.image1.Location = New System.Drawing.Point(8, 16)
		Me.image1.TabIndex = 3
		Me.image1.Dock = System.Windows.Forms.DockStyle.None
		Me.image1.CausesValidation = True
		Me.image1.Enabled = True
		Me.image1.Cursor = System.Windows.Forms.Cursors.Default
		Me.image1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.image1.TabStop = True
		Me.image1.Visible = True
		Me.image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me.image1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.image1.Name = "image1"
		Me.Commande2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande2.Text = "copier/imprimer"
		Me.Commande2.Size = New System.Drawing.Size(113, 33)
		Me.Commande2.Location = New System.Drawing.Point(376, 352)
		Me.Commande2.TabIndex = 2
		Me.Commande2.BackColor = System.Drawing.SystemColors.Control
		Me.Commande2.CausesValidation = True
		Me.Commande2.Enabled = True
		Me.Commande2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande2.TabStop = True
		Me.Commande2.Name = "Commande2"
		Me.Commande1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande1.Text = "fermer"
		Me.Commande1.Size = New System.Drawing.Size(81, 33)
		Me.Commande1.Location = New System.Drawing.Point(280, 352)
		Me.Commande1.TabIndex = 1
		Me.Commande1.BackColor = System.Drawing.SystemColors.Control
		Me.Commande1.CausesValidation = True
		Me.Commande1.Enabled = True
		Me.Commande1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande1.TabStop = True
		Me.Commande1.Name = "Commande1"
		Me.Texte1.AutoSize = False
		Me.Texte1.Size = New System.Drawing.Size(497, 265)
		Me.Texte1.Location = New System.Drawing.Point(0, 0)
		Me.Texte1.Multiline = True
		Me.Texte1.ScrollBars = System.Windows.Forms.ScrollBars.Both
		Me.Texte1.WordWrap = False
		Me.Texte1.TabIndex = 0
		Me.Texte1.AcceptsReturn = True
		Me.Texte1.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.Texte1.BackColor = System.Drawing.SystemColors.Window
		Me.Texte1.CausesValidation = True
		Me.Texte1.Enabled = True
		Me.Texte1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Texte1.HideSelection = True
		Me.Texte1.ReadOnly = False
		Me.Texte1.MaxLength = 0
		Me.Texte1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Texte1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Texte1.TabStop = True
		Me.Texte1.Visible = True
		Me.Texte1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Texte1.Name = "Texte1"
		Me.Controls.Add(Commande3)
		Me.Controls.Add(image1)
		Me.Controls.Add(Commande2)
		Me.Controls.Add(Commande1)
		Me.Controls.Add(Texte1)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Commande3 As System.Windows.Forms.Button
	Public WithEvents image1 As System.Windows.Forms.PictureBox
	Public WithEvents Commande2 As System.Windows.Forms.Button
	Public WithEvents Commande1 As System.Windows.Forms.Button
	Public WithEvents Texte1 As System.Windows.Forms.TextBox
#End Region 
End Class
