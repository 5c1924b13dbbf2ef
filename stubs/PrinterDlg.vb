' Stand-in for VBPrnDlgLib (the VB6 printer dialog library, not to be had here): PrinterDlg with the
' members the program calls, a PrintDialog underneath. Written from its callers.
Imports System.Drawing.Printing

Namespace VBPrnDlgLib

    Public Enum ORConst
        vbPRORDefault = 0
        vbPRORPortrait = 1
        vbPRORLandscape = 2
    End Enum

    Public Enum PaperSizeConstants
        vbPRPSA4 = 9
    End Enum

    ''' <summary>
    ''' ShowPrinter shows the printers with the settings held here and keeps what the user chose.
    ''' With CancelError, a cancel raises error 32755 (cancelled), as the VB6 dialog does.
    ''' </summary>
    Public Class PrinterDlg
        Public Property PrinterName As String = ""
        Public Property DriverName As String = ""
        Public Property Port As String = ""
        Public Property CancelError As Boolean
        ''' <summary>The Win32 PD_ flags: 4 no selection, 8 no page numbers, &amp;H100 no print to file.</summary>
        Public Property Flags As Integer
        Public Property Orientation As ORConst = ORConst.vbPRORPortrait
        Public Property Copies As Short = 1
        ''' <summary>1 monochrome, 2 color.</summary>
        Public Property ColorMode As Short = 2
        Public Property PaperBin As Short
        ''' <summary>-1 draft to -4 high, or dots per inch.</summary>
        Public Property PrintQuality As Short

        Public Sub ShowPrinter(ByVal hWnd As Integer)
            Using d As New PrintDialog()
                Dim ps As PrinterSettings = d.PrinterSettings
                If PrinterName <> "" Then ps.PrinterName = PrinterName
                If Not ps.IsValid Then ps.PrinterName = Nothing
                ps.Copies = Copies
                d.AllowSelection = (Flags And 4) = 0
                d.AllowSomePages = (Flags And 8) = 0
                d.AllowPrintToFile = (Flags And &H100) = 0
                d.UseEXDialog = True
                If ps.IsValid Then
                    ps.DefaultPageSettings.Landscape = (Orientation = ORConst.vbPRORLandscape)
                    ps.DefaultPageSettings.Color = (ColorMode = 2)
                End If
                If d.ShowDialog(Control.FromHandle(New IntPtr(hWnd))) <> DialogResult.OK Then
                    If CancelError Then Err.Raise(32755, , "Cancel")
                    Return
                End If
                PrinterName = ps.PrinterName
                Copies = ps.Copies
                Dim pg As PageSettings = ps.DefaultPageSettings
                Orientation = If(pg.Landscape, ORConst.vbPRORLandscape, ORConst.vbPRORPortrait)
                ColorMode = If(pg.Color, 2S, 1S)
                PaperBin = CShort(pg.PaperSource.RawKind)
                Dim r As PrinterResolution = pg.PrinterResolution
                PrintQuality = CShort(If(r.Kind = PrinterResolutionKind.Custom, r.X, r.Kind))
            End Using
        End Sub
    End Class

End Namespace
