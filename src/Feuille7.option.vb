' Event handlers for the chart-settings form react to option buttons, check boxes and an editable
' curve list by setting shared mode flags and enabling or disabling related controls. Each
' chart-type option follows the same order: rastonot, then majspelh with a type code, then its own
' flag, then enacons, and finally control states. Resolution options only store a width and height
' pair. rinit copies each flag back from its counterpart ending in 0. snschk sums weighted codes
' for incompatible settings, then decodes the sum into messages for Texte1 and sets check3.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class Feuille7
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds a curve filter from the picked entry. The first numeric pick sets both bounds: when
    ''' valmodif5a is 0 it becomes the value, and since it is now positive valmodif5b takes the same
    ''' value, so picking "3" yields "3-3". A second pick such as "7*" sets only valmodif5b, because
    ''' the bounds are still equal, and gives "3-7" with filtercof "o". Once the bounds differ, a
    ''' third pick prompts the user to replace the first or the second bound.
    ''' </summary>
    Private Sub listemodifiable5_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListeModifiable5.SelectedIndexChanged
        Dim rep As String

        Dim transitb As Short

        valmod5 = ListeModifiable5.Text
        ' A trailing * is removed before the numeric test and recorded in valmod5a, which later
        ' decides filtercof.
        If Strings.Right(valmod5, 1) = "*" Then
            valmod5 = Strings.Left(valmod5, Len(valmod5) - 1)
            valmod5a = "*"
        Else
            valmod5a = "#"
        End If
        If IsNumeric(valmod5) Then
            ' The loop repeats the prompt until the answer is exactly "1" or "2", because any
            ' other answer leaves both bounds unchanged. For example, with 3-7 and a pick of 5,
            ' answer 1 gives 5-7 and answer 2 gives 3-5.
            Do While valmodif5b > 0 And valmodif5b <> valmodif5a
                rep = dinputbox(mess(1348, 0), mess(1349, 0), "1 ou 2", 0, 0)
                Select Case rep
                    Case "1"
                        valmodif5a = CShort(valmod5)
                        ' Jumping to choixfait skips the bound setup below and the filterco
                        ' assignment, so filterco keeps its earlier value.
                        GoTo choixfait
                    Case "2"
                        valmodif5b = CShort(valmod5)
                        GoTo choixfait
                End Select
            Loop
            If valmodif5a = 0 Then
                valmodif5a = CShort(valmod5)
            End If
            If valmodif5a > 0 Then
                valmodif5b = CShort(valmod5)
            End If
            filterco = "o"
choixfait:
            If valmod5a = "*" Then
                filtercof = "o"
            Else
                filtercof = "n"
            End If
        Else
            ' Only the full-range entry "1-" followed by nbc clears both bounds. Any other
            ' non-numeric text changes nothing here.
            If ListeModifiable5.Text = "1-" & nbc Then
                valmodif5a = 0
                valmodif5b = 0
                If filterco <> "o" Then filterco = "n"
            End If
        End If
        ' The bounds are swapped when needed so the shown range always reads low-high. For
        ' example, 3 and then answer 2 with 2 gives 2-3. The range string is added as a new item
        ' and also made the current text.
        lmodif5nochg = 1
        If filterco = "o" Then
            If valmodif5b > 0 Then
                If valmodif5a > valmodif5b Then
                    transitb = valmodif5a
                    valmodif5a = valmodif5b
                    valmodif5b = transitb
                End If
                ListeModifiable5.Items.Add((CStr(valmodif5a)) & "-" & (CStr(valmodif5b)))
                ListeModifiable5.Text = (CStr(valmodif5a)) & "-" & (CStr(valmodif5b))
            Else
                ListeModifiable5.Text = (CStr(valmodif5a))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stores 640x480 as the output resolution. Any error goes to checkerror1, and Resume Next
    ''' continues after the failing line.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.CheckedChanged
        If eventSender.Checked Then

            On Error GoTo 1030
            If Option1.Checked = True Then
                resoh = 640 : resov = 480
            End If
            Exit Sub
