' Handles the three command buttons of form Feuille7 and sets which of its controls are usable,
' all steered by the shared mode string program ("center", "preglage", "presolution"). In "center"
' mode Commande1 checks the two density fields, then adds the tuning step tunval(coreg) to the
' selected entries of tune. Before that it may load tune from a file of fixed-length records,
' picking the one that matches the screen resolution, screen size and (for axes 3 and 4) page
' orientation. Commande2 and Commande3 hide the form and, in "center" mode, raise varquit. ctrlact
' enables controls per mode. Every exit path bumps the shared counter repet.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class Feuille7
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any runtime error jumps to gesterror1, and Resume Next then carries on at the statement
    ''' after the failing one, so a failed open or conversion does not stop the routine.
    ''' </summary>
    Private Sub commande1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande1.Click
        Dim k, l, reponse, rec As Short
        Dim chaine, chaine2, chaine3, coderet, coderet2, messag As String
        Dim Code As Short
        Dim lenfich As Short
        On Error GoTo gesterror1

        ' "presolution" only informs and leaves, and "preglage" skips the validation and goes
        ' straight to the marker checks below. Any other mode jumps to the final mode handling
        ' without tuning.
        If program = "presolution" Then
            Code = showmess(0, mess(406, 0), 64, mess(37, 0))
            repet = repet + 1
            Me.Hide()
            Exit Sub
        ElseIf program = "preglage" Then
        ElseIf program = "center" Then
            picnom1(inst) = picnom
            Call inipa()
            If imprim = "o" Then
                ListeModifiable3.Refresh()
                ' A non-numeric density shows a warning and calls form7show(1), but the routine
                ' still runs on afterwards.
                If isi13numerik(ListeModifiable3.Text) = False Then
                    messag = mess(407, 0)
                    Code = showmess(0, messag & " : densité courbes/curves density", 48, "message")
                    Me.Hide()
                    form7show(1)
                Else
                    ' The typed densities are stored only when the matching frame flag is set:
                    ' cader4(2) = "cur" for curves and cader4(1) = "ax" for axes.
                    If cader4(2) = "cur" Then tuncur = ListeModifiable3.Text
                End If
                ListeModifiable4.Refresh()
                If isi13numerik(ListeModifiable4.Text) = False Then
                    messag = mess(407, 0)
                    Code = showmess(0, messag & " : densité axes/axes density", 48, "message")
                    Me.Hide()
                    form7show(1)
                Else
                    If cader4(1) = "ax" Then tunax = ListeModifiable4.Text
                End If
                checktun()
            End If
            ' Without a list selection, motif defaults to "plein" when dick is "O", and dicval
            ' defaults to 2.
            If Liste1.SelectedIndex = -1 And dick = "O" Then motif = "plein"
            If ListeModifiable2.SelectedIndex = -1 Then dicval = 2
            If filterco = "o" Then
                'filtre passe-bas sur coordonnees courbes
                applyfilterc(valmodif5a, valmodif5b)
            End If
        Else
            GoTo 21365
        End If

21000:
        coderet = "n"
        coderet2 = "n"
21010:
        'Call verifier presence reperes axes sinon error MsgBox
        For l = 1 To 4
21020:
            ' Tuning needs at least one axis marker taba(1..4, coreg) or the curve marker
            ' tabc(coreg) to be nonzero. Otherwise everything up to the final End If is skipped,
            ' and only the hide, fixopt and repet steps run.
            If taba(l, coreg) <> 0 Or tabc(coreg) <> 0 Then
21030:
                coderet = "o"
                Exit For
21040:
            Else
                coderet = "n"
21050:
            End If
21060:
        Next l
21070:
        If coderet = "o" Then
21080:
            For k = 1 To 2
21090:
                ' A direction flag tabb(1..2, coreg) is also needed, unless tabc is set.
                If tabb(k, coreg) <> 0 Or tabc(coreg) <> 0 Then
21100:
                    coderet2 = "o"
                    Exit For
21110:
                Else
                    coderet2 = "n"
