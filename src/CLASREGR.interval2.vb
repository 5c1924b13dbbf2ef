' Builds and shows a report of confidence ranges for a linear fit y=ax+b, computed two ways: from
' intra-class means (cst2, coefdir2, slit, nt1) and from raw data (cst3, coefdir3, sbis, nt2), all
' read from module-level state. After an error-rate prompt it looks up threshold values with
' stuapx and kieapx. From these it derives min, centre and max for a and b and a min/max range for
' the uncertainty variance. It then prints, in French or English, one of four verdicts chosen by
' comparing the sample T values with those thresholds. It ends with F and F2 tests against fisapx
' values and a linearity verdict taken from freg2bis alone, then shows the report modally and
' hands off to prevision2.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module CLASREGR
    ''' <summary>
    ''' Takes no arguments and returns nothing, since every input is a shared variable. The code
    ''' that sets tlit, tbis, slit, sbis, sva, sva3, svac2, svac4, coefdir2, coefdir3, cst2, cst3,
    ''' freg, fregbis, freg2 and freg2bis must therefore run before it. All output goes to display
    ''' 11 through drz_print, and the whole body runs under the errintervl handler.
    ''' </summary>
    Sub interval2()
5000:   On Error GoTo errintervl
        ' rep first receives the typed reply and is then reused as the error-rate text inserted
        ' into the report.
        Dim rep As String
        Dim taus As Double
        Dim taui As Double
        ' In VB.NET an As clause applies to every name in the list, so tausb and tauib are both
        ' Double, kin1b and kin2b below are both Single, and all eight bounds are Double.
        Dim tausb, tauib As Double
        Dim kin1b, kin2b As Single
        ' Each pair holds a half-width first and is then overwritten with the lower and upper
        ' bound, so the order of the assignments below matters.
        Dim a23s, a23i, erb23min, erb23max, erb1min, erb1max _
            , erb2min, erb2max As Double
        ' Keeps the display's foreground colour from before the verdicts so that each coloured
        ' message can restore it afterwards.
        Dim col As Integer
5010:   rep = dinputbox(mess(251, 0), mess(252, 0), "5", 0, 0)
        ' testkit(3) is checked right after the prompt; when it returns True the routine leaves
        ' before clearing or printing anything.
        If testkit(3) = True Then Exit Sub
        ' An empty reply leads to a yes/no question built from messages 101 and 99.
        If rep = "" Then
            ' Answering Yes falls through, and the computation goes on despite the empty reply.
            If showmess(1, mess(101, 0), 36, mess(99, 0)) = vbYes Then '101=abandon de la procedure
            Else
                ' Any other answer adds one to repet and leaves without clearing the display or
                ' printing a report.
                repet = repet + 1
                Exit Sub
            End If
        End If
5014:   drz_cls(11, 0)
5015:   drz_print(11, 0, mess(253, 0), 0, 0) '253=le programme recherche les valeurs theoriques min et max des parametres d'ajustement
        ' The prompt's reply only decides whether to carry on; the rate shown in the report text
        ' is this assignment, implicitly converted to the string "5".
        rep = 5 'Des que le premier type d'erreur attendue est fixe, on prend 5%
5020:   tn = stuapx(nt1 - 2, 2)
5025:   kin1 = kieapx(nt1 - 2, 2)
        ' tn, set just above from stuapx with first index nt1-2, is the t that every comparison
        ' with tlit below uses. kin1 and kin2, taken from kieapx with the same index, are the
        ' divisors of the class-mean variance range.
        kin2 = kieapx(nt1 - 2, 3)
        ' The same three lookups, indexed by nt2-2, serve the raw-data side: tnb is compared with
        ' tbis, and kin1b and kin2b divide the raw variance range.
        tnb = stuapx(nt2 - 2, 2)
        kin1b = kieapx(nt2 - 2, 2)
        kin2b = kieapx(nt2 - 2, 3)
5040:   erb1max = tn * slit * (1 / nt1 + (sva / nt1) ^ 2 / svac2 ^ 2) ^ 0.5
5050:   erb1min = cst2 - erb1max
5060:   erb1max = cst2 + erb1max
        ' Just above, erb1max first holds the half-width tn*slit*sqrt(1/nt1 + (sva/nt1)^2/svac2^2)
        ' and becomes the bounds cst2 ± half-width for b. Here the half-width for a is
        ' tn*slit/|svac2|, because (x^2)^0.5 gives |x|. Example: tn=2, slit=1.5, svac2=-3 gives 1,
        ' so coefdir2=4 yields a from 3 to 5.
        erb2max = tn * slit / (svac2 ^ 2) ^ 0.5
