' Scales a Windows Forms form and its direct controls, either for first display (occur = 0, using
' resoh/1024 and resov/768) or for a resize pass (using the form's current size against
' fwidth/fheight). It then enlarges GroupBox frames, and on first display the form itself, until
' each control's bottom-right edge fits inside its container. Each GroupBox rectangle is stored in
' newcadre under the slot given by the last character of its Tag, and controls tagged "frameN" are
' shifted by their frame's position before being tested against that frame. The shared flag
' dimdone is set to 1 for the length of a resize pass and to 2 at its end. jk1 records the current
' phase so the error handler can jump back to the matching numbered loop, with ind_cd pointing
' past the control that failed.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module PRINCIPZ
    ''' <summary>
    ''' feuille is the form to lay out; occur 0 means first-time sizing, and any other value means a
    ''' resize pass, with 1 also setting dimdone around the pass.
    ''' </summary>
    Sub dimensions(ByRef feuille As System.Windows.Forms.Form, ByRef occur As Short)
        Dim newheight As Short, newwidth As Short, newleft As Short, newtop As Short
        Dim ratiol As Single
        Dim ratioh As Single
        ' direx03 is incremented only by the handler on error 75 and otherwise stays 0.
        Dim direx03 As Short, fix As Short
        Dim cab As Boolean
        ' wid and hei stay 0 unless a resize pass finds the form Normal or Maximized; the scaling
        ' loop skips a dimension whose factor is not positive, so a minimized form leaves its
        ' controls where they are.
        Dim wid As Single
        Dim hei As Single
        Dim vari() As String
400:    On Error GoTo Err_win
        Dim gap As Short, ind_i As Short, deltay As Short, ret As Short, ret2 As Short
        Dim deltax As Short, ind_j As Short, ind_cd As Short, supp As Short
        Dim t_ctrl As String
        Dim jk1 As Single
        Dim c1 As Short, numfen As Short

        t_ctrl = ""

        If dialoc = "o" Then Exit Sub

        If occur = 1 Then
            dimdone = 1     'pour bloquer les procs de click() le temps de redimensionnement
        End If

        Dim newcadre(,,) As Short
        Dim idfram() As Short
        Dim ismenu As Boolean
        Dim print_ok As Boolean

        print_ok = True

        ' numfen indexes the per-form tables disposed_f, fwidth and fheight.
        numfen = formnum((feuille.Name))

        '19/03/2004  gestion des onglets

        If numfen = 11 Or numfen = 12 Then
            ' Forms 11 and 12 read drs_scalewidth and drs_scaleheight at index numfen * 10 (110 or
            ' 120); every other form reads them at numfen.
            c1 = numfen * 10
        Else
            c1 = numfen
        End If

        ' predim runs only on first display, and only while disposed_f for this form is 0.
        If disposed_f(numfen) = 0 And occur = 0 Then
            predim(feuille, numfen)
        End If

        'redimensionnement   **********

        jk1 = 0
        ' On first display the form is scaled by resoh * ratiol / 1024 and resov * ratioh / 768
        ' and then centred on the primary screen; for example a width of 800 at resoh 1280 with
        ' ratiol 1 becomes 1000.
        If occur = 0 Then
            'ajustement de la résolution sous 800 600
            If resoh < 800 Or resov < 600 Then
                ' Below 800 x 600 an extra factor of 1.2 is applied on top of the resolution
                ' ratio.
                ratiol = 1.2
                ratioh = 1.2
            Else
                ratiol = 1
                ratioh = 1
            End If
        Else
            If feuille.WindowState = FormWindowState.Normal Or _
                    feuille.WindowState = FormWindowState.Maximized Then
                ' Ratios compare the current size with the stored fwidth/fheight(numfen, 1), and
                ' wid/hei pull them slightly toward 1: a form widened from 800 to 1000 gives
                ' ratiol 1.25 and wid 1.2375, while one narrowed to 600 gives 0.75 and 0.7575.
                ratiol = feuille.Width / fwidth(numfen, 1)
                ratioh = feuille.Height / fheight(numfen, 1)
                wid = ratiol
                hei = ratioh
                If ratiol > 1 Then wid = ratiol * 0.99
                If ratioh > 1 Then hei = ratioh * 0.975
                If ratiol < 1 Then wid = ratiol * 1.01
                If ratioh < 1 Then hei = ratioh * 1.025
            End If

            ' rinitdim is called on every resize pass, whatever the window state.
            rinitdim((numfen))

        End If
        '*****************************************************
        If occur = 0 Then
            'redim du filet
