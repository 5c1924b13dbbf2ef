' Draws a bar with strokes or hatching along a reference position, in one of three styles chosen
' by stl. hbarrev and hbarreh send their output through the drz_ routines, and hbarrevp repeats
' the styles of hbarrev through the prz_ routines, measured against sy2 instead of sy. Each
' routine takes its side sign from the shared x2 (y2 in hbarreh) and its length or count from the
' shared dicval, not from its parameters. sht is the loop step in every style, so it must be
' positive, because a step of 0 never ends the loop. grds and grdl are passed ByRef but are only
' read.
Partial Module CENTERZ
    ''' <summary>
    ''' The base segment keeps grdl as both its first and third coordinate, and runs from grds to
    ''' sy(f, limi1, ijl).
    ''' </summary>
    Public Sub hbarrev(ByRef stl As Short, ByRef sht As Short, ByRef grds As Single, ByRef grdl As Single, ByRef colr As Integer)
        '-----------------------------------------
        ' Routine pour une barre intérieure
        '-----------------------------------------
        '-----barrev.vb---------------
        mmodulo = "hbarrev"

        Dim i As Short
        Dim n As Short
        Dim i2 As Short
        Dim encap As Single
        Dim j2 As Short
        Dim encr As Short
        Dim rc As Short
        Dim drc As Short
        Dim oddoreven As Short
        Dim k As Short
        Dim n2 As Short
        Dim longl As Single
        Dim i1 As Short
        Dim xtempo As Single
        Dim ytempo As Single
        Dim sensl As Single
        Dim sens As Short
        Dim grandf As Short
        Dim drc2 As Short
        Dim maxx As Single

        ' drc is -1 when x2 is negative and 1 otherwise, including 0. It decides which side the
        ' dicval and i offsets go to.
        If x2 < 0 Then
            drc = -1
        Else
            drc = 1
        End If
        ' drc2 stays 0 for the whole routine, so every term multiplied by it adds nothing: sy(...)
        ' - drc2 * i is just sy(...).
        drc2 = 0

        Select Case stl

            Case 1
                encr = 0
                ' longl is the signed span from sy(...) to grds. Its sign picks the direction of
                ' the one-unit step, and every stroke is sensl * longl long.
                longl = grds - sy(f, limi1, ijl)
                n = dicval
                n2 = sht
                ' With dicval 10 and sht 3, i takes the values 1, 4, 7 and 10.
                For i = 1 To n Step n2
                    j2 = i Mod 3
                    ' encr is 0 here, so the GoTo is skipped and the first pass draws the base
                    ' segment and then a stroke as well.
                    If i = 1 Then
                        drz_line(191, inst, grdl, grds, grdl, sy(f, limi1, ijl), 0, 0, colr, "")
                        If encr = 1 Then GoTo l8
                    End If
                    drz_currentx(191, inst, drc * 1, 1, 0)
                    If encr = 1 Then
                        ' sensl is +1 or -1 from ispair(i). With encr at 0 the Else branch
                        ' applies, which gives -1 when ispair(i) is true.
                        If ispair(i) Then sensl = 1 Else sensl = -1
                    Else
                        If ispair(i) Then sensl = -1 Else sensl = 1
                    End If
                    If longl > 0 Then
                        drz_currenty(191, inst, sensl, 1, 0)
                    Else
                        drz_currenty(191, inst, -sensl, 1, 0)
                    End If
                    ' The drz_currenty branch needs encr = 1 and i a multiple of 3. With encr at
                    ' 0, every stroke goes through drz_line.
                    If encr = 1 And j2 = 0 Then
                        drz_currenty(191, inst, sensl * longl, 1, 0)
                    Else
                        drz_line(191, inst, 0, 0, 0, sensl * longl, 1, 1, colr, "")
                    End If