5070:   erb2min = coefdir2 - erb2max
5080:   erb2max = coefdir2 + erb2max
        ' The raw-data bounds for b follow the same pattern with tnb, sbis, nt2, sva3 and svac4,
        ' centred on cst3. Because each interval is symmetric, the central value printed later,
        ' (min+max)/2, comes back to cst3.
        erb23max = tnb * sbis * (1 / nt2 + (sva3 / nt2) ^ 2 / svac4 ^ 2) ^ 0.5
        erb23min = cst3 - erb23max
        erb23max = cst3 + erb23max
        a23s = tnb * sbis / (svac4 ^ 2) ^ 0.5
        ' a23i must be computed while a23s still holds the half-width; the next line then turns
        ' a23s into the upper bound.
        a23i = coefdir3 - a23s
        a23s = coefdir3 + a23s
5090:   taus = slit ^ 2 * (nt1 - 2) / kin2
5100:   taui = slit ^ 2 * (nt1 - 2) / kin1
        ' Above, the class-mean variance range is slit^2*(nt1-2) divided by kin2 for the printed
        ' minimum and by kin1 for the maximum. Example: slit=2 and nt1=12 give 40, and kin2=20
        ' with kin1=4 give 2 and 10. The raw range uses sbis and nt2 the same way. Since VB.NET's
        ' / is floating-point division, a zero divisor yields infinity or NaN rather than an
        ' error.
        tausb = sbis ^ 2 * (nt2 - 2) / kin2b
        tauib = sbis ^ 2 * (nt2 - 2) / kin1b
        scalemodef(1)
        drz_cls(11, 0)
        ' Moves Commande1 down by 100 twips; its pixel position is converted to twips, offset, and
        ' converted back.
        Feuille1.Commande1.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Feuille1.Commande1.Top) + 100)

        ' drs_forecolor reads the current colour, while drz_forecolor below sets it; col is what
        ' each coloured verdict restores.
        col = drs_forecolor(11, 0)

        ' The two heading lines come from the message table, while the rest of the report uses
        ' literal text chosen by langue.
        drz_print(11, 0, mess(254, 0), 0, 0) '254=VALEURS MOYENNES INTRA-CLASSES
        drz_print(11, 0, mess(255, 0), 0, 0) '255= MIN CENTRE MAX ECART TYPE
        drz_print(11, 0, "", 0, 0)
        ' Only "F" selects the French text; any other value of langue gets the English block.
        If langue = "F" Then
            ' The four blocks compare |tlit| with |tn| for the class means and |tbis| with |tnb|
            ' for raw data. Each side is split into > and <=, so for ordinary numbers exactly one
            ' block prints. Example: |tlit|=3.1, tn=2.2, |tbis|=1.9, tnb=2.0 selects the second
            ' block.
            If Math.Abs(tlit) > Math.Abs(tn) And Math.Abs(tbis) > Math.Abs(tnb) Then
                drz_print(11, 0, "les valeurs moyennes intra-classes et les valeurs brutes permettent un ajustement linéaire significatif :", 0, 0)
5104:           drz_print(11, 0, "au  taux d'erreur de : " & rep & "% dans la fonction y=ax+b", 0, 0)
5110:           drz_print(11, 0, "valeur minimale de a :" & vbTab & VB6.Format(erb2min, "0.####") & vbTab & "données brutes" & vbTab & VB6.Format(a23i, "0.####"), 0, 0)
                drz_print(11, 0, "valeur centrale de a :" & vbTab & VB6.Format((erb2min + erb2max) / 2, "0.####") & vbTab & "données brutes" & vbTab & VB6.Format((a23i + a23s) / 2, "0.####"), 0, 0)
