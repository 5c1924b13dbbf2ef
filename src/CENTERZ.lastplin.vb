' Prints the scale and range header of a plot into its frame on the printer, and measures the
' angle of a point about a center taken from pc16. lastplin returns at once unless imprimif
' reports printing for the device that detcca derives from prit and polar is not "O". Otherwise it
' writes every text group at the same vertical position ywprit, through curposxp slots 1 to 3, and
' stores the pen's horizontal position in cursoxp after each group. The x range is printed either
' as numbers passed to lastpritp, or, when qdat is o or O, as dates built by letcdat and formatted
' by cformat. The font may be shrunk to 10 while printing and is restored before prnow receives
' the same y position.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Text

Partial Module CENTERZ

    '-----------------------------------------------
    Public Sub lastplin(ByRef alp As Single, ByRef colo2 As Short, ByVal prit As Short)
        '---------------------------------------------------------------------
        '         Ecriture de l'entête dans un cadre
        '---------------------------------------------------------------------
        Dim ywprit As Single
        ' dsig carries one x limit to lastpritp when the range lies on one side of zero; xp0 and
        ' xp1 carry the left and right limits when it spans zero.
        Dim dsig As Double
        Dim sy1, sy2 As Single
        Dim lastp, magn As Short
        Dim hx As Single, xp0, xp1 As Double
        Dim jo As Integer
        ' msig holds the month name for letcdat. asig is passed empty, so the year or day reaches
        ' letcdat as a number instead.
        Dim asig As New System.Text.StringBuilder("")
        Dim msig As New System.Text.StringBuilder("")
        Dim cjour, premj As vbcompat.cdat
        Dim rprinter As Short
        ' Any runtime error below jumps to erreur, which asks the user whether to continue or to
        ' quit.
        On Error GoTo erreur
        '
        magn = detcca(prit)
        '
        cjour = initcdat()
        premj = initcdat()
        '
        If imprimif(magn) > 0 And polar <> "O" Then
            '-------les données sont imprimées
            lastp = 1
            program = "center" : mmodulo = "lastplin"
        Else
            lastp = 0
            ' Leaving here happens before the font is changed, so nothing needs to be restored.
            Exit Sub
        End If
        ' rprinter records that the font was forced to 10, so the size printerv2 can be put back
        ' after printing.
        If printerv2 > 10 Then
            rprinter = 1
            prz_fontsize(10)
        End If
        ' A zero colon1 is treated as 80, which selects the wide layout below (more than 70).
        If colon1 = 0 Then colon1 = 80
        If dpixtab = "O" And InStr(modulo, "a") > 0 Then
            ywprit = curposy
        Else
            ' Worked example: hli = 3 and cores1p = 1 give (3 - 1) * 16 * 1 = 32.
            ywprit = (hli - 1) * 16 * cores1p
        End If
114501:
        prz_forecolor(0)
114541:
        ' A wide layout prints the y and x limits next to eps and del. A narrow one (colon1 of 70
        ' or less) prints only the scales, eps and del.
        If colon1 > 70 Then
114561:
            prz_currenty(ywprit, 0, 0)
            curposxp(1, alp, colo2)
            ' The y scale factor echh(inst) is left out when yaxo is "Y".
            If yaxo <> "Y" Then
                prz_print("&Y=", 1)
                prz_print(VB6.Format(echh(inst), "0.00e+000"), 1)
                ' cursoxp is refreshed after each group so that later prints continue from where
                ' this one ended.
                cursoxp = prs_currentx(pzcase)
            End If
            If echelle <> "semilog" Then
                prz_print("y1,2=", 1)
                prz_print(formay1, 1)
                prz_print(",", 1)
                prz_print(formay2, 1)
                prz_print("eps=", 1)
                prz_print(CStr(epslon(inst)), 1)
                cursoxp = prs_currentx(pzcase)
            Else
                ' As on screen: eps is shown as Exp(|eps|), or 0 for a zero eps, and the lower bound
                ' as Exp(y1) less it, or 0 for a gap below 0.005.
                If epslon(inst) <> 0 Then sy2 = Math.Exp(Math.Abs(epslon(inst)))
                ' Example: with eps = 0, sy2 stays 0, and y1 = 0 gives sy1 = |1 - 0| = 1. A gap
                ' under 0.005 leaves sy1 at 0.
                If Math.Abs(Math.Exp(y1) - sy2) >= 0.005 Then sy1 = Math.Abs(Math.Exp(y1) - sy2)
                prz_print("y1,2=", 1)
                prz_print(VB6.Format(sy1, "0.00e+000"), 1)
                prz_print(",", 1)
                ' The upper bound is not tested against 0.005, so it is printed even when Exp(y2)
                ' is close to sy2.
                prz_print(VB6.Format(Math.Abs((Math.Exp(y2) - (sy2))), "0.00e+000"), 1)
                prz_print("eps=", 1)
                prz_print(VB6.Format(sy2, "0.00e+000"), 1)
                cursoxp = prs_currentx(pzcase)
            End If
            '-------3ème ligne 