410:        feuille.Width = CInt(feuille.Width * resoh * ratiol / 1024)

420:        feuille.Height = CInt(feuille.Height * resov * ratioh / 768)

425:        feuille.Left = CInt((Screen.PrimaryScreen.Bounds.Width - feuille.Width) / 2)

430:        feuille.Top = CInt((Screen.PrimaryScreen.Bounds.Height - feuille.Height) / 2)

            ' Called only after the form has its scaled size and centred position, so it sees the
            ' final first-display geometry.
            rinitdim((numfen))
        End If
        '************************************************************

        supp = 1

        ' newcadre(corner, axis, slot) holds rectangles: corner 1 is top-left and 2 is
        ' bottom-right, axis 1 is X and 2 is Y; slot 1 is the form itself and slots 2 to supp are
        ' GroupBoxes.
        ReDim newcadre(2, 2, 1)

        ' idfram maps a newcadre slot to the index of its GroupBox in feuille.Controls.
        ReDim idfram(1)

        '***************************************
        'copie initiale des coordonnées de la feuille
        '***************************************
        newcadre(1, 1, 1) = feuille.Left
        newcadre(1, 2, 1) = feuille.Top
        ' The form's right and bottom edges come from drs_scalewidth/drs_scaleheight(c1, 0) rather
        ' than from the outer Width and Height.
        newcadre(2, 1, 1) = feuille.Left + drs_scalewidth(c1, 0)
        newcadre(2, 2, 1) = feuille.Top + drs_scaleheight(c1, 0)
        ' gap is the outer height minus the scale height; it is added later to control tops so
        ' they can be compared with the form rectangle in screen coordinates.
        gap = feuille.Height - drs_scaleheight(c1, 0)
        ' Slot 1 is the form, so it has no control index.
        idfram(1) = -1

435:    ind_cd = 0

440:    For ind_i = ind_cd To feuille.Controls.Count - 1
            ' After this loop supp equals 1 plus the number of GroupBoxes; ReDim Preserve grows
            ' only the last dimension, the only one VB lets it change.
            If TypeOf feuille.Controls(ind_i) Is GroupBox Then
                supp = supp + 1
                ReDim Preserve newcadre(2, 2, supp)
                ReDim Preserve idfram(supp)
            End If
        Next ind_i

        ' Each ind_cd = 0 reset sits before its numbered label, so when the handler resumes at the
        ' label, ind_cd = ind_i + 1 survives and the control that raised the error is skipped.
        ind_cd = 0
        ' jk1 marks the phase; the handler compares it with 0, 1, 1.1, 1.5, 2 and 2.1 to pick
        ' where to resume.
        jk1 = 1

450:    If "n" = "O" And direx03 = 0 Then
            For ind_i = ind_cd To feuille.Controls.Count - 1
                ismenu = TypeOf CObj(feuille.Controls(ind_i)) Is ToolStripMenuItem
                If ismenu Or TypeOf CObj(feuille.Controls(ind_i)) Is ImageList Then
                    Continue For
                End If

                newfprint(0, feuille.Controls(ind_i).Text & "\," _
                    & "largeur, hauteur, top, left$" & "\," _
                    & feuille.Controls(ind_i).Width & "\," _
                    & feuille.Controls(ind_i).Height & "\," _
                    & feuille.Controls(ind_i).Top & "\," _
                    & feuille.Controls(ind_i).Left)
            Next ind_i
        End If

        ind_cd = 0
        jk1 = 1.1

