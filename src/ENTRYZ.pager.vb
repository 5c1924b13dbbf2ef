' Shows the program's help notice, framed by asterisks, on drawing surface 11, index 0. It first
' clears the surface and picks indent, border-width and row-count values from the font name, from
' testpfm("std") and from the horizontal resolution resoh. It then finds the frame's left and
' right x positions by printing probe text and reading the cursor. With those positions it fills a
' background rectangle and prints the French or English notice, chosen by langue. Last, it adds
' the right-hand border one asterisk per row at the measured right edge.
Option Strict Off
Option Explicit On

Partial Module ENTRYZ
	
	''' <summary>
	''' Takes no arguments and returns nothing. It reads the shared values resoh, curSM and langue
	''' and writes the shared sp, which ends up holding the left indent in spaces used by every
	''' printed row.
	''' </summary>
	Public Sub pager()
		
		'Cette sous-routine affiche la notice
		
		Dim y, taille0, lp, inc, lpa, posit, lp2 As Short
		' Left and right horizontal edges of the frame, both taken from the cursor after printing
		' probe text, so they follow the real width of the current font.
		Dim xdeb, xfin As Single
		Dim pad, pad2 As Short
		Dim retrait, nlig As Short
		Dim deltax As Single
        ' Background colour and scale mode are set before the first clear and before any position
        ' is read through wxs and wxi.
        Call drz_backcolor(11, 0, 16777164)
        Call drz_scalemode(11, 0, 4)

		Call drz_cls(11, 0)

		'Définit le retrait des lignes imprimées
        If drs_fontname(11, 0) = "MS Sans Serif" Then
            lp = 30
            pad = 10
            taille0 = 110
            If testpfm("std") = 0 Then
                lpa = 28
            Else
                lpa = 30
            End If
        Else
            lp = 55
            pad = 18
            taille0 = 120
            If testpfm("std") = 0 Then
                lpa = 30
            Else
                lpa = 32
            End If
        End If
        ' With testpfm("std") = 0, rows get no extra inner indent and the measured edges are
        ' pulled inward by deltax 0.5 on each side. Otherwise each left asterisk is followed by
        ' inc = 15 spaces, and the top and bottom borders gain 2 * lp2 = 4 asterisks over the
        ' measured width.
        If testpfm("std") = 0 Then
            posit = 131
            lp2 = 0
            pad2 = -4
            deltax = 0.5
            inc = 0
        Else
            posit = 131
            lp2 = 2
            pad2 = 0
            deltax = 0
            inc = 15
        End If

        ' Only a horizontal resolution strictly above 640 uses the larger indent; exactly 640 or
        ' less takes pad.
        If resoh > 640 Then
            retrait = lp
        Else
            retrait = pad
        End If

        ' The indent is scaled against a 640-wide reference. For example, with MS Sans Serif and
        ' resoh = 1280, retrait = 30 and sp = 30 * (1280 / 640) = 60; with inc = 15 added below,
        ' each row starts with 75 spaces.
        sp = CType(retrait * (resoh / 640), Single)

		' curtarget is set to 0 and ivisible is called with zeros before any notice text is
		' printed.
		f1imag2.curtarget = 0
		Call f1imag2.ivisible(0, 0)
		
		' inc is added after the resolution scaling, so the extra inner offset is the same on
		' every screen size.
		sp = sp + inc

		' Probe print: after sp spaces, the cursor x gives the frame's left edge, shifted right by
		' deltax converted through wxs.
		Call drz_print(11, 0, Space(sp), 1, 0)
		'Trace une ligne pour encadrer le texte
		xdeb = drs_currentx(11, 0) + wxs(0, deltax, curSM, "x")
		' The surface is cleared after each probe, so no probe text stays on screen.
		Call drz_cls(11, 0)
		' The second probe prints the same indent followed by taille0 asterisks; the cursor x
		' after it, less deltax, becomes the right edge that the final loop also uses.
		Call drz_print(11, 0, Space(sp) & New String("*", taille0), 1, 0)
        xfin = drs_currentx(11, 0) - wxs(0, deltax, curSM, "x")
		Call drz_cls(11, 0)

		' Only langue = "F" gives the French text; any other value falls through to English.
		If langue = "F" Then
			' Fills a box from (xdeb, 0) to (xfin, lpa rows converted to y by wxi) with style
			' "BF". The cursor is then reset to 0, 0, so the text starts at the top of the area
			' the probes used.
			Call drz_line(11, 0, xdeb, 0, xfin, wxi(0, lpa, curSM, "y"), 0, 0, 13434879, "BF")
			Call drz_currentx(11, 0, 0.0!, 0, 0)
			Call drz_currenty(11, 0, 0.0!, 0, 0)
			'Dessine le cadre
			Call drz_print(11, 0, Space(sp) & New String("*", taille0 + 2 * lp2), 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                                          PROGRAMME   T  R  A  C  E  R                                            ", 0, 0)
			' Line under the title: an asterisk, a space, then taille0 + pad2 asterisks, which is
			' four fewer than taille0 when testpfm("std") = 0.
			Call drz_print(11, 0, Space(sp) & "* " & New String("*", taille0 + pad2), 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               Ce programme vous permet de visualiser à l'écran des courbes                            ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               à l'intérieur de deux axes gradués ; les coordonnées peuvent être                        ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               de grandeur quelconque, il peut s'agir soit de deux quantités                               ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               soit d'une quantité par rapport à une échelle de temps sur l'axe                           ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               horizontal." & Space(101), 0, 0)
			' Blank row inside the frame: only the left asterisk followed by posit spaces.
			Call drz_print(11, 0, Space(sp) & "*" & Space(posit), 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               S'il s'agit de dates celles-ci sont également de grandeur                                    ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               quelconque, vous pouvez les définir en introduisant l'année, le mois                    ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               et le jour ou seulement l'année et le mois, ou encore seulement l'année.              ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               Si mois et jours ne sont pas introduits, ils sont fixés à 6 pour le                           ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               mois et 15 pour le jour. L'année peut être également omise, dans le cas où        ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               elle est sans conséquence, elle est alors entrée comme l'année en cours.            ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               Il est demandé par ailleurs le nombre de chiffres significatifs pour                       ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               les x et les y ; cela détermine le nombre de chiffres sur les                                 ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               graduations des axes (de 2 à 7 chiffres).                                                           ", 0, 0)
			' Blank row separating the paragraph on significant figures from the one on weights.
			Call drz_print(11, 0, Space(sp) & "*" & Space(posit), 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               Enfin vous pouvez introduire une pondération pour chaque courbe,                     ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               dans ce cas un premier tracé sera affiché avec une pondération 1 et                  ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               un deuxième affichage sera effectué avec les pondérations définies                   ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               pour chaque courbe : exemple valeurs unitaires d'un article et valeur                 ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               totale en stock.                                                                       ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               La précision du tracé est déterminée par la définition de l'écran :                       ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               640 points par 480 au minimum, soit une précision de l'ordre d'un 500 ième.         ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               Cependant vous pouvez tracer un graphique de taille plus réduite.                     ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               Le nombre de lignes et de colonnes du graphique sont des paramêtres                ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               à fournir au programme.                                                                                  ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               Il est à noter que l'ordre des points tracés est celui de leur saisie,                      ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               par conséquent il est important de saisir les coordonnées par ordre                     ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               croissant s'il s'agit par exemple de dates.                                                         ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               le nombre de courbes est limité à 25. Le tracé peut être imprimé.                                                    ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "               (cliquez sur l'écran ou sur la touche 'p' pour imprimer).        ", 0, 0)
			' Bottom border, the same length as the top border.
			Call drz_print(11, 0, Space(sp) & New String("*", taille0 + 2 * lp2), 0, 0)
			' The French notice uses one row fewer for the right border than the English one,
			' matching its one-row-shorter fill box.
			nlig = lpa - 1
		Else
			' English fill box is one row taller (lpa + 1) than the French one.
			Call drz_line(11, 0, xdeb, 0, xfin, wxi(0, lpa + 1, curSM, "y"), 0, 0, 13434879, "BF")
			Call drz_currentx(11, 0, 0.0!, 0, 0)
			Call drz_currenty(11, 0, 0.0!, 0, 0)
			'Dessine le cadre
			Call drz_print(11, 0, Space(sp) & New String("*", taille0 + 2 * lp2), 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                                            PROGRAM   T  R  A  C  E  R                                              ", 0, 0)
			' Unlike the French version, the English separator has no space after the first
			' asterisk, and its count is converted with CShort.
			Call drz_print(11, 0, Space(sp) & "*" & New String("*", CShort(taille0 + pad2)), 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    This program enables to visualize on screen plots                                          ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    inside of two graduated axes; the coordinates can be                                     ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    of any scale, it might be either two quantities, either one                                 ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    quantity related to a time scale on 'ox' axis (horizontal axis)                             ", 0, 0)
			' Two consecutive blank rows end the English first paragraph, where the French text
			' has one.
			Call drz_print(11, 0, Space(sp) & "*" & Space(posit), 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(posit), 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    If it is dates they are also of any greatness                                                   ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    you may define them by entering the year, month and day                                ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    or only the year and the month, or still only the year.                                      ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    If months and days are not given, they are set at 6 for the month                      ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    and 15 for the day. The year can also be omitted, in the case where                 ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    it has no effect, it is set in that case as the current year.                                ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    The number of significative figures is also requested for graduations                  ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    of axes 'x' and 'y' ; this will have for result the number of figures                      ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    in which these graduations will appear on the graph (from 2 to 7 figures).          ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(posit), 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    At last you may define a weight for each curve,                                              ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    In that case a first graph will be plotted with a weight of 1 and                         ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    a second graph will be displayed with the weights defined                               ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    for each curve : for instance unit value of a stock price                                  ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    and total value owned.                                                                                 ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                   The accuracy of the graph is defined by the screen definition :                          ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    640 points by 480 as minimum, that means a resolution of 1/500 .                     ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    Nevertheless you can make graph of smallest size.                                         ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    The number of lines and columns are parameters                                           ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    requested by the program. It must be noticed that the order                              ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    in which points are plotted is the order in which they have been entered,          ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    it is thus important to enter them in increasing order                                      ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    if it is dates for example.                                                                             ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    The number of curves is limited to 25.        ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                    The graph can be printed on paper.          ", 0, 0)
			Call drz_print(11, 0, Space(sp) & "*" & Space(inc) & "                   (click on the screen or on the 'p' key to send to printer).                                                              ", 0, 0)
			' Bottom border, matching the English top border.
			Call drz_print(11, 0, Space(sp) & New String("*", taille0 + 2 * lp2), 0, 0)
			' nlig is lpa here, one more than in the French branch.
			nlig = lpa
		End If
		' Printed rows carry no right-hand asterisk, so the right border is drawn here. For each
		' row from 1 to nlig the cursor moves to row y (wxi converts the row to a y value) and to
		' x = xfin, then one asterisk is printed. Row 0, where the top border was printed after
		' the cursor reset, is skipped.
		For y = 1 To nlig
			Call drz_currenty(11, 0, wxi(0, y, curSM, "y"), 0, 0)
            ' x is set again on every pass because printing the asterisk moves the cursor.
            Call drz_currentx(11, 0, xfin, 0, 0)
            Call drz_print(11, 0, "*", 0, 0)
		Next y
		
	End Sub
	
End Module