114571:
            prz_currenty(ywprit, 0, 0)
            curposxp(2, alp, colo2)
            ' The x scale factor is left out when yaxo is "X" or the plot is polar.
            If yaxo <> "X" And polar <> "O" Then
                prz_print("&X=", 1)
                prz_print(VB6.Format(ecxx(inst), "0.00e+000"), 1)
                cursoxp = prs_currentx(pzcase)
            End If
            prz_print("x1,2=", 1)
            prz_print(formax1, 1)
            prz_print(",", 1)
            prz_print(formax2, 1)
            prz_print("del=", 1)
            prz_print(CStr(delta), 1)
            cursoxp = prs_currentx(pzcase)
            '
        Else
            '-------2ème ligne de 3
114631:
            prz_currenty(ywprit, 0, 0)
            curposxp(1, alp, colo2)
            If yaxo <> "Y" Then
                prz_print("&Y=", 1)
                prz_print(VB6.Format(echh(inst), "0.00e+000"), 1)
                cursoxp = prs_currentx(pzcase)
            End If
            If echelle <> "semilog" Then
                prz_print("eps=", 1)
                prz_print(CStr(epslon(inst)), 1)
                cursoxp = prs_currentx(pzcase)
            Else
                ' In semilog the narrow layout prints the eps label with no value.
                prz_print("eps=", 1)
                cursoxp = prs_currentx(pzcase)
            End If
            '
            '----------3ème ligne de 3
114641:
            prz_currenty(ywprit, 0, 0)
            curposxp(2, alp, colo2)
            If yaxo <> "X" And polar <> "O" Then
                prz_print("&X=", 1)
                prz_print(VB6.Format(ecxx(inst), "0.00e+000"), 1)
                cursoxp = prs_currentx(pzcase)
            End If
            prz_print("del=", 1)
            prz_print(CStr(delta), 1)
            cursoxp = prs_currentx(pzcase)
            '
114651:
        End If
        If polar <> "O" Then
            '-------2ème ligne colmax (1930)ssi polar est différent de O
114671:
            ' Any qdat other than o or O prints the x limits as plain numbers; o or O prints them
            ' as dates.
            If qdat <> "o" And qdat <> "O" Then
                '-----------2-) On affiche l'abscisse en jour -------
114681:
                ' When both x1 >= 0 and x2 <= 0 hold, the second assignment overwrites the first.
                ' Example: nlcou = 600, esp = 40, ph2 = 10, co = 2, ex2 = 1, delta = 20 and fax =
                ' 2 give ((540 / 2) - 20) * 0.01 = 2.5.
                If x1 >= 0 Or x2 <= 0 Then
                    If x1 >= 0 Then _
                        dsig = (((nlcou - esp - ph2 * co) / co / ex2) - (delta)) * 10 ^ -fax
                    If x2 <= 0 Then _
                        dsig = -((-ph2 * co + nesp2) / co / ex2 - (delta)) * 10 ^ -fax
114721:
                    prz_currenty(ywprit, 0, 0)
                    curposxp(3, alp, colo2)
                    prz_print("Lx=", 1)
                    cursoxp = prs_currentx(pzcase)
                    lastpritp(dsig, 0)
115041:
                Else
