Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Module EQUAZ
    Sub entercof()
        Dim antw As String
        Dim namefunc As String
        Dim i, j, g, l As Short
        Dim k As Short
        Dim nummax, denomax As Short
        Dim drucktext As String
        Dim verify As Short
        If (resultq = "w") Then GoTo 7
        nummax = 0
        denomax = 0
        resultq = ""
180:    displayz.drz_load(1, 0)
        If (langue = "F") Then
            displayz.drz_print(11, 0, "la fonction de x est de la forme a(x)/b(x)", 0, 0)
            displayz.drz_print(11, 0, "vous devez entrer les degrés des polynômes a et b", 0, 0)
            displayz.drz_print(11, 0, "exemple : une constante est de degré 0, si la fonction de x est formé sur le carré de x le degré est 2 ...", 0, 0)
        Else
            displayz.drz_print(11, 0, "The function of x has the folowing form a(x)/b(x)", 0, 0)
            displayz.drz_print(11, 0, "you must enter the degrees of the polynomials a and b", 0, 0)
            displayz.drz_print(11, 0, "example : a constant is of degree 0, if the function of x is formed on the squares of x, the degree is 2 ...", 0, 0)
        End If
        keyp = "ena"
        Feuille1.Show()

        For c = 1 To nbc
9:          udrzload()
            '---- entrée des numérateurs
            drucktext = mess(282, 2) + Space(1) + CStr(c)
            Texte1 = concatext(1, drucktext)

            antwort = "o"
            Feuille3.Commande2.Enabled = False
            evalutext()
            If (testkit(1)) Then
                repet = repet + 1
                sortie()
                Exit Sub
            ElseIf (Not isi13numerik(intermed)) Then
                GoTo 9
            End If

            numera(c) = CShort(intermed)
            '---- entrée des dénominateurs
10:         udrzload()
            drucktext = mess(283, 1) + Space(1) + CStr(c)
            Texte1 = concatext(1, drucktext)

            antwort = "o"
            Feuille3.Commande2.Enabled = False
            evalutext()
            If (testkit(1)) Then
                repet = repet + 1
                sortie()
                Exit Sub
            ElseIf (intermed = "annul") Then
                verify = showmess(0, mess(29, 0), 64, mess(99, 0))
                GoTo 180
            ElseIf (Not isi13numerik(intermed)) Then
                GoTo 10
            End If
            denom(c) = CShort(intermed)

            If (intermed = "annul") Then
                verify = showmess(0, mess(29, 0), 64, mess(99, 0))
                GoTo 180
            End If

            If (numera(c) >= 0) Then
                If (Math.Abs(numera(c)) > Math.Abs(nummax)) Then
                    nummax = numera(c)
                End If
            Else
                If (Math.Abs(numera(c)) > Math.Abs(nummax)) Then
                    nummax = numera(c)
                End If
            End If
            If (denom(c) >= 0) Then
                If (Math.Abs(denom(c)) > Math.Abs(denomax)) Then
                    denomax = denom(c)
                End If
            Else
                If (Math.Abs(denom(c)) > Math.Abs(denomax)) Then
                    denomax = denom(c)
                End If
            End If

        Next c

        ReDim conum(nbc, Math.Abs(nummax))
        ReDim codenom(nbc, Math.Abs(denomax))

7:      If (resultq = "w") Then
            j = c
        Else
            j = 1
        End If

        For c = j To nbc
            If (resultq = "w") Then GoTo 19
3:          For k = 0 To Math.Abs(numera(c))
1:              udrzload()
                If (langue = "F") Then
                    drucktext = "courbe :" + Space(1) + CStr(c) + _
                    Space(1) + "numérateur : entrez le coefficient, degré :" + Space(1) + CStr(k)
                    Texte1 = concatext(1, drucktext)
                Else
                    drucktext = "curve :" + Space(1) + CStr(c) + _
                    Space(1) + "numerator : enter the coefficient, degree :" + Space(1) + CStr(k)
                    Texte1 = concatext(1, drucktext)
                End If

                antwort = "o"
                evalutext()
                If (testkit(1)) Then
                    repet = repet + 1
                    sortie()
                    Exit Sub
                End If

                If (intermed = "annul") Then
                    verify = showmess(0, mess(29, 0), 64, mess(99, 0))
                    GoTo 180
                End If

                If (Not isi13numerik(intermed)) Then
                    GoTo 1
                End If
2:              conum(c, k) = CSng(intermed)

            Next k
