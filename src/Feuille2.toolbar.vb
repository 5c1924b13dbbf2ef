' Menu and toolbar event handlers for the Feuille2 form. Most menu handlers call frm_ausladen with
' 2 and then store a mode string in the shared modlaunch field. Items ending in 1 or 2 either
' delegate to their counterpart or repeat its two lines. A few handlers do their work in place:
' one copies data files from the all-users profile folder into the local application data folder,
' two convert numbers between decimal and bases 2 to 16 through input boxes, and one steps through
' message box icon styles. CreateDnamicToolbar builds a 15-button toolbar once, and
' mainToolBarClicked turns the clicked button's position into a modlaunch value, so the order in
' which buttons are added decides what each one does.
Imports System
Imports System.Resources
Imports System.Reflection
Partial Friend Class Feuille2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passes mnuresol as the sender, so this item behaves exactly like mnuresol_Click.
    ''' </summary>
    Public Sub mnuresol1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuresol1.Click
        mnuresol_Click(mnuresol, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Copies five data files from the shared folder into the per-user folder, but only files the
    ''' user does not already have, so local copies are never overwritten. The shared folder must
    ''' exist: if it does not, a warning is shown and nothing is created. The per-user folder is
    ''' created on demand. At the end the user is told how many files were actually copied.
    ''' </summary>
    Public Sub mnurestorpersod_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnurestorpersod.Click
        Dim appdatalocal, allusersdir, pgmdatadir As String
        Dim deb, fin As Short
        Dim compteur_fichiers As Short
        ' Declared with upper bound 5, so slot 0 is never filled and the loop runs from 1 to 5.
        Dim nomfich(5) As String

        On Error GoTo erreur
        appdatalocal = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        nomfich(1) = "tracer.dat"
        nomfich(2) = "inf2.gif"
        nomfich(3) = "inf3.gif"
        nomfich(4) = "iiax-tra.rtf"
        nomfich(5) = "iiax-trf.rtf"

        ' Both folder paths end in the same subfolder name, so each file keeps its name on the way
        ' from source to destination.
        allusersdir = Environ("allusersprofile") & "\IIax-Tracer_3.1.3"
        If Not (System.IO.Directory.Exists(allusersdir)) Then
            showmess(0, mess(1478), vbExclamation, mess(98))
            Exit Sub
        End If

        pgmdatadir = appdatalocal & "\IIax-Tracer_3.1.3"
        If Not (System.IO.Directory.Exists(pgmdatadir)) Then
            System.IO.Directory.CreateDirectory(pgmdatadir)
        End If

        compteur_fichiers = 0
        For deb = 1 To 5
            ' Re-armed on every pass so that a failing copy jumps to the per-file label instead of
            ' the general handler, and the counter increment that follows is skipped.
            On Error GoTo erreur_fichier_inexistant
            ' Copies a file only when fileexists returns 0 for the destination path.
            If fileexists(pgmdatadir & "\" & nomfich(deb)) = 0 Then
                FileCopy(allusersdir & "\" & nomfich(deb), pgmdatadir & "\" & nomfich(deb))
                compteur_fichiers = compteur_fichiers + 1
            End If
erreur_fichier_inexistant:
            ' Moves on to the next file, so one unreadable or missing source file does not stop
            ' the remaining copies.
            Resume fichier_suivant
fichier_suivant:
        Next deb
        ' Restores the general handler once the loop is done, so errors in the final message reach
        ' the OK/Cancel prompt below.
        On Error GoTo erreur
        ' If three of the five files were missing locally and copied without error, the message
        ' starts with "3".
        showmess(0, CStr(compteur_fichiers) & mess(1479), vbInformation, "information")
        Exit Sub


erreur:
        errorplus()

        ' OK continues with the statement after the one that failed. Cancel leaves the handler.
        If showmess(1, ErrorToString() & msgplus & " ; " & mess(101), vbCritical + vbOKCancel + vbDefaultButton1, mess(98)) = vbOK Then
            Resume Next
        Else
            Exit Sub
        End If

    End Sub
    Public Sub mnurestorpersod1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnurestorpersod1.Click
        mnurestorpersod_Click(mnurestorpersod, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' This item and mnurev1 repeat the same two steps instead of delegating to each other. The
    ''' same pattern holds for the other paired menu items below.
    ''' </summary>
    Public Sub mnurev_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnurev.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "symxy"
    End Sub
    Public Sub mnurev1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnurev1.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "symxy"
    End Sub
    Public Sub mnusave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusave.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "sauvegarder"
    End Sub
    Public Sub mnusave1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusave1.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "sauvegarder"
    End Sub

    Public Sub mnusuitberno1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusuitberno1.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "suites bernouilli"
    End Sub
    Public Sub mnusuitberno2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusuitberno2.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "suites bernouilli"
    End Sub
    Public Sub mnusuitcomp1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusuitcomp1.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "suites complex ju"
    End Sub
    Public Sub mnusuitcomp2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusuitcomp2.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "suites complex ju"
    End Sub
    Public Sub mnusuite11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusuite11.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "suites logistic 1"
    End Sub
    Public Sub mnusuite12_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusuite12.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "suites logistic 1"
    End Sub
    Public Sub mnusuite21_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusuite21.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "suites logistic 2"
    End Sub
    Public Sub mnusuite22_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusuite22.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "suites logistic 2"
    End Sub
    Public Sub mnusuitecomp1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusuitecomp1.Click
        Dim j As Short

        j = 2
        frm_ausladen(j)
        modlaunch = "suites complex jo"
    End Sub
    Public Sub mnusuitecomp2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusuitecomp2.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "suites complex jo"
    End Sub
    Public Sub mnusuitecpar1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusuitecpar1.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "suites chrono param"
    End Sub
    Public Sub mnusuitecpar2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusuitecpar2.Click
        Dim j As Short

        j = 2
        frm_ausladen(j)
        modlaunch = "suites chrono param"
    End Sub
    ''' <summary>
    ''' Unlike the other menu handlers here, this one also resets numligne to 1 before setting the
    ''' mode.
    ''' </summary>
    Public Sub mnusupp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusupp.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        numligne = 1
        modlaunch = "suppression"
    End Sub
    Public Sub mnusupp1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnusupp1.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        numligne = 1
        modlaunch = "suppression"
    End Sub
    Public Sub mnutrace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnutrace.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "progentry"
    End Sub
    Public Sub mnutrace1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnutrace1.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "progentry"
    End Sub
    Public Sub mnutraitement_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnutraitement.Click

    End Sub
    Public Sub mnutraitement1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnutraitement1.Click

    End Sub

    Public Sub mnuvisual_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuvisual.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "proggrille"
    End Sub
    Public Sub mnuvisual1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuvisual1.Click
        Dim j As Short

        j = 2
        frm_ausladen(j)
        modlaunch = "proggrille"
    End Sub
    Public Sub regclass_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles regclass.Click
        Dim p As Short
        p = 2
        frm_ausladen(p)
        modlaunch = "regclass"
    End Sub
    Public Sub regclass1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles regclass1.Click
        Dim p As Short
        p = 2
        frm_ausladen(p)
        modlaunch = "regclass"
    End Sub
    Public Sub regress2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles regress2.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "regression"
    End Sub
    Public Sub regress21_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles regress21.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "regression"
    End Sub
    ''' <summary>
    ''' Sets program and calls tabstat directly. Neither frm_ausladen nor modlaunch is used.
    ''' </summary>
    Public Sub tabbstat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabbstat.Click

        program = "tabstatwi"
        tabstat()
    End Sub
    Public Sub tabbstat1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabbstat1.Click
        tabbstat_Click(tabbstat, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Sets program and opens the print dialog directly, the same way tabbstat_Click does.
    ''' </summary>
    Public Sub test_printer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles test_printer.Click
        program = "testprint"
        printdialog()
    End Sub
    Public Sub test_printer1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles test_printer1.Click
        test_printer_Click(test_printer, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Converts a decimal integer to a chosen base. The number label 10 and the base label 20
    ''' matter: the error handler uses Erl to see which prompt failed.
    ''' </summary>
    Public Sub testbin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles testbin.Click
        Dim reponse, base1, retour As String
        Dim nbinit As Integer
        Dim basefin As Short
        Dim base2 As Short
        Dim chainebase As String
        Dim qd As Short

        On Error GoTo erreur
        ' Clears modlaunch, so no mode stays set while this dialog runs.
        modlaunch = ""

        retour = mess(1039)
10:
        reponse = InputBox(retour, mess(1040), "0")
        If reponse = "" Then Exit Sub
        ' An entry too large for Integer raises error 6 under label 10. The handler then re-asks
        ' with an extended message. Any other bad entry goes to the general error prompt.
        nbinit = CInt(reponse)
20:
        ' Keeps asking until the base is a number from 2 to 16. For example, the default "0" or
        ' "17" asks again, while "8" is accepted. Cancel, which gives an empty string, leaves the
        ' handler.
        base1 = InputBox(mess(1041), mess(1040), "0")
        If base1 = "" Then Exit Sub
        ' The check for at most 32767 keeps CShort from overflowing, so bad input loops back here
        ' instead of raising an error.
        If IsNumeric(base1) And Val(base1) <= 32767 And Val(base1) > 0 Then
            qd = CShort(base1)
            If qd > 16 Or qd < 2 Then
                GoTo 20
            Else
                basefin = CShort(base1)
            End If
        Else
            GoTo 20
        End If
        chainebase = binconv(nbinit, basefin)

        If langue = "F" Then
            retour = "Resultat de la conversion de :" & nbinit & Space(1) & "en base : " & basefin & " = " & q & chainebase
        Else
            retour = "Result of the conversion of :" & nbinit & Space(1) & "in base : " & basefin & " = " & q & chainebase
        End If

        base2 = showmess(0, retour, vbInformation + vbOKOnly, "information")
        Exit Sub
erreur:
200:
        errorplus()
        ' Only an overflow of the number prompt is retried in place. Every other error goes on to
        ' the Yes/No prompt.
        If Err.Number = 6 And Erl() = 10 Then
            retour = mess(1039) & "." & q & mess(1046)
            Resume 10
        End If
        retour = ErrorToString() & msgplus & ". "
        retour = retour & mess(257)
        ' Yes continues after the failing statement. No runs the cleanup at erreurfin.
        If showmess(1, retour, vbCritical + vbYesNo + vbDefaultButton1, mess(98)) = vbYes Then
            Resume Next
        Else
            Resume erreurfin
        End If
erreurfin:
210:
        ' Reached only through Resume erreurfin, because the normal path leaves earlier at Exit
        ' Sub. It counts the repetition, sets varquit to "O", resets the mouse pointer and calls
        ' sortie.
        repet = repet + 1
        varquit = "O"
        drz_mousepointer(0, 0, 0)
        sortie()
    End Sub
    Public Sub testbin1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles testbin1.Click
        testbin_Click(testbin, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Converts a string written in a base from 2 to 16 into a decimal Integer. The base prompt
    ''' works like the one in testbin_Click, but here the base is kept in j.
    ''' </summary>
    Public Sub testbin2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles testbin2.Click
        Dim reponse, retour, base1, retour1 As String
        Dim bconv, retourbase As Integer
        Dim i, basefin, k, basedeb As Short
        Dim j As Short
        Dim longchaine As Short

        On Error GoTo erreur
        modlaunch = ""

105:
        reponse = InputBox(mess(1043), mess(1040))
        If reponse = "" Then Exit Sub
        If IsNumeric(reponse) And Val(reponse) <= 32767 And Val(reponse) > 0 Then
            j = CShort(reponse)
            If j > 16 Or j < 2 Then
                GoTo 105
            Else
                basedeb = CShort(reponse)
            End If
        Else
            GoTo 105
        End If

        retour = mess(1042)
205:
        ' Label 205 is the target for every retry of the digit prompt. The base that was already
        ' chosen is kept.
        reponse = InputBox(retour, mess(1040))
        If reponse = "" Then Exit Sub
        longchaine = Len(reponse)
206:

        ' Runs under label 206. An overflow here goes back to the digit prompt with an extra
        ' message. For example, base 16 with nine digits gives 16^8, which is too large for bconv.
        bconv = j ^ (longchaine - 1)
        For i = 1 To longchaine
            k = Asc(Mid(reponse, i, 1))
            ' Accepts only ASCII 48–57 (0–9), 65–70 (A–F) and 97–102 (a–f). Any other character
            ' shows mess(1044) and lets the user retry or cancel.
            If (Not (k > 47 And k < 58) And Not (k > 64 And k < 71) And Not (k > 96 And k < 103)) Then
                ' Retry goes back to the digit prompt. Cancel jumps straight to the same cleanup
                ' used after an error.
                If showmess(1, mess(1044), vbExclamation + vbRetryCancel + vbDefaultButton2, mess(98)) = vbRetry Then GoTo 205 Else GoTo erreurfin
            End If

            ' Checks each character against the chosen base. For a base above 10, all ten digits
            ' are valid and only letters beyond the base are rejected. For example, with base 12,
            ' 'A' and 'B' pass, while 'C' to 'F' and 'c' onward fail. Because And binds tighter
            ' than Or, the test reads (upper-case range) Or (lower-case bound).
            If j > 10 Then
                If k > 64 + j - 10 And k < 71 + j - 10 Or k > 96 + j - 10 Then
                    If showmess(1, mess(1045), vbExclamation + vbRetryCancel + vbDefaultButton2, mess(98)) = vbRetry Then GoTo 205 Else GoTo erreurfin
                End If

            Else
                ' For a base of 10 or less, any code above the highest digit is rejected. With
                ' base 8, the digits '8' and '9' and every letter fail.
                If k > j + 47 Then
                    If showmess(1, mess(1045), vbExclamation + vbRetryCancel + vbDefaultButton2, mess(98)) = vbRetry Then GoTo 205 Else GoTo erreurfin
                End If
            End If
        Next i
        ' Runs only after every character has passed both checks. An overflow here also comes
        ' under label 206 and leads back to the digit prompt.
        retourbase = deconv(reponse, j)
        If langue = "F" Then
            retour1 = "Resultat de la conversion de :" & reponse & Space(1) & "de base : " & j & " en décimal = " & q & retourbase
        Else
            retour1 = "Result of the conversion of :" & reponse & Space(1) & "in base : " & j & " to decimal = " & q & retourbase
        End If
        retour = showmess(0, retour1, vbInformation + vbOKOnly, "information")
        Exit Sub
erreur:
1505:
        errorplus()
        ' Mirrors the number-overflow retry in testbin_Click, here keyed to label 206.
        If Err.Number = 6 And Erl() = 206 Then
            retour = mess(1042) & "." & q & mess(1047)
            Resume 205
        End If
        retour1 = ErrorToString() & msgplus & ". "
        retour1 = retour1 & mess(257)
        If showmess(1, retour1, vbCritical + vbYesNo + vbDefaultButton1, mess(98)) = vbYes Then
            Resume Next
        Else
            Resume erreurfin
        End If
erreurfin:
1510:
        repet = repet + 1
        varquit = "O"
        drz_mousepointer(0, 0, 0)
        sortie()
    End Sub
    Public Sub testbin21_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles testbin21.Click
        testbin2_Click(testbin2, New System.EventArgs())
    End Sub
    Public Sub testbin3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles testbin3.Click
        Dim nv As Short
        ' Passes the character code of the first character of langue, together with the result of
        ' calvers, to cboxc.
        nv = cboxc(Asc(langue), calvers())

    End Sub
    Public Sub testbin31_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles testbin31.Click
        testbin3_Click(testbin3, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Shows four Yes/No boxes in a row. Each adds a different icon style (16, 32, 48, 64) to the
    ''' Yes/No style 4. Answering No skips the remaining boxes. Either way, varquit becomes "O" and
    ''' repet is incremented.
    ''' </summary>
    Public Sub testicon_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles testicon.Click
        Dim resp As Short
        Dim reponse As Boolean

        resp = 2
        frm_ausladen(resp)
        resp = showmess(1, mess(978), 4 + 16, "test 2ax-Tracer")
        If resp = vbNo Then
            GoTo fintest
        End If
        resp = showmess(1, mess(979), 4 + 32, "test 2ax-Tracer")
        If resp = vbNo Then
            GoTo fintest
        End If
        resp = showmess(1, mess(980), 4 + 48, "test 2ax-Tracer")
        If resp = vbNo Then
            GoTo fintest
        End If
        resp = showmess(1, mess(981), 4 + 64, "test 2ax-Tracer")
        If resp = vbNo Then
            GoTo fintest
        End If
        reponse = False
fintest:
        varquit = "O"
        repet = repet + 1
    End Sub
    Public Sub testicon1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles testicon1.Click
        testicon_Click(testicon, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Maps the clicked button's position to an action. The positions follow the add order in
    ''' CreateDnamicToolbar, not the image indexes, so position 0 is Ouvrir. sender is accessed
    ''' late-bound through its Buttons property.
    ''' </summary>
    Private Sub mainToolBarClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        Dim selection As Integer = sender.Buttons.IndexOf(e.Button)
        Dim k As Short
        Select Case selection
            ' Opening runs razvq and then progopen and returns before frm_ausladen, so modlaunch
            ' is left unchanged.
            Case 0 ' OUVRIR
                razvq()
                progopen()
                Exit Sub
            Case 1 'tracer
                modlaunch = "progentry"
            Case 2 'equation
                modlaunch = "progequa"
            Case 3 ' supprimer
                modlaunch = "suppression"
            Case 4 'detection
                modlaunch = "détection"
            Case 5 'modifier
                modlaunch = "programme"
            Case 6 'ajouter
                modlaunch = "progajout"
            Case 7 'lister
                modlaunch = "progintero"
            Case 8 ' aide
                modlaunch = "assist"
            Case 9 ' traitement
                modlaunch = "traitement-mono"
            ' The three flag buttons all go the same way: frm_ausladen, then environlgt, then
            ' return without setting modlaunch.
            Case 10, 11, 12
                k = 2
                frm_ausladen(k)
                environlgt()
                Exit Sub
            Case 13 'fractales
                modlaunch = "fractales"
            ' Calls proxdye with this form and then still falls through to the frm_ausladen call
            ' at the end.
            Case 14
                modlaunch = "progend"
                proxdye(Me)
            Case Else
                MsgBox("?????", vbQuestion, "from maintoolbarclick")
        End Select
        ' Here modlaunch is set before frm_ausladen, the reverse of the menu handlers. An
        ' unexpected index also reaches this call after its message box.
        k = 2
        frm_ausladen(k)
    End Sub

    Public Sub tracbellows_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tracbellows.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "tracbellows"
    End Sub
    Public Sub tracbellows1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tracbellows1.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "tracbellows"
    End Sub
    Public Sub wscurrencies_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles wscurrencies.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "progcurrencies"
    End Sub
    Public Sub wscurrencies1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles wscurrencies1.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "progcurrencies"
    End Sub
    Public Sub wsparam_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles wsparam.Click
        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "progsoap"
    End Sub
    Public Sub wsparam1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles wsparam1.Click
        wsparam_Click(wsparam, New System.EventArgs())
    End Sub
    Public Sub wsrealtime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles wsrealtime.Click

        Dim j As Short
        j = 2
        frm_ausladen(j)
        modlaunch = "progrealtime"
    End Sub
    Public Sub wsrealtime1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles wsrealtime1.Click
        wsrealtime_Click(wsrealtime, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Builds the toolbar and its 32x32 image list from icons stored in the f13icons resource under
    ''' the form's namespace, and wires its click event.
    ''' </summary>
    Private Sub CreateDnamicToolbar()
        Dim developerIcons(15) As Object, classResourceManager As System.Resources.ResourceManager
        Dim i As Byte
        Dim AssemblyReference As System.Reflection.Assembly
        Dim AssemblyNameSpace As String
        Dim IconNames(15) As String
        AssemblyReference = Me.GetType().Assembly
        AssemblyNameSpace = System.Convert.ToString(Me.GetType().Namespace)
        classResourceManager = New System.Resources.ResourceManager(AssemblyNameSpace & ".f13icons", AssemblyReference)

        ' Only the first call builds anything. Later calls return here, so the click handler is
        ' never attached twice. The resource manager above is still created on every call.
        If mainToolBar Is Nothing Then
            mainToolBar = New ToolBar
        Else
            Exit Sub
        End If
        mainimagelist = New ImageList
        mainimagelist.ImageSize = New Size(32, 32)

        IconNames(0) = "tracer"
        IconNames(1) = "equation"
        IconNames(2) = "supprimer"
        IconNames(3) = "detection"
        IconNames(4) = "modifier"
        IconNames(5) = "ajouter"
        IconNames(6) = "lister"
        IconNames(7) = "aide"
        IconNames(8) = "traitement"
        IconNames(9) = "flgfran"
        IconNames(10) = "flgusa"
        IconNames(11) = "flguk"
        IconNames(12) = "fractales"
        IconNames(13) = "quitter"
        IconNames(14) = "ouvrir"
        ' Image list positions follow IconNames, 0 to 14. Slot 15 of both arrays stays unused. A
        ' resource that is not an Icon makes the CType cast fail.
        For i = 0 To 14
            developerIcons(i) = classResourceManager.GetObject(IconNames(i))
            mainimagelist.Images.Add(CType(developerIcons(i), Icon))
        Next i

        mainToolBar.Appearance = ToolBarAppearance.Flat
        mainToolBar.BorderStyle = BorderStyle.FixedSingle
        mainToolBar.Divider = True
        mainToolBar.DropDownArrows = True
        mainToolBar.ShowToolTips = True
        mainToolBar.Size = New System.Drawing.Size(400, 25)
        mainToolBar.TabIndex = 0
        mainToolBar.Wrappable = False
        mainToolBar.ImageList = mainimagelist
        AddHandler mainToolBar.ButtonClick, AddressOf Me.mainToolBarClicked

        Dim tracToolBarButton As ToolBarButton = New ToolBarButton
        Dim equaToolBarButton As ToolBarButton = New ToolBarButton
        Dim supprimerToolBarButton As ToolBarButton = New ToolBarButton
        Dim detectionToolBarButton As ToolBarButton = New ToolBarButton
        Dim modifierToolBarButton As ToolBarButton = New ToolBarButton
        Dim ajouterToolBarButton As ToolBarButton = New ToolBarButton
        Dim listerToolBarButton As ToolBarButton = New ToolBarButton
        Dim aideToolBarButton As ToolBarButton = New ToolBarButton
        Dim traiteToolBarButton As ToolBarButton = New ToolBarButton
        Dim langfranToolBarButton As ToolBarButton = New ToolBarButton
        Dim langusaToolBarButton As ToolBarButton = New ToolBarButton
        Dim langukToolBarButton As ToolBarButton = New ToolBarButton
        Dim fracToolBarButton As ToolBarButton = New ToolBarButton
        Dim quitterToolBarButton As ToolBarButton = New ToolBarButton
        Dim ouvrirToolBarButton As ToolBarButton = New ToolBarButton


        ' Each ImageIndex points into the IconNames order set above. For example, Ouvrir uses
        ' image 14 even though it is the first button.
        tracToolBarButton.Text = "Tracer"
        tracToolBarButton.ImageIndex = 0
        equaToolBarButton.Text = "Equation"
        equaToolBarButton.ImageIndex = 1
        supprimerToolBarButton.Text = "Supprimer"
        supprimerToolBarButton.ImageIndex = 2
        detectionToolBarButton.Text = "Détection"
        detectionToolBarButton.ImageIndex = 3
        modifierToolBarButton.Text = "Modifier"
        modifierToolBarButton.ImageIndex = 4
        ajouterToolBarButton.Text = "Ajouter"
        ajouterToolBarButton.ImageIndex = 5
        listerToolBarButton.Text = "Lister"
        listerToolBarButton.ImageIndex = 6
        aideToolBarButton.Text = "Aide"
        aideToolBarButton.ImageIndex = 7
        traiteToolBarButton.Text = "Traitement"
        traiteToolBarButton.ImageIndex = 8
        langfranToolBarButton.Text = "Langues"
        langfranToolBarButton.ImageIndex = 9
        langusaToolBarButton.Text = "Langues"
        langusaToolBarButton.ImageIndex = 10
        langukToolBarButton.Text = "Langues"
        langukToolBarButton.ImageIndex = 11
        fracToolBarButton.Text = "Fractales"
        fracToolBarButton.ImageIndex = 12
        quitterToolBarButton.Text = "Quitter"
        quitterToolBarButton.ImageIndex = 13
        ouvrirToolBarButton.Text = "Ouvrir"
        ouvrirToolBarButton.ImageIndex = 14

        ' The add order fixes each button's position. Ouvrir is 0, Tracer is 1, and so on up to
        ' Quitter at 14. Moving a line here requires the matching change in mainToolBarClicked's
        ' Select Case.
        mainToolBar.Buttons.Add(ouvrirToolBarButton)
        mainToolBar.Buttons.Add(tracToolBarButton)
        mainToolBar.Buttons.Add(equaToolBarButton)
        mainToolBar.Buttons.Add(supprimerToolBarButton)
        mainToolBar.Buttons.Add(detectionToolBarButton)
        mainToolBar.Buttons.Add(modifierToolBarButton)
        mainToolBar.Buttons.Add(ajouterToolBarButton)
        mainToolBar.Buttons.Add(listerToolBarButton)
        mainToolBar.Buttons.Add(aideToolBarButton)
        mainToolBar.Buttons.Add(traiteToolBarButton)
        mainToolBar.Buttons.Add(langfranToolBarButton)
        mainToolBar.Buttons.Add(langusaToolBarButton)
        mainToolBar.Buttons.Add(langukToolBarButton)
        mainToolBar.Buttons.Add(fracToolBarButton)
        mainToolBar.Buttons.Add(quitterToolBarButton)
        ' The toolbar appears only once it is added to the form's controls, after all its buttons
        ' are in place.
        Me.Controls.Add(mainToolBar)
    End Sub


End Class
