Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Feuille2
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' ToolTip1 is declared Public without WithEvents, so no Handles clause can bind to it. Any
    ''' event wiring for it has to use AddHandler.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' These fields are Shared, so there is one copy for the whole process rather than one per
    ''' window. A new instance of Feuille2 does not reset them; they keep whatever the last instance
    ''' left until code assigns them again.
    ''' </summary>
    Public Shared f2_unloadmode As Integer ' 0  :  click sur menu          1  :  stop quand trace
    Public Shared f2_loaded As Boolean ' 2  / 0  :  click sur menu
    '2 Q unload en premier
    Public Shared f2_vloaded As Boolean   '1  / 1  :  click sur menu
    '0 Q unload en  dernier
    Public Shared f2_loading As Boolean ' valeur unique temporaire
    Public Shared f2_closed As Boolean ' valeur unique temporaire
    ''' <summary>
    ''' siza and eq are Short and per instance, so they hold -32768 to 32767. Storing a larger
    ''' Integer result raises OverflowException, and Option Strict Off lets that narrowing compile
    ''' without a cast.
    ''' </summary>
    Private siza As Short
    ''' <summary>
    ''' Unlike the menu items, mainToolBar is not WithEvents, so its clicks can only be wired with
    ''' AddHandler. Its type is the older ToolBar control rather than a ToolStrip, so it is a
    ''' separate control from the MenuStrip held in MainMenu1.
    ''' </summary>
    Friend mainToolBar As ToolBar
    ''' <summary>
    ''' The Protected members below can be reached by classes derived from Feuille2 as well as by
    ''' this class.
    ''' </summary>
    Protected mainimagelist As ImageList
    ''' <summary>
    ''' These arrays are Nothing until they are sized or assigned. Reading Length or indexing before
    ''' then raises NullReferenceException rather than giving an empty result.
    ''' </summary>
    Protected mainimages() As Image
    Protected icones() As String
    Protected sourcedir As String
    Private eq As Short

End Class
