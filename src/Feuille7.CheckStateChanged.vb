' Event handlers for the check boxes on this form turn each box's state into shared settings and
' enable or disable the controls that depend on it. State 1 means checked, 0 unchecked and 2
' indeterminate. Most handlers store a one-letter flag, either "O"/"N" or "o"/"n" depending on the
' setting, or write into the taba, tabb and tabc tables at column coreg. Check2 and Coche13 each
' switch dick/nodick and disable the other's controls in the professional version. Coche17 asks
' for a comma-separated list of colour numbers, checks each one against nbc and marks the chosen
' ones in cumyf.
Option Strict Off
Option Explicit On
Partial Friend Class Feuille7
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Last list typed into the Coche17 prompt, offered again as the default the next time the box
    ''' is checked.
    ''' </summary>
    Dim fk As String

    Private Sub Check1_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles check1.CheckStateChanged
        ' Only checking the box calls police; unchecking does nothing here.
        If check1.CheckState = 1 Then
            police()
        End If
    End Sub

    Private Sub Check2_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles check2.CheckStateChanged
        If check2.CheckState = 1 Then
            apimage()
            ' Callvers = 0 pour la version professionnelle.
            If calvers() = 0 Then
                ' Applying a background image turns off the dick mode that Coche13 turns on, and
                ' locks Coche13 and the related options.
                Option6.Enabled = False
                Option8.Enabled = False
                Option10.Enabled = False
                Option11.Enabled = False
                Option12.Enabled = False
                Coche13.Enabled = False

                nodick = "O"
                dick = "N"
            End If
        End If
        ' Unchecking clears the background picture flag and opfres1, then re-enables the options
        ' locked above.
        If check2.CheckState = 0 Then
            bacpic = "N"
            opfres1 = 0

            ' Callvers = 0 pour la version professionnelle.
            If calvers() = 0 Then
                Option6.Enabled = True
                Option8.Enabled = True
                Option10.Enabled = True
                Option11.Enabled = True
                Option12.Enabled = True
                Coche13.Enabled = True
            End If
        End If
        ' The indeterminate state locks the same options as checked but does not call apimage.
        If check2.CheckState = 2 Then
            ' Callvers = 0 pour la version professionnelle.
            If calvers() = 0 Then
                Option6.Enabled = False
                Option8.Enabled = False
                Option10.Enabled = False
                Option11.Enabled = False
                Option12.Enabled = False
                Coche13.Enabled = False

                nodick = "O"
                dick = "N"
            End If
        End If

        ' Runs after every state change, once the flags above are set.
        majspelh("b")
    End Sub

    Private Sub check3_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles check3.CheckStateChanged
        If check3.CheckState = 1 Then
            snschk()
        Else
            ' Liste2 is emptied before histsns is called.
            Liste2.Items.Clear()
            histsns()
        End If
    End Sub

    Private Sub check4_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles check4.CheckStateChanged
        If check4.CheckState = 1 Then
            ' When ey is greater than ex, ey becomes ex1 and is stored in eyy(inst). Otherwise,
            ' including when they are equal, ex becomes ey1 and is stored in exx(inst).
            If ey > ex Then
                ey = ex1
                eyy(inst) = ey
            Else
                ex = ey1
                exx(inst) = ex
            End If
            echfix = "O"
        Else
            echfix = "N"
        End If
        ' Called in both branches, as Check8 also does, so the controls it manages follow the new
        ' flag.
        enacoche8()
    End Sub

    Private Sub check5_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles check5.CheckStateChanged
        Dim a As Short
        ' If validprint returns 0, the message is shown and imprim keeps its previous value, so
        ' the lines below act on that value.
        If check5.CheckState = 1 Then
            'Vérif validité imprimante.
            If validprint() = 0 Then
                a = showmess(0, mess(956, 0), 48, mess(11, 0))
            Else
                imprim = "o"
            End If
        Else
            imprim = "n"
        End If

        ' This handler only ever disables Coche3 and Coche4.
        If imprim <> "o" Then Coche3.Enabled = False
        If imprim <> "o" Then Coche4.Enabled = False

        ' Turning printing on clears both cader4 entries, which coche11 and Coche12 fill in, and
        ' resets both lists to "1".
        If imprim = "o" Then
            Cadre4.Enabled = True
            cader4(1) = ""
            cader4(2) = ""
            ListeModifiable4.Text = "1"
            ListeModifiable3.Text = "1"
        Else
            ListeModifiable4.Text = "N/A"
            ListeModifiable3.Text = "N/A"
            Cadre4.Enabled = False
        End If
    End Sub

    Private Sub Check6_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check6.CheckStateChanged
        ' Each of the three states maps to its own surdelim value.
        If Check6.CheckState = 1 Then
            surdelim = "solid"
        End If
        If Check6.CheckState = 0 Then
            surdelim = "n"
        End If
        If Check6.CheckState = 2 Then
            surdelim = "dots"
        End If
    End Sub

    Private Sub Check7_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check7.CheckStateChanged
        If Check7.CheckState = 1 Then
            perftext.Enabled = True
        Else
            perftext.Enabled = False
        End If
    End Sub

    Private Sub Check8_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check8.CheckStateChanged
        If Check8.CheckState = 1 Then
            nbcolor = "O"
        Else
            nbcolor = "N"
        End If
        enacoche8()
    End Sub

    Private Sub Coche17_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles coche17.CheckStateChanged
        '    Si /o et deux couleurs min il faut donner les numeros des couleurs
        '    c'est alors intéressant pour l'échelle totale
        Dim cum As Short
        Dim j As Short
        Dim i As Short
        Dim com As Short
        Dim s As String
        Dim sl As String
        Dim temp As String
        temp = ""
        ' The list is only asked for when there are at least two colours; otherwise the Else
        ' branch flags colour 1 alone.
        If coche17.CheckState = 1 Then cumul_y = "O" Else cumul_y = "n"
        If cumul_y = "O" And nbc > 1 Then

            ' Builds the default list of every colour, for example nbc = 3 gives "1,2,3".
            For j = 1 To nbc
                If j > 1 Then
                    temp = temp & "," & CStr(j)
                Else
                    temp = "1"
                End If
            Next j
            If fk = "" Then
                sl = temp
            Else
                sl = fk
            End If

