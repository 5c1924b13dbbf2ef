' Writes a French text report of a regression analysis whose data is grouped into classes, reading
' every figure from the module-level structure seri2 and sending each line through newfprint on
' channel 10. The report runs in fixed sections A to H: class grouping, raw sums, sums aggregated
' by class, the between-class and within-class sums of squares, regression on class means,
' regression on the raw data, the S1 to S4 values, and finally three Fisher tests. Nothing in
' seri2 is computed or changed here, so the caller must fill every field before calling.
Option Strict Off
Option Explicit On
Partial Module CLASREGR


    ''' <summary>
    ''' xi sets how many classes the two per-class loops print, counting from 1; if it is below 1
    ''' those loops print nothing, and if it passes the upper bound of mvalue or yconditional the
    ''' array access throws.
    ''' </summary>
    Public Sub printseri2(ByVal xi As Short)
        Dim i2 As Short
        ' All the dotted names below are fields of seri2.
        With seri2
            newfprint(10, "*********************************")
            newfprint(10, "A-REGROUPEMENT DES VALEURS PAR CLASSES : ")
            newfprint(10, "*********************************")
            newfprint(10, "nombre valeurs : " & .nvalue)
            ' Each class prints its own line, so xi = 3 gives three depth lines and then three
            ' conditional-mean lines.
            For i2 = 1 To xi
                newfprint(10, "profondeur classes :  " & i2 & " : " & .mvalue(i2))
            Next i2
            For i2 = 1 To xi
                newfprint(10, "moyenne des y par classe : " & i2 & " : " & .yconditional(i2))
            Next i2
            ' pvalue and ppvalue are printed as stored; the count of non-empty classes is not
            ' checked against xi.
            newfprint(10, "nombre de classes : " & .pvalue)
            newfprint(10, "nombre de classes non vides : " & .ppvalue)
            newfprint(10, "*********************************")
            newfprint(10, "B-VALEURS BRUTES : ")
            newfprint(10, "*********************************")
            newfprint(10, "somme des valeurs x brutes : " & .xsum)
            newfprint(10, "somme des valeurs y brutes : " & .ysum)
            newfprint(10, "somme des valeurs x centrées  : " & .xesum)
            newfprint(10, "somme des valeurs y centrées  : " & .yesum)
            newfprint(10, "somme des produits des valeurs x,y centrées  : " & .xeyesum)
            newfprint(10, "somme des valeurs x² centrées  : " & .xexesum)
            newfprint(10, "somme des valeurs y² centrées  : " & .yeyesum)
            newfprint(10, "covariance x,y  : " & .covarxy)
            newfprint(10, "variance des valeurs x : " & .varx)
            newfprint(10, "variance des valeurs y : " & .vary)
            newfprint(10, "*********************************")
            newfprint(10, "C-VALEURS AGREGEES PAR CLASSES : ")
            newfprint(10, "*********************************")
            newfprint(10, "somme des moyennes des x des classes : " & .xclsum)
            newfprint(10, "somme des x centrés des classes : " & .xclesum)
            newfprint(10, "somme des moyennes y des classes : " & .yclsum)
            newfprint(10, "somme des y centrés des classes : " & .yclesum)
            newfprint(10, "somme des produits x, y centrés des classes : " & .xyclesum)
            newfprint(10, "somme des produits x, y des classes : " & .xyclsum)
            newfprint(10, "somme des valeurs x² des classes : " & .xxclsum)
            newfprint(10, "somme des valeurs y² des classes : " & .yyclsum)
            newfprint(10, "*********************************")
            newfprint(10, "D-VARIANCE UNI-DIMENSIONNELLE ANALYSE INTER/INTRA CLASSES : ")
            newfprint(10, "*********************************")
            newfprint(10, "somme des carrés expliqués par moyennes conditionnelles  : " & .sce)
            newfprint(10, "somme des carrés totaux  : " & .sct)
            newfprint(10, "somme des carrés résiduels intra-classes : " & .scr)
            newfprint(10, "*********************************")
            newfprint(10, "E-VARIANCE  : ANALYSE PAR LA REGRESSION LINEAIRE SUR MOYENNES DES CLASSES : ")
            newfprint(10, "*********************************")
            newfprint(10, "somme des carrés expliqués par regression linéaire (scem) : " & .scem)
            newfprint(10, "somme des carrés résiduels (scrm) : " & .scrm)
            newfprint(10, "somme des carrés totaux (sctm) : " & .sctm)
            newfprint(10, "*********************************")
            newfprint(10, "F-VARIANCE  : ANALYSE PAR LA REGRESSION LINEAIRE NON AGREGEE : ")
            newfprint(10, "*********************************")
            newfprint(10, "somme des carrés expliqués par regression linéaire (sceb) : " & .sceb)
            newfprint(10, "somme des carrés totaux (sctb) : " & .sctb)
            newfprint(10, "*********************************")
            newfprint(10, "G-VARIANCE  : ANALYSE PAR REGRESSION LINEAIRE & MOYENNES CONDITIONNELLES : ")
            newfprint(10, "*********************************")
            newfprint(10, "Valeur S1 (reg. lin. inter-classes) : " & .s1)
            newfprint(10, "Valeur S2 (reg. lin. par classes) : " & .s2)
            newfprint(10, "Valeur S3 (variance intra-classes) : " & .s3)
            newfprint(10, "Valeur S4 (variance totale) : " & .s4)
            newfprint(10, "*********************************")
            newfprint(10, "H-SIGNIFICATION DE LA REGRESSION LINEAIRE : ")
            newfprint(10, "*********************************")
            newfprint(10, "coefficient directeur de la droite de régression selon valeurs brutes : " & .brtcoefdir)
            newfprint(10, "constante de la droite de régression selon valeurs brutes : " & .brtcst)
            newfprint(10, "coefficient directeur de la droite de régression selon valeurs par classes : " & .linclcoef)
            newfprint(10, "constante de la droite de régression selon valeurs par classes : " & .linclcst)
            newfprint(10, "Valeur table de Fisher à 95% pour évaluer signif. reg lin. pour valeurs brutes : ")
            ' Arithmetic binds tighter than &, so .nvalue - 2 is computed before it is joined to
            ' the text; with nvalue = 50 the line shows 48 and F(ddls1,48). The mess entries
            ' supply the labels.
            newfprint(10, mess(1453, 0) & " : " & .nvalue - 2 & mess(1456, 0) & " F(" & .ddls1 & "," & .nvalue - 2 & ") : " & .reglinfish95)
            newfprint(10, "Valeur table de Fisher à 95% pour évaluer signif. reg lin. par classes : ")
            ' For the regression by classes, the denominator degrees of freedom are ddls2 + ddls3,
            ' added before joining; ddls2 = 3 and ddls3 = 40 print as 43 and F(ddls1,43).
            newfprint(10, mess(1453, 0) & " : " & .ddls2 + .ddls3 & mess(1456, 0) & " F(" & .ddls1 & "," & .ddls2 + .ddls3 & ") : " & .clreglinfish95)
            newfprint(10, "Valeur table de Fisher à 95% pour évaluer linéarité : ")
            ' The linearity test uses ddls2 for the numerator and ddls3 for the denominator, so it
            ' prints two separate degree-of-freedom labels.
            newfprint(10, mess(1453, 0) & " : " & .ddls2 & " , " & mess(1459, 0) & " : " & .ddls3 & " F(" & .ddls2 & "," & .ddls3 & ") : " & .clrellinfish95)
            newfprint(10, "Dans les résultats ci-dessous rapport mesure décomposition en classes.")
            newfprint(10, "Dans les résultats ci-dessous coefficient mesure la regression linéaire.")
            newfprint(10, "Le mode de calcul entre parenthèses indique seulement le rapport des valeurs concernées.")
            ' The test is positive only when the computed F is strictly above the 95% table value;
            ' a tie prints the negative message.
            If .fclreglin > .clreglinfish95 Then
                newfprint(10, "test positif de signification regression linéaire (en classes) : " & .fclreglin)
            Else
                newfprint(10, "test négatif de signification regression linéaire (en classes) : " & .fclreglin)
            End If
            ' The raw-data test follows the same rule, comparing freglin with reglinfish95.
            If .freglin > .reglinfish95 Then
                newfprint(10, "test positif de signification regression linéaire (en brut) : " & .freglin)
            Else
                newfprint(10, "test négatif de signification regression linéaire (en brut) : " & .freglin)
            End If
            ' Here the comparison is reversed: linearity is reported positive only when the
            ' computed F is strictly below the table value, so a large fclrellin gives the
            ' negative message, and a tie is also negative.
            If .clrellinfish95 > .fclrellin Then
                newfprint(10, "test positif de linéarité de la relation (en classes) : " & .fclrellin)
            Else
                newfprint(10, "test négatif de linéarité de la relation (en classes) : " & .fclrellin)
            End If
        End With

    End Sub


End Module
