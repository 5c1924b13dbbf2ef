<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Feuille9
    Inherits System.Windows.Forms.Form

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
    Public WithEvents Check2 As System.Windows.Forms.CheckBox
    Public WithEvents check1 As System.Windows.Forms.CheckBox
    Public WithEvents Texte3 As System.Windows.Forms.TextBox
    Public WithEvents Texte2 As System.Windows.Forms.TextBox
    Public WithEvents Texte1 As System.Windows.Forms.TextBox
    Public WithEvents ListeModifiable1 As System.Windows.Forms.ComboBox
    Public WithEvents Fichier1 As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
    Public WithEvents Lecteur1 As Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
    Public WithEvents Répertoire1 As Microsoft.VisualBasic.Compatibility.VB6.DirListBox
    Public WithEvents Commande2 As System.Windows.Forms.Button
    Public WithEvents Commande1 As System.Windows.Forms.Button
    Public WithEvents Etiquette1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer

    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Feuille9))
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Check2 = New System.Windows.Forms.CheckBox
        Me.check1 = New System.Windows.Forms.CheckBox
        Me.Texte3 = New System.Windows.Forms.TextBox
        Me.Texte2 = New System.Windows.Forms.TextBox
        Me.Texte1 = New System.Windows.Forms.TextBox
        Me.ListeModifiable1 = New System.Windows.Forms.ComboBox
        Me.Fichier1 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox
        Me.Lecteur1 = New Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
        Me.Répertoire1 = New Microsoft.VisualBasic.Compatibility.VB6.DirListBox
        Me.Commande2 = New System.Windows.Forms.Button
        Me.Commande1 = New System.Windows.Forms.Button
        Me.Etiquette1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        '
        'Feuille9
        '
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Text = "Tracer : création de lien DDE"
        Me.ClientSize = New System.Drawing.Size(386, 321)
        Me.Location = New System.Drawing.Point(194, 100)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Icon = CType(resources.GetObject("Feuille9.Icon"), System.Drawing.Icon)
        Me.Tag = "feuille9"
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
        Me.Name = "Feuille9"
        '
        'Check2
        '
        Me.Check2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Check2.BackColor = System.Drawing.SystemColors.Window
        Me.Check2.Text = "log des requêtes"
        Me.Check2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Check2.Size = New System.Drawing.Size(169, 17)
        Me.Check2.Location = New System.Drawing.Point(160, 232)
        Me.Check2.TabIndex = 11
        Me.Check2.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Check2.CausesValidation = True
        Me.Check2.Enabled = True
        Me.Check2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check2.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Check2.TabStop = True
        Me.Check2.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.Check2.Visible = True
        Me.Check2.Name = "Check2"
        '
        'check1
        '
        Me.check1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.check1.BackColor = System.Drawing.SystemColors.Window
        Me.check1.Text = "fenêtre fichier"
        Me.check1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.check1.Size = New System.Drawing.Size(185, 17)
        Me.check1.Location = New System.Drawing.Point(160, 256)
        Me.check1.TabIndex = 10
        Me.check1.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.check1.CausesValidation = True
        Me.check1.Enabled = True
        Me.check1.Cursor = System.Windows.Forms.Cursors.Default
        Me.check1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.check1.Appearance = System.Windows.Forms.Appearance.Normal
        Me.check1.TabStop = True
        Me.check1.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.check1.Visible = True
        Me.check1.Name = "check1"
        '
        'Texte3
        '
        Me.Texte3.AutoSize = False
        Me.Texte3.Size = New System.Drawing.Size(385, 27)
        Me.Texte3.Location = New System.Drawing.Point(0, 0)
        Me.Texte3.Multiline = True
        Me.Texte3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Texte3.TabIndex = 8
        Me.Texte3.Text = "Texte3"
        Me.Texte3.AcceptsReturn = True
        Me.Texte3.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Texte3.BackColor = System.Drawing.SystemColors.Window
        Me.Texte3.CausesValidation = True
        Me.Texte3.Enabled = True
        Me.Texte3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Texte3.HideSelection = True
        Me.Texte3.ReadOnly = False
        Me.Texte3.MaxLength = 0
        Me.Texte3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Texte3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Texte3.TabStop = True
        Me.Texte3.Visible = True
        Me.Texte3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Texte3.Name = "Texte3"
        '
        'Texte2
        '
        Me.Texte2.AutoSize = False
        Me.Texte2.Size = New System.Drawing.Size(121, 25)
        Me.Texte2.Location = New System.Drawing.Point(32, 80)
        Me.Texte2.TabIndex = 7
        Me.Texte2.Text = "Texte2"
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
        Me.Texte2.MultiLine = False
        Me.Texte2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Texte2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Texte2.TabStop = True
        Me.Texte2.Visible = True
        Me.Texte2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Texte2.Name = "Texte2"
        '
        'Texte1
        '
        Me.Texte1.AutoSize = False
        Me.Texte1.Size = New System.Drawing.Size(137, 33)
        Me.Texte1.Location = New System.Drawing.Point(200, 192)
        Me.Texte1.TabIndex = 6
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
        Me.Texte1.MultiLine = False
        Me.Texte1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Texte1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Texte1.TabStop = True
        Me.Texte1.Visible = True
        Me.Texte1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Texte1.Name = "Texte1"
        '
        'ListeModifiable1
        '
        Me.ListeModifiable1.Size = New System.Drawing.Size(145, 20)
        Me.ListeModifiable1.Location = New System.Drawing.Point(32, 48)
        Me.ListeModifiable1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ListeModifiable1.TabIndex = 5
        Me.ListeModifiable1.BackColor = System.Drawing.SystemColors.Window
        Me.ListeModifiable1.CausesValidation = True
        Me.ListeModifiable1.Enabled = True
        Me.ListeModifiable1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListeModifiable1.IntegralHeight = True
        Me.ListeModifiable1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListeModifiable1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListeModifiable1.Sorted = False
        Me.ListeModifiable1.TabStop = True
        Me.ListeModifiable1.Visible = True
        Me.ListeModifiable1.Name = "ListeModifiable1"
        '
        'Fichier1
        '
        Me.Fichier1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fichier1.Size = New System.Drawing.Size(121, 142)
        Me.Fichier1.Location = New System.Drawing.Point(32, 120)
        Me.Fichier1.TabIndex = 4
        Me.Fichier1.Archive = True
        Me.Fichier1.BackColor = System.Drawing.SystemColors.Window
        Me.Fichier1.CausesValidation = True
        Me.Fichier1.Enabled = True
        Me.Fichier1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Fichier1.Hidden = False
        Me.Fichier1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Fichier1.SelectionMode = System.Windows.Forms.SelectionMode.One
        Me.Fichier1.Normal = True
        Me.Fichier1.Pattern = "*.*"
        Me.Fichier1.ReadOnly = True
        Me.Fichier1.System = False
        Me.Fichier1.TabStop = True
        Me.Fichier1.TopIndex = 0
        Me.Fichier1.Visible = True
        Me.Fichier1.Name = "Fichier1"
        '
        'Lecteur1
        '
        Me.Lecteur1.Size = New System.Drawing.Size(113, 21)
        Me.Lecteur1.Location = New System.Drawing.Point(224, 48)
        Me.Lecteur1.TabIndex = 3
        Me.Lecteur1.BackColor = System.Drawing.SystemColors.Window
        Me.Lecteur1.CausesValidation = True
        Me.Lecteur1.Enabled = True
        Me.Lecteur1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Lecteur1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lecteur1.TabStop = True
        Me.Lecteur1.Visible = True
        Me.Lecteur1.Name = "Lecteur1"
        '
        'Répertoire1
        '
        Me.Répertoire1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Répertoire1.Size = New System.Drawing.Size(113, 107)
        Me.Répertoire1.Location = New System.Drawing.Point(224, 80)
        Me.Répertoire1.TabIndex = 2
        Me.Répertoire1.BackColor = System.Drawing.SystemColors.Window
        Me.Répertoire1.CausesValidation = True
        Me.Répertoire1.Enabled = True
        Me.Répertoire1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Répertoire1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Répertoire1.TabStop = True
        Me.Répertoire1.Visible = True
        Me.Répertoire1.Name = "Répertoire1"
        '
        'Commande2
        '
        Me.Commande2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Commande2.Text = "fermer"
        Me.Commande2.Size = New System.Drawing.Size(81, 33)
        Me.Commande2.Location = New System.Drawing.Point(256, 280)
        Me.Commande2.TabIndex = 1
        Me.Commande2.BackColor = System.Drawing.SystemColors.Control
        Me.Commande2.CausesValidation = True
        Me.Commande2.Enabled = True
        Me.Commande2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Commande2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Commande2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Commande2.TabStop = True
        Me.Commande2.Name = "Commande2"
        '
        'Commande1
        '
        Me.Commande1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Commande1.Text = "ok"
        Me.Commande1.Size = New System.Drawing.Size(81, 33)
        Me.Commande1.Location = New System.Drawing.Point(152, 280)
        Me.Commande1.TabIndex = 0
        Me.Commande1.BackColor = System.Drawing.SystemColors.Control
        Me.Commande1.CausesValidation = True
        Me.Commande1.Enabled = True
        Me.Commande1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Commande1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Commande1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Commande1.TabStop = True
        Me.Commande1.Name = "Commande1"
        '
        'Etiquette1
        '
        Me.Etiquette1.BackColor = System.Drawing.SystemColors.Window
        Me.Etiquette1.Text = "Etiquette1"
        Me.Etiquette1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Etiquette1.Size = New System.Drawing.Size(113, 17)
        Me.Etiquette1.Location = New System.Drawing.Point(32, 32)
        Me.Etiquette1.TabIndex = 9
        Me.Etiquette1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Etiquette1.Enabled = True
        Me.Etiquette1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Etiquette1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Etiquette1.UseMnemonic = True
        Me.Etiquette1.Visible = True
        Me.Etiquette1.AutoSize = False
        Me.Etiquette1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Etiquette1.Name = "Etiquette1"
        Me.Controls.Add(Check2)
        Me.Controls.Add(check1)
        Me.Controls.Add(Texte3)
        Me.Controls.Add(Texte2)
        Me.Controls.Add(Texte1)
        Me.Controls.Add(ListeModifiable1)
        Me.Controls.Add(Fichier1)
        Me.Controls.Add(Lecteur1)
        Me.Controls.Add(Répertoire1)
        Me.Controls.Add(Commande2)
        Me.Controls.Add(Commande1)
        Me.Controls.Add(Etiquette1)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