115051:
                    ' The range spans zero, so both limits are computed: xp0 from the left offset
                    ' nesp2 and xp1 from the right edge nlcou - esp, each scaled by 10 ^ -fax.
                    If x1 < 0 And x2 > 0 Then
                        xp0 = ((ph2 * co - nesp2) / co / ex2 - (delta)) * 10 ^ -fax
                        xp1 = (((nlcou - esp - ph2 * co) / co / ex2) - (delta)) * 10 ^ -fax
115251:
                        prz_currenty(ywprit, 0, 0)
                        curposxp(3, alp, colo2)
115261:
                        prz_print("Lx=", 1)
                        cursoxp = prs_currentx(pzcase)
                        lastpritp(xp0, xp1)
115431:
                    Else
115441:
                    End If
115451:
                End If
115461:
            Else
                '-----------------------------------------------------------
                '-----------2-) On affiche l'abscisse en date julienne ------
                '
116211:
116221:
                If x1 >= 0 Then
                    '-------les abscisses sont positives
116231:
                    hx = (nlcou - esp - ph2 * co)
                    ' The position is converted to a whole day number. The implicit Double to
                    ' Integer conversion rounds half to even, and a value outside the Integer
                    ' range raises an error that goes to the handler.
                    jo = hx / co / ex2 - (delta)
                    msig.Remove(0, msig.Length)
                    msig.Append(calcul.moslit(calcul.month2(jo), langue))
116241:
                    ' A span over 365 shows month and year: premj gets the month name and cjour
                    ' the year. A shorter span shows day and month: premj gets the day and cjour
                    ' the month name.
                    If x2 - x1 > 365 Then
116251:
                        letcdat(1, calcul.year2(jo), asig, cjour)
116261:
                        letcdat(2, 0, msig, premj)
116271:
                    Else
116281:
                        letcdat(2, 0, msig, cjour)
116291:
                        letcdat(3, calcul.day2(jo), asig, premj)
116301:
                    End If
116311:
                    ' "actuel" prints a two-digit year for long spans. "actuel+" and "histo" below
                    ' print four digits. The short-span print in the Else further down does not
                    ' test century.
                    If century = "actuel" Then
116321:
                        If x2 - x1 > 365 Then
                            prz_currenty(ywprit, 0, 0)
                            curposxp(3, alp, colo2)
                            prz_print("Lx=", 1)
                            prz_print(cformat(premj, "&&&"), 1)
                            prz_print(Space(1), 1)
                            prz_print(cformat(cjour, "\.##"), 1)
                            cursoxp = prs_currentx(pzcase)
116331:
                        Else
                            prz_currenty(ywprit, 0, 0)
                            curposxp(3, alp, colo2)
                            prz_print("Lx=", 1)
                            prz_print(cformat(premj, "##\. "), 1)
                            prz_print(cformat(cjour, "&&&"), 1)
                            cursoxp = prs_currentx(pzcase)
                        End If
                    End If
116341:
                    If x2 - x1 > 365 Then
116351:
                        If century = "actuel+" Then
116361:
                            prz_currenty(ywprit, 0, 0)
                            curposxp(3, alp, colo2)
                            prz_print("Lx=", 1)
                            prz_print(cformat(premj, "&&&"), 1)
                            prz_print(Space(1), 1)
                            prz_print(cformat(cjour, "\.####"), 1)
                            cursoxp = prs_currentx(pzcase)
116371:
                        End If
116381:
                        If century = "histo" Then
116391:
                            prz_currenty(ywprit, 0, 0)
                            curposxp(3, alp, colo2)
                            prz_print("Lx=", 1)
                            prz_print(cformat(premj, "&&&"), 1)
                            prz_print(Space(1), 1)
                            prz_print(cformat(cjour, "\.####"), 1)
                            cursoxp = prs_currentx(pzcase)
116401:
                        End If
116411:
                    Else
116421:
                        prz_currenty(ywprit, 0, 0)
                        curposxp(3, alp, colo2)
                        prz_print("Lx=", 1)
                        prz_print(cformat(premj, "##\. "), 1)
                        prz_print(cformat(cjour, "&&&"), 1)
                        cursoxp = prs_currentx(pzcase)