452:    For ind_i = ind_cd To feuille.Controls.Count - 1
            ismenu = TypeOf CObj(feuille.Controls(ind_i)) Is ToolStripMenuItem

            ' Menu items and image lists are left out of scaling in both branches.
            If occur = 0 Then
                If TypeOf CObj(feuille.Controls(ind_i)) Is ToolStripMenuItem Or
                       TypeOf CObj(feuille.Controls(ind_i)) Is ImageList Then
                Else
                    ' Width and left use the horizontal factor and height and top use the vertical
                    ' one; at resoh 1280 with ratiol 1 the horizontal factor is 1.25.
                    resisew(feuille.Controls(ind_i), resoh * (ratiol / 1024), program)
                    resiseh(feuille.Controls(ind_i), resov * (ratioh / 768), program)
                    resiset(feuille.Controls(ind_i), resov * (ratioh / 768), program)
                    resisel(feuille.Controls(ind_i), resoh * (ratiol / 1024), program)
                End If
            Else
                If TypeOf CObj(feuille.Controls(ind_i)) Is ToolStripMenuItem Or
                        TypeOf CObj(feuille.Controls(ind_i)) Is ImageList Then
                Else
                    ' On a resize pass the damped factors wid/hei are passed straight through, one
                    ' axis at a time.
                    If wid > 0 Then
                        resisew(feuille.Controls(ind_i), wid, program)
                        resisel(feuille.Controls(ind_i), wid, program)
                    End If
                    If hei > 0 Then
                        resiseh(feuille.Controls(ind_i), hei, program)
                        resiset(feuille.Controls(ind_i), hei, program)
                    End If

                End If
            End If
        Next ind_i


        ind_cd = 0
        jk1 = 1.5

455:    For ind_i = ind_cd To feuille.Controls.Count - 1

            If TypeOf feuille.Controls(ind_i) Is GroupBox Then
                ' The slot is the numeric value of the Tag's last character plus 1; for example,
                ' Tag "frame3" gives Val("3") + 1 = 4, so that frame fills slot 4 and the value
                ' must not exceed supp.
                ind_j = Val(Microsoft.VisualBasic.Right(feuille.Controls(ind_i).Tag, 1)) + 1
                'tag de numéro de cadre
                If TypeOf feuille Is Feuille7 Then fix = -1

                ' The debug message is shown for a GroupBox whose Tag is empty.
                If feuille.Controls(ind_i).Tag = "" Or _
                    ind_j <= 1 And False And fix Then
                    MsgBox("Un cadre n'a pas de tag", MsgBoxStyle.Critical, "Avertissement de deboggage")
                End If


                ' Rectangles are recorded after scaling, so the containment tests below use the
                ' new positions.
                newcadre(1, 1, ind_j) = feuille.Controls(ind_i).Left
                newcadre(1, 2, ind_j) = feuille.Controls(ind_i).Top
                newcadre(2, 1, ind_j) = feuille.Controls(ind_i).Left + feuille.Controls(ind_i).Width
                newcadre(2, 2, ind_j) = feuille.Controls(ind_i).Top + feuille.Controls(ind_i).Height
                idfram(ind_j) = ind_i
            End If

        Next ind_i
        jk1 = 2
        If "n" = "O" And direx03 = 0 Then
            newfprint(0, vari(ind_i) & " coin haut gauche feuille\," _
            & newcadre(1, 1, 1) & "\," & newcadre(1, 2, 1) & _
            "\,coin bas droit feuille\," & newcadre(2, 1, 1) & "\," _
            & newcadre(2, 2, 1))
        End If

        ind_cd = 0

