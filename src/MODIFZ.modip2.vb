' Lets the user change the main settings of a diagram, which are held in record 1 of file number 3
' and loaded into the shared record fiche3. After the record is loaded and ficheo3 runs, a menu
' number from 1 to 22 selects one block. That block prompts, validates the reply and writes the
' value both into a fiche3 field and into a matching display variable. Closing questions then
' decide whether fiche3 is written back with FilePut, whether another pass starts at LABEL13 with
' the in-memory fiche3 kept, and which value varquit is left with. Cancelling with "annul" mostly
' returns to LABEL1 to re-read the record, and testkit(1) leaves through sortie.
Option Strict Off
Option Explicit On
Partial Module MODIFZ
    '#################################################################################
    '###############################################
    'subroutine modification des principaux param. definissant la diagramme
    '###############################################
    Public Sub modip2()

        ' choice2 holds the menu number from the first prompt, and each option block tests it for
        ' one distinct value, so at most one block runs per pass; choice4 to choice10 receive the
        ' validated reply of their option before it is copied into fiche3.
        Dim choice2 As Short
        Dim choice3 As Short
        Dim choice4 As Short
        Dim choice5 As Short
        Dim choice6 As Short
        Dim choice7 As Short
        Dim choice8 As Short
        Dim choice9 As Short
        Dim choice10 As Short
        ' wkstrg2 to wkstrg5 keep the noyes results of the closing questions: save, another
        ' change, then the two that set varquit.
        Dim wkstrg2 As String
        Dim wkstrg3 As String
        Dim wkstrg4 As String
        Dim wkstrg5 As String
        Dim resp As Short
LABEL1: '################
        ' Reads record 1 of the file open as number 3 into fiche3. The cancel branches of the
        ' option prompts and of the first three closing questions jump back here, so a cancel
        ' replaces any fiche3 changes not yet written with FilePut.
        FileGet(3, fiche3, 1) 'recuperer le premier enregistrement = fiche3 pour actualiser
        ficheo3()
        ' The text forms sigxinto and sigyinto are derived from the codes sigxo and sigyo through
        ' sigxyint, here and again inside options 7 and 8, so the shown text follows the stored
        ' code.
        sigxinto = sigxyint(sigxo)
        sigyinto = sigxyint(sigyo)
        '###########
LABEL13: 'ici on arrive suite a d'autres modifs rentrees par recursivite 
        drz_cls(11, 0)
        drz_print(11, 0, mess(70, 0), 0, 0)
        rafraich() 'objets a effacer avec demarche speciale qui fait disparaitre les traces residuelles 
        ' A langue of "A" selects the English prompt at LABELF70; any other value gets the French
        ' text at LABELF69, and both then join at LABELF70_COMMUN.
        If langue = "A" Then GoTo LABELF70
LABELF69:

        keyp = "ena"
        Feuille1.Show() 'tableau de saisie donnees modif des principaux param. definissant la diagramme   
        UDRZload()

        ' The prompt is built in Texte1 by two concatext calls, the second prefixed with q; every
        ' option below builds its prompt the same way.
        Texte1 = concatext(1, "entrez le numéro à modifier (1 à 22),")

        Texte1 = concatext(1, q & "la réponse doit être un entier")
        GoTo LABELF70_COMMUN
LABELF70:

        keyp = "ena"
        Feuille1.Show() 'tableau de saisie donnees modif des principaux param. definissant la diagramme
        UDRZload()

        Texte1 = concatext(1, "enter the line number to modify (1 to 22),")

        Texte1 = concatext(1, q & "answer must be integer")