116431:
                    End If
116441:
                Else
                    '-------les abscisses sont négatives
116451:
                End If
116461:
                ' With negative abscissas the date comes from the left offset nesp2 rather than
                ' the right edge, and the month is printed with the "$" format instead of "&&&".
                If x2 <= 0 Then
                    '-------les abscisses sont négatives
116471:
                    hx = -ph2 * co + nesp2
                    jo = hx / co / ex2 - (delta)
                    msig.Remove(0, msig.Length)
                    msig.Append(calcul.moslit(calcul.month2(jo), langue))
116481:
                    ' The span is measured as |x1 - x2|, which equals x2 - x1 because x1 is not
                    ' larger than x2 here.
                    If Math.Abs(x1 - x2) > 365 Then
116491:
                        letcdat(1, calcul.year2(jo), asig, cjour)
116501:
                        letcdat(2, 0, msig, premj)
116511:
                    Else
116521:
                        letcdat(2, 0, msig, cjour)
116531:
                        letcdat(3, calcul.day2(jo), asig, premj)
116541:
                    End If
116551:
                    If Math.Abs(x1 - x2) > 365 Then
116561:
                        prz_currenty(ywprit, 0, 0)
                        curposxp(3, alp, colo2)
                        prz_print("Lx=", 1)
                        prz_print(cformat(premj, "$"), 1)
                        prz_print(cformat(cjour, "\.####"), 1)
                        cursoxp = prs_currentx(pzcase)
116571:
                    Else
116581:
                        prz_currenty(ywprit, 0, 0)
                        curposxp(3, alp, colo2)
                        prz_print("Lx=", 1)
                        prz_print(cformat(premj, "##\."), 1)
                        prz_print(cformat(cjour, "$"), 1)
                        cursoxp = prs_currentx(pzcase)
116591:
                    End If
116601:
                Else
                    '-------les abscisses sont positives
116611:
                End If
116621:
                ' When the range spans zero, the left-edge date is printed first with the Lx=
                ' label. The right-edge date is then computed and printed through the same slot-3
                ' call, without the label.
                If x1 < 0 And x2 > 0 Then
                    '----******-------les abscisses sont des deux signes, En date julienne
116631:
                    hx = -ph2 * co + nesp2
                    jo = hx / co / ex2 - (delta)
                    msig.Remove(0, msig.Length)
                    msig.Append(calcul.moslit(calcul.month2(jo), langue))
116641:
                    If Math.Abs(x2) + Math.Abs(x1) > 365 Then
116651:
                        letcdat(1, calcul.year2(jo), asig, cjour)
116661:
                        letcdat(2, 0, msig, premj)
116671:
                    Else
116681:
                        letcdat(2, 0, msig, cjour)
116691:
                        letcdat(3, calcul.day2(jo), asig, premj)
116701:
                    End If
116711:
                    If Math.Abs(x1) + Math.Abs(x2) > 365 Then
116721:
                        prz_currenty(ywprit, 0, 0)
                        curposxp(3, alp, colo2)
                        prz_print("Lx=", 1)
                        prz_print(cformat(premj, "$"), 1)
                        prz_print(cformat(cjour, "\.####"), 1)
                        cursoxp = prs_currentx(pzcase)
116731:
                        hx = (nlcou - esp - ph2 * co)
                        jo = hx / co / ex2 - (delta)
                        msig.Remove(0, msig.Length)
                        msig.Append(calcul.moslit(calcul.month2(jo), langue))
116741:
                        ' In this branch the sum has already passed 365 at the outer test, so the
                        ' year and month pair is built again.
                        If Math.Abs(x2) + Math.Abs(x1) > 365 Then
116751:
                            letcdat(1, calcul.year2(jo), asig, cjour)
116761:
                            letcdat(2, 0, msig, premj)
116771:
                        Else
116781:
                            letcdat(2, 0, msig, cjour)
116791:
                            letcdat(3, calcul.day2(jo), asig, premj)
116801:
                        End If
