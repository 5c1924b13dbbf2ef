Partial Friend Class Feuille2
    Inherits System.Windows.Forms.Form
#Region "Code généré par le Concepteur Windows Form "
    Public WithEvents mnufractal1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnulogscale1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufont1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnurestorpersod1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnudiv1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnudatafiles1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuimages1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnudrawings1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuworkingdirs1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnu_unlock1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuenviron1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuasso1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnufcolor1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuhcolor1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents m1color1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents bmpbmc1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents bmcbmp1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cbitmap1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuopt1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuassist1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents testicon1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents test_printer1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnupropos1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuregister1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnumodule31 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
#End Region
End Class
