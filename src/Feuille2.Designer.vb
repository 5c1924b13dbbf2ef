Partial Class Feuille2
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Public WithEvents mnutrace1 As ToolStripMenuItem
    Public WithEvents defequat1 As ToolStripMenuItem
    Public WithEvents genercase As ToolStripMenuItem
    Public WithEvents tracbellows As ToolStripMenuItem
    Public WithEvents belapp As ToolStripMenuItem
    Public WithEvents calcequat1 As ToolStripMenuItem
    Public WithEvents mnuequa1 As ToolStripMenuItem
    Public WithEvents mnusuite11 As ToolStripMenuItem
    Public WithEvents mnusuite21 As ToolStripMenuItem
    Public WithEvents mnusuitecpar1 As ToolStripMenuItem
    Public WithEvents mnusuites10 As ToolStripMenuItem
    Public WithEvents mnusuitberno1 As ToolStripMenuItem
    Public WithEvents mnusuitecomp1 As ToolStripMenuItem
    Public WithEvents mnusuitcomp1 As ToolStripMenuItem
    Public WithEvents mnuimport As ToolStripMenuItem
    Public WithEvents mnufusion As ToolStripMenuItem
    Public WithEvents mnusave As ToolStripMenuItem
    Public WithEvents mnuquit As ToolStripMenuItem
    Public WithEvents mnumodule1 As ToolStripMenuItem
    Public WithEvents mnupict As ToolStripMenuItem
    Public WithEvents mnuaperçu As ToolStripMenuItem
    Public WithEvents mnuaffich As ToolStripMenuItem
    Public WithEvents mnuvisual As ToolStripMenuItem
    Public WithEvents mnulink As ToolStripMenuItem
    Public WithEvents mnudbmdl As ToolStripMenuItem
    Public WithEvents mnugrille As ToolStripMenuItem
    Public WithEvents mnuajout As ToolStripMenuItem
    Public WithEvents mnusupp As ToolStripMenuItem
    Public WithEvents mnuedit As ToolStripMenuItem
    Public WithEvents mnuliste As ToolStripMenuItem
    Public WithEvents wsparam As ToolStripMenuItem
    Public WithEvents wsrealtime As ToolStripMenuItem
    Public WithEvents wscurrencies As ToolStripMenuItem
    Public WithEvents mnuwebsrv As ToolStripMenuItem
    Public WithEvents mnudetect As ToolStripMenuItem
    Public WithEvents mnumodule2 As ToolStripMenuItem
    Public WithEvents mnudates As ToolStripMenuItem
    Public WithEvents testbin As ToolStripMenuItem
    Public WithEvents testbin2 As ToolStripMenuItem
    Public WithEvents testbin3 As ToolStripMenuItem
    Public WithEvents mnutest As ToolStripMenuItem
    Public WithEvents regress2 As ToolStripMenuItem
    Public WithEvents regclass As ToolStripMenuItem
    Public WithEvents mnuregress As ToolStripMenuItem
    Public WithEvents mnucrit As ToolStripMenuItem
    Public WithEvents mnudeseas As ToolStripMenuItem
    Public WithEvents tabbstat As ToolStripMenuItem
    Public WithEvents mnustat As ToolStripMenuItem
    Public WithEvents mnuresol As ToolStripMenuItem
    Public WithEvents mnuparamfile As ToolStripMenuItem
End Class
