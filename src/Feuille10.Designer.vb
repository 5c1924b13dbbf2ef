<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Feuille10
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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Feuille10))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cléprim = New System.Windows.Forms.Button
        Me.commande3 = New System.Windows.Forms.Button
        Me.commande2 = New System.Windows.Forms.Button
        Me.commande1 = New System.Windows.Forms.Button
        Me.image3 = New System.Windows.Forms.PictureBox
        Me.image2 = New System.Windows.Forms.PictureBox
        Me.Texte1 = New System.Windows.Forms.TextBox
        Me.image1 = New System.Windows.Forms.PictureBox
        Me.finselect = New System.Windows.Forms.Button
        Me.classement = New System.Windows.Forms.Button
        Me.critère = New System.Windows.Forms.Button
        Me.suivant = New System.Windows.Forms.Button
        Me.précédent = New System.Windows.Forms.Button
        Me.sélectionner = New System.Windows.Forms.Button
        Me.Adodc1 = New Microsoft.VisualBasic.Compatibility.VB6.ADODC
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        '
        'cléprim
        '
        Me.cléprim.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cléprim.Text = "clé primaire"
        Me.cléprim.Size = New System.Drawing.Size(65, 33)
        Me.cléprim.Location = New System.Drawing.Point(328, 8)
        Me.cléprim.TabIndex = 13
        Me.cléprim.BackColor = System.Drawing.SystemColors.Control
        Me.cléprim.CausesValidation = True
        Me.cléprim.Enabled = True
        Me.cléprim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cléprim.Cursor = System.Windows.Forms.Cursors.Default
        Me.cléprim.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cléprim.TabStop = True
        Me.cléprim.Name = "cléprim"
        '
        'commande3
        '
        Me.commande3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.commande3.Text = "fermer"
        Me.commande3.Size = New System.Drawing.Size(89, 25)
        Me.commande3.Location = New System.Drawing.Point(496, 200)
        Me.commande3.TabIndex = 12
        Me.commande3.BackColor = System.Drawing.SystemColors.Control
        Me.commande3.CausesValidation = True
        Me.commande3.Enabled = True
        Me.commande3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.commande3.Cursor = System.Windows.Forms.Cursors.Default
        Me.commande3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.commande3.TabStop = True
        Me.commande3.Name = "commande3"
        '
        'commande2
        '
        Me.commande2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.commande2.Text = "annulation"
        Me.commande2.Size = New System.Drawing.Size(89, 25)
        Me.commande2.Location = New System.Drawing.Point(496, 168)
        Me.commande2.TabIndex = 11
        Me.commande2.BackColor = System.Drawing.SystemColors.Control
        Me.commande2.CausesValidation = True
        Me.commande2.Enabled = True
        Me.commande2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.commande2.Cursor = System.Windows.Forms.Cursors.Default
        Me.commande2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.commande2.TabStop = True
        Me.commande2.Name = "commande2"
        '
        'commande1
        '
        Me.commande1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.commande1.Text = "ok"
        Me.AcceptButton = Me.commande1
        Me.commande1.Size = New System.Drawing.Size(97, 57)
        Me.commande1.Location = New System.Drawing.Point(384, 168)
        Me.commande1.TabIndex = 10
        Me.commande1.BackColor = System.Drawing.SystemColors.Control
        Me.commande1.CausesValidation = True
        Me.commande1.Enabled = True
        Me.commande1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.commande1.Cursor = System.Windows.Forms.Cursors.Default
        Me.commande1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.commande1.TabStop = True
        Me.commande1.Name = "commande1"
        '
        'image3
        '
        Me.image3.Size = New System.Drawing.Size(137, 33)
        Me.image3.Location = New System.Drawing.Point(2, 8)
        Me.image3.TabIndex = 9
        Me.image3.Dock = System.Windows.Forms.DockStyle.None
        Me.image3.BackColor = System.Drawing.SystemColors.Control
        Me.image3.CausesValidation = True
        Me.image3.Enabled = True
        Me.image3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.image3.Cursor = System.Windows.Forms.Cursors.Default
        Me.image3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.image3.TabStop = True
        Me.image3.Visible = True
        Me.image3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
        Me.image3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.image3.Name = "image3"
        '
        'image2
        '
        Me.image2.Size = New System.Drawing.Size(273, 57)
        Me.image2.Location = New System.Drawing.Point(312, 232)
        Me.image2.TabIndex = 8
        Me.image2.Dock = System.Windows.Forms.DockStyle.None
        Me.image2.BackColor = System.Drawing.SystemColors.Control
        Me.image2.CausesValidation = True
        Me.image2.Enabled = True
        Me.image2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.image2.Cursor = System.Windows.Forms.Cursors.Default
        Me.image2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.image2.TabStop = True
        Me.image2.Visible = True
        Me.image2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
        Me.image2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.image2.Name = "image2"
        '
        'Texte1
        '
        Me.Texte1.AutoSize = False
        Me.Texte1.Size = New System.Drawing.Size(361, 57)
        Me.Texte1.Location = New System.Drawing.Point(8, 168)
        Me.Texte1.Multiline = True
        Me.Texte1.TabIndex = 7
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
        Me.Texte1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Texte1.Name = "Texte1"
        '
        'image1
        '
        Me.image1.Size = New System.Drawing.Size(585, 113)
        Me.image1.Location = New System.Drawing.Point(2, 48)
        Me.image1.TabIndex = 6
        Me.image1.Dock = System.Windows.Forms.DockStyle.None
        Me.image1.BackColor = System.Drawing.SystemColors.Control
        Me.image1.CausesValidation = True
        Me.image1.Enabled = True
        Me.image1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.image1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.image1.TabStop = True
        Me.image1.Visible = True
        Me.image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
        Me.image1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.image1.Name = "image1"
        '
        'finselect
        '
        Me.finselect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.finselect.Text = "fin sélect"
        Me.finselect.Size = New System.Drawing.Size(57, 33)
        Me.finselect.Location = New System.Drawing.Point(528, 8)
        Me.finselect.TabIndex = 5
        Me.finselect.BackColor = System.Drawing.SystemColors.Control
        Me.finselect.CausesValidation = True
        Me.finselect.Enabled = True
        Me.finselect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.finselect.Cursor = System.Windows.Forms.Cursors.Default
        Me.finselect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.finselect.TabStop = True
        Me.finselect.Name = "finselect"
        '
        'classement
        '
        Me.classement.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.classement.Text = "classement"
        Me.classement.Size = New System.Drawing.Size(65, 33)
        Me.classement.Location = New System.Drawing.Point(456, 8)
        Me.classement.TabIndex = 4
        Me.classement.BackColor = System.Drawing.SystemColors.Control
        Me.classement.CausesValidation = True
        Me.classement.Enabled = True
        Me.classement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.classement.Cursor = System.Windows.Forms.Cursors.Default
        Me.classement.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.classement.TabStop = True
        Me.classement.Name = "classement"
        '
        'critère
        '
        Me.critère.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.critère.Text = "critère"
        Me.critère.Size = New System.Drawing.Size(49, 33)
        Me.critère.Location = New System.Drawing.Point(400, 8)
        Me.critère.TabIndex = 3
        Me.critère.BackColor = System.Drawing.SystemColors.Control
        Me.critère.CausesValidation = True
        Me.critère.Enabled = True
        Me.critère.ForeColor = System.Drawing.SystemColors.ControlText
        Me.critère.Cursor = System.Windows.Forms.Cursors.Default
        Me.critère.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.critère.TabStop = True
        Me.critère.Name = "critère"
        '
        'suivant
        '
        Me.suivant.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.suivant.Text = "suivant"
        Me.suivant.Size = New System.Drawing.Size(49, 33)
        Me.suivant.Location = New System.Drawing.Point(272, 8)
        Me.suivant.TabIndex = 2
        Me.suivant.BackColor = System.Drawing.SystemColors.Control
        Me.suivant.CausesValidation = True
        Me.suivant.Enabled = True
        Me.suivant.ForeColor = System.Drawing.SystemColors.ControlText
        Me.suivant.Cursor = System.Windows.Forms.Cursors.Default
        Me.suivant.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.suivant.TabStop = True
        Me.suivant.Name = "suivant"
        '
        'précédent
        '
        Me.précédent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.précédent.Text = "précédent"
        Me.précédent.Size = New System.Drawing.Size(65, 33)
        Me.précédent.Location = New System.Drawing.Point(200, 8)
        Me.précédent.TabIndex = 1
        Me.précédent.BackColor = System.Drawing.SystemColors.Control
        Me.précédent.CausesValidation = True
        Me.précédent.Enabled = True
        Me.précédent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.précédent.Cursor = System.Windows.Forms.Cursors.Default
        Me.précédent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.précédent.TabStop = True
        Me.précédent.Name = "précédent"
        '
        'sélectionner
        '
        Me.sélectionner.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.sélectionner.Text = "select"
        Me.sélectionner.Size = New System.Drawing.Size(49, 33)
        Me.sélectionner.Location = New System.Drawing.Point(144, 8)
        Me.sélectionner.TabIndex = 0
        Me.sélectionner.BackColor = System.Drawing.SystemColors.Control
        Me.sélectionner.CausesValidation = True
        Me.sélectionner.Enabled = True
        Me.sélectionner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.sélectionner.Cursor = System.Windows.Forms.Cursors.Default
        Me.sélectionner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sélectionner.TabStop = True
        Me.sélectionner.Name = "sélectionner"
        '
        'Adodc1
        '
        Me.Adodc1.Size = New System.Drawing.Size(289, 57)
        Me.Adodc1.Location = New System.Drawing.Point(8, 232)
        Me.Adodc1.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        Me.Adodc1.ConnectionTimeout = 15
        Me.Adodc1.CommandTimeout = 30
        Me.Adodc1.CursorType = ADODB.CursorTypeEnum.adOpenStatic
        Me.Adodc1.LockType = ADODB.LockTypeEnum.adLockOptimistic
        Me.Adodc1.CommandType = ADODB.CommandTypeEnum.adCmdTable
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
        Me.Adodc1.Text = ""
        Me.Adodc1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Adodc1.ConnectionString = ""
        Me.Adodc1.Name = "Adodc1"
        '
        'Feuille10
        '
        Me.Text = "Tracer : accès aux bases de données"
        Me.ClientSize = New System.Drawing.Size(592, 298)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Icon = CType(resources.GetObject("Feuille10.Icon"), System.Drawing.Icon)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.Tag = "feuille10"
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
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
        Me.Name = "Feuille10"
        Me.Controls.Add(cléprim)
        Me.Controls.Add(commande3)
        Me.Controls.Add(commande2)
        Me.Controls.Add(commande1)
        Me.Controls.Add(image3)
        Me.Controls.Add(image2)
        Me.Controls.Add(Texte1)
        Me.Controls.Add(image1)
        Me.Controls.Add(finselect)
        Me.Controls.Add(classement)
        Me.Controls.Add(critère)
        Me.Controls.Add(suivant)
        Me.Controls.Add(précédent)
        Me.Controls.Add(sélectionner)
        Me.Controls.Add(Adodc1)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cléprim As System.Windows.Forms.Button
    Public WithEvents commande3 As System.Windows.Forms.Button
    Public WithEvents commande2 As System.Windows.Forms.Button
    Public WithEvents commande1 As System.Windows.Forms.Button
    Public WithEvents image3 As System.Windows.Forms.PictureBox
    Public WithEvents image2 As System.Windows.Forms.PictureBox
    Public WithEvents Texte1 As System.Windows.Forms.TextBox
    Public WithEvents image1 As System.Windows.Forms.PictureBox
    Public WithEvents finselect As System.Windows.Forms.Button
    Public WithEvents classement As System.Windows.Forms.Button
    Public WithEvents critère As System.Windows.Forms.Button
    Public WithEvents suivant As System.Windows.Forms.Button
    Public WithEvents précédent As System.Windows.Forms.Button
    Public WithEvents sélectionner As System.Windows.Forms.Button
    Public WithEvents Adodc1 As Microsoft.VisualBasic.Compatibility.VB6.ADODC
#End Region 
End Class