460:    For ind_i = ind_cd To feuille.Controls.Count - 1
            'redim des controles

            ismenu = TypeOf CObj(feuille.Controls(ind_i)) Is ToolStripMenuItem
            ' Menu items and controls for which iscomdialog returns true are neither tested nor
            ' allowed to grow any container.
            If ismenu Or iscomdialog(feuille.Controls(ind_i)) Then
            Else

                deltay = 0
                deltax = 0

                'deltax et deltay correspondent au décalage vertical et horizontal de la position du label par
                'rapport à celle de son cadre

                If TypeOf feuille.Controls(ind_i) Is GroupBox Then
                Else

                    ' A control tagged "frame" plus the last digit of ret is offset by the
                    ' position of the GroupBox in slot ret + 1; for example "frame2" uses
                    ' idfram(3), matching a GroupBox whose Tag ends in "2".
                    For ret = 1 To supp - 1
                        If feuille.Controls(ind_i).Tag = "frame" & Microsoft.VisualBasic.Right(ret, 1) Then
                            deltay = feuille.Controls(idfram(ret + 1)).Top
                            deltax = feuille.Controls(idfram(ret + 1)).Left

                            Exit For
                        End If
                    Next ret
                End If

                If TypeOf CObj(feuille.Controls(ind_i)) Is ImageList Then

                Else

                    ' Despite their names, newheight and newwidth hold the bottom and right edges:
                    ' top 20 + deltay 100 gives newtop 120, and height 30 then gives newheight
                    ' 150.
                    newtop = feuille.Controls(ind_i).Top + deltay
                    newheight = feuille.Controls(ind_i).Height + newtop
                    newleft = feuille.Controls(ind_i).Left + deltax
                    newwidth = feuille.Controls(ind_i).Width + newleft
                End If

                ' Frames are tried in slot order, and the first one that contains the control's
                ' top-left corner and matches its Tag is grown.
                For ret = 2 To supp
                    'redim d'un contrôle

                    jk1 = 2.1
                    t_ctrl = ""
                    ' The comparisons are strict, so a control whose corner lies exactly on a
                    ' frame border counts as outside it.
                    If newleft > newcadre(1, 1, ret) And _
                            newleft < newcadre(2, 1, ret) And _
                            newtop > newcadre(1, 2, ret) And _
                            newtop < newcadre(2, 2, ret) Then

                        ' With Option Strict Off, t_ctrl takes the slot number as text; it is left
                        ' as "n/a" only when the last frame tested did not contain the control.
                        t_ctrl = ret

                        If "n" = "O" And direx03 = 0 Then
                            If ismenu Or TypeOf CObj(feuille.Controls(ind_i)) Is ImageList Then
                            Else
                                newfprint(0, "CONTROLE N°\;" & ind_i & "\;" & feuille.Controls(ind_i).Text & "\;")

                            End If

                            newfprint(0, " controle vis à vis cadres :\;" & ret - 1)
                            newfprint(0, "AVANT : CONTROLE n°\;" & ind_i _
                            & "\;largeurs \;" & newleft & "\;" & newwidth _
                            & "\;hauteurs \;" & newtop & "\;" & newheight _
                            & "\;     CONTENEUR n°\;" & ret & "\;largeurs \;" _
                            & newcadre(1, 1, ret) & "\;" & newcadre(2, 1, ret) _
                            & "\;hauteurs  \;" & newcadre(1, 2, ret) & "\;" _
                            & newcadre(2, 2, ret))
                        End If

                        jk1 = 2

                        ' A contained control with an empty Tag stops the frame search without
                        ' growing anything, and because t_ctrl holds a number the form check below
                        ' is skipped too.
                        If feuille.Controls(ind_i).Tag = "" Then
                            If "n" = "O" And direx03 = 0 Then
                                newfprint(0, "ce controle ne redimensionne pas de cadres")
                            End If
                            Exit For
                        End If
                        ' The Tag's last digit must equal ret - 1; otherwise the control belongs
                        ' to another frame and the next slot is tried.
                        If Val(Microsoft.VisualBasic.Right(feuille.Controls(ind_i).Tag, 1)) <> ret - 1 Then
                            If "n" = "O" And direx03 = 0 Then
                                newfprint(0, "détection de cadre non prévu")
                            End If
                            Continue For
                        End If

                        ' Each pass sets the frame width so its right edge lands beyond the
                        ' control's right edge by 10% of the control's span from the frame's left;
                        ' frame Left 100 and control edge 350 give width 350 + 25 - 100 = 275,
                        ' right edge 375, and ret2 stops after three passes.
                        ret2 = 0