21120:
                End If
21130:
            Next k
21140:
            If coderet2 = "n" Then
21150:
                messag = mess(408, 0)
21160:
                ' Return value 6 is Yes, which re-shows the form. No skips to the end without
                ' fixopt and without the first repet increment.
                If showmess(1, messag, 52, mess(409, 0)) = 6 Then
21170:
                    Me.Hide()
                    form7show(1)
                Else
                    GoTo 21365
                End If
21180:
            End If
21190:
            If valad <> "o" Then
21200:
                messag = mess(410, 0)
21210:
                ' Yes re-shows the form and jumps past all tuning. No goes on with the tuning
                ' regardless of valad.
                If showmess(1, messag, 52, "message") = 6 Then
21220:
                    Me.Hide()
                    form7show(1)
                Else
                    GoTo 21231
                End If
21230:
                GoTo 21330
            End If
21231:
            ' If a settings file name is already known, its records are read. If not, the user is
            ' asked to pick a data file from which that name is derived.
            If nomreg <> "" Then
                ' Channel 5 is opened with the record length of fiche5, so FileGet can fetch
                ' records by number.
                reponse = popen(0, nomreg, 5, "r", Len(fiche5), 0)
                If testkit(4) Then Exit Sub
                ' An empty settings file is closed and deleted. lenfich then stays 0, so no record
                ' is read.
                If FileLen(nomreg) = 0 Then
                    pclose(5)
                    Kill(nomreg)
                Else
                    ' The byte length divided by the record length gives the record count, rounded
                    ' to Short; for example, 180 bytes with 36-byte records gives 5.
                    lenfich = FileLen(nomreg) / Len(fiche5)
                End If
                ' Resolution and screen size are asked only when not already known. Each answer is
                ' kept for later calls.
                If resoh = 0 Or screenv2 = 0 Then
21232:
                    chaine = dinputbox(mess(411, 0), mess(412, 0), "640", 0, 0)
                    If testkit(3) Then pclose(5) : Exit Sub
                    If chaine = "" Then
                        If showmess(1, mess(97, 0), 36, mess(98, 0)) = 6 Then GoTo 21232
                        repet = repet + 1
                        pclose(5)
                        Exit Sub
                    End If
                    If Not isi13numerik(chaine) Then
                        If showmess(1, mess(97, 0), 36, mess(98, 0)) = 6 Then GoTo 21232
                        repet = repet + 1
                        pclose(5)
                        Exit Sub
                    End If
                    resoh = CShort(chaine)
                    ' Only 640, 800, 1024, 1152 or 1280 are accepted. Refusing to retry sets
                    ' varquit to "O" and leaves.
                    If Not resoh = 640 And Not resoh = 800 And Not resoh = 1024 And Not resoh = 1152 And Not resoh = 1280 Then
                        If showmess(1, mess(9, 0), 36, mess(98, 0)) = 6 Then GoTo 21232
                        varquit = "O"
                        repet = repet + 1
                        pclose(5)
                        Exit Sub
                    End If
21233:
                    chaine2 = dinputbox(mess(413, 0), mess(412, 0), "8", 0, 0)
                    ' "0" counts as no answer, and a screen size outside 8 to 12 inclusive is
                    ' refused.
                    If chaine2 = "" Or chaine2 = "0" Then
                        If showmess(1, mess(97, 0), 36, mess(98, 0)) = 6 Then GoTo 21233
                        repet = repet + 1
                        pclose(5)
                        Exit Sub
                    End If
                    If Not isi13numerik(chaine2) Then
                        If showmess(1, mess(97, 0), 36, mess(98, 0)) = 6 Then GoTo 21233
                        repet = repet + 1
                        pclose(5)
                        Exit Sub
                    End If
                    screenv2 = CShort(chaine2)
                    If screenv2 < 8 Or screenv2 > 12 Then
                        If showmess(1, mess(9, 0), 36, mess(98, 0)) = 6 Then GoTo 21233
                        varquit = "O"
                        repet = repet + 1
                        pclose(5)
                        Exit Sub
                    End If
                End If
                ' Orientation matters only when axis 3 or 4 is selected. mportrait "*" makes the
                ' user choose, "O" forces portrait ("po"), and any other value gives landscape
                ' ("pa").
                If taba(3, coreg) = 3 Or taba(4, coreg) = 4 Then
                    If mportrait = "*" Then
