Partial Class Feuille7
    Inherits System.Windows.Forms.Form
#Region "Code généré par le Concepteur Windows Form "
    Public WithEvents Option15 As System.Windows.Forms.RadioButton
    Public WithEvents Option14 As System.Windows.Forms.RadioButton
    Public WithEvents Option13 As System.Windows.Forms.RadioButton
    Public WithEvents Cadre5 As System.Windows.Forms.GroupBox
    Public WithEvents check4 As System.Windows.Forms.CheckBox
    Public WithEvents Liste3 As System.Windows.Forms.ListBox
    Public WithEvents check1 As System.Windows.Forms.CheckBox
    Public WithEvents ListeModifiable4 As System.Windows.Forms.ComboBox
    Public WithEvents ListeModifiable3 As System.Windows.Forms.ComboBox
    Public WithEvents Coche12 As System.Windows.Forms.CheckBox
    Public WithEvents coche11 As System.Windows.Forms.CheckBox
    Public WithEvents Cadre4 As System.Windows.Forms.GroupBox
    Public WithEvents Commande3 As System.Windows.Forms.Button
    Public WithEvents Texte1 As System.Windows.Forms.TextBox
    Public WithEvents Check6 As System.Windows.Forms.CheckBox
    Public WithEvents Option9 As System.Windows.Forms.RadioButton
    Public WithEvents Option12 As System.Windows.Forms.RadioButton
    Public WithEvents Option11 As System.Windows.Forms.RadioButton
    Public WithEvents Liste2 As System.Windows.Forms.ListBox
    Public WithEvents Option10 As System.Windows.Forms.RadioButton
    Public WithEvents Option8 As System.Windows.Forms.RadioButton
    Public WithEvents Liste1 As System.Windows.Forms.ListBox
    Public WithEvents Option6 As System.Windows.Forms.RadioButton
    Public WithEvents Option5 As System.Windows.Forms.RadioButton
    Public WithEvents Option4 As System.Windows.Forms.RadioButton
    Public WithEvents label2 As System.Windows.Forms.Label
    Public WithEvents label1 As System.Windows.Forms.Label
    Public WithEvents Cadre3 As System.Windows.Forms.GroupBox
    Public WithEvents Commande2 As System.Windows.Forms.Button
    Public WithEvents interspbox As System.Windows.Forms.TextBox
    Public WithEvents Coche10 As System.Windows.Forms.CheckBox
    Public WithEvents Coche6 As System.Windows.Forms.CheckBox
    Public WithEvents Coche5 As System.Windows.Forms.CheckBox
    Public WithEvents ListeModifiable1 As System.Windows.Forms.ComboBox
    Public WithEvents Coche4 As System.Windows.Forms.CheckBox
    Public WithEvents Coche3 As System.Windows.Forms.CheckBox
    Public WithEvents Coche2 As System.Windows.Forms.CheckBox
    Public WithEvents Coche1 As System.Windows.Forms.CheckBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Cadre2 As System.Windows.Forms.GroupBox
    Public WithEvents Commande1 As System.Windows.Forms.Button
    Public WithEvents perftext As System.Windows.Forms.TextBox
    Public WithEvents Check7 As System.Windows.Forms.CheckBox
    Public WithEvents Coche18 As System.Windows.Forms.CheckBox
    Public WithEvents Option7 As System.Windows.Forms.RadioButton
    Public WithEvents Option3 As System.Windows.Forms.RadioButton
    Public WithEvents Option2 As System.Windows.Forms.RadioButton
    Public WithEvents Option1 As System.Windows.Forms.RadioButton
    Public WithEvents Cadre1 As System.Windows.Forms.GroupBox
    Public WithEvents label3 As System.Windows.Forms.Label
#End Region
End Class
