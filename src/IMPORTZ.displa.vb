' Displays the field at position posit: its selection, query, name, position, type and size go to
' areas 41 and 43, then its name, value and count fill Feuille4's text box.
Option Strict Off
Option Explicit On

Partial Module IMPORTZ

    Sub displa()

        Dim t As String
        Dim indlg As String
        Dim choix As Short
        Dim ordp As Short
        Dim lg As Short
        Dim h As String
        Dim s As String
        Dim w As String
7098:   On Error GoTo Err_Impr
        Call drz_cls(41, 0)
        Call drz_cls(43, 0)
        Call drz_print(41, 0, mess(374) & Space(1) & sele & ", " & champ(sele), 2, 0)
        Call drz_print(41, 0, mess(377) & requete(g))
        w = inname(posit)
        Call drz_print(43, 0, w, 0, 0)
7100:   Call drz_print(41, 0, "position :  ", 1, 0)
        ordp = inordposition(posit)
        Call drz_print(41, 0, ordp, 0, 0)
7105:   Call drz_print(41, 0, "type :  ", 1, 0)
        s = intype(posit, lg)
        Call drz_print(41, 0, s & Space(1), 1, 0)
7110:   Call drz_print(41, 0, mess(437) & Space(1), 1, 0)
        t = insize(posit)
        Call drz_print(41, 0, t, 0, 0)
7115:   indlg = mess(438) & CStr(numrecip)
7120:   Call imLast()
        h = invalue(posit)
        Feuille4.Texte1.Text = w & q & h & Space(5) & indlg
7130:   champd = w
        Exit Sub
Err_Impr:
7200:   If Err.Number = 3426 Then Resume Next

        ' Errors other than 3426 land here, and the button the user picks decides how to continue.
        choix = showmess(1, ErrorToString, 34, mess(98))

        Select Case choix
            Case 4 'Reessayer
                ' Retries the failed statement, so an error that persists comes back here.
                Resume

            Case 5 'Ignorer
                ' Skips the failing statement.
                Resume Next
            Case 3 'Annuleer
                ' Cancel counts a repetition, flags varquit and leaves the display unfinished.
                repet = repet + 1
                varquit = "O"
        End Select
7300:
    End Sub
End Module