471:                    Do While newwidth > newcadre(2, 1, ret)
                            'redim frame from width
                            feuille.Controls(idfram(ret)).Width = _
                                CType((newwidth + 0.1 * (newwidth - feuille.Controls(idfram(ret)).Left) - _
                                            feuille.Controls(idfram(ret)).Left), Short)

                            ' newcadre is refreshed so the While test sees the frame's new right
                            ' edge.
                            newcadre(2, 1, ret) = feuille.Controls(idfram(ret)).Left _
                            + feuille.Controls(idfram(ret)).Width

                            ret2 = ret2 + 1

                            If "n" = "O" And direx03 = 0 Then

                                newfprint(0, "conteneur du controle :\;" & ind_i & "\; redimensionné d'après largeurs")

                                newfprint(0, "APRES : CONTROLE n° :\;" & ind_i _
                                & "\;largeurs \;" & newleft & "\;" & newwidth _
                                & "\;hauteurs \;" & newtop & "\;" & newheight _
                                & "\;     CONTENEUR n° : \;" & ret & "\;largeurs \;" _
                                & newcadre(1, 1, ret) & "\;" & newcadre(2, 1, ret) _
                                & "\;hauteurs \;" & newcadre(1, 2, ret) & "\;" _
                                & newcadre(2, 2, ret))
                            End If

                            If ret2 >= 3 Then Exit Do

                        Loop

                        ' Height is grown the same way with a 5% margin: frame Top 50 and control
                        ' bottom 250 give height 250 + 10 - 50 = 210, bottom 260.
                        ret2 = 0
                        'la rédaction qui suit rdim la hauteur des cadres dont la largeur avait été déjà redimensionnée par
                        'la fonction ci-haut et ce dans le même but evidement

472:                    Do While newheight > newcadre(2, 2, ret)
                            'redim frame from height
                            feuille.Controls(idfram(ret)).Height = _
                            CType((newheight + 0.05 * (newheight - feuille.Controls(idfram(ret)).Top) - _
                                feuille.Controls(idfram(ret)).Top), Short)

                            newcadre(2, 2, ret) = feuille.Controls(idfram(ret)).Top _
                            + feuille.Controls(idfram(ret)).Height

                            ret2 = ret2 + 1

                            If "n" = "O" And direx03 = 0 Then

                                newfprint(0, "conteneur du controle :\;" & ind_i & "\; redimensionné d'après hauteurs")

                                newfprint(0, "APRES : CONTROLE n°\;" & ind_i _
                                & "\;largeurs \;" & newleft & "\;" & newwidth _
                                & "\;hauteurs \;" & newtop & "\;" & newheight _
                                & "\;     CONTENEUR n°\;" & ret & "\;largeurs \;" _
                                & newcadre(1, 1, ret) & "\;" & newcadre(2, 1, ret) _
                                & "\;hauteurs \;" & newcadre(1, 2, ret) & "\;" _
                                & newcadre(2, 2, ret))
                            End If

                            If ret2 >= 3 Then Exit Do
                        Loop

                        ' Only one frame is grown per control.
                        Exit For
                    Else
                        t_ctrl = "n/a"
                    End If
480:
                Next ret

                '<---------------- fin  boucle redim d'un controle
                '=========================================================
485:            If t_ctrl = "n/a" Then
                    jk1 = 2.1

                    If "n" = "O" And direx03 = 0 Then
                        If ismenu Or TypeOf CObj(feuille.Controls(ind_i)) Is ImageList Then
                        Else
                            newfprint(0, "CONTROLE N°\;" & ind_i & "\;" & feuille.Controls(ind_i).Text & "\;")

                        End If

                        newfprint(0, " controle hors cadres")
                        newfprint(0, "AVANT/FRM : CONTROLE n°\;" & ind_i _
                        & "\;largeurs \;" & newleft & "\;" & newwidth _
                        & "\;hauteurs \;" & newtop & "\;" & newheight _
                        & "\;     CONTENEUR n°\;" & 1 & "\;largeurs \;" _
                        & newcadre(1, 1, 1) & "\;" & newcadre(2, 1, 1) _
                        & "\;hauteurs \;" & newcadre(1, 2, 1) & "\;" _
                        & newcadre(2, 2, 1))
                    End If

                End If

                ' Controls outside every frame are tested against the form: their position is
                ' converted to screen coordinates (Left + form Left, Top + form Top + gap) to
                ' match slot 1.
                If t_ctrl = "n/a" Then
                    'redim de feuille
                    For ret = 1 To 1
                        'boucle 1 pour ne rien prévoir sous ce niveau tout en gardant la structure
                        newtop = feuille.Controls(ind_i).Top + feuille.Top + gap
                        newheight = feuille.Controls(ind_i).Height + newtop
                        newleft = feuille.Controls(ind_i).Left + feuille.Left
                        newwidth = feuille.Controls(ind_i).Width + newleft

                        If t_ctrl = "n/a" Then
                            If "n" = "O" And direx03 = 0 Then
                                newfprint(0, "AVANT/SCR : CONTROLE n°\;" & ind_i _
                            & "\;largeurs \;" & newleft & "\;" & newwidth _
                            & "\;hauteurs \;" & newtop & "\;" & newheight _
                            & "\;     CONTENEUR n°\;" & 1 & "\;largeurs \;" _
                            & newcadre(1, 1, 1) & "\;" & newcadre(2, 1, 1) _
                            & "\;hauteurs \;" & newcadre(1, 2, 1) & "\;" _
                            & newcadre(2, 2, 1))

                            End If
                        End If
                        jk1 = 2

                        ret2 = 0

