' Draws one histogram bar per call for point f of series limi1 in group ijl, reading its positions
' from the shared arrays sx, sx2 and sy. Module-level settings steer every routine. nodick = "O"
' reduces the bar to a single line; otherwise motif picks a solid fill, longitudinal hatching or
' lateral hatching. emphisto = "O" stacks each bar from the end of the previous point instead of
' from the baseline. hystoh and hystohp draw horizontal bars on two outputs (drz_line/hbarreh with
' sx, ph1 and couleur, versus prz_line/hbarrehp with sx2, ph2 and couleur2), hystov draws vertical
' bars, and hystohp2 strokes its own patterns through prz_line.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Module CENTERZ
    ''' <summary>
    ''' Horizontal bar from ph1 to sx(f) at height sy(f); when stacking and f &gt; 1 it starts at
    ''' sx(f-1) instead. A zero sx(f-1) is first replaced by ph1 and written back into the shared
    ''' array, so a stacked bar never starts from 0.
    ''' </summary>
    Sub hystoh(ByRef f As Short, ByRef limi1 As Short, ByRef ijl As Integer)

        Dim pasect As Short
        Dim temp As Single
        'ON VERIFIE LA DERNIERE VALEUR ; PEUT-MÊTRE ENCORE À 0
        If f > 1 And sx(f - 1, limi1, ijl) = 0 Then sx(f - 1, limi1, ijl) = ph1

        If nodick = "O" Then
            'SI L'OPTION EMPHISTOGRAMME FINI
            If emphisto <> "O" Or f = 1 Then
                drz_line(191, inst, ph1, sy(f, limi1, ijl), sx(f, limi1, ijl), sy(f, limi1, ijl), 0, 0, couleur, "")
            Else
                ' Stacked case: the line starts where the previous point's bar ended.
                drz_line(191, inst, sx(f - 1, limi1, ijl), sy(f, limi1, ijl), sx(f, limi1, ijl), sy(f, limi1, ijl), 0, 0, couleur, "")
            End If
        Else
            'SI L'OPTION EMPHISTOGRAMME FINI
            If motif = "plein" Or motif = "solid" Then
                If emphisto <> "O" Or f = 1 Then
                    ' The first argument selects the pattern (1 solid, 2 longitudinal, 3 lateral),
                    ' the second its step, and the fourth is where the bar starts.
                    hbarreh(1, 1, sy(f, limi1, ijl), ph1, couleur)
                Else
                    'SI C'EST MODULE
                    If (sy(f, limi1, ijl) - sy(1, limi1, ijl)) <= (0.1 * sy(1, limi1, ijl)) Then
                        ' A stacked point whose sy is at most 10% above sy(1) is drawn at sy(1).
                        ' With sy(1) = 100 and sy(f) = 108, 8 <= 10, so the bar sits at 100; sy(f)
                        ' = 115 keeps 115. Any sy below sy(1) also passes the test.
                        hbarreh(1, 1, sy(1, limi1, ijl), sx(f - 1, limi1, ijl), couleur)
                    Else
                        hbarreh(1, 1, sy(f, limi1, ijl), sx(f - 1, limi1, ijl), couleur)
                    End If
                End If
            End If
            'SI L'OPTION HACHURE LONGITUDINALE
            If motif = "hachures longitudinales" Or motif = "longitudinal lines" Then
                ' dicval above 15 doubles the hatch step from 2 to 4.
                If dicval > 15 Then pasect = 4 Else pasect = 2
                'SI L'OPTION EMPHISTOGRAMME FINI
                If emphisto <> "O" Or f = 1 Then
                    hbarreh(2, pasect, sy(f, limi1, ijl), ph1, couleur)

                Else
                    If (sy(f, limi1, ijl) - sy(1, limi1, ijl)) <= (0.1 * sy(1, limi1, ijl)) Then
                        hbarreh(2, pasect, sy(1, limi1, ijl), sx(f - 1, limi1, ijl), couleur)
                    Else
                        hbarreh(2, pasect, sy(f, limi1, ijl), sx(f - 1, limi1, ijl), couleur)
                    End If
                End If
            End If

            If motif = "hachures latérales" Or motif = "lateral side lines" Then
                'SI L'OPTION EMPHISTOGRAMME FINI
                If emphisto <> "O" Or f = 1 Then
                    ' The step sign follows the bar direction: sx(f) = 40 with ph1 = 10 gives +3,
                    ' and a bar ending at or before the baseline gives -3.
                    temp = sx(f, limi1, ijl) - ph1
                    If temp > 0 Then pasect = 3 Else pasect = -3
                    hbarreh(3, pasect, sy(f, limi1, ijl), ph1, couleur)
                Else
                    ' When stacked, the direction is measured from the previous point's end
                    ' instead of ph1.
                    temp = sx(f, limi1, ijl) - sx(f - 1, limi1, ijl)
                    If temp > 0 Then pasect = 3 Else pasect = -3
                    If (sy(f, limi1, ijl) - sy(1, limi1, ijl)) <= (0.1 * sy(1, limi1, ijl)) Then
                        hbarreh(3, pasect, sy(1, limi1, ijl), sx(f - 1, limi1, ijl), couleur)
                    Else
                        hbarreh(3, pasect, sy(f, limi1, ijl), sx(f - 1, limi1, ijl), couleur)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirrors hystoh on the second output. sx2, ph2 and couleur2 replace sx, ph1 and couleur, and
    ''' prz_line/hbarrehp replace drz_line/hbarreh; the height still comes from sy.
    ''' </summary>
    Sub hystohp(ByRef f As Short, ByRef limi1 As Short, ByRef ijl As Integer)

        Dim pasect As Short
        Dim temp As Single
        'ON VERIFIE LA DERNIERE VALEUR ; PEUT-MÊTRE ENCORE À 0
        If f > 1 And sx2(f - 1, limi1, ijl) = 0 Then sx2(f - 1, limi1, ijl) = ph2

        If nodick = "O" Then
            'SI L'OPTION EMPHISTOGRAMME FINI
            If emphisto <> "O" Or f = 1 Then
                prz_line(ph2, sy(f, limi1, ijl), sx2(f, limi1, ijl), sy(f, limi1, ijl), 0, 0, couleur2, "", "histo empilé")
            Else
                prz_line(sx2(f - 1, limi1, ijl), sy(f, limi1, ijl), sx2(f, limi1, ijl), sy(f, limi1, ijl), 0, 0, couleur2, "", "histo empilé")
            End If
        Else
            'SI L'OPTION EMPHISTOGRAMME FINI
            If motif = "plein" Or motif = "solid" Then
                If emphisto <> "O" Or f = 1 Then
                    hbarrehp(1, 1, sy(f, limi1, ijl), ph2, couleur2)
                Else
                    'SI C'EST MODULE
                    If (sy(f, limi1, ijl) - sy(1, limi1, ijl)) <= (0.1 * sy(1, limi1, ijl)) Then
                        hbarrehp(1, 1, sy(1, limi1, ijl), sx2(f - 1, limi1, ijl), couleur2)
                    Else
                        hbarrehp(1, 1, sy(f, limi1, ijl), sx2(f - 1, limi1, ijl), couleur2)
                    End If
                End If
            End If
            'SI L'OPTION HACHURE LONGITUDINALE
            If motif = "hachures longitudinales" Or motif = "longitudinal lines" Then
                If dicval > 15 Then pasect = 4 Else pasect = 2

                'SI L'OPTION EMPHISTOGRAMME FINI
                If emphisto <> "O" Or f = 1 Then
                    hbarrehp(2, pasect, sy(f, limi1, ijl), ph2, couleur2)
                Else
                    If (sy(f, limi1, ijl) - sy(1, limi1, ijl)) <= (0.1 * sy(1, limi1, ijl)) Then
                        hbarrehp(2, pasect, sy(1, limi1, ijl), sx2(f - 1, limi1, ijl), couleur2)
                    Else
                        hbarrehp(2, pasect, sy(f, limi1, ijl), sx2(f - 1, limi1, ijl), couleur2)
                    End If
                End If
            End If

            If motif = "hachures latérales" Or motif = "lateral side lines" Then
                ' The sign is first taken against ph2 and is recomputed against sx2(f-1) below for
                ' stacked points.
                temp = sx2(f, limi1, ijl) - ph2
                If temp > 0 Then pasect = 3 Else pasect = -3

                'SI L'OPTION EMPHISTOGRAMME FINI
                If emphisto <> "O" Or f = 1 Then
                    hbarrehp(3, pasect, sy(f, limi1, ijl), ph2, couleur2)
                Else
                    temp = sx2(f, limi1, ijl) - sx2(f - 1, limi1, ijl)
                    If temp > 0 Then pasect = 3 Else pasect = -3
                    If (sy(f, limi1, ijl) - sy(1, limi1, ijl)) <= (0.1 * sy(1, limi1, ijl)) Then
                        hbarrehp(3, pasect, sy(1, limi1, ijl), sx2(f - 1, limi1, ijl), couleur2)
                    Else
                        hbarrehp(3, pasect, sy(f, limi1, ijl), sx2(f - 1, limi1, ijl), couleur2)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws the bar from ph2 to sx(f) at sy(f) and, unless nodick = "O", adds a band dicval units
    ''' wide on the side chosen by the sign of PRINCIPZ.y2. It reads sx rather than sx2, uses
    ''' couleur, and does no stacking.
    ''' </summary>
    Sub hystohp2(ByRef f As Short, ByRef limi1 As Short, ByRef ijl As Integer)

        Dim pasect, i, j, signex, signey As Short
        Dim temp As Single
        Dim x1, y1, x2, y2 As Single

        If nodick = "O" Then
            prz_line(ph2, sy(f, limi1, ijl), sx(f, limi1, ijl), sy(f, limi1, ijl), 0, 0, couleur, "", "histohp2")
        Else
            If motif = "plein" Or motif = "solid" Then
                ' A negative PRINCIPZ.y2 puts the band on the other side of the bar. signex stays
                ' 0, so every offset along the bar axis vanishes.
                If PRINCIPZ.y2 < 0 Then signey = -1 Else signey = 1
                signex = 0
                ' Each pass outlines a rectangle one unit wider. Only the first pass draws the
                ' base line; later passes hand sx and sy to prz_currentx and prz_currenty before
                ' the offset strokes.
                For i = 1 To dicval
                    If i = 1 Then
                        prz_line(ph2, sy(f, limi1, ijl), sx(f, limi1, ijl), sy(f, limi1, ijl), 0, 0, couleur, "", "histohp2")
                    Else
                        prz_currentx(sx(f, limi1, ijl), 0, 0)
                        prz_currenty(sy(f, limi1, ijl), 0, 0)
                    End If

                    x1 = 0
                    y1 = 0
                    x2 = signex * i
                    y2 = (-signey) * i
                    ' Strokes passed with 1, 1 are built from offsets around 0 rather than from
                    ' sx/sy. This one is (0, -signey*i), i units across the bar.
                    prz_line(x1, y1, x2, y2, 1, 1, couleur, "", "histohp2")
                    y2 = 0
                    x2 = 0
                    y1 = -(sx(f, limi1, ijl) - ph2)
                    x1 = 0
                    ' The arguments go in as (y2, x2, y1, x1), so the second point is (-(sx -
                    ' ph2), 0): a stroke the length of the bar, back toward ph2.
                    prz_line(y2, x2, y1, x1, 1, 1, couleur, "", "histohp2")
                    x1 = 0
                    y1 = 0
                    x2 = (-signex) * i
                    y2 = signey * i
                    ' Comes back the same i units across, closing this pass's rectangle.
                    prz_line(x1, y1, x2, y2, 1, 1, couleur, "", "histohp2")
                Next i
            End If
            If motif = "hachures longitudinales" Or motif = "longitudinal lines" Then
                If PRINCIPZ.y2 < 0 Then signey = -1 Else signey = 1
                signex = 0
                If dicval > 15 Then pasect = 4 Else pasect = 2
                ' i is changed once inside the loop so the hatches land on multiples of the step.
                ' With pasect = 2, i runs 1, 3→2, 4, 6…; with pasect = 4 it runs 1, 5→4, 8, 12…
                For i = 1 To dicval Step pasect
                    If i = 1 Then
                        prz_line(ph2, sy(f, limi1, ijl), sx(f, limi1, ijl), sy(f, limi1, ijl), 0, 0, couleur, "", "histohp2")

                    Else
                        If i = pasect + 1 Then i = i - 1
                        ' Absolute stroke from the bar end, i units across; only the second
                        ' coordinate moves because signex is 0.
                        prz_line(sx(f, limi1, ijl), sy(f, limi1, ijl), sx(f, limi1, ijl) + (signex * i), sy(f, limi1, ijl) - (signey * i), 0, 0, couleur, "", "histohp2")

                        y2 = 0
                        x2 = 0
                        y1 = -(sx(f, limi1, ijl) - ph2)
                        x1 = 0
                        ' Same argument swap as in the solid pattern: a stroke of length sx - ph2
                        ' back toward ph2.
                        prz_line(y2, x2, y1, x1, 1, 1, couleur, "", "histohp2")

                        x1 = 0
                        y1 = 0
                        x2 = (-signex) * i
                        y2 = signey * i
                        prz_line(x1, y1, x2, y2, 1, 1, couleur, "", "histohp2")
                    End If
                Next i

            End If

            If motif = "hachures latérales" Or motif = "lateral side lines" Then

                If PRINCIPZ.y2 < 0 Then signey = -1 Else signey = 1
                signex = 0
                ' The base line comes first. The next stroke (named by the comment below) runs
                ' dicval units across from that point.
                prz_line(ph2, sy(f, limi1, ijl), sx(f, limi1, ijl), sy(f, limi1, ijl), 0, 0, couleur, "", "histohp2")
                ' véritable axe d'ordonnée de l'HP

                y2 = 0
                x2 = 0
                y1 = signex * dicval
                x1 = (-signey) * dicval
                prz_line(y2, x2, y1, x1, 1, 1, couleur, "", "histohp2")
                ' embase de l'HP
                temp = sx(f, limi1, ijl) - ph2
                If temp > 0 Then j = 3 Else j = -3
                ' One cross stroke every 3 units. With signey = 1, sx = 50 and ph2 = 20: temp =
                ' 30, i = 3, 6, …, 30, and the strokes sit at 47 down to 20, each dicval long.
                ' temp = 0 gives j = -3, so the loop does not run.
                For i = j To temp Step j
                    y1 = sx(f, limi1, ijl) + ((-signey) * i)
                    x1 = sy(f, limi1, ijl) + ((-signex) * i)
                    y2 = sx(f, limi1, ijl) + ((-signey) * i) + (signex * dicval)
                    x2 = sy(f, limi1, ijl) + ((-signex) * i) - (signey * dicval)
                    prz_line(y1, x1, y2, x2, 0, 0, couleur, "", "histohp2")
                Next i

                ' With signex = 0, y2 equals sy(f).
                y2 = sy(f, limi1, ijl) + (signex * dicval)
                prz_line(ph2, sy(f, limi1, ijl), ph2, y2, 0, 0, couleur, "", "histohp2")
                y1 = sy(f, limi1, ijl) - (signey * dicval)
                y2 = sx(f, limi1, ijl) + (signex * dicval)
                x2 = sy(f, limi1, ijl) - (signey * dicval)
                ' Closing edge, parallel to the base line and dicval units away from it, running
                ' from ph2 to sx(f).
                prz_line(ph2, y1, y2, x2, 0, 0, couleur, "", "histohp2")

            End If
        End If

    End Sub

    ''' <summary>
    ''' Vertical bar at x = sx(f), from pvee(inst) up to sy(f), or from calsay(f) when stacked and f
    ''' &gt; 1. calsay is evaluated up front because the lateral branch also uses it for the hatch
    ''' direction.
    ''' </summary>
    Sub hystov(ByRef f As Short, ByRef limi1 As Short, ByRef ijl As Integer)

        Dim pasect As Short
        Dim temp, sayy As Single
        sayy = calsay(f)

        If nodick = "O" Then
            'SI L'OPTION EMPHISTOGRAMME FINI
            If emphisto <> "O" Or f = 1 Then
                drz_line(191, inst, sx(f, limi1, ijl), pvee(inst), sx(f, limi1, ijl), sy(f, limi1, ijl), 0, 0, couleur, "")
            Else
                drz_line(191, inst, sx(f, limi1, ijl), sayy, sx(f, limi1, ijl), sy(f, limi1, ijl), 0, 0, couleur, "")
            End If
        Else
            'SI L'OPTION EMPHISTOGRAMME FINI
            If motif = "plein" Or motif = "solid" Then
                If emphisto <> "O" Or f = 1 Then
                    ' hbarrev receives the base value and the x position, with the same pattern
                    ' codes 1, 2 and 3 as in the horizontal routines.
                    hbarrev(1, 1, pvee(inst), sx(f, limi1, ijl), couleur)
                Else
                    'SI C'EST MODULE
                    If ynomu = "O" And (sx(f, limi1, ijl) - sx(1, limi1, ijl)) <= (0.1 * sx(1, limi1, ijl)) Then
                        ' Here the 10% snap to the first point applies only when ynomu = "O", and
                        ' it compares x positions: sx(1) = 50 with sx(f) = 54 snaps to 50.
                        hbarrev(1, 1, sayy, sx(1, limi1, ijl), couleur)
                    Else
                        hbarrev(1, 1, sayy, sx(f, limi1, ijl), couleur)
                    End If
                End If
            End If

            If motif = "hachures longitudinales" Or motif = "longitudinal lines" Then
                If dicval > 15 Then pasect = 4 Else pasect = 2
                'SI L'OPTION EMPHISTOGRAMME FINI
                If emphisto <> "O" Or f = 1 Then
                    hbarrev(2, pasect, pvee(inst), sx(f, limi1, ijl), couleur)

                Else
                    'SI C'EST MODULE
                    If ynomu = "O" And (sx(f, limi1, ijl) - sx(1, limi1, ijl)) <= (0.1 * sx(1, limi1, ijl)) Then
                        hbarrev(2, pasect, sayy, sx(1, limi1, ijl), couleur)
                    Else
                        hbarrev(2, pasect, sayy, sx(f, limi1, ijl), couleur)
                    End If
                End If
            End If

            If motif = "hachures latérales" Or motif = "lateral side lines" Then
                ' The hatch direction is taken from sy(f) - sayy in both branches below, including
                ' the unstacked one whose base is pvee(inst).
                temp = sy(f, limi1, ijl) - sayy
                If temp > 0 Then pasect = 3 Else pasect = -3
                'SI L'OPTION EMPHISTOGRAMME FINI
                If emphisto <> "O" Or f = 1 Then
                    hbarrev(3, pasect, pvee(inst), sx(f, limi1, ijl), couleur)
                Else
                    'SI C'EST MODULE
                    If ynomu = "O" And (sx(f, limi1, ijl) - sx(1, limi1, ijl)) <= (0.1 * sx(1, limi1, ijl)) Then
                        hbarrev(3, pasect, sayy, sx(1, limi1, ijl), couleur)
                    Else
                        hbarrev(3, pasect, sayy, sx(f, limi1, ijl), couleur)
                    End If
                End If
            End If
        End If

    End Sub

End Module