' Target for re-prompting after a bad entry; cum restarts at 0 so cumy is rebuilt from scratch.
rebase:
            cum = 0
            fk = dinputbox(mess(1141, 0), mess(1142, 0), sl, 0, 0)

            ' When testkit(3) is true, the handler returns and leaves cumy and cumyf as they were,
            ' though fk already holds the new text.
            If testkit(3) Then Exit Sub

            s = fk

            If s = "" Then
                ' Setting the state raises this handler again with state 0, so cumyf is reset to
                ' colour 1 only.
                coche17.CheckState = 0
                Exit Sub
            End If

            ' Takes one comma-separated token per pass. For "2,3", the first pass reads "2" and
            ' leaves "3", and the second pass reads "3" and leaves "".
            Do While Len(s) > 0
                cum = cum + 1
                ' Grows cumy to exactly cum entries, keeping earlier ones; index 0 is not used.
                ReDim Preserve cumy(cum)
                com = InStr(s, ",")
                If com > 0 Then
                    temp = Microsoft.VisualBasic.Left(s, com - 1)
                Else
                    temp = s
                End If
                If isi13numerik(temp) Then
                    cumy(cum) = CShort(temp)
                    If cumy(cum) < 1 Or cumy(cum) > nbc Then
                        ' For a value below 1 or above nbc, a reply of 7 unchecks the box; any
                        ' other reply jumps back to re-prompt.
                        If showmess(1, mess(118, 0) & ". " & mess(196, 0), 36, mess(98, 0)) = 7 Then
                            coche17.CheckState = 0
                            Exit Sub
                        Else
                            GoTo rebase
                        End If
                    End If
                    If com > 0 Then
                        s = Microsoft.VisualBasic.Right(s, Len(s) - com)
                    Else
                        s = ""
                    End If
                Else
                    ' A non-numeric token is handled the same way as an out-of-range one.
                    If showmess(1, mess(118, 0) & ". " & mess(196, 0), 36, mess(98, 0)) = 7 Then
                        coche17.CheckState = 0
                        Exit Sub
                    Else
                        GoTo rebase
                    End If
                End If
            Loop
            ' Clears every flag, then marks each chosen colour; "2,3" sets cumyf(2) and cumyf(3)
            ' to 1.
            System.Array.Clear(cumyf, 0, cumyf.Length)
            For i = 1 To UBound(cumy)
                cumyf(cumy(i)) = 1
            Next i
        Else
            System.Array.Clear(cumyf, 0, cumyf.Length)
            cumyf(1) = 1
        End If

    End Sub

    Private Sub Coche1_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche1.CheckStateChanged
        If Coche1.CheckState = 1 Then
            ' Coche1 to Coche4 each store their own row number in taba when checked, while Coche5
            ' and Coche6 store 1 in tabb.
            taba(1, coreg) = 1
        Else
            taba(1, coreg) = 0
        End If

    End Sub

    Private Sub Coche10_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche10.CheckStateChanged
        If Coche10.CheckState = 1 Then
            tabc(coreg) = 1
        Else
            tabc(coreg) = 0
        End If

    End Sub

    Private Sub coche11_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles coche11.CheckStateChanged
        ' Only states 1 and 0 are handled, so the indeterminate state leaves the list and
        ' cader4(1) unchanged.
        If coche11.CheckState = 1 Then
            ListeModifiable4.Enabled = True
            cader4(1) = "ax"
        End If
        If coche11.CheckState = 0 Then
            ListeModifiable4.Enabled = False
            cader4(1) = ""
            ' Unchecking also resets tunax to 0.
            tunax = 0
        End If
    End Sub

    Private Sub Coche12_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche12.CheckStateChanged
        If Coche12.CheckState = 1 Then
            ListeModifiable3.Enabled = True
            cader4(2) = "cur"
        Else
            ' Any state other than checked disables the list and resets tuncur to 0.
            ListeModifiable3.Enabled = False
            cader4(2) = ""
            tuncur = 0
        End If
    End Sub

    Private Sub Coche13_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche13.CheckStateChanged
        If Coche13.CheckState = 1 Then
            dick = "O"
            nodick = "N"

            ' Callvers = 0 pour la version professionnelle.
            If calvers() = 0 Then check2.Enabled = False

            Liste1.Enabled = True
            ListeModifiable2.Enabled = True
            label1.Enabled = True
            ' Liste1 is emptied before populiste1 is called.
            Liste1.Items.Clear()
            populiste1()
        Else
            dick = "N"
            nodick = "O"
            ' Unchecking also sets dicval to 2.
            dicval = 2
            ListeModifiable2.Enabled = False
            ' Liste1 and label1 stay enabled while surface is "O".
            If surface <> "O" Then
                Liste1.Enabled = False
                label1.Enabled = False
            End If

        End If
    End Sub

    Private Sub Coche14_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche14.CheckStateChanged
        Dim h As Short
        Dim c As Integer
        If Coche14.CheckState = 1 Then

            ' Sums each colour's colfix value divided by nbc, an integer division per term.
            ' Colours of 16 and 32 with nbc = 2 give c = 8 + 16 = 24, so bkcol = &HFFFFFF - 24.
            ' With nbc = 0 the loop does not run and bkcol is &HFFFFFF.
            For f = 1 To nbc
                If f = 1 Then h = 0 Else h = 1
                ' When opcolo is 0 the colour index is f Mod 139; otherwise it is looked up in
                ' col2.
                If opcolo = 0 Then
                    c = c + colfix(f Mod 139) \ nbc
                Else
                    c = c + colfix(col2(f)) \ nbc
                End If
            Next f
            bkcol = &HFFFFFF - c
            autocolor = "O"
        Else
            autocolor = "n"
        End If
    End Sub

    Private Sub Coche16_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche16.CheckStateChanged
        If Coche16.CheckState = 1 Then
            progdisp = "O"
            ' bench1 runs only while speed is still 0, so the measured value is reused afterwards.
            If speed = 0 Then speed = bench1()
        Else
            progdisp = "n"
        End If
    End Sub

    Private Sub Coche18_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche18.CheckStateChanged
        If Coche18.CheckState = 1 Then
            minhori = "o"
        Else
            minhori = "n"
        End If
    End Sub

    Private Sub Coche2_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche2.CheckStateChanged
        If Coche2.CheckState = 1 Then
            taba(2, coreg) = 2
        Else
            taba(2, coreg) = 0
        End If


    End Sub

    Private Sub Coche3_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche3.CheckStateChanged
        If Coche3.CheckState = 1 Then
            taba(3, coreg) = 3
        Else
            taba(3, coreg) = 0
        End If
    End Sub

    Private Sub Coche4_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche4.CheckStateChanged
        If Coche4.CheckState = 1 Then
            taba(4, coreg) = 4
        Else
            taba(4, coreg) = 0
        End If

    End Sub

    Private Sub Coche5_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche5.CheckStateChanged
        If Coche5.CheckState = 1 Then
            tabb(1, coreg) = 1
        Else
            tabb(1, coreg) = 0
        End If


    End Sub

    Private Sub Coche6_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche6.CheckStateChanged
        If Coche6.CheckState = 1 Then
            tabb(2, coreg) = 1
        Else
            tabb(2, coreg) = 0
        End If
    End Sub

    Private Sub Coche7_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche7.CheckStateChanged
        If Coche7.CheckState = 1 Then
            tracklin = "o"
        Else
            tracklin = "n"
        End If


    End Sub

    Private Sub Coche8_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche8.CheckStateChanged
        If Coche8.CheckState = 1 Then
            capzone = "O"
            ' Checking also empties both filterxy strings.
            filterxy1 = ""
            filterxy2 = ""
        Else
            capzone = "N"
        End If
    End Sub

    Private Sub Coche9_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Coche9.CheckStateChanged
        If Coche9.CheckState = 1 Then
            regres = "o"
        Else
            regres = "n"
        End If
    End Sub
End Class