490:                    Do While newwidth > newcadre(2, 1, ret)
                            'redim form from width
                            jk1 = 2.1
                            If "n" = "O" And direx03 = 0 Then
                                If ismenu Or TypeOf CObj(feuille.Controls(ind_i)) Is ImageList Then
                                Else
                                    newfprint(0, "controle vis à vis feuille de : " & feuille.Controls(ind_i).Text & "\;")
                                End If
                            End If
                            ' Only first display resizes the form, e.g. form Left 100 and control
                            ' edge 1200 give width 1200 + 110 - 100 = 1210; on a resize pass
                            ' nothing changes, so the loop runs until ret2 reaches 3.
                            If occur = 0 Then feuille.Width = CType((newwidth + 0.1 * (newwidth - feuille.Left) - feuille.Left), Short)
                            ret2 = ret2 + 1

                            If occur = 0 Then
                                ' After recentering, slot 1's right edge is recomputed from the
                                ' new Left plus drs_scalewidth(c1, 0), and the loop condition is
                                ' tested against that value.
                                feuille.Left = CType(((Screen.PrimaryScreen.Bounds.Width - feuille.Width) / 2), Short)

                                newcadre(2, 1, 1) = feuille.Left + drs_scalewidth(c1, 0)

                            End If

                            If "n" = "O" And direx03 = 0 Then
                                newfprint(0, "feuille redimensionné par largeurs du controle :\," & ind_i & "\;")

                                newfprint(0, Space(1) & feuille.Controls(ind_i).Text)

                                newfprint(0, "APRES : CONTROLE n°\;" & ind_i _
                                & "\;largeurs \;" & newleft & "\;" & newwidth _
                                & "\;hauteurs \;" & newtop & "\;" & newheight _
                                & "\;     CONTENEUR n°\;" & ret & "\;largeurs \;" _
                                & newcadre(1, 1, ret) & "\;" & newcadre(2, 1, ret) _
                                & "\;hauteurs \;" & newcadre(1, 2, ret) & "\;" _
                                & newcadre(2, 2, ret))
                            End If
                            If ret2 >= 3 Then Exit Do '3 x pour la retaille dans le pire des cas
                        Loop
                        ret2 = 0

495:                    Do While newheight > newcadre(2, 2, ret)
                            'redim form from height
                            jk1 = 2.1
                            If "n" = "O" And direx03 = 0 Then
                                If ismenu Or TypeOf CObj(feuille.Controls(ind_i)) Is ImageList Then
                                Else
                                    newfprint(0, "controle vis à vis feuille de : " & feuille.Controls(ind_i).Text & "\;")
                                End If

                            End If

                            ' Height grows with a 5% margin of the control's span below the form's
                            ' Top.
                            If occur = 0 Then feuille.Height = CType((newheight + 0.05 * (newheight - feuille.Top) - feuille.Top), Short)

                            ret2 = ret2 + 1

                            If occur = 0 Then
                                ' The form is recentred vertically, and slot 1's bottom is
                                ' recomputed from the new Top plus drs_scaleheight(c1, 0).
                                feuille.Top = CType(((Screen.PrimaryScreen.Bounds.Height - feuille.Height) / 2), Short)

                                newcadre(2, 2, 1) = feuille.Top + drs_scaleheight(c1, 0)
                            End If

                            If "n" = "O" And direx03 = 0 Then
                                newfprint(0, "feuille redimensionné par hauteurs du controle :\," & ind_i & "\;")
                                If ismenu Or TypeOf CObj(feuille.Controls(ind_i)) Is ImageList Then
                                Else
                                    newfprint(0, Space(1) & feuille.Controls(ind_i).Text)
                                End If

                                newfprint(0, "APRES : CONTROLE n°\;" & ind_i _
                                & "\;largeurs \;" & newleft & "\;" & newwidth _
                                & "\;hauteurs \;" & newtop & "\;" & newheight _
                                & "\;     CONTENEUR n°\;" & ret & "\;largeurs \;" _
                                & newcadre(1, 1, ret) & "\;" & newcadre(2, 1, ret) _
                                & "\;hauteurs \;" & newcadre(1, 2, ret) & "\;" _
                                & newcadre(2, 2, ret))
                            End If
                            If ret2 >= 3 Then Exit Do '3 x pour la retaille dans le pire des cas
                        Loop
                    Next ret
                    '<---------------- fin bcle redim feuille
                    '=========================================================
                End If
            End If