LABELF70_COMMUN:

        ' multilin and antwort are set before evalutext, which leaves the user's reply in intermed
        ' for the tests that follow.
        multilin = "o"
        antwort = "o"
        evalutext() 'appel dll texte
        ' testkit(1) is checked right after every evalutext call in this routine, and when it is
        ' true the routine leaves through sortie without writing fiche3 back.
        If testkit(1) Then sortie() : Exit Sub '  quitte
        ' CShort runs only on a numeric reply. A reply such as "7" selects option 7.
        If IsNumeric(intermed) Then choice2 = CShort(intermed)
        ' The "annul" test has to come before the non-numeric retry, since "annul" is not numeric
        ' and would otherwise only be asked again. Here a cancel leaves with varquit set to
        ' "files" instead of re-reading the record.
        If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : varquit = "files" : Exit Sub

        If Not IsNumeric(intermed) Then GoTo LABELF69

        ' Option 1 shows the curve count nbcou and reads a reply. After that it only shows notice
        ' mess(948), so neither nbcou nor any fiche3 field is changed by this block.
        If choice2 = 1 Then
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle du nombre de courbes est :" & Space(1) & nbcou)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present value of number of curves is :" & Space(1) & nbcou)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If

            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If IsNumeric(intermed) Then choice3 = CShort(intermed)
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            resp = showmess(0, mess(948, 0), 64, mess(37, 0))
        End If

        ' Options 2 to 5 and 13 share one yes/no pattern. When noyes returns "O", the display
        ' variable becomes "oui" for any langue other than "A" and "yes" for "A", and the fiche3
        ' field becomes "O". Every other noyes result gives "non" or "no" and "N".
        If choice2 = 2 Then
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "l'option actuelle du changemt. var. x est :" & Space(1) & chvarxo)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present option for the shift of variable on axis 'x' is :" & Space(1) & chvarxo)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If


            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1

            ' fiche3.chvarxi receives the language-independent "O" or "N", while chvarxo receives
            ' the word that is shown to the user.
            If noyes(intermed, "") = "O" Then
                If langue <> "A" Then
                    chvarxo = "oui"
                Else
                    chvarxo = "yes"
                End If
                fiche3.chvarxi = "O"
            Else
                If langue <> "A" Then
                    chvarxo = "non"
                Else
                    chvarxo = "no"
                End If
                fiche3.chvarxi = "N"
            End If

            ' rafraich is called after each accepted change so the displayed values are redrawn
            ' with the new setting.
            rafraich()
        End If


        If choice2 = 3 Then
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "l'option actuelle du changemt . var. y est :" & Space(1) & chvaryo)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present option for the shift of variable on axis 'oy' is :" & Space(1) & chvaryo)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If


            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            If noyes(intermed, "") = "O" Then
                If langue <> "A" Then
                    chvaryo = "oui"
                Else
                    chvaryo = "yes"
                End If
                fiche3.chvaryi = "O"
            Else
                If langue <> "A" Then
                    chvaryo = "non"
                Else
                    chvaryo = "no"
                End If
                fiche3.chvaryi = "N"
            End If

            rafraich()
        End If


        ' The weighting option follows the same yes/no pattern, pairing pondero with
        ' fiche3.ponderi.
        If choice2 = 4 Then
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "l'option actuelle de pondération est :" & Space(1) & pondero)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present option for weight is :" & Space(1) & pondero)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If


            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            If noyes(intermed, "") = "O" Then
                If langue <> "A" Then
                    pondero = "oui"
                Else
                    pondero = "yes"
                End If
                fiche3.ponderi = "O"
            Else
                If langue <> "A" Then
                    pondero = "non"
                Else
                    pondero = "no"
                End If
                fiche3.ponderi = "N"
            End If

            rafraich()
        End If

        ' The date-axis option follows the same yes/no pattern, pairing qdato with fiche3.qdati.
        If choice2 = 5 Then
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle du param. date axe x est :" & Space(1) & qdato)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present value of parameter date on axis 'ox' is :" & Space(1) & qdato)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If


            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            If noyes(intermed, "") = "O" Then
                If langue <> "A" Then
                    qdato = "oui"
                Else
                    qdato = "yes"
                End If
                fiche3.qdati = "O"
            Else
                If langue <> "A" Then
                    qdato = "non"
                Else
                    qdato = "no"
                End If
                fiche3.qdati = "N"
            End If

            rafraich()
        End If

        If choice2 = 6 Then