1030:
            checkerror1()
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Selects the 3D type: dick "N" with nodick "O", all lists except the ones handled by
    ''' enacoche8 and enacoche6 are disabled, and check2 is disabled when calvers() returns 0.
    ''' </summary>
    Private Sub Option10_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option10.CheckedChanged
        If eventSender.Checked Then

            rastonot()
            majspelh("3")
            t3d = "O"
            enacons()
            If calvers() = 0 Then
                check2.Enabled = False
            End If
            dick = "N" : nodick = "O"
            Liste1.Enabled = False : Liste2.Enabled = False
            ListeModifiable2.Enabled = False : label1.Enabled = False : label2.Enabled = False : Coche13.Enabled = False
            Coche16.Enabled = False : Liste3.Enabled = False
            enacoche8()
            enacoche6()
        End If
    End Sub

    ''' <summary>
    ''' Selects line histograms. Coche13 is cleared as well as disabled, so its state cannot carry
    ''' over, and Coche8 is disabled directly rather than through enacoche8.
    ''' </summary>
    Private Sub Option11_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option11.CheckedChanged
        If eventSender.Checked Then

            rastonot()
            majspelh("L")
            linhisto = "O"
            enacons()
            If calvers() = 0 Then
                check2.Enabled = False
            End If
            Liste1.Enabled = False : Liste2.Enabled = False
            ListeModifiable2.Enabled = False : Coche13.CheckState = System.Windows.Forms.CheckState.Unchecked : label1.Enabled = False : label2.Enabled = False : Coche13.Enabled = False : Coche8.Enabled = False
            Coche16.Enabled = True
            enacoche6()
        End If
    End Sub

    ''' <summary>
    ''' Selects the empty histogram type, after a warning shown at most once per msg931 flag.
    ''' </summary>
    Private Sub Option12_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option12.CheckedChanged
        If eventSender.Checked Then

            Dim resp As Short

            ' And binds tighter than Or, so the warning fires for a horizontal histogram whose y
            ' range spans zero, or a vertical one whose x range spans zero.
            If hstori = "histhori" And (y1 < 0 And y2 > 0) Or hstori = "histvert" And (x1 < 0 And x2 > 0) Then
                If msg931 <> "o" Then
                    resp = showmess(0, CStr(mess(931, 0)), 64, "information")
                    msg931 = "o"
                End If
            End If
            rastonot()
            majspelh("E")
            emphisto = "O"
            enacons()
            enacoche6()
            If calvers() = 0 Then
                check2.Enabled = False
            End If
            Liste2.Enabled = True : label2.Enabled = True : Coche13.Enabled = True
            Liste3.Enabled = False
            Coche8.Enabled = False
            Coche16.Enabled = True


        End If
    End Sub

    ''' <summary>
    ''' Turns on axes with line info and shows the result in Texte1. The current color is saved as
    ''' an OLE value so it can be put back after QBColor(12) is applied for the message.
    ''' </summary>
    Private Sub Option13_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option13.CheckedChanged
        If eventSender.Checked Then

            Dim elt1 As Integer

            elt1 = ColorTranslator.ToOle(Texte1.ForeColor)
            Texte1.ForeColor = ColorTranslator.FromOle((QBColor(12)))
            infolin = "o"
            showax = "O"
            f1imag2.curtarget = inst
            ' The first ivisible argument is -1 here and in Option14, where axes are shown, and 0
            ' in Option15, where they are hidden.
            f1imag2.ivisible(-1, 0)
            Texte1.Text = prevmsg & q & permmsg & q & mess(1008, 0)
            Texte1.ForeColor = ColorTranslator.FromOle(elt1)
        End If
    End Sub

    Private Sub Option14_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option14.CheckedChanged
        If eventSender.Checked Then

            Dim elt1 As Integer

            elt1 = ColorTranslator.ToOle(Texte1.ForeColor)
            Texte1.ForeColor = ColorTranslator.FromOle((QBColor(12)))
            infolin = "n"
            showax = "O"
            f1imag2.curtarget = inst
            f1imag2.ivisible(-1, 0)
            Texte1.Text = prevmsg & q & permmsg & q & mess(1009, 0)
            Texte1.ForeColor = ColorTranslator.FromOle(elt1)
        End If
    End Sub

    Private Sub Option15_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option15.CheckedChanged
        If eventSender.Checked Then

            Dim elt1 As Integer

            elt1 = ColorTranslator.ToOle(Texte1.ForeColor)
            Texte1.ForeColor = ColorTranslator.FromOle((QBColor(12)))
            infolin = "n"
            showax = "n"
            f1imag2.curtarget = inst
            f1imag2.ivisible(0, 0)
            Texte1.Text = prevmsg & q & permmsg & q & mess(1010, 0)
            Texte1.ForeColor = ColorTranslator.FromOle(elt1)
        End If
    End Sub

    ''' <summary>
    ''' Stores 800x600, with the same error handling as Option1.
    ''' </summary>
    Private Sub Option2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option2.CheckedChanged
        If eventSender.Checked Then

            On Error GoTo 1010
            If Option2.Checked = True Then
                resoh = 800 : resov = 600
            End If
            Exit Sub
