' Lets the user pick a font through choofont1. If the picked size differs from the earlier one,
' that earlier size is kept in prevsize. screen2 is then sized from drs_fontsize(11, 0), scaled by
' resoh/640. Any error falls back to Arial 8 for both the printer and screen settings.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Module ENTRYZ

    Sub police()
        Dim va_courbe As Short
        On Error GoTo 7000
        Call vbcompat.dialog_cancelerror(6,
                                         -1, "font")

        ursize = screenv2
        Call choofont1(3, 0)
        ' prevsize changes only when the chosen size differs from the one held before.
        If ursize <> screenv2 Then
            prevsize = ursize
            ursize = screenv2
        End If

63:
        ' With resoh 1024 and a base size of 10, Int(10*1024/640) is 16, so screen2 becomes 14.
        Select Case resoh
            Case Is > 1000
                'LIGNE FAITE LE 6.4.2018
                screen2 = Int(drs_fontsize(11, 0) * resoh / 640) - 2
                'LIGNE FAITE LE 11.11.2018
                va_courbe = 5
            Case Is > 700
                'LIGNE FAITE LE 6.4.2018
                screen2 = Int(drs_fontsize(11, 0) * resoh / 640) - 1
                va_courbe = 5
            Case Else
                ' At a resoh of 700 or below, the base size is used unscaled.
                screen2 = drs_fontsize(11, 0)
                va_courbe = 0
        End Select
        Exit Sub
7000:
        Feuille6.Dialogue1Font.Font = FontChangeName(Feuille6.Dialogue1Font.Font, "arial")

        printerv1 = Feuille6.Dialogue1Font.Font.Name
        screenv1 = Feuille6.Dialogue1Font.Font.Name
        Feuille6.Dialogue1Font.Font = FontChangeSize(Feuille6.Dialogue1Font.Font, 8)

        printerv2 = Feuille6.Dialogue1Font.Font.Size
        screenv2 = Feuille6.Dialogue1Font.Font.Size
        dialoc = "n"

        ' Resume clears the error state before leaving through the end label.
        Resume 8000
8000:
    End Sub
End Module