' Retry point for option 6. chekinteger must return "ok" for an integer from 1 to 4. Otherwise
' showmess is called with flags 36; a result of 7, the value of vbNo, leaves through sortie3, and
' any other result asks again. For example, "3" stores 3 in opdati and opdato, while "5" brings
' the prompt back.
RETRAIT8:
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "l'option actuelle d'entrée des dates est :" & Space(1) & opdato)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present option for entering dates is :" & Space(1) & opdato)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If

            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            If chekinteger(intermed, 1, 4) <> "ok" Then
                If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then sortie3() : Exit Sub
                GoTo RETRAIT8
            End If
            ' The conversion runs only after chekinteger has accepted the reply, so CShort sees an
            ' integer already checked against the range.
            choice4 = CShort(intermed)
            fiche3.opdati = choice4
            opdato = choice4
            rafraich()
        End If

        If choice2 = 7 Then
            ' sigyinto is refreshed from sigyo before the prompt so the current setting is shown
            ' as text through mess(159).
            sigyinto = sigxyint(sigyo)
LABEL14:
            UDRZload()
            Texte1 = concatext(1, mess(159, 1) & Space(1) & sigyinto)
            Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            ' sigyio turns the reply into a code. A result of 0 or 1 is refused and the prompt
            ' repeats; any other result becomes the new sigyi in fiche3 and the new sigyo, and
            ' sigyinto is recomputed from it.
            choice5 = sigyio()
            If choice5 = 1 Then GoTo LABEL14
            If choice5 = 0 Then GoTo LABEL14

            fiche3.sigyi = choice5
            sigyo = choice5
            sigyinto = sigxyint(sigyo)
            rafraich()
        End If


        ' Mirror of option 7 for the x axis, using sigxio and storing into sigxi, sigxo and
        ' sigxinto.
        If choice2 = 8 Then
            sigxinto = sigxyint(sigxo)
LABEL15:
            UDRZload()
            Texte1 = concatext(1, mess(159, 1) & Space(1) & sigxinto)
            Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            choice6 = sigxio()
            If choice6 = 0 Then GoTo LABEL15
            If choice6 = 1 Then GoTo LABEL15
            fiche3.sigxi = choice6
            sigxo = choice6
            sigxinto = sigxyint(sigxo)
            rafraich()
        End If

        If choice2 = 9 Then
RETRAIT13:
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle du changt. var. x est :" & Space(1) & CStr(delto))

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present value for the shift of variable 'x' is :" & Space(1) & CStr(delto))

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If


            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            ' cheksingle accepts any value across the whole Single range, about -3.4E+38 to
            ' 3.4E+38. The value goes into the shared delta as well as into fiche3.delti and
            ' delto, so delta changes even if the record is never saved.
            If cheksingle(intermed, -3.402823E+38F, 3.402823E+38F) <> "ok" Then
                If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then sortie3() : Exit Sub
                GoTo RETRAIT13
            End If
            delta = CSng(intermed)
            fiche3.delti = delta
            delto = delta
            rafraich()
        End If


        ' Line count, limited to 5 to 25. After it is stored, lblanc is set to 25 minus ligno (20
        ' lines gives lblanc 5), and hlilco(0) is then called.
        If choice2 = 10 Then 'nombre de lignes