1010:
            checkerror1()
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Stores 1024x768, with the same error handling as Option1.
    ''' </summary>
    Private Sub Option3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option3.CheckedChanged
        If eventSender.Checked Then

            On Error GoTo 1020
            If Option3.Checked = True Then
                resoh = 1024 : resov = 768
            End If
            Exit Sub
1020:
            checkerror1()
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Selects the plain line type. Unlike most types, it can enable check2, but only when
    ''' calvers() is 0 and chek2 is not already "o".
    ''' </summary>
    Private Sub Option4_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option4.CheckedChanged
        If eventSender.Checked Then

            rastonot()
            lignop = "O"
            majspelh("0")
            enacons()
            Liste3.Enabled = True : Liste2.Enabled = False : label2.Enabled = False : Liste1.Enabled = False : label1.Enabled = False : Coche13.Enabled = True : Coche16.Enabled = True
            If calvers() = 0 And chek2 <> "o" Then
                check2.Enabled = True
            End If
            enacoche8()
            enacoche6()
        End If
    End Sub

    ''' <summary>
    ''' Selects the scatter type (nuage). It uses the same check2 rule as Option4, and also clears
    ''' and disables Coche13.
    ''' </summary>
    Private Sub Option5_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option5.CheckedChanged
        If eventSender.Checked Then

            rastonot()
            nuage = "O"
            majspelh("N")
            enacons()
            If calvers() = 0 And chek2 <> "o" Then
                check2.Enabled = True
            End If
            Liste1.Enabled = False : Liste2.Enabled = False : label1.Enabled = False : label2.Enabled = False
            ListeModifiable2.Enabled = False : Coche13.CheckState = System.Windows.Forms.CheckState.Unchecked : Coche13.Enabled = False : Coche16.Enabled = False
            enacoche8()
            enacoche6()
        End If
    End Sub

    ''' <summary>
    ''' Selects the surface type. When dc1(inst) and spfm are both 0, gotdc1 is called before Liste1
    ''' is cleared and refilled by populiste1, so the list is built from loaded data.
    ''' </summary>
    Private Sub Option6_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option6.CheckedChanged
        If eventSender.Checked Then

            rastonot()
            surface = "O"
            paradick = "N"
            majspelh("S")
            If dc1(inst) = 0 And spfm = 0 Then
                gotdc1(1, inst)
            End If
            Liste1.Items.Clear()
            enacons()
            If calvers() = 0 Then
                check2.Enabled = False
            End If
            Coche13.Enabled = False
            Coche16.Enabled = False
            enacoche8()
            populiste1()
            Liste1.Enabled = True : Liste2.Enabled = False : label1.Enabled = True : label2.Enabled = False
            ListeModifiable2.Enabled = False : Coche13.CheckState = System.Windows.Forms.CheckState.Unchecked : Liste3.Enabled = False
            Check6.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Stores 1280x1024, with the same error handling as Option1.
    ''' </summary>
    Private Sub Option7_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option7.CheckedChanged
        If eventSender.Checked Then

            On Error GoTo 1040
            If Option7.Checked = True Then
                resoh = 1280 : resov = 1024
            End If
            Exit Sub
