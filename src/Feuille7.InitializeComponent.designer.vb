Partial Class Feuille7
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Feuille7))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.interspbox = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.Check8 = New System.Windows.Forms.CheckBox
		Me.Cadre7 = New System.Windows.Forms.GroupBox
		Me.ListeModifiable2 = New System.Windows.Forms.ComboBox
		Me.Coche13 = New System.Windows.Forms.CheckBox
		Me.Coche16 = New System.Windows.Forms.CheckBox
		Me.check2 = New System.Windows.Forms.CheckBox
		Me.Coche7 = New System.Windows.Forms.CheckBox
		Me.Cadre6 = New System.Windows.Forms.GroupBox
		Me.coche17 = New System.Windows.Forms.CheckBox
		Me.Coche14 = New System.Windows.Forms.CheckBox
		Me.check5 = New System.Windows.Forms.CheckBox
		Me.check3 = New System.Windows.Forms.CheckBox
		Me.Coche9 = New System.Windows.Forms.CheckBox
		Me.ListeModifiable5 = New System.Windows.Forms.ComboBox
		Me.Coche8 = New System.Windows.Forms.CheckBox
		Me.Cadre5 = New System.Windows.Forms.GroupBox
		Me.Option15 = New System.Windows.Forms.RadioButton
		Me.Option14 = New System.Windows.Forms.RadioButton
		Me.Option13 = New System.Windows.Forms.RadioButton
		Me.check4 = New System.Windows.Forms.CheckBox
		Me.Liste3 = New System.Windows.Forms.ListBox
		Me.check1 = New System.Windows.Forms.CheckBox
		Me.Cadre4 = New System.Windows.Forms.GroupBox
		Me.ListeModifiable4 = New System.Windows.Forms.ComboBox
		Me.ListeModifiable3 = New System.Windows.Forms.ComboBox
		Me.Coche12 = New System.Windows.Forms.CheckBox
		Me.coche11 = New System.Windows.Forms.CheckBox
		Me.Commande3 = New System.Windows.Forms.Button
		Me.Texte1 = New System.Windows.Forms.TextBox
		Me.Cadre3 = New System.Windows.Forms.GroupBox
		Me.Check6 = New System.Windows.Forms.CheckBox
		Me.Option9 = New System.Windows.Forms.RadioButton
		Me.Option12 = New System.Windows.Forms.RadioButton
		Me.Option11 = New System.Windows.Forms.RadioButton
		Me.Liste2 = New System.Windows.Forms.ListBox
		Me.Option10 = New System.Windows.Forms.RadioButton
		Me.Option8 = New System.Windows.Forms.RadioButton
		Me.Liste1 = New System.Windows.Forms.ListBox
		Me.Option6 = New System.Windows.Forms.RadioButton
		Me.Option5 = New System.Windows.Forms.RadioButton
		Me.Option4 = New System.Windows.Forms.RadioButton
		Me.label2 = New System.Windows.Forms.Label
		Me.label1 = New System.Windows.Forms.Label
		Me.Commande2 = New System.Windows.Forms.Button
		Me.Cadre2 = New System.Windows.Forms.GroupBox
		Me.Coche10 = New System.Windows.Forms.CheckBox
		Me.Coche6 = New System.Windows.Forms.CheckBox
		Me.Coche5 = New System.Windows.Forms.CheckBox
		Me.ListeModifiable1 = New System.Windows.Forms.ComboBox
		Me.Coche4 = New System.Windows.Forms.CheckBox
		Me.Coche3 = New System.Windows.Forms.CheckBox
		Me.Coche2 = New System.Windows.Forms.CheckBox
		Me.Coche1 = New System.Windows.Forms.CheckBox
		Me.Commande1 = New System.Windows.Forms.Button
		Me.Cadre1 = New System.Windows.Forms.GroupBox
		Me.perftext = New System.Windows.Forms.TextBox
		Me.Check7 = New System.Windows.Forms.CheckBox
		Me.Coche18 = New System.Windows.Forms.CheckBox
		Me.Option7 = New System.Windows.Forms.RadioButton
		Me.Option3 = New System.Windows.Forms.RadioButton
		Me.Option2 = New System.Windows.Forms.RadioButton
		Me.Option1 = New System.Windows.Forms.RadioButton
		Me.label3 = New System.Windows.Forms.Label
		Me.Cadre7.SuspendLayout()
		Me.Cadre6.SuspendLayout()
		Me.Cadre5.SuspendLayout()
		Me.Cadre4.SuspendLayout()
		Me.Cadre3.SuspendLayout()
		Me.Cadre2.SuspendLayout()
		Me.Cadre1.SuspendLayout()
		Me.SuspendLayout()
		'
		'interspbox
		'
		Me.interspbox.AcceptsReturn = True
		Me.interspbox.BackColor = System.Drawing.SystemColors.Window
		Me.interspbox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.interspbox.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.interspbox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.interspbox.Location = New System.Drawing.Point(128, 194)
		Me.interspbox.MaxLength = 0
		Me.interspbox.Name = "interspbox"
		Me.interspbox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.interspbox.Size = New System.Drawing.Size(49, 21)
		Me.interspbox.TabIndex = 63
		Me.ToolTip1.SetToolTip(Me.interspbox, "chiffres séparés par un tiret (le 1° pour écran, le 2° pour imprimante) ex: 25-10" & _
		" ou 25")
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Window
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label4.Location = New System.Drawing.Point(88, 194)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(41, 25)
		Me.Label4.TabIndex = 62
		Me.Label4.Text = "écart noms"
		Me.ToolTip1.SetToolTip(Me.Label4, "décalage des noms de courbe")
		'
		'Check8
		'
		Me.Check8.BackColor = System.Drawing.SystemColors.Window
		Me.Check8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Check8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Check8.Location = New System.Drawing.Point(120, 117)
		Me.Check8.Name = "Check8"
		Me.Check8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check8.Size = New System.Drawing.Size(89, 17)
		Me.Check8.TabIndex = 64
		Me.Check8.Text = "N && B"
		Me.Check8.UseVisualStyleBackColor = False
		'
		'Cadre7
		'
		Me.Cadre7.BackColor = System.Drawing.SystemColors.Window
		Me.Cadre7.Controls.Add(Me.ListeModifiable2)
		Me.Cadre7.Controls.Add(Me.Coche13)
		Me.Cadre7.Controls.Add(Me.Coche16)
		Me.Cadre7.Controls.Add(Me.check2)
		Me.Cadre7.Controls.Add(Me.Coche7)
		Me.Cadre7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Cadre7.Location = New System.Drawing.Point(216, 73)
		Me.Cadre7.Name = "Cadre7"
		Me.Cadre7.Padding = New System.Windows.Forms.Padding(0)
		Me.Cadre7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Cadre7.Size = New System.Drawing.Size(185, 94)
		Me.Cadre7.TabIndex = 49
		Me.Cadre7.TabStop = False
		Me.Cadre7.Tag = "frame7"
		Me.Cadre7.Text = "autres options graphiques"
		'
		'ListeModifiable2
		'
		Me.ListeModifiable2.BackColor = System.Drawing.SystemColors.Window
		Me.ListeModifiable2.Cursor = System.Windows.Forms.Cursors.Default
		Me.ListeModifiable2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ListeModifiable2.Location = New System.Drawing.Point(120, 70)
		Me.ListeModifiable2.Name = "ListeModifiable2"
		Me.ListeModifiable2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ListeModifiable2.Size = New System.Drawing.Size(57, 22)
		Me.ListeModifiable2.TabIndex = 55
		Me.ListeModifiable2.Tag = "frame7"
		Me.ListeModifiable2.Text = "ListeModifiable2"
		'
		'Coche13
		'
		Me.Coche13.BackColor = System.Drawing.SystemColors.Window
		Me.Coche13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche13.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche13.Location = New System.Drawing.Point(8, 70)
		Me.Coche13.Name = "Coche13"
		Me.Coche13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche13.Size = New System.Drawing.Size(100, 17)
		Me.Coche13.TabIndex = 54
		Me.Coche13.Tag = "frame7"
		Me.Coche13.Text = "trait épais"
		Me.Coche13.UseVisualStyleBackColor = False
		'
		'Coche16
		'
		Me.Coche16.BackColor = System.Drawing.SystemColors.Window
		Me.Coche16.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche16.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche16.Location = New System.Drawing.Point(8, 54)
		Me.Coche16.Name = "Coche16"
		Me.Coche16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche16.Size = New System.Drawing.Size(167, 17)
		Me.Coche16.TabIndex = 52
		Me.Coche16.Tag = "frame7"
		Me.Coche16.Text = "affichage progressif"
		Me.Coche16.UseVisualStyleBackColor = False
		'
		'check2
		'
		Me.check2.BackColor = System.Drawing.SystemColors.Window
		Me.check2.Cursor = System.Windows.Forms.Cursors.Default
		Me.check2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.check2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.check2.Location = New System.Drawing.Point(8, 37)
		Me.check2.Name = "check2"
		Me.check2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.check2.Size = New System.Drawing.Size(167, 17)
		Me.check2.TabIndex = 51
		Me.check2.Tag = "frame7"
		Me.check2.Text = "image de fond"
		Me.check2.UseVisualStyleBackColor = False
		'
		'Coche7
		'
		Me.Coche7.BackColor = System.Drawing.SystemColors.Window
		Me.Coche7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche7.Location = New System.Drawing.Point(8, 20)
		Me.Coche7.Name = "Coche7"
		Me.Coche7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche7.Size = New System.Drawing.Size(167, 17)
		Me.Coche7.TabIndex = 50
		Me.Coche7.Tag = "frame7"
		Me.Coche7.Text = "graphique avec grille"
		Me.Coche7.UseVisualStyleBackColor = False
		'
		'Cadre6
		'
		Me.Cadre6.BackColor = System.Drawing.SystemColors.Window
		Me.Cadre6.Controls.Add(Me.coche17)
		Me.Cadre6.Controls.Add(Me.Coche14)
		Me.Cadre6.Controls.Add(Me.check5)
		Me.Cadre6.Controls.Add(Me.check3)
		Me.Cadre6.Controls.Add(Me.Coche9)
		Me.Cadre6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Cadre6.Location = New System.Drawing.Point(408, 74)
		Me.Cadre6.Name = "Cadre6"
		Me.Cadre6.Padding = New System.Windows.Forms.Padding(0)
		Me.Cadre6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Cadre6.Size = New System.Drawing.Size(161, 94)
		Me.Cadre6.TabIndex = 46
		Me.Cadre6.TabStop = False
		Me.Cadre6.Tag = "frame6"
		Me.Cadre6.Text = "options diverses"
		'
		'coche17
		'
		Me.coche17.BackColor = System.Drawing.SystemColors.Window
		Me.coche17.Cursor = System.Windows.Forms.Cursors.Default
		Me.coche17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.coche17.ForeColor = System.Drawing.SystemColors.WindowText
		Me.coche17.Location = New System.Drawing.Point(8, 16)
		Me.coche17.Name = "coche17"
		Me.coche17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.coche17.Size = New System.Drawing.Size(140, 13)
		Me.coche17.TabIndex = 57
		Me.coche17.Text = "cumul"
		Me.coche17.UseVisualStyleBackColor = False
		'
		'Coche14
		'
		Me.Coche14.BackColor = System.Drawing.SystemColors.Window
		Me.Coche14.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche14.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche14.Location = New System.Drawing.Point(8, 75)
		Me.Coche14.Name = "Coche14"
		Me.Coche14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche14.Size = New System.Drawing.Size(140, 17)
		Me.Coche14.TabIndex = 56
		Me.Coche14.Text = "couleur de fond auto"
		Me.Coche14.UseVisualStyleBackColor = False
		'
		'check5
		'
		Me.check5.BackColor = System.Drawing.SystemColors.Window
		Me.check5.Cursor = System.Windows.Forms.Cursors.Default
		Me.check5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.check5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.check5.Location = New System.Drawing.Point(8, 45)
		Me.check5.Name = "check5"
		Me.check5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.check5.Size = New System.Drawing.Size(140, 17)
		Me.check5.TabIndex = 53
		Me.check5.Tag = "frame6"
		Me.check5.Text = "impression"
		Me.check5.UseVisualStyleBackColor = False
		'
		'check3
		'
		Me.check3.BackColor = System.Drawing.SystemColors.Window
		Me.check3.Cursor = System.Windows.Forms.Cursors.Default
		Me.check3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.check3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.check3.Location = New System.Drawing.Point(8, 60)
		Me.check3.Name = "check3"
		Me.check3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.check3.Size = New System.Drawing.Size(140, 17)
		Me.check3.TabIndex = 48
		Me.check3.Tag = "frame6"
		Me.check3.Text = "vérifier options"
		Me.check3.UseVisualStyleBackColor = False
		'
		'Coche9
		'
		Me.Coche9.BackColor = System.Drawing.SystemColors.Window
		Me.Coche9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche9.Location = New System.Drawing.Point(8, 30)
		Me.Coche9.Name = "Coche9"
		Me.Coche9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche9.Size = New System.Drawing.Size(140, 17)
		Me.Coche9.TabIndex = 47
		Me.Coche9.Tag = "frame6"
		Me.Coche9.Text = "regression"
		Me.Coche9.UseVisualStyleBackColor = False
		'
		'ListeModifiable5
		'
		Me.ListeModifiable5.BackColor = System.Drawing.SystemColors.Window
		Me.ListeModifiable5.Cursor = System.Windows.Forms.Cursors.Default
		Me.ListeModifiable5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ListeModifiable5.Location = New System.Drawing.Point(120, 136)
		Me.ListeModifiable5.Name = "ListeModifiable5"
		Me.ListeModifiable5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ListeModifiable5.Size = New System.Drawing.Size(90, 22)
		Me.ListeModifiable5.TabIndex = 45
		Me.ListeModifiable5.Text = "1"
		'
		'Coche8
		'
		Me.Coche8.BackColor = System.Drawing.SystemColors.Window
		Me.Coche8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche8.Location = New System.Drawing.Point(2, 137)
		Me.Coche8.Name = "Coche8"
		Me.Coche8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche8.Size = New System.Drawing.Size(107, 17)
		Me.Coche8.TabIndex = 44
		Me.Coche8.Text = "filtre"
		Me.Coche8.UseVisualStyleBackColor = False
		'
		'Cadre5
		'
		Me.Cadre5.BackColor = System.Drawing.SystemColors.Window
		Me.Cadre5.Controls.Add(Me.Option15)
		Me.Cadre5.Controls.Add(Me.Option14)
		Me.Cadre5.Controls.Add(Me.Option13)
		Me.Cadre5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Cadre5.Location = New System.Drawing.Point(2, 77)
		Me.Cadre5.Name = "Cadre5"
		Me.Cadre5.Padding = New System.Windows.Forms.Padding(0)
		Me.Cadre5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Cadre5.Size = New System.Drawing.Size(209, 37)
		Me.Cadre5.TabIndex = 40
		Me.Cadre5.TabStop = False
		Me.Cadre5.Tag = "frame5"
		Me.Cadre5.Text = "Informations"
		'
		'Option15
		'
		Me.Option15.BackColor = System.Drawing.SystemColors.Window
		Me.Option15.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option15.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Option15.Location = New System.Drawing.Point(154, 17)
		Me.Option15.Name = "Option15"
		Me.Option15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option15.Size = New System.Drawing.Size(50, 17)
		Me.Option15.TabIndex = 43
		Me.Option15.TabStop = True
		Me.Option15.Tag = "frame5"
		Me.Option15.Text = "rien"
		Me.Option15.UseVisualStyleBackColor = False
		'
		'Option14
		'
		Me.Option14.BackColor = System.Drawing.SystemColors.Window
		Me.Option14.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option14.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Option14.Location = New System.Drawing.Point(87, 17)
		Me.Option14.Name = "Option14"
		Me.Option14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option14.Size = New System.Drawing.Size(50, 17)
		Me.Option14.TabIndex = 42
		Me.Option14.TabStop = True
		Me.Option14.Tag = "frame5"
		Me.Option14.Text = "axes"
		Me.Option14.UseVisualStyleBackColor = False
		'
		'Option13
		'
		Me.Option13.BackColor = System.Drawing.SystemColors.Window
		Me.Option13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option13.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Option13.Location = New System.Drawing.Point(20, 17)
		Me.Option13.Name = "Option13"
		Me.Option13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option13.Size = New System.Drawing.Size(50, 13)
		Me.Option13.TabIndex = 41
		Me.Option13.TabStop = True
		Me.Option13.Tag = "frame5"
		Me.Option13.Text = "tout"
		Me.Option13.UseVisualStyleBackColor = False
		'
		'check4
		'
		Me.check4.BackColor = System.Drawing.SystemColors.Window
		Me.check4.Cursor = System.Windows.Forms.Cursors.Default
		Me.check4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.check4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.check4.Location = New System.Drawing.Point(2, 117)
		Me.check4.Name = "check4"
		Me.check4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.check4.Size = New System.Drawing.Size(106, 17)
		Me.check4.TabIndex = 38
		Me.check4.Text = "echelle fixe"
		Me.check4.UseVisualStyleBackColor = False
		'
		'Liste3
		'
		Me.Liste3.BackColor = System.Drawing.SystemColors.Window
		Me.Liste3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Liste3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Liste3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Liste3.ItemHeight = 14
		Me.Liste3.Location = New System.Drawing.Point(400, 294)
		Me.Liste3.Name = "Liste3"
		Me.Liste3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Liste3.Size = New System.Drawing.Size(169, 16)
		Me.Liste3.TabIndex = 36
		'
		'check1
		'
		Me.check1.BackColor = System.Drawing.SystemColors.Window
		Me.check1.Cursor = System.Windows.Forms.Cursors.Default
		Me.check1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.check1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.check1.Location = New System.Drawing.Point(400, 317)
		Me.check1.Name = "check1"
		Me.check1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.check1.Size = New System.Drawing.Size(129, 17)
		Me.check1.TabIndex = 30
		Me.check1.Text = "police caractères"
		Me.check1.UseVisualStyleBackColor = False
		'
		'Cadre4
		'
		Me.Cadre4.BackColor = System.Drawing.SystemColors.Window
		Me.Cadre4.Controls.Add(Me.ListeModifiable4)
		Me.Cadre4.Controls.Add(Me.ListeModifiable3)
		Me.Cadre4.Controls.Add(Me.Coche12)
		Me.Cadre4.Controls.Add(Me.coche11)
		Me.Cadre4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Cadre4.Location = New System.Drawing.Point(2, 407)
		Me.Cadre4.Name = "Cadre4"
		Me.Cadre4.Padding = New System.Windows.Forms.Padding(0)
		Me.Cadre4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Cadre4.Size = New System.Drawing.Size(569, 57)
		Me.Cadre4.TabIndex = 23
		Me.Cadre4.TabStop = False
		Me.Cadre4.Tag = "frame4"
		Me.Cadre4.Text = "Lignes imprimées : densité"
		'
		'ListeModifiable4
		'
		Me.ListeModifiable4.BackColor = System.Drawing.SystemColors.Window
		Me.ListeModifiable4.Cursor = System.Windows.Forms.Cursors.Default
		Me.ListeModifiable4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ListeModifiable4.Location = New System.Drawing.Point(104, 20)
		Me.ListeModifiable4.Name = "ListeModifiable4"
		Me.ListeModifiable4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ListeModifiable4.Size = New System.Drawing.Size(73, 22)
		Me.ListeModifiable4.TabIndex = 27
		Me.ListeModifiable4.Tag = "frame4"
		Me.ListeModifiable4.Text = "ListeModifiable4"
		'
		'ListeModifiable3
		'
		Me.ListeModifiable3.BackColor = System.Drawing.SystemColors.Window
		Me.ListeModifiable3.Cursor = System.Windows.Forms.Cursors.Default
		Me.ListeModifiable3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ListeModifiable3.Location = New System.Drawing.Point(376, 20)
		Me.ListeModifiable3.Name = "ListeModifiable3"
		Me.ListeModifiable3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ListeModifiable3.Size = New System.Drawing.Size(65, 22)
		Me.ListeModifiable3.TabIndex = 26
		Me.ListeModifiable3.Tag = "frame4"
		Me.ListeModifiable3.Text = "ListeModifiable3"
		'
		'Coche12
		'
		Me.Coche12.BackColor = System.Drawing.SystemColors.Window
		Me.Coche12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche12.Location = New System.Drawing.Point(264, 24)
		Me.Coche12.Name = "Coche12"
		Me.Coche12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche12.Size = New System.Drawing.Size(89, 17)
		Me.Coche12.TabIndex = 25
		Me.Coche12.Tag = "frame4"
		Me.Coche12.Text = "courbes"
		Me.Coche12.UseVisualStyleBackColor = False
		'
		'coche11
		'
		Me.coche11.BackColor = System.Drawing.SystemColors.Window
		Me.coche11.Cursor = System.Windows.Forms.Cursors.Default
		Me.coche11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.coche11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.coche11.Location = New System.Drawing.Point(16, 24)
		Me.coche11.Name = "coche11"
		Me.coche11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.coche11.Size = New System.Drawing.Size(73, 17)
		Me.coche11.TabIndex = 24
		Me.coche11.Tag = "frame4"
		Me.coche11.Text = "axes"
		Me.coche11.UseVisualStyleBackColor = False
		'
		'Commande3
		'
		Me.Commande3.BackColor = System.Drawing.SystemColors.Control
		Me.Commande3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande3.Location = New System.Drawing.Point(472, 374)
		Me.Commande3.Name = "Commande3"
		Me.Commande3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande3.Size = New System.Drawing.Size(97, 27)
		Me.Commande3.TabIndex = 20
		Me.Commande3.Text = "annulation"
		Me.Commande3.UseVisualStyleBackColor = False
		'
		'Texte1
		'
		Me.Texte1.AcceptsReturn = True
		Me.Texte1.BackColor = System.Drawing.SystemColors.Window
		Me.Texte1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Texte1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Texte1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Texte1.Location = New System.Drawing.Point(2, 8)
		Me.Texte1.MaxLength = 0
		Me.Texte1.Multiline = True
		Me.Texte1.Name = "Texte1"
		Me.Texte1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Texte1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.Texte1.Size = New System.Drawing.Size(569, 65)
		Me.Texte1.TabIndex = 15
		'
		'Cadre3
		'
		Me.Cadre3.BackColor = System.Drawing.SystemColors.Window
		Me.Cadre3.Controls.Add(Me.Check6)
		Me.Cadre3.Controls.Add(Me.Option9)
		Me.Cadre3.Controls.Add(Me.Option12)
		Me.Cadre3.Controls.Add(Me.Option11)
		Me.Cadre3.Controls.Add(Me.Liste2)
		Me.Cadre3.Controls.Add(Me.Option10)
		Me.Cadre3.Controls.Add(Me.Option8)
		Me.Cadre3.Controls.Add(Me.Liste1)
		Me.Cadre3.Controls.Add(Me.Option6)
		Me.Cadre3.Controls.Add(Me.Option5)
		Me.Cadre3.Controls.Add(Me.Option4)
		Me.Cadre3.Controls.Add(Me.label2)
		Me.Cadre3.Controls.Add(Me.label1)
		Me.Cadre3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Cadre3.Location = New System.Drawing.Point(200, 167)
		Me.Cadre3.Name = "Cadre3"
		Me.Cadre3.Padding = New System.Windows.Forms.Padding(0)
		Me.Cadre3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Cadre3.Size = New System.Drawing.Size(193, 234)
		Me.Cadre3.TabIndex = 14
		Me.Cadre3.TabStop = False
		Me.Cadre3.Tag = "frame3"
		Me.Cadre3.Text = "options de tracé"
		'
		'Check6
		'
		Me.Check6.BackColor = System.Drawing.SystemColors.Window
		Me.Check6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Check6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Check6.Location = New System.Drawing.Point(96, 54)
		Me.Check6.Name = "Check6"
		Me.Check6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check6.Size = New System.Drawing.Size(89, 17)
		Me.Check6.TabIndex = 59
		Me.Check6.Text = "delimitation"
		Me.Check6.UseVisualStyleBackColor = False
		'
		'Option9
		'
		Me.Option9.BackColor = System.Drawing.SystemColors.Window
		Me.Option9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Option9.Location = New System.Drawing.Point(8, 120)
		Me.Option9.Name = "Option9"
		Me.Option9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option9.Size = New System.Drawing.Size(145, 18)
		Me.Option9.TabIndex = 39
		Me.Option9.TabStop = True
		Me.Option9.Text = "polaire"
		Me.Option9.UseVisualStyleBackColor = False
		'
		'Option12
		'
		Me.Option12.BackColor = System.Drawing.SystemColors.Window
		Me.Option12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Option12.Location = New System.Drawing.Point(7, 104)
		Me.Option12.Name = "Option12"
		Me.Option12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option12.Size = New System.Drawing.Size(183, 18)
		Me.Option12.TabIndex = 33
		Me.Option12.TabStop = True
		Me.Option12.Tag = "frame3"
		Me.Option12.Text = "histogramme empilé"
		Me.Option12.UseVisualStyleBackColor = False
		'
		'Option11
		'
		Me.Option11.BackColor = System.Drawing.SystemColors.Window
		Me.Option11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Option11.Location = New System.Drawing.Point(7, 87)
		Me.Option11.Name = "Option11"
		Me.Option11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option11.Size = New System.Drawing.Size(183, 18)
		Me.Option11.TabIndex = 32
		Me.Option11.TabStop = True
		Me.Option11.Tag = "frame3"
		Me.Option11.Text = "ligne + histogramme"
		Me.Option11.UseVisualStyleBackColor = False
		'
		'Liste2
		'
		Me.Liste2.BackColor = System.Drawing.SystemColors.Window
		Me.Liste2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Liste2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Liste2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Liste2.ItemHeight = 14
		Me.Liste2.Location = New System.Drawing.Point(8, 214)
		Me.Liste2.Name = "Liste2"
		Me.Liste2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Liste2.Size = New System.Drawing.Size(145, 16)
		Me.Liste2.TabIndex = 31
		Me.Liste2.Tag = "frame3"
		'
		'Option10
		'
		Me.Option10.BackColor = System.Drawing.SystemColors.Window
		Me.Option10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Option10.Location = New System.Drawing.Point(8, 137)
		Me.Option10.Name = "Option10"
		Me.Option10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option10.Size = New System.Drawing.Size(121, 18)
		Me.Option10.TabIndex = 29
		Me.Option10.TabStop = True
		Me.Option10.Tag = "frame3"
		Me.Option10.Text = "3 D"
		Me.Option10.UseVisualStyleBackColor = False
		'
		'Option8
		'
		Me.Option8.BackColor = System.Drawing.SystemColors.Window
		Me.Option8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Option8.Location = New System.Drawing.Point(7, 70)
		Me.Option8.Name = "Option8"
		Me.Option8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option8.Size = New System.Drawing.Size(145, 18)
		Me.Option8.TabIndex = 28
		Me.Option8.TabStop = True
		Me.Option8.Tag = "frame3"
		Me.Option8.Text = "histogramme"
		Me.Option8.UseVisualStyleBackColor = False
		'
		'Liste1
		'
		Me.Liste1.BackColor = System.Drawing.SystemColors.Window
		Me.Liste1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Liste1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Liste1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Liste1.ItemHeight = 14
		Me.Liste1.Location = New System.Drawing.Point(8, 180)
		Me.Liste1.Name = "Liste1"
		Me.Liste1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Liste1.Size = New System.Drawing.Size(145, 16)
		Me.Liste1.TabIndex = 19
		Me.Liste1.Tag = "frame3"
		'
		'Option6
		'
		Me.Option6.BackColor = System.Drawing.SystemColors.Window
		Me.Option6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Option6.Location = New System.Drawing.Point(7, 54)
		Me.Option6.Name = "Option6"
		Me.Option6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option6.Size = New System.Drawing.Size(80, 18)
		Me.Option6.TabIndex = 18
		Me.Option6.TabStop = True
		Me.Option6.Tag = "frame3"
		Me.Option6.Text = "surface"
		Me.Option6.UseVisualStyleBackColor = False
		'
		'Option5
		'
		Me.Option5.BackColor = System.Drawing.SystemColors.Window
		Me.Option5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Option5.Location = New System.Drawing.Point(8, 37)
		Me.Option5.Name = "Option5"
		Me.Option5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option5.Size = New System.Drawing.Size(167, 18)
		Me.Option5.TabIndex = 17
		Me.Option5.TabStop = True
		Me.Option5.Tag = "frame3"
		Me.Option5.Text = "nuage de points"
		Me.Option5.UseVisualStyleBackColor = False
		'
		'Option4
		'
		Me.Option4.BackColor = System.Drawing.SystemColors.Window
		Me.Option4.Checked = True
		Me.Option4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Option4.Location = New System.Drawing.Point(7, 20)
		Me.Option4.Name = "Option4"
		Me.Option4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option4.Size = New System.Drawing.Size(121, 18)
		Me.Option4.TabIndex = 16
		Me.Option4.TabStop = True
		Me.Option4.Tag = "frame3"
		Me.Option4.Text = "lignes "
		Me.Option4.UseVisualStyleBackColor = False
		'
		'label2
		'
		Me.label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.label2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.label2.Location = New System.Drawing.Point(8, 197)
		Me.label2.Name = "label2"
		Me.label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.label2.Size = New System.Drawing.Size(67, 17)
		Me.label2.TabIndex = 35
		Me.label2.Tag = "frame3"
		Me.label2.Text = "Sens"
		'
		'label1
		'
		Me.label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.label1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.label1.Location = New System.Drawing.Point(8, 160)
		Me.label1.Name = "label1"
		Me.label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.label1.Size = New System.Drawing.Size(67, 17)
		Me.label1.TabIndex = 34
		Me.label1.Tag = "frame3"
		Me.label1.Text = "Motif"
		'
		'Commande2
		'
		Me.Commande2.BackColor = System.Drawing.SystemColors.Control
		Me.Commande2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande2.Location = New System.Drawing.Point(400, 374)
		Me.Commande2.Name = "Commande2"
		Me.Commande2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande2.Size = New System.Drawing.Size(60, 27)
		Me.Commande2.TabIndex = 13
		Me.Commande2.Text = "FERMER"
		Me.Commande2.UseVisualStyleBackColor = False
		'
		'Cadre2
		'
		Me.Cadre2.BackColor = System.Drawing.SystemColors.Window
		Me.Cadre2.Controls.Add(Me.interspbox)
		Me.Cadre2.Controls.Add(Me.Coche10)
		Me.Cadre2.Controls.Add(Me.Coche6)
		Me.Cadre2.Controls.Add(Me.Coche5)
		Me.Cadre2.Controls.Add(Me.ListeModifiable1)
		Me.Cadre2.Controls.Add(Me.Coche4)
		Me.Cadre2.Controls.Add(Me.Coche3)
		Me.Cadre2.Controls.Add(Me.Coche2)
		Me.Cadre2.Controls.Add(Me.Coche1)
		Me.Cadre2.Controls.Add(Me.Label4)
		Me.Cadre2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Cadre2.Location = New System.Drawing.Point(2, 167)
		Me.Cadre2.Name = "Cadre2"
		Me.Cadre2.Padding = New System.Windows.Forms.Padding(0)
		Me.Cadre2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Cadre2.Size = New System.Drawing.Size(193, 234)
		Me.Cadre2.TabIndex = 5
		Me.Cadre2.TabStop = False
		Me.Cadre2.Tag = "frame2"
		Me.Cadre2.Text = "réglage des graduations"
		'
		'Coche10
		'
		Me.Coche10.BackColor = System.Drawing.SystemColors.Window
		Me.Coche10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche10.Location = New System.Drawing.Point(7, 164)
		Me.Coche10.Name = "Coche10"
		Me.Coche10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche10.Size = New System.Drawing.Size(183, 17)
		Me.Coche10.TabIndex = 22
		Me.Coche10.Tag = "frame2"
		Me.Coche10.Text = "hauteur fenêtre X,Y"
		Me.Coche10.UseVisualStyleBackColor = False
		'
		'Coche6
		'
		Me.Coche6.BackColor = System.Drawing.SystemColors.Window
		Me.Coche6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche6.Location = New System.Drawing.Point(7, 140)
		Me.Coche6.Name = "Coche6"
		Me.Coche6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche6.Size = New System.Drawing.Size(97, 17)
		Me.Coche6.TabIndex = 12
		Me.Coche6.Tag = "frame2"
		Me.Coche6.Text = "vertical"
		Me.Coche6.UseVisualStyleBackColor = False
		'
		'Coche5
		'
		Me.Coche5.BackColor = System.Drawing.SystemColors.Window
		Me.Coche5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche5.Location = New System.Drawing.Point(7, 117)
		Me.Coche5.Name = "Coche5"
		Me.Coche5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche5.Size = New System.Drawing.Size(105, 17)
		Me.Coche5.TabIndex = 11
		Me.Coche5.Tag = "frame2"
		Me.Coche5.Text = "horizontal"
		Me.Coche5.UseVisualStyleBackColor = False
		'
		'ListeModifiable1
		'
		Me.ListeModifiable1.BackColor = System.Drawing.SystemColors.Window
		Me.ListeModifiable1.Cursor = System.Windows.Forms.Cursors.Default
		Me.ListeModifiable1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ListeModifiable1.Location = New System.Drawing.Point(8, 194)
		Me.ListeModifiable1.Name = "ListeModifiable1"
		Me.ListeModifiable1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ListeModifiable1.Size = New System.Drawing.Size(57, 22)
		Me.ListeModifiable1.TabIndex = 10
		Me.ListeModifiable1.Tag = "frame2"
		Me.ListeModifiable1.Text = "0"
		'
		'Coche4
		'
		Me.Coche4.BackColor = System.Drawing.SystemColors.Window
		Me.Coche4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche4.Location = New System.Drawing.Point(7, 94)
		Me.Coche4.Name = "Coche4"
		Me.Coche4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche4.Size = New System.Drawing.Size(167, 17)
		Me.Coche4.TabIndex = 9
		Me.Coche4.Tag = "frame2"
		Me.Coche4.Text = "axe x imprimante"
		Me.Coche4.UseVisualStyleBackColor = False
		'
		'Coche3
		'
		Me.Coche3.BackColor = System.Drawing.SystemColors.Window
		Me.Coche3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche3.Location = New System.Drawing.Point(8, 70)
		Me.Coche3.Name = "Coche3"
		Me.Coche3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche3.Size = New System.Drawing.Size(167, 17)
		Me.Coche3.TabIndex = 8
		Me.Coche3.Tag = "frame2"
		Me.Coche3.Text = "axe y imprimante"
		Me.Coche3.UseVisualStyleBackColor = False
		'
		'Coche2
		'
		Me.Coche2.BackColor = System.Drawing.SystemColors.Window
		Me.Coche2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche2.Location = New System.Drawing.Point(7, 47)
		Me.Coche2.Name = "Coche2"
		Me.Coche2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche2.Size = New System.Drawing.Size(126, 17)
		Me.Coche2.TabIndex = 7
		Me.Coche2.Tag = "frame2"
		Me.Coche2.Text = "axe x écran"
		Me.Coche2.UseVisualStyleBackColor = False
		'
		'Coche1
		'
		Me.Coche1.BackColor = System.Drawing.SystemColors.Window
		Me.Coche1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche1.Location = New System.Drawing.Point(7, 24)
		Me.Coche1.Name = "Coche1"
		Me.Coche1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche1.Size = New System.Drawing.Size(129, 17)
		Me.Coche1.TabIndex = 6
		Me.Coche1.Tag = "frame2"
		Me.Coche1.Text = "axe y écran"
		Me.Coche1.UseVisualStyleBackColor = False
		'
		'Commande1
		'
		Me.Commande1.BackColor = System.Drawing.SystemColors.Control
		Me.Commande1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Commande1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Commande1.Location = New System.Drawing.Point(448, 340)
		Me.Commande1.Name = "Commande1"
		Me.Commande1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Commande1.Size = New System.Drawing.Size(89, 27)
		Me.Commande1.TabIndex = 4
		Me.Commande1.Text = "ok"
		Me.Commande1.UseVisualStyleBackColor = False
		'
		'Cadre1
		'
		Me.Cadre1.BackColor = System.Drawing.SystemColors.Window
		Me.Cadre1.Controls.Add(Me.perftext)
		Me.Cadre1.Controls.Add(Me.Check7)
		Me.Cadre1.Controls.Add(Me.Coche18)
		Me.Cadre1.Controls.Add(Me.Option7)
		Me.Cadre1.Controls.Add(Me.Option3)
		Me.Cadre1.Controls.Add(Me.Option2)
		Me.Cadre1.Controls.Add(Me.Option1)
		Me.Cadre1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Cadre1.Location = New System.Drawing.Point(400, 167)
		Me.Cadre1.Name = "Cadre1"
		Me.Cadre1.Padding = New System.Windows.Forms.Padding(0)
		Me.Cadre1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Cadre1.Size = New System.Drawing.Size(169, 107)
		Me.Cadre1.TabIndex = 0
		Me.Cadre1.TabStop = False
		Me.Cadre1.Tag = "frame1"
		Me.Cadre1.Text = "Résolution écran"
		'
		'perftext
		'
		Me.perftext.AcceptsReturn = True
		Me.perftext.BackColor = System.Drawing.SystemColors.Window
		Me.perftext.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.perftext.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.perftext.ForeColor = System.Drawing.SystemColors.WindowText
		Me.perftext.Location = New System.Drawing.Point(96, 47)
		Me.perftext.MaxLength = 0
		Me.perftext.Name = "perftext"
		Me.perftext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.perftext.Size = New System.Drawing.Size(65, 21)
		Me.perftext.TabIndex = 61
		'
		'Check7
		'
		Me.Check7.BackColor = System.Drawing.SystemColors.Window
		Me.Check7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Check7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Check7.Location = New System.Drawing.Point(100, 24)
		Me.Check7.Name = "Check7"
		Me.Check7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check7.Size = New System.Drawing.Size(57, 14)
		Me.Check7.TabIndex = 60
		Me.Check7.Text = "turbo"
		Me.Check7.UseVisualStyleBackColor = False
		'
		'Coche18
		'
		Me.Coche18.BackColor = System.Drawing.SystemColors.Window
		Me.Coche18.Cursor = System.Windows.Forms.Cursors.Default
		Me.Coche18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Coche18.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Coche18.Location = New System.Drawing.Point(107, 74)
		Me.Coche18.Name = "Coche18"
		Me.Coche18.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Coche18.Size = New System.Drawing.Size(37, 20)
		Me.Coche18.TabIndex = 58
		Me.Coche18.Text = "OH"
		Me.Coche18.UseVisualStyleBackColor = False
		'
		'Option7
		'
		Me.Option7.BackColor = System.Drawing.SystemColors.Window
		Me.Option7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Option7.Location = New System.Drawing.Point(7, 80)
		Me.Option7.Name = "Option7"
		Me.Option7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option7.Size = New System.Drawing.Size(138, 20)
		Me.Option7.TabIndex = 21
		Me.Option7.TabStop = True
		Me.Option7.Tag = "frame1"
		Me.Option7.Text = " + 1024 x 768"
		Me.Option7.UseVisualStyleBackColor = False
		'
		'Option3
		'
		Me.Option3.BackColor = System.Drawing.SystemColors.Window
		Me.Option3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Option3.Location = New System.Drawing.Point(7, 60)
		Me.Option3.Name = "Option3"
		Me.Option3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option3.Size = New System.Drawing.Size(120, 20)
		Me.Option3.TabIndex = 3
		Me.Option3.TabStop = True
		Me.Option3.Tag = "frame1"
		Me.Option3.Text = "1024 x 768"
		Me.Option3.UseVisualStyleBackColor = False
		'
		'Option2
		'
		Me.Option2.BackColor = System.Drawing.SystemColors.Window
		Me.Option2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Option2.Location = New System.Drawing.Point(7, 40)
		Me.Option2.Name = "Option2"
		Me.Option2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option2.Size = New System.Drawing.Size(120, 20)
		Me.Option2.TabIndex = 2
		Me.Option2.TabStop = True
		Me.Option2.Tag = "frame1"
		Me.Option2.Text = "800 x 600"
		Me.Option2.UseVisualStyleBackColor = False
		'
		'Option1
		'
		Me.Option1.BackColor = System.Drawing.SystemColors.Window
		Me.Option1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Option1.Location = New System.Drawing.Point(7, 20)
		Me.Option1.Name = "Option1"
		Me.Option1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option1.Size = New System.Drawing.Size(72, 20)
		Me.Option1.TabIndex = 1
		Me.Option1.TabStop = True
		Me.Option1.Tag = "frame1"
		Me.Option1.Text = "640 x 480"
		Me.Option1.UseVisualStyleBackColor = False
		'
		'label3
		'
		Me.label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.label3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.label3.Location = New System.Drawing.Point(400, 277)
		Me.label3.Name = "label3"
		Me.label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.label3.Size = New System.Drawing.Size(121, 17)
		Me.label3.TabIndex = 37
		Me.label3.Text = "marques de points"
		'
		'Feuille7
		'
		Me.AcceptButton = Me.Commande1
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.ClientSize = New System.Drawing.Size(579, 469)
		Me.Controls.Add(Me.Check8)
		Me.Controls.Add(Me.Cadre7)
		Me.Controls.Add(Me.Cadre6)
		Me.Controls.Add(Me.ListeModifiable5)
		Me.Controls.Add(Me.Coche8)
		Me.Controls.Add(Me.Cadre5)
		Me.Controls.Add(Me.check4)
		Me.Controls.Add(Me.Liste3)
		Me.Controls.Add(Me.check1)
		Me.Controls.Add(Me.Cadre4)
		Me.Controls.Add(Me.Commande3)
		Me.Controls.Add(Me.Texte1)
		Me.Controls.Add(Me.Cadre3)
		Me.Controls.Add(Me.Commande2)
		Me.Controls.Add(Me.Cadre2)
		Me.Controls.Add(Me.Commande1)
		Me.Controls.Add(Me.Cadre1)
		Me.Controls.Add(Me.label3)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(10, 45)
		Me.Name = "Feuille7"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Tag = "feuille7"
		Me.Text = "Tracer : options"
		Me.Cadre7.ResumeLayout(False)
		Me.Cadre6.ResumeLayout(False)
		Me.Cadre5.ResumeLayout(False)
		Me.Cadre4.ResumeLayout(False)
		Me.Cadre3.ResumeLayout(False)
		Me.Cadre2.ResumeLayout(False)
		Me.Cadre1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