RETRAIT9:
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle du nombre de lignes est :" & Space(1) & ligno)

                Texte1 = concatext(1, q & mess(71, 1) & " max : " & 25 & ", min : " & 5) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present value for the number of lines is :" & Space(1) & ligno)

                Texte1 = concatext(1, q & mess(71, 1) & " max : " & 25 & ", min : " & 5) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If


            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            ' On a failed check the same showmess question as option 6 decides between leaving
            ' through sortie3 and retrying at RETRAIT9.
            If chekinteger(intermed, 5, 25) <> "ok" Then
                If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then sortie3() : Exit Sub
                GoTo RETRAIT9
            End If
            choice7 = CShort(intermed)
            fiche3.ligni = choice7
            ligno = choice7
            rafraich()
            lblanc = 25 - ligno
            hlilco(0)
        End If


        ' Column count, limited to 20 to 80. Here the bounds reach chekinteger as strings through
        ' CStr.
        If choice2 = 11 Then
RETRAIT10:
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle du nombre de colonnes est :" & Space(1) & colono)

                Texte1 = concatext(1, q & mess(71, 1) & " max " & 80 & ", min : " & 20) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present value for the number of columns is :" & Space(1) & colono)

                Texte1 = concatext(1, q & mess(71, 1) & " max " & 80 & ", min : " & 20) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If


            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            If chekinteger(intermed, CStr(20), CStr(80)) <> "ok" Then
                If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then sortie3() : Exit Sub
                GoTo RETRAIT10
            End If
            choice8 = CShort(intermed)
            fiche3.coloni = choice8
            colono = choice8
            rafraich()
            ' cblanc is the remainder of an 80-column width; for example 60 columns gives cblanc
            ' 20. It is set before hlilco(0) runs.
            cblanc = 80 - colono
            hlilco(0)
        End If

        ' Colour option: only 0 (disabled) or 1 (enabled) passes chekinteger, and the value goes
        ' into fiche3.opcoli and opcolo.
        If choice2 = 12 Then
RETRAIT11:
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle de l'option couleur est :" & Space(1) & opcolo)

                Texte1 = concatext(1, q & mess(71, 1) & Space(1) & "activée :1, désactivée :0") 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present value of the color option is :" & Space(1) & opcolo)

                Texte1 = concatext(1, q & mess(71, 1) & Space(1) & "enabled:1, disabled:0") 'pour confirmation laisser vide ; pour changement presser "entree"
            End If


            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            If chekinteger(intermed, 0, 1) <> "ok" Then
                If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then sortie3() : Exit Sub
                GoTo RETRAIT11
            End If
            choice9 = CShort(intermed)
            fiche3.opcoli = choice9
            opcolo = choice9
            rafraich()
        End If

        ' The data-filter option follows the same yes/no pattern, pairing filtro with
        ' fiche3.filtri.
        If choice2 = 13 Then
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle du filtrage données est :" & Space(1) & filtro)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present option for filtering data is :" & Space(1) & filtro)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If

            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            If noyes(intermed, "") = "O" Then
                If langue <> "A" Then
                    filtro = "oui"
                Else
                    filtro = "yes"
                End If
                fiche3.filtri = "O"

            Else
                If langue <> "A" Then
                    filtro = "non"
                Else
                    filtro = "no"
                End If
                fiche3.filtri = "N"

            End If

            rafraich()
        End If

        ' Options 14, 15, 16 and 18 show the current filter setting and, unless the reply is
        ' "annul", only display notice mess(817); they change no variable and no fiche3 field.
        If choice2 = 14 Then
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle de l'ancrage du filtre données est :" & Space(1) & filpnto)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present value for origin of data filter is :" & Space(1) & filpnto)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If


            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            resp = showmess(0, mess(817, 0), 64, mess(37, 0))
        End If

        If choice2 = 15 Then
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle de l'étendue du filtre données est :" & Space(1) & filscopo)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present value for the scope of data filter is :" & Space(1) & filscopo)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If

            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            resp = showmess(0, mess(817, 0), 64, mess(37, 0))
        End If
        If choice2 = 16 Then
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle de la position de l'ancrage du filtre données est :" & Space(1) & filposo)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present value for the position of the origin of data filter is :" & Space(1) & filposo)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If

            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            resp = showmess(0, mess(817, 0), 64, mess(37, 0))
        End If
        If choice2 = 17 Then
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle du paramêtre MAJ changemt. var. axe x est :" & Space(1) & chmano)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present value of the parameter update of the shift of variable on axis 'ox' is :" & Space(1) & chmano)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If

            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            ' Option 17 stores the noyes result itself, called with "oui" as second argument, into
            ' chmano and fiche3.chmani, instead of mapping it to a display word.
            chmano = noyes(intermed, "oui")
            fiche3.chmani = chmano
            rafraich()
        End If

        If choice2 = 18 Then
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle de l'axe filtré est :" & Space(1) & axefilo)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present value of filtered axis is :" & Space(1) & axefilo)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If

            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            resp = showmess(0, mess(817, 0), 64, mess(37, 0))
        End If

        ' Option 19 accepts an integer from 0 to 25 for ynumo and fiche3.ynomi, with the same
        ' retry question on failure.
        If choice2 = 19 Then