19:         For k = 0 To Math.Abs(denom(c))
12:             udrzload()
                If (langue = "F") Then
                    drucktext = "courbe :" + Space(1) + CStr(c) + _
                    Space(1) + "dénomin. : entrez le coefficient, degré :" + Space(1) + CStr(k)
                    Texte1 = concatext(1, drucktext)
                Else
                    drucktext = "curve :" + Space(1) + CStr(c) + _
                    Space(1) + "denomin. : enter the coefficient, degree :" + Space(1) + CStr(k)
                    Texte1 = concatext(1, drucktext)
                End If
                antwort = "o"
                evalutext()
                If (testkit(1)) Then
                    repet = repet + 1
                    sortie()
                    Exit Sub
                ElseIf (intermed = "annul") Then
                    verify = showmess(0, mess(29, 0), 64, mess(99, 0))
                    GoTo 180
                ElseIf ((Not isi13numerik(intermed))) Then
                    GoTo 12
                End If
4:              codenom(c, k) = CSng(intermed)
                If (denom(c) = 0 And codenom(c, k) = 0) Then
                    drucktext = mess(284, 0)
                    verify = showmess(0, drucktext, 48, mess(285, 0))
                    GoTo 19
                End If

            Next k

            namefunc = ""
            antw = ""
            If (numera(c) >= 0) Then
                For k = 0 To numera(c)
                    If k <> 0 Then
                        If (conum(c, k) <> 0) Then
                            If (conum(c, k) = 1) Then
                                namefunc = "(x^" + CStr(k) + ")+" + namefunc
                            Else
                                namefunc = CStr(conum(c, k)) + " * (x^" + CStr(k) + ")+" + namefunc
                            End If
                        Else
                            namefunc = namefunc
                        End If
                    Else
                        If (conum(c, k) <> 0) Then
                            namefunc = CStr(conum(c, k)) + "+" + namefunc
                        End If

                    End If
                Next k
            Else
                For k = numera(c) To 0
                    If k <> 0 Then
                        If (conum(c, Math.Abs(k)) <> 0) Then
                            If (conum(c, Math.Abs(k)) = 1) Then
                                namefunc = "(x^" + CStr(k) + ")+" + namefunc
                            Else
                                namefunc = CStr(conum(c, Math.Abs(k))) + " * (x^" + CStr(k) + ")+" + namefunc
                            End If
                        Else
                            namefunc = namefunc
                        End If
                    Else
                        If (conum(c, Math.Abs(k)) <> 0) Then
                            namefunc = CStr(conum(c, Math.Abs(k))) + "+" + namefunc
                        End If
                    End If
                Next k
            End If
            If (denom(c) >= 0) Then
                For k = 0 To denom(c)
                    If k <> 0 Then
                        If (codenom(c, k) <> 0) Then
                            If (codenom(c, k) = 1) Then
                                antw = "(x^" + CStr(k) + ")+" + antw
                            Else
                                antw = CStr(codenom(c, k)) + " * (x^" + CStr(k) + ")+" + antw
                            End If
                        Else
                            antw = antw
                        End If
                    Else
                        If (codenom(c, k) <> 0) Then
                            antw = CStr(codenom(c, k)) + "+" + antw
                        End If
                    End If
                Next k
            Else
                For k = denom(c) To 0
                    If k <> 0 Then
                        If (codenom(c, Math.Abs(k)) <> 0) Then
                            If (codenom(c, Math.Abs(k)) = 1) Then
                                antw = "(x^" + CStr(k) + ")+" + antw
                            Else
                                antw = CStr(codenom(c, Math.Abs(k))) + " * (x^" + CStr(k) + ")+" + antw
                            End If
                        Else
                            antw = antw
                        End If
                    Else
                        If (codenom(c, Math.Abs(k)) <> 0) Then
                            antw = CStr(codenom(c, Math.Abs(k))) + "+" + antw
                        End If
                    End If
                Next k
            End If
            If (namefunc = "") Then namefunc = "0+"
            If (antw = "") Then antw = "0+"
            antw = Left(namefunc, Len(namefunc) - 1) + "/" + "(" + Left(antw, Len(antw) - 1) + ")"
            If (showmess(1, mess(286, 0) + antw + mess(287, 0), 4 + 64, "confirmation") = 7) Then GoTo 3
            nom(c) = antw
            If (resultq = "w") Then
                Exit Sub
            End If
        Next c

    End Sub

    ' Si strlin n'est pas vide, alors il y a impression de chaine
    Function ifprint(ByVal nf As Short, ByVal strlin As String) As Short
        Dim ngeautre As Short
        ngeautre = Len(strlin)
        If (ngeautre > 0) Then
            PrintLine(nf, strlin)
        End If
        ifprint = ngeautre
    End Function
    ' Rempli un tableau de lignes pour les fichiers de la structure m_lines,
    ' seulement afin d'obtenir un fichier final plus agréable à lire, sans autre utilité.
    Sub incpreline(ByVal nuli As Short, ByVal listr As String)
        preline(nuli) = listr
    End Sub
    Sub initborders()
        Dim tstinit As Short
        tstinit = 5
        Select Case tstinit
            Case 2
                PrintLine(ntf, "")
                PrintLine(ntf, "function output_l0() {")
                PrintLine(ntf, "doc.addLayer('borders',blackpen1);")
                PrintLine(ntf, "doc.setActiveLayer('borders');")
            Case 3
                PrintLine(ntf, "")
                PrintLine(ntf, "addLayer(" + adsqt("borders") + _
                "," + adsqt("black") + "," + adsqt("CONTINUOUS") + _
                ",RLineweight.Weight025);")
                PrintLine(ntf, "setCurrentLayer('borders');")
            Case 5
                PrintLine(ntf, "")
                PrintLine(ntf, "function output_l0() {")
                PrintLine(ntf, "doc.addLayer('borders',blackpen1);")
                PrintLine(ntf, "doc.setActiveLayer('borders');")
                PrintLine(ntf2, "")
                PrintLine(ntf2, "addLayer(" + adsqt("borders") + _
                "," + adsqt("black") + "," + adsqt("CONTINUOUS") + _
                ",RLineweight.Weight025);")
                PrintLine(ntf2, "setCurrentLayer('borders');")
        End Select


    End Sub
    Sub initdiagonals()
        Dim tstinit As Short
        tstinit = 5
        Select Case tstinit
            Case 2
                PrintLine(ntf, "")
                PrintLine(ntf, "function diagonals() {")
                PrintLine(ntf, "doc.addLayer('diagonals',greypen1);")
                PrintLine(ntf, "doc.setActiveLayer('diagonals');")
            Case 3
                PrintLine(ntf, "")
                PrintLine(ntf, "addLayer(" + adsqt("diagonals") + _
                "," + adsqt("darkgray") + "," + adsqt("CONTINUOUS") + _
                ",RLineweight.Weight025);")
                PrintLine(ntf, "setCurrentLayer('diagonals');")
            Case 5
                PrintLine(ntf, "")
                PrintLine(ntf, "function diagonals() {")
                PrintLine(ntf, "doc.addLayer('diagonals',greypen1);")
                PrintLine(ntf, "doc.setActiveLayer('diagonals');")
                PrintLine(ntf2, "")
                PrintLine(ntf2, "addLayer(" + adsqt("diagonals") + _
                "," + adsqt("darkgray") + "," + adsqt("CONTINUOUS") + _
                ",RLineweight.Weight025);")
                PrintLine(ntf2, "setCurrentLayer('diagonals');")
        End Select

    End Sub
    Sub initedges(ByVal k As Short)
        Dim ng As Short
        Dim tstinit As Short
        tstinit = 5
        Select Case tstinit
            Case 2
                ng = ifprint(ntf, "}")
                ng = ifprint(ntf, "")
                ng = ifprint(ntf, "function output_l1_c" + CStr(k) + "() {")
                ng = ifprint(ntf, "doc.addLayer('edges_c" + CStr(k) + _
                "',bluepen);")
                ng = ifprint(ntf, "doc.setActiveLayer('edges_c" + CStr(k) + _
                "');")
            Case 3
                ng = ifprint(ntf, "")
                ng = ifprint(ntf, "addLayer(" + adsqt("edges_c" + CStr(k)) + _
                "," + adsqt("blue") + "," + adsqt("CONTINUOUS") + _
                ",RLineweight.Weight025);")
                ng = ifprint(ntf, "setCurrentLayer('edges_c" + CStr(k) + "');")
            Case 5
                ng = ifprint(ntf, "}")
                ng = ifprint(ntf, "")
                ng = ifprint(ntf, "function output_l1_c" + CStr(k) + "() {")
                ng = ifprint(ntf, "doc.addLayer('edges_c" + CStr(k) + _
                "',bluepen);")
                ng = ifprint(ntf, "doc.setActiveLayer('edges_c" + CStr(k) + _
                "');")
                ng = ifprint(ntf, "")
                ng = ifprint(ntf2, "addLayer(" + adsqt("edges_c" + CStr(k)) + _
                "," + adsqt("blue") + "," + adsqt("CONTINUOUS") + _
                ",RLineweight.Weight025);")
                ng = ifprint(ntf2, "setCurrentLayer('edges_c" + CStr(k) + "');")
        End Select
    End Sub
    Sub initfile1(ByRef fl As Short)
        Dim i As Short
        Dim preline(10) As String
        preline(1) = "**"
        preline(2) = "* From : IIax-Tracer"
        preline(3) = "* created on " + CStr(Now)
        preline(4) = "* (ne pas modifier ce fichier/do not edit this file)"
        preline(5) = "* (séparateur de points = & )"
        preline(6) = "* (séparateur de coordonnées x,y = : )"
        preline(6) = "*"
        preline(7) = "**"
        ' init file header
        For i = 1 To 10
            PrintLine(fl, preline(i))
        Next i
    End Sub

End Module