21234:
                        chaine3 = dinputbox(mess(904, 0), mess(412, 0), "A4 ou/or A4r", 0, 0)
                        If testkit(3) Then pclose(5) : Exit Sub
                        If chaine3 = "" Then
                            If showmess(1, mess(97, 0), 36, mess(98, 0)) = 6 Then GoTo 21234
                            repet = repet + 1
                            pclose(5)
                            Exit Sub
                        End If
                        ' The answer is compared in upper case, so "a4r" is accepted. "A4" gives
                        ' portrait, and "A4R" gives landscape.
                        If UCase(chaine3) <> "A4" And UCase(chaine3) <> "A4R" Then
                            If showmess(1, mess(97, 0), 36, mess(98, 0)) = 6 Then GoTo 21234
                            repet = repet + 1
                            pclose(5)
                            Exit Sub
                        End If
                        If UCase(chaine3) = "A4" Then
                            modio = "po"
                        Else
                            modio = "pa"
                        End If
                    ElseIf mportrait = "O" Then
                        modio = "po"
                    Else
                        modio = "pa"
                    End If
                End If
                ' Every record is scanned and nothing stops at the first hit, so the last matching
                ' record wins. When nothing matches, tune keeps its previous values.
                For rec = 1 To lenfich
                    FileGet(5, fiche5, rec)
                    If Not taba(3, coreg) = 3 And Not taba(4, coreg) = 4 Then
                        If fiche5.resohi = resoh And fiche5.screeni = screenv2 Then
                            tune(1, 1) = fiche5.tuni1
                            tune(1, 2) = fiche5.tuni2
                            tune(2, 1) = fiche5.tuni3
                            tune(2, 2) = fiche5.tuni4
                            tune(3, 1) = fiche5.tuni5
                            tune(3, 2) = fiche5.tuni6
                            tune(4, 1) = fiche5.tuni7
                            tune(4, 2) = fiche5.tuni8
                            tune(5, 1) = fiche5.tuni9
                        End If
                    Else
                        If fiche5.resohi = resoh And fiche5.screeni = screenv2 And fiche5.modi = modio Then
                            tune(1, 1) = fiche5.tuni1
                            tune(1, 2) = fiche5.tuni2
                            tune(2, 1) = fiche5.tuni3
                            tune(2, 2) = fiche5.tuni4
                            tune(3, 1) = fiche5.tuni5
                            tune(3, 2) = fiche5.tuni6
                            tune(4, 1) = fiche5.tuni7
                            tune(4, 2) = fiche5.tuni8
                            tune(5, 1) = fiche5.tuni9
                        End If
                    End If
                Next rec
                pclose(5)
                GoTo 21240
            End If
21235:
            ' dpixtab "O" skips file selection and applies the step to the current tune values.
            If dpixtab <> "O" Then
                pclose(0)
                modifia()
                fichiers = ""
                dialog_filenameset("")
                mnufileopen2("")
                If testkit(1) Then Exit Sub
                fichiers = namefile
                If fichiers <> "" Then
                    reponse = popen(0, fichiers, 1, "b", 0, 0)
                    If testkit(4) Then Exit Sub
                End If
21236:
                If fichiers <> "" Then GoTo fichierok
            Else
                GoTo 21240
            End If
21237:
            ' Return value 1 is OK, which offers the file dialog again. Cancel calls sortie and
            ' leaves.
            If showmess(1, mess(17, 0), 33, mess(98, 0)) = 1 Then GoTo 21235
            repet = repet + 1
            sortie()
            Exit Sub