1040:
            checkerror1()
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Selects the histogram type, enabling Liste2 and Coche13 for orientation and related choices.
    ''' </summary>
    Private Sub Option8_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option8.CheckedChanged
        If eventSender.Checked Then

            rastonot()
            majspelh("H")
            histo = "O"
            enacons()
            If calvers() = 0 Then
                check2.Enabled = False
            End If
            Liste2.Enabled = True : label2.Enabled = True : Coche13.Enabled = True
            Coche16.Enabled = True
            enacoche8()
            enacoche6()
        End If
    End Sub

    ''' <summary>
    ''' Selects the polar type. Liste1 is cleared and refilled through populiste1, as for surfaces,
    ''' but without the gotdc1 load.
    ''' </summary>
    Private Sub Option9_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option9.CheckedChanged
        If eventSender.Checked Then

            rastonot()
            majspelh("P")
            polar = "O"
            Liste1.Items.Clear()
            enacons()
            If calvers() = 0 Then
                check2.Enabled = False
            End If
            Coche13.Enabled = False
            Coche16.Enabled = False
            enacoche8()
            enacoche6()
            populiste1()
            Liste1.Enabled = True : Liste2.Enabled = False : label1.Enabled = True : label2.Enabled = False
            ListeModifiable2.Enabled = False : Coche13.CheckState = System.Windows.Forms.CheckState.Unchecked

        End If
    End Sub

    ''' <summary>
    ''' Restores each chart and output flag from its saved counterpart ending in 0, undoing changes
    ''' made while the form was open.
    ''' </summary>
    Private Sub rinit()
        histo = histo0
        dick = dick0
        nuage = nuage0
        nodick = nodick0
        hstori = hstori0
        linhisto = linhisto0
        emphisto = emphisto0
        t3d = t3d0
        surface = surface0
        polar = polar0
        dicval = dicval0
        opfres1 = opfres10
        appel = appel0
        echfix = echfix0
        imprim = imprim0
        ptmark = ptmark0
        surdelim = surdelim0
        progdisp = progdisp0
    End Sub

    ''' <summary>
    ''' Adds a weight to intlst for each limiting condition: 1 or 2 for the y or x axis case, 5, 10,
    ''' 100, 500, 1000, 5000 and 10000. The bands below then peel the weights off from largest to
    ''' smallest. For example, 2+10+5000=5012 gives message 942 (leaving 12), then 946 (leaving 2),
    ''' then 947, so i5=12.
    ''' </summary>
    Private Sub snschk()
        Dim intlst, op0, i5 As Short
        Dim test, lasttest As String

        intlst = 0 : op0 = 0 : i5 = 0 : lasttest = ""
        ' For y as the single axis, the orientation entry containing "vertical" is removed,
        ' whether it sits at index 0 or index 1, and horizontal histograms are forced.
        If ynomu = "O" And yaxo = "Y" Then
            test = GetItemString(Liste2, 0)
            If InStr(test, "vertical") > 0 Then
                If Liste2.Items.Count > 0 Then
                    Liste2.Items.RemoveAt(0)
                End If
            Else
                If Liste2.Items.Count > 1 Then
                    Liste2.Items.RemoveAt(1)
                End If
            End If
            hstori = "histhori"
            intlst = 1
            sns = "vertical"
        End If
        ' For x, the branches are reversed: the entry that does not contain "vertical" is removed,
        ' and vertical histograms are forced.
        If ynomu = "O" And yaxo = "X" Then
            test = GetItemString(Liste2, 0)
            If InStr(test, "vertical") > 0 Then
                If Liste2.Items.Count > 1 Then
                    Liste2.Items.RemoveAt(1)
                End If
            Else
                If Liste2.Items.Count > 0 Then
                    Liste2.Items.RemoveAt(0)
                End If
            End If
            hstori = "histvert"
            intlst = 2
            sns = "horizontal"
        End If

        If visuvar = "o" And maxfil > 5000 Then
            Option6.Enabled = False
            intlst = intlst + 5
        End If
        ' The qdat and pondu cases keep only the "vertical" entry, like the x-axis case.
        If UCase(qdat) = "O" Then
            test = GetItemString(Liste2, 0)
            If InStr(test, "vertical") > 0 Then
                If Liste2.Items.Count > 1 Then
                    Liste2.Items.RemoveAt(1)
                End If
            Else
                If Liste2.Items.Count > 0 Then
                    Liste2.Items.RemoveAt(0)
                End If
            End If
            intlst = intlst + 10
        End If
        If pondu = "O" And testvu(0) = 0 Then
            test = GetItemString(Liste2, 0)
            If InStr(test, "vertical") > 0 Then
                If Liste2.Items.Count > 1 Then
                    Liste2.Items.RemoveAt(1)
                End If
            Else
                If Liste2.Items.Count > 0 Then
                    Liste2.Items.RemoveAt(0)
                End If
            End If
            intlst = intlst + 100
        End If
        ' This test pairs vertical histograms with y and horizontal ones with x, which is the
        ' opposite of the pairing used in Option12.
        If hstori = "histvert" And (y1 < 0 And y2 > 0) Or hstori = "histhori" And x1 < 0 And x2 > 0 Then
            Option12.Enabled = False
            intlst = intlst + 500
        End If
        If hstori = "histvert" And echelle = "semilog" Then

            Option12.Enabled = False
            intlst = intlst + 1000

        End If

        If visuvar = "o" Then
            Coche9.Enabled = False
            intlst = intlst + 5000
        End If
        If echelle = "semilog" Then
            Coche9.Enabled = False

            intlst = intlst + 10000
        End If
        ' Each band's upper limit is that band's weight plus the largest sum of the smaller
        ' weights listed there, so a lower band is never matched by a higher weight.
        If intlst > 5612 And intlst < 15613 Then
            lasttest = lasttest & q & mess(941, 0)
            intlst = intlst - 10000
            op0 = op0 + 10000
        End If
        If intlst > 1612 And intlst < 5613 Then
            lasttest = lasttest & q & mess(942, 0)
            intlst = intlst - 5000
            op0 = op0 + 5000
        End If
        If intlst > 612 And intlst < 1613 Then
            lasttest = lasttest & q & mess(943, 0)
            intlst = intlst - 1000
            op0 = op0 + 1000
        End If
        If intlst > 112 And intlst < 613 Then
            lasttest = lasttest & q & mess(944, 0)
            intlst = intlst - 500
            op0 = op0 + 500
        End If
        If intlst > 12 And intlst < 113 Then
            lasttest = lasttest & q & mess(945, 0)
            intlst = intlst - 100
            i5 = i5 + 100
        End If

        If intlst > 5 And intlst < 13 Then
            lasttest = lasttest & q & mess(946, 0)
            intlst = intlst - 10
            i5 = i5 + 10
        End If
        If intlst > 2 And intlst < 6 Then
            lasttest = lasttest & q & mess(1078, 0)
            intlst = intlst - 5
            ' op0 is assigned here rather than increased, and i5 is left unchanged.
            op0 = i5 + 5
        End If
        ' The remaining 1 or 2 identifies the axis case and is added to i5. Only the 1, 2, 10 and
        ' 100 weights reach i5.
        If intlst >= 1 And intlst < 3 Then
            lasttest = lasttest & q & mess(947, 0)
            i5 = i5 + intlst
        End If
        Texte1.Text = Texte1.Text & q & lasttest
        ' The listed values are every nonzero sum of 1 or 2, 10 and 100. So check3 is enabled
        ' exactly when the axis, qdat or pondu condition added its weight.
        Select Case i5
            Case 1, 2, 10, 11, 12, 100, 101, 102, 110, 111, 112
                check3.Enabled = True
            Case Else
                check3.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Sets tooltips for the curve filter list, mouse filtering and overscan. Every value of langue
    ''' other than "A" gets French text, and "A" gets English.
    ''' </summary>
    Public Sub tiptexts()

        If langue <> "A" Then

            ToolTip1.SetToolTip(ListeModifiable5, "Filtrage par courbe. Sélectionner un numéro dans la liste déroulante ou 2 numéros (plage de courbes). Ne pas entrer de valeurs au clavier. sans * = conservation echelles ensemble de données.")

            ToolTip1.SetToolTip(Coche8, "Activation de la fonctionnalité de filtrage par la souris")

            ToolTip1.SetToolTip(Coche18, "Minimiser overscan horizontal")
        Else

            ToolTip1.SetToolTip(ListeModifiable5, "Filtering by curve numbers. Select one number in the list or 2 numbers (range of curves). Do not enter values with the keyboard. without * = keeping the scales of the data set.")

            ToolTip1.SetToolTip(Coche8, "Enables the functionality of mouse filtering")

            ToolTip1.SetToolTip(Coche18, "Minimise horizontal overscan")
        End If

    End Sub

End Class
