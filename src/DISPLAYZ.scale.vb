Option Strict Off
Option Explicit On
Partial Module displayz

    ' codes d'affichage des cibles de nestimg : la fenêtre de tracé (Feuille1.Image1) et l'image d'un document
    Public Enum wxc As Short
        image_fenetre = 11
        image_image = 191
    End Enum
    Public dpj1 As Form 'feuille choisie par selobj1
    Public dpj2 As PictureBox 'image choisie par selobj, hors 11 et 191 (dpj3)
    Public curSM As Short 'échelle courante (drz_scalemode)

    ' Sélection commune aux échelles : "feuille" pour les codes de feuille, "image" sinon ; "" si l'objet est refusé.
    Private Function scaletyp(ByVal dpj0 As Short, ByVal dst0 As Short) As String
        Dim sel As Short
        Select Case dpj0
            Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 19, 59, 110, 120 : scaletyp = "feuille" : sel = bselobj(dpj0, dst0)
            Case Else : scaletyp = "image" : sel = aselobj(dpj0, dst0)
        End Select
        If sel = 2 Then drzexit = "O" : Return ""
        If spfm = 1 Then
            If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then select_og(dpj0, dst0)
        End If
    End Function

    '         *************************************************************
    '         *       SCALEWIDTH (jumeaux de drz_scaleheight et drs_scaleheight)
    '         *************************************************************
    Sub drz_scalewidth(ByVal dpj0 As Short, ByVal dst0 As Short, ByRef w As Single)
        If scaletyp(dpj0, dst0) = "image" And (dpj0 = 11 Or dpj0 = 191) Then
            f1imag2.hscalewidth(dpj0, dst0) = w
            ' Comme pour la hauteur : w 1000 sur une largeur client de 250 donne un rapport de 4.
            If spfm = 1 Then scale_ratio_x = w / dpj3.ClientRectangle.Width
        End If
    End Sub

    Function drs_scalewidth(ByVal dpj0 As Short, ByVal dst0 As Short) As Single
        Select Case scaletyp(dpj0, dst0)
            Case "image"
                If testpfm("std") = 1 Then
                    If dpj0 = 11 Or dpj0 = 191 Then
                        drs_scalewidth = dpj3.Width
                        If f1imag2.hscalewidth(dpj0, dst0) = 0 Then f1imag2.hscalewidth(dpj0, dst0) = dpj3.Width
                    Else
                        drs_scalewidth = dpj2.Width
                    End If
                End If
            Case "feuille"
                If testpfm("std") = 1 Then drs_scalewidth = dpj1.ClientSize.Width
        End Select
    End Function

End Module