fichierok:
            ' An empty chosen file is deleted, and the user is asked again.
            If FileLen(fichiers) = 0 Then
                pclose(1)
                Kill(fichiers)
                GoTo 21237
            End If
            fichier = titlefile
            ' Three trailing characters are cut to build the sibling names: "essai.dat" gives
            ' "essai.", then "essai.2" and "essai.3".
            fichier = VB.Left(fichier, Len(fichier) - 3)
            Fichier1 = VB.Left(fichiers, Len(fichiers) - 3)
            fich = fichier
            fich2 = fich & "2"
            fich3 = fich & "3"
            fichier2 = Fichier1 & "2"
            fichier3 = Fichier1 & "3"
21238:
            ' When verifname sets resel to "O", another file must be chosen.
            verifname()
            If resel = "O" Then GoTo 21235
            detec = 1
            pclose(0)
            ' The file is split into its working parts as on a normal open, so that the quit rebuilds
            ' it from them with the tuning added.
            Fichier1 = fichiers
            openregroup()
            If testkit(1) Then Exit Sub
            ' Because Fichier1 now holds the full name, the settings file of "essai.dat" is
            ' "essai.dat5". The jump re-enters the record reading with that name.
            nomreg = Fichier1 & "5"
            GoTo 21231
21240:
            ' An axis counts only when taba(l, coreg) equals its own number l. tabb(1) adds to
            ' column 2 and tabb(2) to column 1; for example, axis 2 with tabb(1) set, tunval 3 and
            ' tune(2,2) = 10 gives 13. With both flags set, both columns are changed.
            If taba(1, coreg) = 1 And tabb(1, coreg) = 1 Then tune(1, 2) = tunval(coreg) + tune(1, 2)
21250:
            If taba(1, coreg) = 1 And tabb(2, coreg) = 1 Then tune(1, 1) = tunval(coreg) + tune(1, 1)
21260:
            If taba(2, coreg) = 2 And tabb(1, coreg) = 1 Then tune(2, 2) = tunval(coreg) + tune(2, 2)
21270:
            If taba(2, coreg) = 2 And tabb(2, coreg) = 1 Then tune(2, 1) = tunval(coreg) + tune(2, 1)
21280:
            If taba(3, coreg) = 3 And tabb(1, coreg) = 1 Then tune(3, 2) = tunval(coreg) + tune(3, 2)
21290:
            If taba(3, coreg) = 3 And tabb(2, coreg) = 1 Then tune(3, 1) = tunval(coreg) + tune(3, 1)
21300:
            If taba(4, coreg) = 4 And tabb(1, coreg) = 1 Then tune(4, 2) = tunval(coreg) + tune(4, 2)
21310:
            If taba(4, coreg) = 4 And tabb(2, coreg) = 1 Then tune(4, 1) = tunval(coreg) + tune(4, 1)
21312:
            ' The curve step also moves f1imag2's top position by the same amount for the current
            ' instance inst.
            If tabc(coreg) = 1 Then
                tune(5, 1) = tunval(coreg) + tune(5, 1)
                f1imag2.curtarget = inst
                f1imag2.top_position = f1imag2.top_position + tunval(coreg)
            End If
21315:
            ' reglage is raised from 0 to 1 and left alone otherwise.
            If reglage = 0 Then reglage = 1
21330:
21340:
        End If
21350:
        Me.Hide()
        fixopt()
21360:
        repet = repet + 1
21365:
        ' In "preglage" mode repet is increased a second time on the way out.
        If program = "preglage" Then
21370:
            Me.Hide()
21380:
            repet = repet + 1
            Exit Sub
21390:
        End If
        ' Optional histogram and cumulative steps run before the form closes.
        If program = "center" Then
            If emphisto = "O" Then histemp()
            If cumul_y = "O" Then cumord()
            Me.Hide()
            repet = repet + 1
            Exit Sub
        End If

        Exit Sub

