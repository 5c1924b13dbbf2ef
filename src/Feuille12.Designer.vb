Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Feuille12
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
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public Label1 As System.Windows.Forms.Label
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Check1 As System.Windows.Forms.CheckBox
    Public Frame1 As System.Windows.Forms.GroupBox
    'Control arrays : Label3(i) is the caption of Text1(i), Label4(i) of List i + 1
    Public Label3(11) As System.Windows.Forms.Label
    Public Text1(11) As System.Windows.Forms.TextBox
    Public Label4(4) As System.Windows.Forms.Label
    Public WithEvents List1 As System.Windows.Forms.ListBox
    Public WithEvents List2 As System.Windows.Forms.ListBox
    Public WithEvents List3 As System.Windows.Forms.ListBox
    Public WithEvents List4 As System.Windows.Forms.ListBox
    Public WithEvents List5 As System.Windows.Forms.ListBox
    Public Label13 As System.Windows.Forms.Label
    Public Commandusr(4) As System.Windows.Forms.Button
    Public Label21 As System.Windows.Forms.Label
    Public Text3 As System.Windows.Forms.TextBox
    Public WithEvents commande1 As System.Windows.Forms.Button
    Public WithEvents commande2 As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim i As Short
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Timer1 = New System.Windows.Forms.Timer(components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.List2 = New System.Windows.Forms.ListBox()
        Me.List3 = New System.Windows.Forms.ListBox()
        Me.List4 = New System.Windows.Forms.ListBox()
        Me.List5 = New System.Windows.Forms.ListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.commande1 = New System.Windows.Forms.Button()
        Me.commande2 = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        Me.ToolTip1.Active = True
        Me.Timer1.Interval = 400
        Me.Timer1.Enabled = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Paramêtres d'accès SOAP"
        Me.ClientSize = New System.Drawing.Size(680, 602)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.KeyPreview = False
        Me.Name = "Feuille12"
        Me.Label1.Text = "WSDL"
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.Size = New System.Drawing.Size(48, 17)
        Me.Label1.Name = "Label1"
        Me.Text2.Location = New System.Drawing.Point(60, 8)
        Me.Text2.Size = New System.Drawing.Size(420, 20)
        Me.Text2.TabIndex = 0
        Me.Text2.Name = "Text2"
        Me.Command1.Text = "connexion"
        Me.Command1.Location = New System.Drawing.Point(488, 6)
        Me.Command1.Size = New System.Drawing.Size(90, 24)
        Me.Command1.TabIndex = 1
        Me.Command1.Name = "Command1"
        Me.Check1.Text = "intranet"
        Me.Check1.Location = New System.Drawing.Point(590, 8)
        Me.Check1.Size = New System.Drawing.Size(84, 20)
        Me.Check1.TabIndex = 2
        Me.Check1.Name = "Check1"
        Me.Frame1.Text = "Paramêtres"
        Me.Frame1.Location = New System.Drawing.Point(8, 36)
        Me.Frame1.Size = New System.Drawing.Size(664, 200)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Tag = "frame1"
        ' Text1(0) to Text1(11) hold rows 1 to 12 of parsoap, in two columns of six
        For i = 0 To 11
            Me.Label3(i) = New System.Windows.Forms.Label()
            Me.Label3(i).Location = New System.Drawing.Point(8 + 328 * (i \ 6), 22 + 29 * (i Mod 6))
            Me.Label3(i).Size = New System.Drawing.Size(100, 17)
            Me.Label3(i).Name = "_Label3_" & i
            Me.Text1(i) = New System.Windows.Forms.TextBox()
            Me.Text1(i).Location = New System.Drawing.Point(110 + 328 * (i \ 6), 20 + 29 * (i Mod 6))
            Me.Text1(i).Size = New System.Drawing.Size(212, 20)
            Me.Text1(i).TabIndex = 3 + i
            Me.Text1(i).Name = "_Text1_" & i
            AddHandler Me.Text1(i).TextChanged, AddressOf Me.Text1_TextChanged
            Me.Frame1.Controls.Add(Me.Label3(i))
            Me.Frame1.Controls.Add(Me.Text1(i))
        Next
        ' Lists of services, ports, operations, parts and results, with their captions
        For i = 0 To 4
            Me.Label4(i) = New System.Windows.Forms.Label()
            Me.Label4(i).Location = New System.Drawing.Point(8 + 168 * i, 242)
            Me.Label4(i).Size = New System.Drawing.Size(160, 17)
            Me.Label4(i).Name = "_Label4_" & i
            Me.Controls.Add(Me.Label4(i))
        Next
        Me.Label4(4).Location = New System.Drawing.Point(8, 438)
        Me.List1.Location = New System.Drawing.Point(8, 260)
        Me.List1.Size = New System.Drawing.Size(160, 95)
        Me.List1.Name = "List1"
        Me.List2.Location = New System.Drawing.Point(176, 260)
        Me.List2.Size = New System.Drawing.Size(160, 95)
        Me.List2.Name = "List2"
        Me.List3.Location = New System.Drawing.Point(344, 260)
        Me.List3.Size = New System.Drawing.Size(160, 95)
        Me.List3.Name = "List3"
        Me.List4.Location = New System.Drawing.Point(512, 260)
        Me.List4.Size = New System.Drawing.Size(160, 95)
        Me.List4.Name = "List4"
        Me.Label13.Location = New System.Drawing.Point(8, 362)
        Me.Label13.Size = New System.Drawing.Size(664, 36)
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.Name = "Label13"
        ' Commandusr(0) to (4) : services, ports, operations, parts, request
        For i = 0 To 4
            Me.Commandusr(i) = New System.Windows.Forms.Button()
            Me.Commandusr(i).Location = New System.Drawing.Point(8 + 134 * i, 404)
            Me.Commandusr(i).Size = New System.Drawing.Size(124, 26)
            Me.Commandusr(i).TabIndex = 15 + i
            Me.Commandusr(i).Enabled = False
            Me.Commandusr(i).Name = "_Commandusr_" & i
            AddHandler Me.Commandusr(i).Click, AddressOf Me.Commandusr_Click
            Me.Controls.Add(Me.Commandusr(i))
        Next
        Me.List5.Location = New System.Drawing.Point(8, 456)
        Me.List5.Size = New System.Drawing.Size(330, 108)
        Me.List5.Name = "List5"
        Me.Label21.Location = New System.Drawing.Point(346, 438)
        Me.Label21.Size = New System.Drawing.Size(326, 24)
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label21.Name = "Label21"
        Me.Text3.Location = New System.Drawing.Point(346, 466)
        Me.Text3.Size = New System.Drawing.Size(326, 98)
        Me.Text3.Multiline = True
        Me.Text3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Text3.Name = "Text3"
        Me.commande1.Text = "OK"
        Me.commande1.Location = New System.Drawing.Point(490, 570)
        Me.commande1.Size = New System.Drawing.Size(81, 25)
        Me.commande1.TabIndex = 20
        Me.commande1.Name = "commande1"
        Me.AcceptButton = Me.commande1
        Me.commande2.Text = "Annuler"
        Me.commande2.Location = New System.Drawing.Point(591, 570)
        Me.commande2.Size = New System.Drawing.Size(81, 25)
        Me.commande2.TabIndex = 21
        Me.commande2.Name = "commande2"
        Me.CancelButton = Me.commande2
        Me.Controls.Add(Label1)
        Me.Controls.Add(Text2)
        Me.Controls.Add(Command1)
        Me.Controls.Add(Check1)
        Me.Controls.Add(Frame1)
        Me.Controls.Add(List1)
        Me.Controls.Add(List2)
        Me.Controls.Add(List3)
        Me.Controls.Add(List4)
        Me.Controls.Add(Label13)
        Me.Controls.Add(List5)
        Me.Controls.Add(Label21)
        Me.Controls.Add(Text3)
        Me.Controls.Add(commande1)
        Me.Controls.Add(commande2)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
