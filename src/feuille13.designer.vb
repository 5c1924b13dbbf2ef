Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class feuille13
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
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
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents commande2 As System.Windows.Forms.Button
    Public WithEvents commande1 As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(feuille13))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.commande2 = New System.Windows.Forms.Button()
        Me.commande1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.ToolTip1.Active = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.BackColor = System.Drawing.Color.Blue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Boîte de dialogue"
        Me.ClientSize = New System.Drawing.Size(402, 213)
        Me.Location = New System.Drawing.Point(184, 250)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "feuille13"
        Me.Text2.AutoSize = False
        Me.Text2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Text2.Size = New System.Drawing.Size(305, 33)
        Me.Text2.Location = New System.Drawing.Point(48, 112)
        Me.Text2.TabIndex = 3
        Me.Text2.Text = "Text2"
        Me.Text2.AcceptsReturn = True
        Me.Text2.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Text2.CausesValidation = True
        Me.Text2.Enabled = True
        Me.Text2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text2.HideSelection = True
        Me.Text2.ReadOnly = False
        Me.Text2.Maxlength = 0
        Me.Text2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text2.MultiLine = False
        Me.Text2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Text2.TabStop = True
        Me.Text2.Visible = True
        Me.Text2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text2.Name = "Text2"
        Me.Text1.AutoSize = False
        Me.Text1.BackColor = System.Drawing.Color.Yellow
        Me.Text1.Size = New System.Drawing.Size(305, 73)
        Me.Text1.Location = New System.Drawing.Point(48, 16)
        Me.Text1.MultiLine = True
        Me.Text1.TabIndex = 2
        Me.Text1.Text = "Text1"
        Me.Text1.AcceptsReturn = True
        Me.Text1.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Text1.CausesValidation = True
        Me.Text1.Enabled = True
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.HideSelection = True
        Me.Text1.ReadOnly = False
        Me.Text1.Maxlength = 0
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Text1.TabStop = True
        Me.Text1.Visible = True
        Me.Text1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text1.Name = "Text1"
        Me.commande2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CancelButton = Me.commande2
        Me.commande2.Text = "Annuler"
        Me.commande2.Size = New System.Drawing.Size(81, 25)
        Me.commande2.Location = New System.Drawing.Point(272, 176)
        Me.commande2.TabIndex = 1
        Me.commande2.BackColor = System.Drawing.SystemColors.Control
        Me.commande2.CausesValidation = True
        Me.commande2.Enabled = True
        Me.commande2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.commande2.Cursor = System.Windows.Forms.Cursors.Default
        Me.commande2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.commande2.TabStop = True
        Me.commande2.Name = "commande2"
        Me.commande1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.commande1.Text = "OK"
        Me.AcceptButton = Me.commande1
        Me.commande1.Size = New System.Drawing.Size(81, 25)
        Me.commande1.Location = New System.Drawing.Point(96, 176)
        Me.commande1.TabIndex = 0
        Me.commande1.BackColor = System.Drawing.SystemColors.Control
        Me.commande1.CausesValidation = True
        Me.commande1.Enabled = True
        Me.commande1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.commande1.Cursor = System.Windows.Forms.Cursors.Default
        Me.commande1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.commande1.TabStop = True
        Me.commande1.Name = "commande1"
        Me.Controls.Add(Text2)
        Me.Controls.Add(Text1)
        Me.Controls.Add(commande2)
        Me.Controls.Add(commande1)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