gesterror1:
22000:
        ' After checkerror1, execution returns to the statement following the error.
        checkerror1()
        Resume Next

    End Sub

    ''' <summary>
    ''' Cancel-style close: in "center" mode it also sets varquit, resets ltimer1 to -1 and clears
    ''' relance.
    ''' </summary>
    Private Sub commande2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande2.Click
        If program = "center" Then
            Me.Hide()
            repet = repet + 1
            varquit = "O"
            ltimer1 = -1
            relance = ""
        Else
            Me.Hide()
            repet = repet + 1
        End If
    End Sub

    ''' <summary>
    ''' Like Commande2, but in "center" mode it also marks intermed as "annul" and reinitialises
    ''' through rinit and inipa before setting varquit.
    ''' </summary>
    Private Sub Commande3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Commande3.Click
        If program = "center" Then
            Me.Hide()
            repet = repet + 1
            intermed = "annul"
            relance = ""
            Call rinit() 'NOV05
            Call inipa() 'NOV05
            varquit = "O"
        Else
            Me.Hide()
            repet = repet + 1
        End If
    End Sub

    ''' <summary>
    ''' Each Enabled is set from 0/1 flags combined with a bitwise Or; a nonzero result converts to
    ''' True. So "center" enables all of them, while the other modes enable only their own subset.
    ''' </summary>
    Private Sub ctrlact()
        Dim typemenu As Short
        Dim option_continue As Short
        Dim option_solution As Short
        If program = "center" Then
            typemenu = 1
        Else
            typemenu = 0
        End If
        If program = "presolution" Then
            option_solution = 1
        Else
            option_solution = 0
        End If
        If program = "preglage" Then
            option_continue = 1
        Else
            option_continue = 0
        End If
        If program = "preglage" Or program = "presolution" Then
            ListeModifiable4.Text = "N/A"
            ListeModifiable3.Text = "N/A"
        End If
        Cadre1.Enabled = option_solution Or typemenu
        Cadre2.Enabled = (option_continue Or typemenu)
        Cadre3.Enabled = typemenu
        Cadre4.Enabled = typemenu
        Cadre5.Enabled = typemenu
        Cadre6.Enabled = typemenu
        Cadre7.Enabled = typemenu
        Option4.Enabled = typemenu
        Option5.Enabled = typemenu
        Option6.Enabled = typemenu
        Option8.Enabled = typemenu
        Option9.Enabled = typemenu
        Option10.Enabled = typemenu
        Option11.Enabled = typemenu
        Option12.Enabled = typemenu
        label1.Enabled = typemenu
        label2.Enabled = typemenu
        label3.Enabled = typemenu

        check1.Enabled = typemenu
        ' When chek2 is "o", check2 is left in whatever state it already had.
        If Not chek2 = "o" Then check2.Enabled = typemenu
        check3.Enabled = typemenu
        check4.Enabled = typemenu
        check5.Enabled = typemenu
        Coche1.Enabled = (option_continue Or typemenu)
        Coche2.Enabled = (option_continue Or typemenu)
        Coche3.Enabled = option_continue Or typemenu
        Coche4.Enabled = option_continue Or typemenu
        Coche5.Enabled = option_continue Or typemenu
        Coche6.Enabled = option_continue Or typemenu
        Coche7.Enabled = typemenu
        Coche8.Enabled = typemenu
        Coche9.Enabled = typemenu
        Coche10.Enabled = typemenu
        coche11.Enabled = typemenu
        Coche12.Enabled = typemenu
        Coche13.Enabled = typemenu
        Coche16.Enabled = typemenu
        Coche18.Enabled = option_solution Or typemenu

        Liste1.Enabled = typemenu

        ListeModifiable1.Enabled = option_continue Or typemenu
        ListeModifiable2.Enabled = typemenu
        ListeModifiable3.Enabled = typemenu
        ListeModifiable4.Enabled = typemenu
        ' The bitwise And with typemenu = 1 is nonzero only when the lowest bit of f7modi5 is set
        ' (True, as -1, has it).
        ListeModifiable5.Enabled = typemenu And f7modi5
        ' These four options are disabled in every mode.
        Option1.Enabled = False
        Option2.Enabled = False
        Option3.Enabled = False
        Option7.Enabled = False

    End Sub

End Class