RETRAIT20:
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle concernant la var. non numérique est :" & Space(1) & ynumo)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present value regarding the not numeric var. is :" & Space(1) & ynumo)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If


            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            If chekinteger(intermed, 0, 25) <> "ok" Then
                If showmess(1, mess(337, 0), 36, mess(98, 0)) = 7 Then sortie3() : Exit Sub
                GoTo RETRAIT20
            End If
            choice10 = CShort(intermed)
            fiche3.ynomi = choice10
            ynumo = choice10
            rafraich()
        End If

        If choice2 = 20 Then
RETRAIT22:
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle concernant l'axe de la var. non numérique est :" & Space(1) & yaxo)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present value regarding the axis of the not numeric var. is :" & Space(1) & yaxo)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If

            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            ' yaxo takes the upper-cased reply before the "annul" test. Only "X" or "Y" is
            ' accepted; any other reply shows mess(278) with flag 16 and asks again. For example,
            ' "y" becomes "Y".
            yaxo = UCase(intermed)
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            If yaxo <> "X" And yaxo <> "Y" Then resp = showmess(0, mess(278, 0), 16, mess(98, 0)) : GoTo RETRAIT22
            ' In this single-line If, both assignments after Then run only for "Y" (sigyo 9, sigxo
            ' 5), and both after Else run for "X" (sigxo 9, sigyo 5).
            If yaxo = "Y" Then sigyo = 9 : sigxo = 5 Else sigxo = 9 : sigyo = 5

            ' The two axis codes and yaxi are written together, so fiche3 holds a pair that
            ' matches the chosen axis.
            fiche3.sigxi = sigxo
            fiche3.sigyi = sigyo
            fiche3.yaxi = yaxo

            rafraich()
        End If

        If choice2 = 21 Then
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle concernant l'activation des commentaires étendus est :" & Space(1) & xcomento)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present value regarding the activation of extended comments is :" & Space(1) & xcomento)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If


            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1
            If noyes(intermed, "") = "O" Then
                If langue <> "A" Then
                    xcomento = "oui"
                Else
                    xcomento = "yes"
                End If
                ' fiche3.xcomenti is rewritten through majxco from its ascp form, with 1 to enable
                ' and 0 to disable. In both branches xcom is then read back from the updated field
                ' with extxco and argument 1.
                fiche3.xcomenti = majxco(ascp(fiche3.xcomenti), 1)
                xcom = extxco(ascp(fiche3.xcomenti), 1)
            Else
                If langue <> "A" Then
                    xcomento = "non"
                Else
                    xcomento = "no"
                End If
                fiche3.xcomenti = majxco(ascp(fiche3.xcomenti), 0)
                xcom = extxco(ascp(fiche3.xcomenti), 1)
            End If

            ' majfic4 runs only for this option, before the redraw.
            majfic4()
            rafraich()


        End If

        ' A second testkit(1) check, reached after whichever option ran; here the routine leaves
        ' with Exit Sub alone, without calling sortie.
        If testkit(1) Then Exit Sub

        If choice2 = 22 Then
            UDRZload()
            If langue = "F" Then

                Texte1 = concatext(1, "la valeur actuelle du titre est :" & Space(1) & titro)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            Else

                Texte1 = concatext(1, "the present value of graph title is :" & Space(1) & titro)

                Texte1 = concatext(1, q & mess(71, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
            End If

            multilin = "o"
            antwort = "o"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            ' Any text is accepted as title, including an empty reply. titro is assigned before
            ' the "annul" test, and fiche3.titri only after it.
            titro = intermed
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1

            fiche3.titri = titro
            rafraich()
        End If

        ' A numeric choice outside 1 to 22, such as 0 or 23, skips every block and lands here. A
        ' vbYes answer returns to LABEL13 without re-reading the record; any other answer leaves
        ' through sortie.
        If choice2 < 1 Or choice2 > 22 Then
            If showmess(1, mess(89, 0), 36, mess(118, 0)) = vbYes Then GoTo LABEL13 Else sortie() : Exit Sub '  quitte
        End If


        ' Closing sequence, reached only after a valid option. The first question decides whether
        ' the edited fiche3 is saved.
        UDRZload()
        Texte1 = concatext(1, mess(642, 1))

        Texte1 = concatext(1, q & mess(63, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
        multilin = "o"
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub '  quitte
        If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1

        ' noyes is called with "oui" as second argument here. When it returns "O", FilePut writes
        ' fiche3 back as record 1 of file 3 and ef_update(3, -1) follows; this is the only place
        ' in the routine where the record is written.
        wkstrg2 = noyes(intermed, "oui")
        If wkstrg2 = "O" Then
            FilePut(3, fiche3, 1)
            ef_update(3, -1)
        End If


        UDRZload()
        Texte1 = concatext(1, mess(643, 1))

        Texte1 = concatext(1, q & mess(62, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
        multilin = "o"
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub '  quitte
        If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1

        ' An "O" answer starts another pass at LABEL13 with fiche3 as it stands, so changes the
        ' user declined to save stay pending in memory and can still be saved on a later pass.
        wkstrg3 = noyes(intermed, "")
        If wkstrg3 = "O" Then GoTo LABEL13

        UDRZload()
        Texte1 = concatext(1, mess(644, 1))

        Texte1 = concatext(1, q & mess(62, 1)) 'pour confirmation laisser vide ; pour changement presser "entree"
        multilin = "o"
        antwort = "n"
        evalutext()
        If testkit(1) Then sortie() : Exit Sub '  quitte
        If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo LABEL1


        ' An "O" answer to mess(644) sets varquit to "parasel". Otherwise mess(645) is asked, and
        ' an "O" there sets varquit to "textes", while any other answer only shows information
        ' notice mess(72).
        wkstrg4 = noyes(intermed, "")
        If wkstrg4 = "O" Then varquit = "parasel"
        If wkstrg4 <> "O" Then
            UDRZload()
            Texte1 = concatext(1, mess(645, 1))

            antwort = "n"
            evalutext()
            If testkit(1) Then sortie() : Exit Sub '  quitte
            ' Unlike the earlier cancels, "annul" at this last question does not re-read the
            ' record; it leaves with varquit set to "parasel".
            If intermed = "annul" Then resp = showmess(0, mess(29, 0), 64, mess(99, 0)) : varquit = "parasel" : Exit Sub
            wkstrg5 = noyes(intermed, "")
            If wkstrg5 = "O" Then varquit = "textes"
            If wkstrg5 <> "O" Then resp = showmess(0, mess(72, 0), 64, "information")
        End If


        ' Besides the possible write of record 1, the routine's results are the updated fiche3,
        ' the shared display variables and varquit.
        Exit Sub
    End Sub
End Module