500:
        Next ind_i
        '---------------------------------------------------------------------------

        If occur = 1 Then
            ' Marks the end of the resize pass that set dimdone to 1.
            dimdone = 2
        End If

        Exit Sub

        '***********************************************************
Err_win:
100020:
100030: Select Case Err.Number
            ' Every handled error either resumes at the next statement or returns to the numbered
            ' loop of the phase stored in jk1.
            Case 75
                'erreur d'accès au chemin ou au fichier
                direx03 = direx03 + 1
                Resume Next
            Case 424
                Resume Next
            ' For these errors ind_cd is moved past the failing control before jk1 picks the loop
            ' to re-enter.
            Case 422, 438 'objet non supporte
                ind_cd = ind_i + 1
                If jk1 = 0 Then Resume Next
                ' Phase 1 jumps to Suite_ctrl, which clears the error and continues as ordinary
                ' code inside this If block.
                If jk1 = 1 Then
                    Resume Suite_ctrl

' Errors raised between here and GoTo 450 go to Err_jk1 instead of back into Err_win.
Suite_ctrl:
100040:             On Error GoTo Err_jk1

                    If ismenu Or TypeOf CObj(feuille.Controls(ind_i)) Is ImageList Then
                    Else

                        If "n" = "O" And direx03 = 0 Then
                            cab = True
                            newfprint(0, feuille.Controls(ind_i).Text & "\;" _
                                & "largeur, hauteur, Top, left$" & "\;" _
                                & VB6.PixelsToTwipsX(feuille.Controls(ind_i).Width) & "\;" _
                                & VB6.PixelsToTwipsY(feuille.Controls(ind_i).Height) & "\;" _
                                & VB6.PixelsToTwipsY(feuille.Controls(ind_i).Top) & "\;" _
                                & VB6.PixelsToTwipsX(feuille.Controls(ind_i).Left))
                        End If
                    End If

                    ' Restarts the loop at label 450 from the control after the one that failed.
                    ind_cd = ind_i + 1
                    GoTo 450
' Puts Err_win back as the handler, then resumes at 450 past the failing control.
Err_jk1:
100050:             On Error GoTo 0
                    On Error GoTo Err_win
                    ind_cd = ind_i + 1
                    Resume 450
                End If
                ' The Single literal 1.1F matches the Single value stored by jk1 = 1.1, so this
                ' test succeeds in the scaling phase.
                If jk1 = 1.1F Then
                    ind_cd = ind_i + 1
                    Resume 452
                End If
                If jk1 = 1.5 Then
                    ind_cd = ind_i + 1
                    Resume 455
                End If
                ' An error in the frame or form growth at phase 2 skips the rest of the current
                ' control and re-enters loop 460 at the next one.
                If jk1 = 2 Then
                    ind_cd = ind_i + 1
                    Resume 460
                End If
                ' At phase 2.1 execution resumes at the next statement within the same control.
                If jk1 = 2.1F Then
                    If "n" = "O" And direx03 = 0 Then
                        newfprint(0, "controle \;" & ind_i & "\;n'a pas de caption")
                    End If
                    Resume Next
                End If
            Case 382, 383, 393, 394, 493
                Resume Next
            ' Any other error also resumes at the next statement.
            Case Else

                Dim bypass_30371 As Boolean

                bypass_30371 = False
                Resume Next
        End Select
    End Sub
End Module