l8:
                Next
            Case 2
                'barre intérieure
                n = dicval
                n2 = sht
                For i = 1 To n Step n2
                    If i = 1 Then
                        drz_line(191, inst, grdl, grds, grdl, sy(f, limi1, ijl), 0, 0, colr, "")
                    Else
                        ' Stepping i back by one on the second pass aligns later values to
                        ' multiples of sht. With sht 3 and dicval 10, i runs 1, 3, 6, 9 instead of
                        ' 1, 4, 7, 10. The sht > 1 guard matters: with sht 1, i = 2 would fall
                        ' back to 1 and the loop would never advance.
                        If i = sht + 1 And sht > 1 Then i -= 1
                        drz_line(191, inst, grdl, sy(f, limi1, ijl), grdl + drc * i, sy(f, limi1, ijl) - drc2 * i, 0, 0, colr, "")
                        ' The third argument, -((grdl) - grdl), is always 0, and the fourth equals
                        ' grds - sy(f, limi1, ijl).
                        drz_line(191, inst, 0, 0, -((grdl) - grdl), -((sy(f, limi1, ijl)) - grds), 1, 1, colr, "")
                        drz_line(191, inst, 0, 0, -drc * i, drc2 * i, 1, 1, colr, "")
                    End If
                Next

            Case 3
                drz_line(191, inst, grdl, grds, grdl, sy(f, limi1, ijl), 0, 0, colr, "")
                drz_line(191, inst, 0, 0, drc * dicval, -drc2 * dicval, 1, 1, colr, "")
                ' encap is the span from grds to sy(...). CShort rounds to nearest, with ties to
                ' even, and throws OverflowException outside the Short range. If encap is below
                ' sht, the loop runs zero times.
                encap = sy(f, limi1, ijl) - grds
                ' With sht 2 and encap 7.4, CShort gives 7, so i2 takes the values 2, 4 and 6.
                For i2 = sht To CShort(encap) Step sht
                    ' Since drc2 is 0, each stroke runs from (grdl, sy(...) - drc * i2) to (grdl +
                    ' drc * dicval, sy(...) - drc * i2).
                    drz_line(191, inst, grdl + drc2 * -i2,
                        sy(f, limi1, ijl) + drc * -i2,
                        grdl + drc2 * -i2 + drc * dicval,
                        sy(f, limi1, ijl) + drc * -i2 - drc2 * dicval, 0, 0, colr, "")
                Next
                drz_line(191, inst, grdl, grds, grdl + drc * dicval, grds - drc2 * dicval, 0, 0, colr, "")
                drz_line(191, inst, grdl + drc * dicval, grds - drc2 * dicval, grdl + drc * dicval,
                    sy(f, limi1, ijl) - drc2 * dicval, 0, 0, colr, "")

        End Select
    End Sub

    ''' <summary>
    ''' Takes the same styles and arithmetic as hbarrev, but the far end is sy2(f, limi1, ijl) and
    ''' every prz_line call passes the tag "hbarrevp".
    ''' </summary>
    Public Sub hbarrevp(ByRef stl As Short, ByRef sht As Short, ByRef grds As Single, ByRef grdl As Single, ByRef colr As Integer)
        '-----------------------------------------
        ' Routine pour une barre intérieure
        '-----------------------------------------
        Dim i As Short
        Dim n As Short
        ' Stores this routine's name in the shared mmodulo before anything is drawn.
        mmodulo = "hbarrevp"

        Dim oddoreven As Short
        Dim i2 As Short
        Dim k As Short
        Dim n2 As Short
        Dim encap As Single
        Dim encr As Short
        Dim longl As Single
        Dim j2 As Short
        Dim drc As Short
        Dim rc As Short
        Dim xtempo As Single
        Dim ytempo As Single
        Dim sensl As Single
        Dim sens As Short
        Dim grandf As Short
        Dim drc2 As Short
        Dim maxx As Single

        If x2 < 0 Then
            drc = -1
        Else
            drc = 1
        End If
        drc2 = 0

        Select Case stl

            Case 1
                'barre extérieure
                longl = grds - sy2(f, limi1, ijl)
                n = dicval
                n2 = sht
                For i = 1 To n Step n2
                    j2 = i Mod 3
                    If i = 1 Then
                        prz_line(grdl, grds, grdl, sy2(f, limi1, ijl), 0, 0, colr, "", "hbarrevp")
                        ' Unlike hbarrev, encr is 1 here and the first pass draws only the base
                        ' segment. With sht 1, the passes i = 3, 6 and 9 call prz_currenty instead
                        ' of drawing a stroke.
                        encr = 1
                    Else
                        prz_currentx(drc * 1, 1, 0)
                        encr = 1
                        ' sensl is +1 when ispair(i) is true, which is the opposite of the branch
                        ' hbarrev's style 1 takes.
                        If ispair(i) Then sensl = 1 Else sensl = -1
                        If longl > 0 Then
                            prz_currenty(sensl, 1, 0)
                        Else
                            prz_currenty(-sensl, 1, 0)
                        End If
                        If encr = 1 And j2 = 0 Then
                            prz_currenty(sensl * longl, 1, 0)
                        Else
                            prz_line(0, 0, 0, sensl * longl, 1, 1, colr, "", "hbarrevp")
                        End If
                    End If
                Next
            Case 2
                n = dicval
                n2 = sht
                For i = 1 To n Step n2

                    If i = 1 Then
                        prz_line(grdl, grds, grdl, sy2(f, limi1, ijl), 0, 0, colr, "", "hbarrevp")
                    Else
                        ' This applies the same realignment of i as in hbarrev. It keeps the sht >
                        ' 1 guard, which stops i = 2 from looping back to 1.
                        If i = sht + 1 And sht > 1 Then i -= 1
                        prz_line(grdl, sy2(f, limi1, ijl), grdl + drc * i, sy2(f, limi1, ijl) - drc2 * i, 0, 0, colr, "", "hbarrevp")
                        prz_line(0, 0, -((grdl) - grdl), -((sy2(f, limi1, ijl)) - grds), 1, 1, colr, "", "hbarrevp")
                        prz_line(0, 0, -drc * i, drc2 * i, 1, 1, colr, "", "hbarrevp")
                    End If
                Next
            Case 3
                prz_line(grdl, grds, grdl, sy2(f, limi1, ijl), 0, 0, colr, "", "hbarrevp")
                prz_line(0, 0, drc * dicval, -drc2 * dicval, 1, 1, colr, "", "hbarrevp")
                ' The span and stroke rules are the same as in hbarrev style 3, measured against
                ' sy2(...).
                encap = sy2(f, limi1, ijl) - grds
                For i2 = sht To CShort(encap) Step sht
                    prz_line(grdl + drc2 * -i2, sy2(f, limi1, ijl) + drc * -i2,
                    grdl + drc2 * -i2 + drc * dicval, sy2(f, limi1, ijl) + drc * -i2 - drc2 * dicval, 0, 0, colr, "", "hbarrevp")
                Next
                prz_line(grdl, grds, grdl + drc * dicval, grds - drc2 * dicval, 0, 0, colr, "", "hbarrevp")
                prz_line(grdl + drc * dicval, grds - drc2 * dicval, grdl + drc * dicval,
                    sy2(f, limi1, ijl) - drc2 * dicval, 0, 0, colr, "", "hbarrevp")
        End Select

    End Sub
    ''' <summary>
    ''' This is the counterpart in the other axis. The base segment keeps grds as its second and
    ''' fourth coordinate and runs from grdl to sx(f, limi1, ijl), and the side sign comes from y2.
    ''' </summary>
    Public Sub hbarreh(ByRef stl As Short, ByRef sht As Short, ByRef grds As Single, ByRef grdl As Single, ByRef colr As Integer)
        '-----------------------------------------
        ' Routine pour une barre intérieure
        '-----------------------------------------
        Dim sy1 As Single, n, n2 As Short
        Dim encap As Single
        Dim i2 As Short
        Dim encr As Short
        Dim j2 As Short
        Dim rc As Short
        Dim drc As Short
        Dim oddoreven As Short
        Dim k As Short
        Dim longl As Single
        Dim i1 As Short
        Dim i As Short
        Dim xtempo As Single
        Dim ytempo As Single
        Dim sensl As Single
        Dim sens As Short
        Dim grandf As Short
        Dim drc2 As Short

        sy1 = drs_currenty(191, inst)

        ' drc is -1 when y2 is negative and 1 otherwise. The step along y before each stroke uses
        ' -drc.
        If y2 < 0 Then
            drc = -1
        Else
            drc = 1
        End If
        drc2 = 0

        Select Case stl
            Case 1
                encr = 0
                ' longl is the signed span from grdl to sx(...). Strokes are -sensl * longl long,
                ' drawn back toward grdl.
                longl = sx(f, limi1, ijl) - grdl
                n = dicval

                n2 = sht
                For i = 1 To n Step n2
                    j2 = i Mod 3

                    If i = 1 Then
                        drz_line(191, inst, grdl, grds, sx(f, limi1, ijl), grds, 0, 0, colr, "")
                        If encr = 1 Then GoTo l8
                    End If
                    drz_currenty(191, inst, -drc * 1, 1, 0)
                    If encr = 1 Then
                        If ispair(i) Then sensl = 1 Else sensl = -1
                    Else
                        If ispair(i) Then sensl = -1 Else sensl = 1
                    End If
                    If longl > 0 Then
                        drz_currentx(191, inst, -sensl, 1, 0)
                    Else
                        drz_currentx(191, inst, sensl, 1, 0)
                    End If
                    If encr = 1 And j2 = 0 Then
                        drz_currentx(191, inst, -sensl * longl, 1, 0)
                    Else
                        drz_line(191, inst, 0, 0, -sensl * longl, 0, 1, 1, colr, "")
                    End If
