Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Feuille7
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True only for an explicit Dispose call; managed components must not be
		' touched when it is False.
		If Disposing Then
            ' The components field can be Nothing, and this check avoids a NullReferenceException
            ' on close.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base Dispose runs on both paths and always after the component list, so the form's
        ' own resources are released even when Disposing is False.
        MyBase.Dispose(Disposing)
    End Sub
    'The Microsoft Windows Form Designer requires the following declaration.
    'It can be modified using the Microsoft Windows Form Designer.
    'Do not modify it using the code editor.
    Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Assigning a new control to a WithEvents field moves its Handles bindings to the new control,
    ''' so replacing one of these Public fields from outside rewires its handlers.
    ''' </summary>
    Public WithEvents Check8 As System.Windows.Forms.CheckBox
	Public WithEvents ListeModifiable2 As System.Windows.Forms.ComboBox
	Public WithEvents Coche13 As System.Windows.Forms.CheckBox
	Public WithEvents Coche16 As System.Windows.Forms.CheckBox
	Public WithEvents check2 As System.Windows.Forms.CheckBox
	Public WithEvents Coche7 As System.Windows.Forms.CheckBox
	Public WithEvents Cadre7 As System.Windows.Forms.GroupBox
	Public WithEvents coche17 As System.Windows.Forms.CheckBox
	Public WithEvents Coche14 As System.Windows.Forms.CheckBox
	Public WithEvents check5 As System.Windows.Forms.CheckBox
	Public WithEvents check3 As System.Windows.Forms.CheckBox
	Public WithEvents Coche9 As System.Windows.Forms.CheckBox
	Public WithEvents Cadre6 As System.Windows.Forms.GroupBox
	Public WithEvents ListeModifiable5 As System.Windows.Forms.ComboBox
	Public WithEvents Coche8 As System.Windows.Forms.CheckBox
#End Region

#Region "Fenêtre Feuille7"
    ''' <summary>
    ''' These flags are Shared, so every instance of Feuille7 reads and writes the same values, and
    ''' they keep their values after the window is closed and disposed.
    ''' </summary>
    Public Shared f7_unloadmode As Integer
    Public Shared f7_loaded As Boolean
    Public Shared f7_vloaded As Boolean
    Public Shared f7_loading As Boolean
    Public Shared f7_closed As Boolean
#End Region

#Region "Déclaration des variables"
    ' Variables propres à Feuille7
    Dim list_init(5) As Short
    Dim f7modi5 As Short
    ' indicateur de modification manuelle de la liste modifiable 5
    Dim cader4(2) As String

    ''' <summary>
    ''' Dim at class level makes these fields Private, and each Short starts at 0.
    ''' </summary>
    Dim valmodif5b As Short, valmodif5a As Short, lmodif5nochg As Short

    ' variables partagées avec Feuille1
    Dim valmod5 As String ' source dans Feuille7 destination dans Feuille1
    Dim valstrspbox As String ' sourcé dans Feuille1 destination = Feuille7
#End Region

End Class