5120:           drz_print(11, 0, "valeur maximale de a :" & vbTab & VB6.Format(erb2max, "0.####") & vbTab & "données brutes" & vbTab & VB6.Format(a23s, "0.####"), 0, 0)
                drz_print(11, 0, "écart type de a :" & vbTab & Formatmor(etb, varalter1, "0.####") & vbTab & "données brutes" & vbTab & Formatmor(etb2, varalter2, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
5140:           drz_print(11, 0, "valeur minimale de b :" & vbTab & VB6.Format(erb1min, "0.####") & vbTab & "données brutes" & vbTab & VB6.Format(erb23min, "0.####"), 0, 0)
5145:           drz_print(11, 0, "valeur centrale de b :" & vbTab & VB6.Format((erb1min + erb1max) / 2, "0.####") & vbTab & "données brutes" & vbTab & VB6.Format((erb23min + erb23max) / 2, "0.####"), 0, 0)
5155:           drz_print(11, 0, "valeur maximale de b :" & vbTab & VB6.Format(erb1max, "0.####") & vbTab & "données brutes" & vbTab & VB6.Format(erb23max, "0.####"), 0, 0)
                drz_print(11, 0, "écart type de b:" & vbTab & Formatmor(eta, varalter1, "0.####") & vbTab & "données brutes" & vbTab & Formatmor(eta2, varalter2, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
5165:           drz_print(11, 0, "variance minimale du terme d'incertitude:" & vbTab & VB6.Format(taus, "0.####") & vbTab & "données brutes" & vbTab & VB6.Format(tausb, "0.####"), 0, 0)
5175:           drz_print(11, 0, "variance maximale du terme d'incertitude:" & vbTab & VB6.Format(taui, "0.####") & vbTab & "données brutes" & vbTab & VB6.Format(tauib, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
5180:           drz_print(11, 0, "T de l'échantillon   :" & vbTab & Formatmor(Math.Abs(tlit), tlitalt, "0.####") & vbTab & "données brutes" & vbTab & Formatmor(Math.Abs(tbis), tbisalt, "0.####"), 0, 0)
5185:           drz_print(11, 0, "T doit être comparé à t: " & vbTab & VB6.Format(tn, "0.####") & vbTab & "données brutes" & vbTab & VB6.Format(tnb, "0.####"), 0, 0)
                drz_print(11, 0, "si T est supérieur à t la regression de y par rapport à x est significative  ", 0, 0)
                drz_print(11, 0, "", 0, 0)

                ' QBColor(10) is light green in the QBasic palette and marks a validated result;
                ' col is put back right after the two lines.
                drz_forecolor(11, 0, QBColor(10))
                drz_print(11, 0, "Le test valide le caractère significatif des calculs pour les données moyennes intra-classes", 0, 0)
                drz_print(11, 0, "et les données brutes.", 0, 0)
                drz_forecolor(11, 0, col)
            End If
            ' When only the class means pass, only b's range, a standard deviation, the variance
            ' range and the class-mean T are printed, with no raw values.
            If Math.Abs(tlit) > Math.Abs(tn) And Math.Abs(tbis) <= Math.Abs(tnb) Then
                drz_print(11, 0, "L'ajustement des données brutes n'a pas donné de résultats significatifs, seules les valeurs moyennes", 0, 0)
                drz_print(11, 0, "intra-classes permettent un ajustement linéaire avec les résultats suivants :", 0, 0)
                drz_print(11, 0, "valeur minimale de b :" & vbTab & VB6.Format(erb1min, "0.####"), 0, 0)
                drz_print(11, 0, "valeur centrale de b :" & vbTab & VB6.Format((erb1min + erb1max) / 2, "0.####"), 0, 0)
                drz_print(11, 0, "valeur maximale de b :" & vbTab & VB6.Format(erb1max, "0.####"), 0, 0)
                drz_print(11, 0, "écart type de b:" & vbTab & VB6.Format(etb, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
                drz_print(11, 0, "variance minimale du terme d'incertitude:" & vbTab & VB6.Format(taus, "0.####"), 0, 0)
                drz_print(11, 0, "variance maximale du terme d'incertitude:" & vbTab & VB6.Format(taui, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
                drz_print(11, 0, "T de l'échantillon   :" & vbTab & Formatmor(Math.Abs(tlit), tlitalt, "0.####"), 0, 0)
                drz_print(11, 0, "T doit être comparé à t: " & vbTab & VB6.Format(tn, "0.####"), 0, 0)
                drz_print(11, 0, "si T est supérieur à t la regression de y par rapport à x est significative  ", 0, 0)
                drz_print(11, 0, "", 0, 0)
                drz_forecolor(11, 0, QBColor(10))
                drz_print(11, 0, "Le test valide le caractère significatif des calculs pour les données moyennes intra-classes", 0, 0)
                drz_print(11, 0, "mais non pour les données brutes.", 0, 0)
                drz_forecolor(11, 0, col)
            End If
            ' When only the raw data pass, all ranges are raw values, both T values are still
            ' shown, and the verdict uses QBColor(12), light red.
            If Math.Abs(tlit) <= Math.Abs(tn) And Math.Abs(tbis) > Math.Abs(tnb) Then
                drz_print(11, 0, "Seules les valeurs brutes permettent un ajustement linéaire significatif, alors que les moyennes intra-classes ne le permettent pas (ce qui paraît un résultat anormal):", 0, 0)
                drz_print(11, 0, "au  taux d'erreur de : " & rep & "% dans la fonction y=ax+b", 0, 0)
                drz_print(11, 0, "valeur minimale de a :" & vbTab & "données brutes" & vbTab & VB6.Format(a23i, "0.####"), 0, 0)
                drz_print(11, 0, "valeur centrale de a :" & vbTab & "données brutes" & vbTab & VB6.Format((a23i + a23s) / 2, "0.####"), 0, 0)
                drz_print(11, 0, "valeur maximale de a :" & vbTab & "données brutes" & vbTab & VB6.Format(a23s, "0.####"), 0, 0)
                drz_print(11, 0, "écart type de a :" & vbTab & "données brutes" & vbTab & VB6.Format(eta2, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
                drz_print(11, 0, "valeur minimale de b :" & vbTab & "données brutes" & vbTab & VB6.Format(erb23min, "0.####"), 0, 0)
                drz_print(11, 0, "valeur centrale de b :" & vbTab & "données brutes" & vbTab & VB6.Format((erb23min + erb23max) / 2, "0.####"), 0, 0)
                drz_print(11, 0, "valeur maximale de b :" & vbTab & "données brutes" & vbTab & VB6.Format(erb23max, "0.####"), 0, 0)
                drz_print(11, 0, "écart type de b:" & vbTab & "données brutes" & vbTab & VB6.Format(etb2, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
                drz_print(11, 0, "variance minimale du terme d'incertitude:" & vbTab & "données brutes" & vbTab & VB6.Format(tausb, "0.####"), 0, 0)
                drz_print(11, 0, "variance maximale du terme d'incertitude:" & vbTab & "données brutes" & vbTab & VB6.Format(tauib, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
                drz_print(11, 0, "T de l'échantillon   :" & vbTab & Formatmor(Math.Abs(tlit), tlitalt, "0.####") & vbTab & "données brutes" & vbTab & VB6.Format(Math.Abs(tbis), "0.####"), 0, 0)
                drz_print(11, 0, "T doit être comparé à t: " & vbTab & VB6.Format(tn, "0.####") & vbTab & "données brutes" & vbTab & VB6.Format(tnb, "0.####"), 0, 0)
                drz_print(11, 0, "si T est supérieur à t la regression de y par rapport à x est significative  ", 0, 0)

                drz_print(11, 0, "", 0, 0)

                drz_forecolor(11, 0, QBColor(12))
                drz_print(11, 0, "Le test valide le caractère significatif des calculs pour les données brutes", 0, 0)
                drz_print(11, 0, "mais non pour les données moyennes intra-classes. (résultat anormal)", 0, 0)
                drz_forecolor(11, 0, col)

            End If
            ' When neither passes, no ranges are printed, only the T values, their thresholds and
            ' a light-red conclusion.
            If Math.Abs(tlit) <= Math.Abs(tn) And Math.Abs(tbis) <= Math.Abs(tnb) Then
                drz_print(11, 0, "", 0, 0)
                drz_print(11, 0, "T de l'échantillon   :" & vbTab & Formatmor(Math.Abs(tlit), tlitalt, "0.####") & vbTab & "données brutes" & vbTab & Formatmor(Math.Abs(tbis), tbisalt, "0.####"), 0, 0)
                drz_print(11, 0, "T doit être comparé à t: " & vbTab & VB6.Format(tn, "0.####") & vbTab & "données brutes" & vbTab & VB6.Format(tnb, "0.####"), 0, 0)
                drz_print(11, 0, "si T est supérieur à t la regression de y par rapport à x est significative  ", 0, 0)

                drz_print(11, 0, "", 0, 0)
                drz_forecolor(11, 0, QBColor(12))
                drz_print(11, 0, "Il ressort de l'analyse des données que l'ajustement linéaire obtenu n'est pas significatif", 0, 0)

                drz_forecolor(11, 0, col)
            End If

            ' The F and F2 sections below print whatever verdict came before them.
            drz_print(11, 0, "", 0, 0)
            drz_print(11, 0, "(la 1° valeur donnée ci-dessous concerne le cas de classes de taille constante).", 0, 0)
5195:       drz_print(11, 0, "F de l'échantillon =(sce/(p-1))/(scr/p(m-1))  :" & Space(1) & "classes cstes  " & Space(1) & VB6.Format(freg, "0.####") & vbTab & "données brutes  " & Space(1) & VB6.Format(fregbis, "0.####"), 0, 0)
5200:       drz_print(11, 0, "F doit être comparé à f: classes cstes.                       " & Space(1) & fisapx((nt1 * prfm) - 2, 1) & vbTab & "données brutes  " & Space(1) & fisapx(nt2 - 2, 1), 0, 0)
            ' The f thresholds on the line above come straight from fisapx and are concatenated
            ' unformatted, unlike the other values rounded with "0.####". Their first arguments
            ' are nt1*prfm-2 for constant classes and nt2-2 for raw data.
            drz_print(11, 0, "si la valeur F est supérieure à f, cela manifeste l'influence de la variable x sur la variable y.", 0, 0)
            drz_print(11, 0, "Ce test ne doit pas donner un résultat opposé au test précédent comparant 'T' et 't'.", 0, 0)
            drz_print(11, 0, "", 0, 0)
5205:       drz_print(11, 0, "F2 de l'échantillon =(s2/(p-2)/(s3/p(m-1))  :" & Space(1) & "classes cstes  " & Space(1) & VB6.Format(freg2, "0.####") & vbTab & "données brutes  " & Space(1) & VB6.Format(freg2bis, "0.####"), 0, 0)
5210:       drz_print(11, 0, "F2 doit être comparé à f2: classes cstes.                       " & Space(1) & fisapx(nt1 * (prfm - 1), nt1 - 2) & vbTab & "données brutes  " & Space(1) & fisapx(nt2 - nt1, nt1 - 2), 0, 0)
            ' The F2 thresholds above use fisapx(nt1*(prfm-1), nt1-2) and fisapx(nt2-nt1, nt1-2).
            ' Example: nt1=5, prfm=8, nt2=40 gives first arguments 35 and 35, both with second
            ' argument 3.
            drz_print(11, 0, "si la valeur F2 est inférieure à f2, cela indique que la relation sous-jacente entre x et y est de type linéaire", 0, 0)
            drz_print(11, 0, "", 0, 0)

            ' Only the raw F2 value decides the coloured message; freg2 is printed but never
            ' tested. A value at or below the threshold prints the positive text in QBColor(2),
            ' green. Example: threshold 2.9 with freg2bis 1.4 is positive.
            If freg2bis <= fisapx(nt2 - nt1, nt1 - 2) Then
                drz_forecolor(11, 0, QBColor(2))
                drz_print(11, 0, "Le test de linéarité de la  relation sous-jacente est positif. ", 0, 0)
                drz_forecolor(11, 0, col)
            End If
            ' Above the threshold, the negative text is printed in QBColor(4), red; the two tests
            ' together cover every ordinary value.
            If freg2bis > fisapx(nt2 - nt1, nt1 - 2) Then
                drz_forecolor(11, 0, QBColor(4))
                drz_print(11, 0, "Le test de linéarité de la  relation sous-jacente est négatif. ", 0, 0)
                drz_forecolor(11, 0, col)
            End If
        Else 'english
            ' The English branch repeats the four verdicts with the same conditions, bounds,
            ' thresholds and colours as the French one.
            If Math.Abs(tlit) > Math.Abs(tn) And Math.Abs(tbis) > Math.Abs(tnb) Then
                drz_print(11, 0, "intra-class means and brutto data permit a significativ linear adjustment :", 0, 0)
                drz_print(11, 0, "at the error rate of : " & rep & "% in the relation y=ax+b", 0, 0)
                drz_print(11, 0, "minimal value of a :" & vbTab & VB6.Format(erb2min, "0.####") & vbTab & "brutto data" & vbTab & VB6.Format(a23i, "0.####"), 0, 0)

                drz_print(11, 0, "central value of a :" & vbTab & VB6.Format((erb2min + erb2max) / 2, "0.####") & vbTab & "brutto data" & vbTab & VB6.Format((a23i + a23s) / 2, "0.####"), 0, 0)
                drz_print(11, 0, "maximal value of a :" & vbTab & VB6.Format(erb2max, "0.####") & vbTab & "brutto data" & vbTab & VB6.Format(a23s, "0.####"), 0, 0)
                drz_print(11, 0, "standard deviation of a :" & vbTab & VB6.Format(etb, "0.####") & vbTab & "brutto data" & vbTab & VB6.Format(etb2, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
                drz_print(11, 0, "minimal value of b :" & vbTab & VB6.Format(erb1min, "0.####") & vbTab & "brutto data" & vbTab & VB6.Format(erb23min, "0.####"), 0, 0)
                drz_print(11, 0, "central value of b :" & vbTab & VB6.Format((erb1min + erb1max) / 2, "0.####") & vbTab & "brutto data" & vbTab & VB6.Format((erb23min + erb23max) / 2, "0.####"), 0, 0)
                drz_print(11, 0, "maximal value of b :" & vbTab & VB6.Format(erb1max, "0.####") & vbTab & "brutto data" & vbTab & VB6.Format(erb23max, "0.####"), 0, 0)
                drz_print(11, 0, "standard deviation of b:" & vbTab & VB6.Format(eta, "0.####") & vbTab & "brutto data" & vbTab & VB6.Format(eta2, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
                drz_print(11, 0, "minimal variance of incertitude factor :" & vbTab & VB6.Format(taus, "0.####") & vbTab & "brutto data" & vbTab & VB6.Format(tausb, "0.####"), 0, 0)
                drz_print(11, 0, "maximal variance of incertitude factor :" & vbTab & VB6.Format(taui, "0.####") & vbTab & "brutto data" & vbTab & VB6.Format(tauib, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
                drz_print(11, 0, "T from sample   :" & vbTab & Formatmor(Math.Abs(tlit), tlitalt, "0.####") & vbTab & "brutto data" & vbTab & Formatmor(Math.Abs(tbis), tbisalt, "0.####"), 0, 0)
                drz_print(11, 0, "T must be compared to t: " & vbTab & VB6.Format(tn, "0.####") & vbTab & "brutto data" & vbTab & VB6.Format(tnb, "0.####"), 0, 0)
                drz_print(11, 0, "if T > t regression of y related to x is significative  ", 0, 0)
                drz_print(11, 0, "", 0, 0)

                drz_forecolor(11, 0, QBColor(10))
                drz_print(11, 0, "The test validates significance of calculations for intra-class means", 0, 0)
                drz_print(11, 0, "and brutto data.", 0, 0)
                drz_forecolor(11, 0, col)
            End If
            If Math.Abs(tlit) > Math.Abs(tn) And Math.Abs(tbis) <= Math.Abs(tnb) Then
                drz_print(11, 0, "The adjustment of brutto data has not given significativ results, only mean values", 0, 0)
                drz_print(11, 0, "intra-classes permit a linear adjustment with following results :", 0, 0)
                drz_print(11, 0, "minimal value of b :" & vbTab & VB6.Format(erb1min, "0.####"), 0, 0)
                drz_print(11, 0, "central value of b :" & vbTab & VB6.Format((erb1min + erb1max) / 2, "0.####"), 0, 0)
                drz_print(11, 0, "maximal value of b :" & vbTab & VB6.Format(erb1max, "0.####"), 0, 0)
                drz_print(11, 0, "standard deviation of b:" & vbTab & Formatmor(etb, varalter1, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
                drz_print(11, 0, "minimal variance of incertitude factor :" & vbTab & VB6.Format(taus, "0.####"), 0, 0)
                drz_print(11, 0, "maximal variance of incertitude factor :" & vbTab & VB6.Format(taui, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
                drz_print(11, 0, "T from sample   :" & vbTab & Formatmor(Math.Abs(tlit), tlitalt, "0.####"), 0, 0)
                drz_print(11, 0, "T must be compared to t: " & vbTab & VB6.Format(tn, "0.####"), 0, 0)
                drz_print(11, 0, "if T > t regression of y related to x is significative  ", 0, 0)
                drz_print(11, 0, "", 0, 0)
                drz_forecolor(11, 0, QBColor(10))
                drz_print(11, 0, "The test validates calculations significance for intra-class means", 0, 0)
                drz_print(11, 0, "but not for brutto data.", 0, 0)
                drz_forecolor(11, 0, col)
            End If
            If Math.Abs(tlit) <= Math.Abs(tn) And Math.Abs(tbis) > Math.Abs(tnb) Then
                drz_print(11, 0, "Only brutto data permit a significative linear adjustment, whereas intra-class means do not permit to find one (what seems to be abnormal result):", 0, 0)
                drz_print(11, 0, "at the error rate of : " & rep & "% in the fonction y=ax+b", 0, 0)
                drz_print(11, 0, "minimal value of a :" & vbTab & "brutto data" & vbTab & VB6.Format(a23i, "0.####"), 0, 0)
                drz_print(11, 0, "central value of a :" & vbTab & "brutto data" & vbTab & VB6.Format((a23i + a23s) / 2, "0.####"), 0, 0)
                drz_print(11, 0, "maximal value of a :" & vbTab & "brutto data" & vbTab & VB6.Format(a23s, "0.####"), 0, 0)
                drz_print(11, 0, "standard deviation of a :" & vbTab & "brutto data" & vbTab & Formatmor(eta2, varalter2, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
                drz_print(11, 0, "minimal value of b :" & vbTab & "brutto data" & vbTab & VB6.Format(erb23min, "0.####"), 0, 0)
                drz_print(11, 0, "central value of b :" & vbTab & "brutto data" & vbTab & VB6.Format((erb23min + erb23max) / 2, "0.####"), 0, 0)
                drz_print(11, 0, "maximal value of b :" & vbTab & "brutto data" & vbTab & VB6.Format(erb23max, "0.####"), 0, 0)
                drz_print(11, 0, "standard deviation of b:" & vbTab & "brutto data" & vbTab & Formatmor(etb2, varalter2, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
                drz_print(11, 0, "minimal variance of incertitude factor :" & vbTab & "brutto data" & vbTab & VB6.Format(tausb, "0.####"), 0, 0)
                drz_print(11, 0, "maximal variance of incertitude factor :" & vbTab & "brutto data" & vbTab & VB6.Format(tauib, "0.####"), 0, 0)
                drz_print(11, 0, "", 0, 0)
                drz_print(11, 0, "T from sample   :" & vbTab & Formatmor(Math.Abs(tlit), tlitalt, "0.####") & vbTab & "brutto data" & vbTab & Formatmor(Math.Abs(tbis), tbisalt, "0.####"), 0, 0)
                drz_print(11, 0, "T must be compared to t: " & vbTab & VB6.Format(tn, "0.####") & vbTab & "brutto data" & vbTab & VB6.Format(tnb, "0.####"), 0, 0)

                drz_print(11, 0, "if T > t regression of y related to x is significative  ", 0, 0)

                drz_print(11, 0, "", 0, 0)

                drz_forecolor(11, 0, QBColor(12))
                drz_print(11, 0, "The test validates the calculations significance for brutto data ", 0, 0)
                drz_print(11, 0, "but not for intra class means. (abnormal result)", 0, 0)

                drz_forecolor(11, 0, col)

            End If
            If Math.Abs(tlit) <= Math.Abs(tn) And Math.Abs(tbis) <= Math.Abs(tnb) Then
                drz_print(11, 0, "", 0, 0)
                drz_print(11, 0, "T from sample   :" & vbTab & Formatmor(Math.Abs(tlit), tlitalt, "0.####") & vbTab & "brutto data" & vbTab & Formatmor(Math.Abs(tbis), tbisalt, "0.####"), 0, 0)
                drz_print(11, 0, "T must be compared to t: " & vbTab & VB6.Format(tn, "0.####") & vbTab & "brutto data" & vbTab & VB6.Format(tnb, "0.####"), 0, 0)
                drz_print(11, 0, "if T > t regression of y related to x is significative  ", 0, 0)

                drz_print(11, 0, "", 0, 0)
                drz_forecolor(11, 0, QBColor(12))
                drz_print(11, 0, "Analysis of data concludes that the linear adjustment found is not significatif", 0, 0)

                drz_forecolor(11, 0, col)
            End If

            drz_print(11, 0, "", 0, 0)
            drz_print(11, 0, "(the first value given beneath concerns the case of constant classes).", 0, 0)
            ' Same F output as the French branch, with the f thresholds again printed as returned
            ' by fisapx.
            drz_print(11, 0, "F from sample =(ses/(p-1))/(srs/p(m-1))  :" & Space(1) & "constant classes " & Space(1) & VB6.Format(freg, "0.####") & vbTab & "brutto data  " & Space(1) & VB6.Format(fregbis, "0.####"), 0, 0)
            drz_print(11, 0, "F must be compared to f: constant classes.             " & Space(1) & fisapx((nt1 * prfm) - 2, 1) & vbTab & "brutto data  " & Space(1) & fisapx(nt2 - 2, 1), 0, 0)
            drz_print(11, 0, "if F > f, variable y is related to variable x.", 0, 0)
            drz_print(11, 0, "This test cannot give a different result than the previous one comparing 'T' and 't'.", 0, 0)
            drz_print(11, 0, "", 0, 0)
            ' Same F2 line and thresholds as in French; both values are shown, but only the raw
            ' one is tested below.
            drz_print(11, 0, "F2 from sample =(s2/(p-2)/(s3/p(m-1))  :" & Space(1) & "constant classes " & Space(1) & VB6.Format(freg2, "0.####") & vbTab & "brutto data  " & Space(1) & VB6.Format(freg2bis, "0.####"), 0, 0)
            drz_print(11, 0, "F2 must be compared to f2: constant classes.              " & Space(1) & fisapx(nt1 * (prfm - 1), nt1 - 2) & vbTab & "brutto data  " & Space(1) & fisapx(nt2 - nt1, nt1 - 2), 0, 0)
            drz_print(11, 0, "if F2 < f2, underlying relation between x and y is of linear type", 0, 0)
            drz_print(11, 0, "", 0, 0)
            ' Same rule as in French: freg2bis at or below fisapx(nt2 - nt1, nt1 - 2) counts as
            ' linear.
            If freg2bis <= fisapx(nt2 - nt1, nt1 - 2) Then
                drz_forecolor(11, 0, QBColor(2))
                drz_print(11, 0, "The test of linearity of the underlying relation is positiv. ", 0, 0)
                drz_forecolor(11, 0, col)
            End If
            If freg2bis > fisapx(nt2 - nt1, nt1 - 2) Then
                drz_forecolor(11, 0, QBColor(4))
                drz_print(11, 0, "The test of linearity of the underlying relation is negativ. ", 0, 0)
                drz_forecolor(11, 0, col)
            End If
        End If
        ' Feuille1 is hidden before the report display is shown modally; drz_showmodal(1, 0, 0)
        ' returns only when that display is closed.
        Feuille1.Hide()
        keyp = "ena"
        drz_showmodal(1, 0, 0)
        ' testkit(2) is checked once the modal display returns; True leaves without running
        ' prevision2.
        If testkit(2) = True Then Exit Sub
        ' prevision2 runs only after the report has been viewed, and Exit Sub keeps control from
        ' falling into the handler.
        prevision2()
        Exit Sub
' Error 6 is Overflow and 9 is Subscript out of range in VB's numbering. For these, Yes skips the
' failing statement with Resume Next, and any other answer lets the routine end normally.
errintervl:
5500:   If Err.Number = 6 Or Err.Number = 9 Then
            If showmess(1, mess(256, 0), 36, mess(37, 0)) = vbYes Then Resume Next
        Else
            ' For any other error, Yes retries the same statement with Resume, which repeats the
            ' error if nothing has changed. Any other answer reaches End, which stops the whole
            ' application.
            If showmess(1, mess(257, 0), 36, mess(37, 0)) = vbYes Then Resume
            End
        End If
    End Sub
End Module
