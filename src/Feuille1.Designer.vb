<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Feuille1
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Commande1 As System.Windows.Forms.Button
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Feuille1))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Commande1 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        '
        'Feuille1
        '
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Text = "Tracer : graphique"
        Me.ClientSize = New System.Drawing.Size(822, 570)
        Me.Location = New System.Drawing.Point(0, 68)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Icon = CType(resources.GetObject("Feuille1.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Tag = "feuille1"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = True
        Me.Enabled = True
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = True
        Me.HelpButton = False
        Me.Name = "Feuille1"
        '
        'Commande1
        '
        Me.Commande1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Commande1.Text = "Command1"
        Me.Commande1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Commande1.Size = New System.Drawing.Size(97, 25)
        Me.Commande1.Location = New System.Drawing.Point(384, 512)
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
        'Timer1
        '
        Me.Timer1.Enabled = False
        Me.Timer1.Interval = 1000
        '
        'Image1
        '
        Me.Image1.BackColor = System.Drawing.SystemColors.Window
        Me.Image1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Image1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Image1.Size = New System.Drawing.Size(881, 439)
        Me.Image1.Location = New System.Drawing.Point(0, 0)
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
        'Label1
        '
        Me.Label1.Text = "Label1"
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Size = New System.Drawing.Size(113, 25)
        Me.Label1.Location = New System.Drawing.Point(536, 512)
        Me.Label1.TabIndex = 2
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Enabled = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.UseMnemonic = True
        Me.Label1.Visible = True
        Me.Label1.AutoSize = False
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label1.Name = "Label1"
        '
        'Feuille1
        '
        Me.Controls.Add(Commande1)
        Me.Controls.Add(Image1)
        Me.Controls.Add(Label1)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
