' Moves chart settings held in shared variables onto this form's option buttons, check boxes and
' lists, and writes choices back into that shared state. One routine restores the saved chart
' type, fill pattern, division count and two yes/no flags. Others enable check boxes from the
' current scale, point count and colour state, and fill the pattern list to match the chart mode
' and language. The remaining routines clear the chart-type flags and edit a per-instrument
' two-character code. The pattern list must be filled before its saved index is restored;
' otherwise the swallowed error leaves it unselected.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices.Marshal
Partial Friend Class Feuille7
	Inherits System.Windows.Forms.Form

    Sub rfixop()
        ' The "polar" case checks no option button and only sets the solid check box; a fixopti
        ' value matching no case changes nothing.
        Select Case fixopti
            Case "ligne"
                Option4.Checked = True
            Case "nuage"
                Option5.Checked = True
            Case "surface"
                Option6.Checked = True
                If surdelim = "solid" Then Check6.CheckState = System.Windows.Forms.CheckState.Checked
            Case "histo"
                Option8.Checked = True
            Case "linhisto"
                'N'ok, on le demontre dans sub graphdonnees
                Option11.Checked = True
            Case "emphisto"
                Option12.Checked = True
            Case "polar"
                If surdelim = "solid" Then Check6.CheckState = System.Windows.Forms.CheckState.Checked
            Case "t3d"
                Option10.Checked = True
        End Select

        If motivi > 0 Then
            ' An out-of-range motivi, such as 5 in a three-item list, raises an error that is
            ' ignored, so the current selection stays.
            On Error Resume Next
            Liste1.SelectedIndex = motivi
        End If

        If dicvali > 0 Then
            Coche13.CheckState = System.Windows.Forms.CheckState.Checked
            ' Values 2 to 10 map to index value minus 2, so 5 selects index 3, and 1 gives index
            ' -1, which clears the selection; 15, 20, 30 and 40 take indexes 9 to 12.
            If dicvali <= 10 Then
                ListeModifiable2.SelectedIndex = dicvali - 2
            Else
                Select Case dicvali
                    Case 15
                        ListeModifiable2.SelectedIndex = 9
                    Case 20
                        ListeModifiable2.SelectedIndex = 10
                    Case 30
                        ListeModifiable2.SelectedIndex = 11
                    Case 40
                        ListeModifiable2.SelectedIndex = 12
                    ' Any other value is added to the list and selected at index 13, which relies
                    ' on the list holding exactly 13 items beforehand.
                    Case Else
                        ' prise en compte d'une bidouille avec fichier Trace ini
                        ListeModifiable2.Text = CStr(dicvali)
                        ListeModifiable2.Items.Add(CStr(dicvali))
                        ListeModifiable2.SelectedIndex = 13
                End Select
            End If
        End If

        If cumul_y = "O" Then coche17.CheckState = System.Windows.Forms.CheckState.Checked
        If progdisp = "O" Then Coche16.CheckState = System.Windows.Forms.CheckState.Checked

    End Sub
	
	
	Sub enacoche17()
        'Lors de l'affectation d'une variable aux y pour la visu, traitement graphique
        'toutes les variables sont enlevées, l'option devient impossible
        If echelle = "" And UCase(visuvar) <> "O" And maxxpt < 1000 Then
            coche17.Enabled = True
        Else
            coche17.Enabled = False
        End If
    End Sub
    Sub enacoche14()
        Dim coulcer As Integer
        Dim coule As Short

        ' autocolor is reset to "n" on every call, whatever the result below.
        autocolor = "n"
        ' On doit optimiser les couleurs d'affichage, :ces lignes du propgramme
        ' sont similaires à des lignes de orgacolor
        For f = 1 To nbc
            If opcolo = 1 Then
                coulcer = colfix(col2(f))
                coule = isclearc(coulcer)
                If coule = 1 Then
                    Exit For
                End If
            End If
        Next

        If coule = 1 Or nbc > 15 Then
            Coche14.Enabled = True
        Else
            Coche14.Enabled = False
        End If

    End Sub
    Sub populiste1()
        'appelée en debut de sub procaltaill, tabo
        If polar = "O" Or surface = "O" Then
            If langue <> "A" Then
                Liste1.Items.Insert(0, "plein")
                Liste1.Items.Insert(1, "transparent")
                Liste1.Items.Insert(2, "horizontal")
                Liste1.Items.Insert(3, "vertical")
                Liste1.Items.Insert(4, "diagonal ascend.")
                Liste1.Items.Insert(5, "diagonal descend.")
                Liste1.Items.Insert(6, "croisé")
                Liste1.Items.Insert(7, "diagonal croisé")
            Else

                Liste1.Items.Insert(0, "solid")
                Liste1.Items.Insert(1, "transparent")
                Liste1.Items.Insert(2, "horizontal")
                Liste1.Items.Insert(3, "vertical")
                Liste1.Items.Insert(4, "backward diagonal")
                Liste1.Items.Insert(5, "forward diagonal")
                Liste1.Items.Insert(6, "crossed")
                Liste1.Items.Insert(7, "diagonal crossed")
            End If
        Else
            If langue = "F" Then
                Liste1.Items.Insert(0, "plein")
                Liste1.Items.Insert(1, "hachures longitudinales")
                Liste1.Items.Insert(2, "hachures latérales")
            Else
                Liste1.Items.Insert(0, "solid")
                Liste1.Items.Insert(1, "longitudinal lines")
                Liste1.Items.Insert(2, "lateral side lines")
            End If
        End If

    End Sub

    ''' <summary>
    ''' S = 2 also sets calch to "o"; any other value returns an empty string and leaves calch
    ''' unchanged.
    ''' </summary>
    Function defhstori(ByRef S As Short) As String
        Select Case S
            Case 1
                defhstori = "histvert"
            Case 2
                defhstori = "histhori"
                calch = "o"
            Case Else
                defhstori = ""
        End Select

    End Function

    ''' <summary>
    ''' Sets each chart-type flag listed to "N" and empties paradick; fixopti is not touched.
    ''' </summary>
    Sub rastonot()
        emphisto = "N"
        nuage = "N"
        t3d = "N"
        linhisto = "N"
        histo = "N"
        surface = "N"
        polar = "N"
        capzone = "N"
        paradick = ""
    End Sub

    Private Sub Coche13_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche13.CheckedChanged

    End Sub

    Sub majspelh(ByRef leter As String)
        ' gestion des 2 caractères repères pour les sources d'erreurs d'un instrument aux
        ' fins de calculs d'incertitude dans pgclassik (histos et 3d)
        Dim posi As Short
        Select Case leter
            Case "b" 'geré par un checkbox
                ' When checked, B is appended, so "H" becomes "HB" and an empty code becomes "B".
                If bacpic = "O" Then
                    If spelh3d(inst) = "" Then
                        spelh3d(inst) = "B"
                    Else
                        spelh3d(inst) = spelh3d(inst) & "B"
                    End If
                Else ' enleve le B
                    ' Only a B in first or second place is removed: "B" becomes empty and "HB"
                    ' becomes "H"; a code without B is left as is.
                    posi = InStr(spelh3d(inst), "B")
                    If posi = 1 Then spelh3d(inst) = ""
                    If posi = 2 Then spelh3d(inst) = VB.Left(spelh3d(inst), 1)
                End If

            ' These letters take the first place of the code; any other letter leaves it
            ' unchanged.
            Case "0", "3", "H", "E", "N", "S", "P", "L" 'repérés par les listboxes
                If spelh3d(inst) = "" Then
                    spelh3d(inst) = leter
                Else
                    ' A one-character value is replaced whole by the new letter, except a lone B,
                    ' which is kept in second place.
                    If Len(spelh3d(inst)) = 1 Then
                        If spelh3d(inst) = "B" Then spelh3d(inst) = leter & "B" Else spelh3d(inst) = leter
                    Else
                        ' For a code of two or more characters only the first is overwritten, so
                        ' "HB" with "E" becomes "EB".
                        Mid(spelh3d(inst), 1, 1) = leter
                    End If
                End If
        End Select
    End Sub

End Class
