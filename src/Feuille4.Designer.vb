<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Feuille4
	Inherits System.Windows.Forms.Form
#Region "Code machine à états Windows Form"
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cleprim As System.Windows.Forms.Button
	Public WithEvents Adodc1 As Microsoft.VisualBasic.Compatibility.VB6.ADODC
	Public WithEvents classement As System.Windows.Forms.Button
	Public WithEvents Commande3 As System.Windows.Forms.Button
	Public WithEvents Commande2 As System.Windows.Forms.Button
	Public WithEvents Commande1 As System.Windows.Forms.Button
	Public WithEvents finselect As System.Windows.Forms.Button
	Public WithEvents critère As System.Windows.Forms.Button
	Public WithEvents Image3 As System.Windows.Forms.PictureBox
	Public WithEvents Image2 As System.Windows.Forms.PictureBox
	Public WithEvents suivant As System.Windows.Forms.Button
	Public WithEvents précédent As System.Windows.Forms.Button
	Public WithEvents sélectionner As System.Windows.Forms.Button
	Public WithEvents Texte1 As System.Windows.Forms.TextBox
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	'Remarque : la procédure suivante est requise pour la machine à états Windows Form
	'Elle peut être modifiée à l'aide de la machine à états Windows Form.
	'Ne la modifiez pas à l'aide de l'éditeur de code.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Feuille4))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cleprim = New System.Windows.Forms.Button
		Me.Adodc1 = New Microsoft.VisualBasic.Compatibility.VB6.ADODC
		Me.classement = New System.Windows.Forms.Button
		Me.Commande3 = New System.Windows.Forms.Button
		Me.Commande2 = New System.Windows.Forms.Button
		Me.Commande1 = New System.Windows.Forms.Button
		Me.finselect = New System.Windows.Forms.Button
		Me.critère = New System.Windows.Forms.Button
		Me.Image3 = New System.Windows.Forms.PictureBox
		Me.Image2 = New System.Windows.Forms.PictureBox
		Me.suivant = New System.Windows.Forms.Button
		Me.précédent = New System.Windows.Forms.Button
		Me.sélectionner = New System.Windows.Forms.Button
		Me.Texte1 = New System.Windows.Forms.TextBox
		Me.Image1 = New System.Windows.Forms.PictureBox
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.BackColor = System.Drawing.Color.FromArgb(192, 192, 255)
		Me.Text = "Tracer : accès aux base de données"
		Me.ClientSize = New System.Drawing.Size(577, 303)
		Me.Location = New System.Drawing.Point(21, 94)
		Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Icon = CType(resources.GetObject("Feuille4.Icon"), System.Drawing.Icon)
		Me.Tag = "feuille4"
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
		Me.Name = "Feuille4"
		Me.cleprim.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cleprim.Text = "clé prim."
		Me.cleprim.Size = New System.Drawing.Size(57, 25)
		Me.cleprim.Location = New System.Drawing.Point(347, 8)
		Me.cleprim.TabIndex = 13
		Me.cleprim.BackColor = System.Drawing.SystemColors.Control
		Me.cleprim.CausesValidation = True
		Me.cleprim.Enabled = True
		Me.cleprim.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cleprim.Cursor = System.Windows.Forms.Cursors.Default
		Me.cleprim.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cleprim.TabStop = True
		Me.cleprim.Name = "cleprim"
		Me.Adodc1.Size = New System.Drawing.Size(153, 25)
		Me.Adodc1.Location = New System.Drawing.Point(56, 264)
		Me.Adodc1.CursorLocation = ADODB.CursorLocationEnum.adUseClient
		Me.Adodc1.ConnectionTimeout = 15
		Me.Adodc1.CommandTimeout = 30
		Me.Adodc1.CursorType = ADODB.CursorTypeEnum.adOpenStatic
		Me.Adodc1.LockType = ADODB.LockTypeEnum.adLockOptimistic
		Me.Adodc1.CommandType = ADODB.CommandTypeEnum.adCmdUnknown
		Me.Adodc1.CacheSize = 50
		Me.Adodc1.MaxRecords = 0
		Me.Adodc1.BOFAction = Microsoft.VisualBasic.Compatibility.VB6.ADODC.BOFActionEnum.adDoMoveFirst
		Me.Adodc1.EOFAction = Microsoft.VisualBasic.Compatibility.VB6.ADODC.EOFActionEnum.adDoMoveLast
		Me.Adodc1.BackColor = System.Drawing.SystemColors.Window
		Me.Adodc1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Adodc1.Orientation = Microsoft.VisualBasic.Compatibility.VB6.ADODC.OrientationEnum.adHorizontal
		Me.Adodc1.Enabled = True
		Me.Adodc1.UserName = ""
		Me.Adodc1.RecordSource = ""
		Me.Adodc1.Text = "Adodc1"
		Me.Adodc1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Adodc1.ConnectionString = ""
		Me.Adodc1.Name = "Adodc1"
		Me.classement.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.classement.Text = "classt"
		Me.classement.Size = New System.Drawing.Size(54, 25)
		Me.classement.Location = New System.Drawing.Point(474, 8)
		Me.classement.TabIndex = 12
		Me.classement.BackColor = System.Drawing.SystemColors.Control
		Me.classement.CausesValidation = True
		Me.classement.Enabled = True
		Me.classement.ForeColor = System.Drawing.SystemColors.ControlText
		Me.classement.Cursor = System.Windows.Forms.Cursors.Default
		Me.classement.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.classement.TabStop = True
		Me.classement.Name = "classement"
		Me.Commande3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande3.Text = "fermer"
		Me.Commande3.Size = New System.Drawing.Size(73, 25)
		Me.Commande3.Location = New System.Drawing.Point(488, 216)
		Me.Commande3.TabIndex = 11
		Me.Commande3.BackColor = System.Drawing.SystemColors.Control
		Me.Commande3.CausesValidation = True
		Me.Commande3.Enabled = True
		Me.Commande3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande3.TabStop = True
		Me.Commande3.Name = "Commande3"
		Me.Commande2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande2.Text = "annulation"
		Me.Commande2.Size = New System.Drawing.Size(73, 25)
		Me.Commande2.Location = New System.Drawing.Point(488, 184)
		Me.Commande2.TabIndex = 10
		Me.Commande2.BackColor = System.Drawing.SystemColors.Control
		Me.Commande2.CausesValidation = True
		Me.Commande2.Enabled = True
		Me.Commande2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande2.TabStop = True
		Me.Commande2.Name = "Commande2"
		Me.Commande1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Commande1.Text = "ok"
		Me.AcceptButton = Me.Commande1
		Me.Commande1.Size = New System.Drawing.Size(65, 57)
		Me.Commande1.Location = New System.Drawing.Point(400, 184)
		Me.Commande1.TabIndex = 9
		Me.Commande1.BackColor = System.Drawing.SystemColors.Control
		Me.Commande1.CausesValidation = True
		Me.Commande1.Enabled = True
		Me.Commande1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande1.TabStop = True
		Me.Commande1.Name = "Commande1"
		Me.finselect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.finselect.Text = "fin sél."
		Me.finselect.Size = New System.Drawing.Size(60, 25)
		Me.finselect.Location = New System.Drawing.Point(532, 8)
		Me.finselect.TabIndex = 8
		Me.finselect.BackColor = System.Drawing.SystemColors.Control
		Me.finselect.CausesValidation = True
		Me.finselect.Enabled = True
		Me.finselect.ForeColor = System.Drawing.SystemColors.ControlText
		Me.finselect.Cursor = System.Windows.Forms.Cursors.Default
		Me.finselect.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.finselect.TabStop = True
		Me.finselect.Name = "finselect"
		Me.critère.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.critère.Text = "critère"
		Me.critère.Size = New System.Drawing.Size(54, 25)
		Me.critère.Location = New System.Drawing.Point(410, 8)
		Me.critère.TabIndex = 7
		Me.critère.BackColor = System.Drawing.SystemColors.Control
		Me.critère.CausesValidation = True
		Me.critère.Enabled = True
		Me.critère.ForeColor = System.Drawing.SystemColors.ControlText
		Me.critère.Cursor = System.Windows.Forms.Cursors.Default
		Me.critère.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.critère.TabStop = True
		Me.critère.Name = "critère"
		Me.Image3.BackColor = System.Drawing.SystemColors.Window
		Me.Image3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Image3.Size = New System.Drawing.Size(137, 33)
		Me.Image3.Location = New System.Drawing.Point(2, 8)
		Me.Image3.TabIndex = 0
		Me.Image3.Dock = System.Windows.Forms.DockStyle.None
		Me.Image3.CausesValidation = True
		Me.Image3.Enabled = True
		Me.Image3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Image3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Image3.TabStop = True
		Me.Image3.Visible = True
		Me.Image3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me.Image3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Image3.Name = "Image3"
		Me.Image2.BackColor = System.Drawing.SystemColors.Window
		Me.Image2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Image2.Size = New System.Drawing.Size(289, 49)
		Me.Image2.Location = New System.Drawing.Point(280, 248)
		Me.Image2.TabIndex = 1
		Me.Image2.Dock = System.Windows.Forms.DockStyle.None
		Me.Image2.CausesValidation = True
		Me.Image2.Enabled = True
		Me.Image2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Image2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Image2.TabStop = True
		Me.Image2.Visible = True
		Me.Image2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me.Image2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Image2.Name = "Image2"
		Me.suivant.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.suivant.Text = "suivant"
		Me.suivant.Size = New System.Drawing.Size(54, 25)
		Me.suivant.Location = New System.Drawing.Point(283, 8)
		Me.suivant.TabIndex = 2
		Me.suivant.BackColor = System.Drawing.SystemColors.Control
		Me.suivant.CausesValidation = True
		Me.suivant.Enabled = True
		Me.suivant.ForeColor = System.Drawing.SystemColors.ControlText
		Me.suivant.Cursor = System.Windows.Forms.Cursors.Default
		Me.suivant.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.suivant.TabStop = True
		Me.suivant.Name = "suivant"
		Me.précédent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.précédent.Text = "précédent"
		Me.précédent.Size = New System.Drawing.Size(67, 25)
		Me.précédent.Location = New System.Drawing.Point(206, 8)
		Me.précédent.TabIndex = 6
		Me.précédent.BackColor = System.Drawing.SystemColors.Control
		Me.précédent.CausesValidation = True
		Me.précédent.Enabled = True
		Me.précédent.ForeColor = System.Drawing.SystemColors.ControlText
		Me.précédent.Cursor = System.Windows.Forms.Cursors.Default
		Me.précédent.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.précédent.TabStop = True
		Me.précédent.Name = "précédent"
		Me.sélectionner.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.sélectionner.Text = "select"
		Me.sélectionner.Size = New System.Drawing.Size(54, 25)
		Me.sélectionner.Location = New System.Drawing.Point(144, 8)
		Me.sélectionner.TabIndex = 5
		Me.sélectionner.BackColor = System.Drawing.SystemColors.Control
		Me.sélectionner.CausesValidation = True
		Me.sélectionner.Enabled = True
		Me.sélectionner.ForeColor = System.Drawing.SystemColors.ControlText
		Me.sélectionner.Cursor = System.Windows.Forms.Cursors.Default
		Me.sélectionner.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.sélectionner.TabStop = True
		Me.sélectionner.Name = "sélectionner"
		Me.Texte1.AutoSize = False
		Me.Texte1.Size = New System.Drawing.Size(377, 57)
		Me.Texte1.Location = New System.Drawing.Point(2, 184)
		Me.Texte1.Multiline = True
		Me.Texte1.TabIndex = 4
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
		Me.Texte1.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.Texte1.TabStop = True
		Me.Texte1.Visible = True
		Me.Texte1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Texte1.Name = "Texte1"
		Me.Image1.BackColor = System.Drawing.SystemColors.Window
		Me.Image1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Image1.Size = New System.Drawing.Size(569, 121)
		Me.Image1.Location = New System.Drawing.Point(2, 48)
		Me.Image1.TabIndex = 3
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
		Me.Controls.Add(cleprim)
		Me.Controls.Add(Adodc1)
		Me.Controls.Add(classement)
		Me.Controls.Add(Commande3)
		Me.Controls.Add(Commande2)
		Me.Controls.Add(Commande1)
		Me.Controls.Add(finselect)
		Me.Controls.Add(critère)
		Me.Controls.Add(Image3)
		Me.Controls.Add(Image2)
		Me.Controls.Add(suivant)
		Me.Controls.Add(précédent)
		Me.Controls.Add(sélectionner)
		Me.Controls.Add(Texte1)
		Me.Controls.Add(Image1)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
