Partial Friend Class Feuille2
    Inherits System.Windows.Forms.Form
#Region "Support for the ""Partial class"" mode"
#Region "Windows Form Designer generated code "

    Public WithEvents mnusuitcomp2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuimport1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufusion1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnusave1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuquit1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnumodule1a As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnupict1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuaperçu1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuaffich1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuvisual1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnulink1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnudbmdl1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnugrille1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuajout1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnusupp1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuedit1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuliste1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents wsparam1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents wsrealtime1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents wscurrencies1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuwebsrv1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnudetect1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnumodule2a As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnudates1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents testbin1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents testbin21 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents testbin31 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnutest1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents regress21 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents regclass1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuregress1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnucrit1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnudeseas1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tabbstat1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnustat1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuresol1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuparamfile1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuregl1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnumonocourb1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnumulticourb1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnutraitement1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnurev1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufiltre1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnulang1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents dispmod_screen1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents dispmod_printer1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents dispscr_other1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents dispptr_other1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents dispmod1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufiltermod1 As System.Windows.Forms.ToolStripMenuItem
#End Region

#End Region

End Class
