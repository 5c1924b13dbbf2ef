' Asks the user, through modal form 4, to put the currently selected field champ(sele) on the X or
' Y axis of query g, and prints prompts and errors to output area 41. The loop repeats until the
' answer is X or Y and that slot of numfield row g is still empty, or until the user cancels. A
' cancel returns 1042, and every other exit returns 0.
Option Strict Off
Option Explicit On
Partial Module IMPORTZ
	

    Function sellevel() As Short
        Dim chaine As String
        Dim garde As Boolean

        Do
            Feuille4.Hide()
            ' garde keeps the last error message on screen for one pass; it is reset at once so
            ' the following pass clears the area again.
            If Not garde Then drz_cls(41, 0)
            garde = False
            Feuille4.Texte1.Text = ""

            chaine = mess(374, 0) & Space(1) & sele & ", " & champ(sele)
            drz_print(41, 0, chaine, 0, 0)

            chaine = mess(377, 0) & Space(1) & requete(g)
            drz_print(41, 0, chaine, 0, 0)

            chaine = mess(400, 0)
            drz_print(41, 0, chaine, 0, 0)


            deselcde()
            drz_showmodal(4, 0, 0)
            ' Leaves immediately with 0, storing no field and not setting progre or isinsel.
            If testkit(2) = True Then GoTo fsellevel
            If intermed = "annul" Then
                drz_cls(41, 0)
                Feuille4.Texte1.Text = ""
                chaine = mess(376, 0)
                drz_print(41, 0, chaine, 0, 0)
                Feuille4.sélectionner.Enabled = True
                sellevel = 1042
                GoTo fsellevel
            End If

            If UCase(intermed) = "X" Then
                ' Slot 1 already holds a field, so the context is reprinted with message 378 and
                ' the user is asked again instead of overwriting it.
                If numfield(g, 1) > 0 Then
                    drz_cls(41, 0)
                    chaine = mess(374, 0) & Space(1) & champ(sele)
                    drz_print(41, 0, chaine, 0, 0)
                    chaine = mess(377, 0) & Space(1) & requete(g)
                    drz_print(41, 0, chaine, 0, 0)
                    chaine = mess(378, 0)
                    drz_print(41, 0, chaine, 0, 0)
                    garde = True
                    Continue Do
                End If
                numfield(g, 1) = inordpositionef(champ(sele))
            End If
            If UCase(intermed) = "Y" Then
                If numfield(g, 2) > 0 Then
                    drz_cls(41, 0)
                    chaine = mess(374, 0) & Space(1) & champ(sele)
                    drz_print(41, 0, chaine, 0, 0)
                    chaine = mess(377, 0) & Space(1) & requete(g)
                    drz_print(41, 0, chaine, 0, 0)
                    chaine = mess(379, 0)
                    drz_print(41, 0, chaine, 0, 0)
                    garde = True
                    Continue Do
                End If
                numfield(g, 2) = inordpositionef(champ(sele))
            End If
            ' Answers are compared case-insensitively, so "x" is accepted; anything else prints
            ' 380 and loops.
            If UCase(intermed) <> "X" And UCase(intermed) <> "Y" Then
                chaine = mess(380, 0)
                drz_print(41, 0, chaine, 0, 0)
                garde = True
            Else
                Exit Do
            End If

        Loop


        ' Reached only after an X or Y slot has been filled.
        progre = "o"

        '***************
        isinsel = "weitersel" '  MODIF VSC021
        '***************
        
fsellevel:
        Exit Function

    End Function


End Module
