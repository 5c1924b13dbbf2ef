<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Feuille6
#Region "Code généré par le Concepteur Windows Form "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'Cet appel est requis par le Concepteur Windows Form.
		InitializeComponent()
	End Sub
	'La méthode substitue Dispose pour nettoyer la liste des composants.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Requise par le Concepteur Windows Form
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public Dialogue1Open As System.Windows.Forms.OpenFileDialog
	Public Dialogue1Save As System.Windows.Forms.SaveFileDialog
	Public Dialogue1Font As System.Windows.Forms.FontDialog
	Public Dialogue1Color As System.Windows.Forms.ColorDialog
	Public Dialogue1Print As System.Windows.Forms.PrintDialog
	Public WithEvents Commande1 As System.Windows.Forms.Button
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents dessin1 As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Feuille6))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Dialogue1Open = New System.Windows.Forms.OpenFileDialog()
        Me.Dialogue1Save = New System.Windows.Forms.SaveFileDialog()
        Me.Dialogue1Font = New System.Windows.Forms.FontDialog()
        Me.Dialogue1Color = New System.Windows.Forms.ColorDialog()
        Me.Dialogue1Print = New System.Windows.Forms.PrintDialog()
        Me.Commande1 = New System.Windows.Forms.Button()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.dessin1 = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        '
        'Feuille6
        '
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Text = "à propos de TRACER"
        Me.ClientSize = New System.Drawing.Size(536, 333)
        Me.Location = New System.Drawing.Point(70, 157)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Icon = CType(resources.GetObject("Feuille6.Icon"), System.Drawing.Icon)
        Me.Tag = "feuille6"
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
        Me.Name = "Feuille6"
        '
        'Commande1
        '
        Me.Commande1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Commande1.Text = "ok"
        Me.Commande1.Size = New System.Drawing.Size(137, 25)
        Me.Commande1.Location = New System.Drawing.Point(192, 304)
        Me.Commande1.TabIndex = 1
        Me.Commande1.BackColor = System.Drawing.SystemColors.Control
        Me.Commande1.CausesValidation = True
        Me.Commande1.Enabled = True
        Me.Commande1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Commande1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Commande1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Commande1.TabStop = True
        Me.Commande1.Name = "Commande1"
        '
        'Image1
        '
        Me.Image1.BackColor = System.Drawing.SystemColors.Window
        Me.Image1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Image1.Size = New System.Drawing.Size(521, 273)
        Me.Image1.Location = New System.Drawing.Point(8, 16)
        Me.Image1.TabIndex = 0
        Me.Image1.Dock = System.Windows.Forms.DockStyle.None
        Me.Image1.CausesValidation = True
        Me.Image1.Enabled = True
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Image1.TabStop = True
        Me.Image1.Visible = True
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
        Me.Image1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Image1.Name = "Image1"
        '
        'dessin1
        '
        Me.dessin1.Size = New System.Drawing.Size(32, 32)
        Me.dessin1.Location = New System.Drawing.Point(64, 304)
        Me.dessin1.Image = CType(resources.GetObject("dessin1.Image"), System.Drawing.Image)
        Me.dessin1.Enabled = True
        Me.dessin1.Cursor = System.Windows.Forms.Cursors.Default
        Me.dessin1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
        Me.dessin1.Visible = True
        Me.dessin1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dessin1.Name = "dessin1"
        Me.Controls.Add(Commande1)
        Me.Controls.Add(Image1)
        Me.Controls.Add(dessin1)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