l8:
                Next
            Case 2
                longl = sx(f, limi1, ijl) - grdl
                n = dicval
                n2 = sht
                For i = 1 To n - 1 Step n2
                    If i = 1 Then
                        drz_line(191, inst, grdl, grds, sx(f, limi1, ijl), grds, 0, 0, colr, "")
                    Else
                        If i = sht + 1 And sht > 1 Then i -= 1
                        drz_line(191, inst, sx(f, limi1, ijl), grds, sx(f, limi1, ijl) + drc2 * i, grds - drc * i, 0, 0, couleur, "")
                        ' -longl reaches from sx(...) back to grdl.
                        drz_line(191, inst, 0, 0, -longl, 0, 1, 1, colr, "")
                        drz_line(191, inst, 0, 0, -drc2 * i, drc * i, 1, 1, colr, "")
                    End If
                Next

                'barre extérieure
            Case 3
                ' encap is the span from grdl to sx(...). It follows the same CShort rounding and
                ' zero-iteration rules as in hbarrev.
                encap = sx(f, limi1, ijl) - grdl
                drz_line(191, inst, grdl, grds, sx(f, limi1, ijl), grds, 0, 0, colr, "")
                drz_line(191, inst, 0, 0, drc2 * dicval, -drc * dicval, 1, 1, colr, "")
                ' Since drc2 is 0, each stroke sits at x = sx(...) - drc * i2 and spans from grds
                ' to grds - drc * dicval.
                For i2 = sht To CShort(encap) Step sht
                    drz_line(191, inst, sx(f, limi1, ijl) + drc * -i2,
                        grds + drc2 * -i2, sx(f, limi1, ijl) + drc * -i2 + drc2 * dicval,
                        grds + drc2 * -i2 - drc * dicval, 0, 0, colr, "")
                Next
                'trait de fond
                drz_line(191, inst, grdl, grds, grdl, grds - drc * dicval, 0, 0, colr, "")
                ' This runs from grdl to sx(...) at grds - drc * dicval, parallel to the base,
                ' after the segment drawn from grds at grdl.
                drz_line(191, inst, grdl, grds - drc * dicval, sx(f, limi1, ijl) + drc2 * dicval,
                    grds - drc * dicval, 0, 0, colr, "")
        End Select
    End Sub


End Module