116811:
                        prz_currenty(ywprit, 0, 0)
                        curposxp(3, alp, colo2)
                        prz_print(cformat(premj, "$"), 1)
                        prz_print(cformat(cjour, "\.####"), 1)
                        cursoxp = prs_currentx(pzcase)
116821:
                    Else
116831:
                        prz_currenty(ywprit, 0, 0)
                        curposxp(3, alp, colo2)
                        prz_print("Lx=", 1)
                        prz_print(cformat(premj, "##\."), 1)
                        prz_print(cformat(cjour, "$"), 1)
                        cursoxp = prs_currentx(pzcase)
116841:
                        hx = (nlcou - esp - ph2 * co)
                        jo = hx / co / ex2 - (delta)
                        msig.Remove(0, msig.Length)
                        msig.Append(calcul.moslit(calcul.month2(jo), langue))
116851:
                        ' This sum equals the one that failed the outer test, so the day and month
                        ' pair is built here.
                        If Math.Abs(x2) + Math.Abs(x1) > 365 Then
116861:
                            letcdat(1, calcul.year2(jo), asig, cjour)
116871:
                            letcdat(2, 0, msig, premj)
116881:
                        Else
116891:
                            letcdat(2, 0, msig, cjour)
116901:
                            letcdat(3, calcul.day2(jo), asig, premj)
116911:
                        End If
116921:
                        prz_currenty(ywprit, 0, 0)
                        curposxp(3, alp, colo2)
                        prz_print(cformat(premj, "##\."), 1)
                        prz_print(cformat(cjour, "$"), 1)
                        cursoxp = prs_currentx(pzcase)
116931:
                    End If
116941:
                Else
                    '----------les abscisses sont de même signe
116951:
                End If
            End If
        End If
        ' The font is restored only if it was forced to 10 above.
        If rprinter = 1 Then
            rprinter = 0
            prz_fontsize(printerv2)
        End If
        '
        If polar <> "O" Then prnow(CShort(ywprit), prit)
        '
        Exit Sub
erreur:
117002:
        ' errorplus is called before msgplus is read for the message, so msgplus must already be
        ' set when it is used.
        errorplus()
        ' A reply of 6 resumes at the statement after the one that failed. Any other reply goes to
        ' suite and ends the run.
        If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
117612:
            Resume Next
        End If
        Resume suite
suite:
117632:
        ' repet counts the aborts, and varquit = "O" is set before sortie is called.
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub

    ''' <summary>
    ''' Returns the angle of (x, y) in radians, counter-clockwise from the +x direction, about the
    ''' center pc16(snst, 1), pc16(snst, 2). y is negated because it grows downward.
    ''' </summary>
    Public Function canglp(ByRef snst As Short, ByRef x As Single, ByRef y As Single) As Single
        '--------------------------------------------------------------
        '     Calcul de l'angle du pointeur sur la boussole de précession
        '--------------------------------------------------------------
        Dim pset As Single
        '
        '----calcul de l'angle
        '
        If y <= pc16(snst, 2) And x > pc16(snst, 1) Then _
            pset = Math.Atan(-(y - pc16(snst, 2)) / (x - pc16(snst, 1)))
        ' A point below and to the right gives a negative atan; adding 2π maps it into (3π/2, 2π).
        If y > pc16(snst, 2) And x > pc16(snst, 1) Then _
            pset = 2 * CSng(Math.PI) + Math.Atan(-(y - pc16(snst, 2)) / (x - pc16(snst, 1)))
        ' On the left, adding π gives the correct quadrant whatever the sign of atan. Example:
        ' center (100, 100) and point (90, 90) give atan(-1) + π = 3π/4, about 2.36.
        If y <= pc16(snst, 2) And x < pc16(snst, 1) Then _
            pset = CSng(Math.PI) + Math.Atan(-(y - pc16(snst, 2)) / (x - pc16(snst, 1)))
        If y > pc16(snst, 2) And x < pc16(snst, 1) Then _
            pset = CSng(Math.PI) + Math.Atan(-(y - pc16(snst, 2)) / (x - pc16(snst, 1)))
        ' A point with x equal to the center's x matches no branch, so the default 0 is returned.
        canglp = pset
        Exit Function
    End Function

End Module
