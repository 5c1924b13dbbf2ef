' Builds two margin-offset copies of one line segment from the shared copoints array, writing them
' into fcopoints and gcopoints, for the single index n passed in. The module-level optmodel string
' picks one of three index layouts: "develop", "overlap" or "compact". In each layout the function
' first measures two directions between chosen copoints entries and turns each into a sine and
' cosine. It then moves both endpoints of line n, or of a linked line, by marg scaled by those
' values, and stores each new segment's length through linlength. Callers must fill copoints,
' including the linked entries 8–13 or 20–28, before calling once per index. It returns 1 when it
' finishes, even for an unrecognised mode, and 0 after reporting a runtime error.
Imports System.Math

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO

Imports System.Threading.Thread
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Windows.Forms


Partial Module EQUAZ

    ''' <summary>
    ''' n is the line index to offset and marg is the offset distance. The angles are measured only
    ''' when 1 &lt;= n &lt; nbeqr; outside that range the shifts fall back to zero or fixed values.
    ''' </summary>
    Function axbmorew(ByVal n As Short, ByVal marg As Single, ByVal nbeqr As Short) As Short
        'Returns quota and length of perpendicular lines point to point with marg 
        'fcopoints = coordinates of perpendicular lines
        'marg = given margin
        'change fcopoints
        On Error GoTo err_
        ' These Singles start at 0. When the range guard skips the angle step, every sine, cosine
        ' and lengt value stays 0, so any shift that depends on the angle collapses to no shift.
        Dim sinus, cosinus, sinus1, cosinus1, alpha2, lengt1, lengt2, deltax, deltay As Single
        Dim deltax3, deltay3, alpha1, degalpha1, degalpha2 As Single
        ' p, p1 and pulayer also start at 0. Any branch that does not assign one of them reads
        ' copoints(0) through it.
        Dim p, p1, pulayer, pstart, pend As Short
        Dim vr, indinit, answer As Short
        Dim vrr As Boolean = False

        ' Every hard-coded index below is written as indinit + k. With indinit at 0, the cases are
        ' the literal indices 1–5, 8–13 and 20–28.
        indinit = 0
        ' A value of optmodel other than the three below matches no case, so nothing is written
        ' and the function still returns 1.
        Select Case optmodel
            Case "develop"
                ' The range guard uses n + 1, so n must stay below nbeqr for copoints(n + 1) to be
                ' a real following point.
                If n < nbeqr And n >= 1 Then
                    p = n
                    p1 = n - 1
                    If n = indinit + 2 Then p = indinit + 8
                    If n = indinit + 3 Then p = indinit + 10
                    If n = indinit + 4 Then p = indinit + 12
                    If n = indinit + 2 Then p1 = indinit + 1
                    If n = indinit + 3 Then p1 = indinit + 8
                    If n = indinit + 4 Then p1 = indinit + 10
                    'calculation of sinus and cosinus of angle between point 2 - point 1 point of lines
                    deltay = copoints(n + 1).pnt1y - copoints(p).pnt1y
                    deltax = copoints(n + 1).pnt1x - copoints(p).pnt1x
                    If n > 1 Then
                        deltay3 = copoints(n).pnt1y - (copoints(p1).pnt1y)
                        deltax3 = copoints(n).pnt1x - (copoints(p1).pnt1x)
                    Else
                        deltay3 = 0
                        deltax3 = 0
                    End If
                    ' Worked case: deltax = -3 and deltay = 4 give Atan(4/3) = 0.9273 and alpha1 =
                    ' 2.2143 (126.87°). Cos(alpha1) is -0.6, so cosinus1 = 0.6 and sinus1 = 0.8.
                    If deltax < 0 Then
                        alpha1 = Atan(deltay / (-(deltax)))
                        alpha1 = 3.1415927F - alpha1
                        cosinus1 = -Cos(alpha1)
                        sinus1 = Sin(alpha1)
                    ElseIf deltax <> 0 Then
                        alpha1 = Atan(deltay / deltax)
                        cosinus1 = Cos(alpha1)
                        sinus1 = Sin(alpha1)
                    Else
                        alpha1 = 1.5707964F
                        cosinus1 = Cos(alpha1)
                        sinus1 = Sin(alpha1)
                    End If
                    ' The second direction uses the same three branches, except that a vertical
                    ' step maps to -pi/2, so sinus = -1.
                    If deltax3 < 0 Then
                        alpha2 = Atan(deltay3 / (-(deltax3)))
                        alpha2 = 3.1415927F - alpha2
                        cosinus = -Cos(alpha2)
                        sinus = Sin(alpha2)
                    ElseIf deltax3 <> 0 Then
                        alpha2 = Atan(deltay3 / deltax3)
                        cosinus = Cos(alpha2)
                        sinus = Sin(alpha2)
                    Else
                        alpha2 = -1.5707964F
                        cosinus = Cos(alpha2)
                        sinus = Sin(alpha2)
                    End If
                    ' lengt1 and lengt2 are the x parts of the offset, and the y parts are
                    ' computed inline as marg times the matching sine. For example, marg = 2 with
                    ' cosinus = 0.6 gives lengt1 = 1.2.
                    lengt1 = marg * cosinus
                    lengt2 = marg * cosinus1
                    'calculation of angles between points
                    degalpha1 = alpha1 / 3.1415927F * 180
                    degalpha2 = alpha2 / 3.1415927F * 180
                End If
                ' This Select runs even when the guard above was skipped. For n = 5 with nbeqr =
                ' 5, sinus and lengt1 stay 0, so fcopoints(5) becomes an exact copy of
                ' copoints(5).
                Select Case n
                    'first external perimeter line is always vertical
                    Case indinit + 1
                        ' The g copy moves by -lengt2 in x and +marg*sinus1 in y. With a vertical
                        ' first direction (sinus1 = 1) and marg = 2, both endpoints rise by 2 and
                        ' x barely changes.
                        gcopoints(n).pnt1x = copoints(n).pnt1x - lengt2
                        gcopoints(n).pnt1y = copoints(n).pnt1y + (marg * sinus1)
                        gcopoints(n).pnt2x = copoints(n).pnt2x - lengt2
                        gcopoints(n).pnt2y = copoints(n).pnt2y + (marg * sinus1)
                        gcopoints(n).Length = linlength((gcopoints(n).pnt1x), (gcopoints(n).pnt1y), (gcopoints(n).pnt2x), (gcopoints(n).pnt2y))
                        'temporary true lines
                    Case indinit + 2, indinit + 3, indinit + 4
                        ' The f copy uses the second direction with the opposite sign pattern:
                        ' +lengt1 in x and -marg*sinus in y, applied to both endpoints of line n.
                        fcopoints(n).pnt1x = copoints(n).pnt1x + lengt1
                        fcopoints(n).pnt1y = copoints(n).pnt1y - (marg * sinus)
                        fcopoints(n).pnt2x = copoints(n).pnt2x + lengt1
                        fcopoints(n).pnt2y = copoints(n).pnt2y - (marg * sinus)
                        fcopoints(n).Length = linlength((fcopoints(n).pnt1x), (fcopoints(n).pnt1y), (fcopoints(n).pnt2x), (fcopoints(n).pnt2y))
                        ' p is set again to the same linked index as above. The g copy then starts
                        ' at the linked point's pnt1 and ends at line n's own pnt2, so it spans
                        ' from point 8, 10 or 12 to the end of line n.
                        If n = indinit + 2 Then p = indinit + 8
                        If n = indinit + 3 Then p = indinit + 10
                        If n = indinit + 4 Then p = indinit + 12
                        gcopoints(n).pnt1x = copoints(p).pnt1x - lengt2
                        gcopoints(n).pnt1y = copoints(p).pnt1y + (marg * sinus1)
                        gcopoints(n).pnt2x = copoints(n).pnt2x - lengt2
                        gcopoints(n).pnt2y = copoints(n).pnt2y + (marg * sinus1)
                        gcopoints(n).Length = linlength((gcopoints(n).pnt1x), (gcopoints(n).pnt1y), (gcopoints(n).pnt2x), (gcopoints(n).pnt2y))
                    Case indinit + 5
                        fcopoints(n).pnt1x = copoints(n).pnt1x + lengt1
                        fcopoints(n).pnt1y = copoints(n).pnt1y - (marg * sinus)
                        fcopoints(n).pnt2x = copoints(n).pnt2x + lengt1
                        fcopoints(n).pnt2y = copoints(n).pnt2y - (marg * sinus)
                        fcopoints(n).Length = linlength((fcopoints(n).pnt1x), (fcopoints(n).pnt1y), (fcopoints(n).pnt2x), (fcopoints(n).pnt2y))
                    ' Any other n writes nothing in this mode.
                    Case Else
                End Select
            Case "overlap"
                If n < nbeqr And n >= 1 Then
                    vr = n
                    ' Angles are measured only for n = 10 to 13. Other in-range indices keep zero
                    ' sines and cosines.
                    Select Case vr
                        ' For n = 10, p = 12 and pulayer = 20, while p1 is not assigned and stays
                        ' 0. For n = 12, p = 14, pulayer = 24 and p1 = 20.
                        Case indinit + 10, indinit + 12
                            If n = indinit + 10 Then p = indinit + 12
                            If n = indinit + 10 Then pulayer = indinit + 20
                            If n = indinit + 12 Then p = indinit + 14
                            If n = indinit + 12 Then pulayer = indinit + 24
                            If n = indinit + 12 Then p1 = indinit + 20
                            ' The first direction runs from copoints(pulayer) to copoints(p), and
                            ' the second from copoints(p1) to copoints(n).
                            deltay = copoints(p).pnt1y - copoints(pulayer).pnt1y
                            deltax = copoints(p).pnt1x - copoints(pulayer).pnt1x

                            deltay3 = copoints(n).pnt1y - copoints(p1).pnt1y
                            deltax3 = copoints(n).pnt1x - copoints(p1).pnt1x
                            If deltax < 0 Then
                                alpha1 = Atan(deltay / (-(deltax)))
                                alpha1 = 3.1415927F - alpha1
                                cosinus1 = -Cos(alpha1)
                                sinus1 = Sin(alpha1)
                            ElseIf deltax <> 0 Then
                                alpha1 = Atan(deltay / deltax)
                                cosinus1 = Cos(alpha1)
                                sinus1 = Sin(alpha1)
                            Else
                                alpha1 = 1.5707964F
                                cosinus1 = Cos(alpha1)
                                sinus1 = Sin(alpha1)
                            End If

                            If deltax3 < 0 Then
                                alpha2 = Atan(deltay3 / (-(deltax3)))
                                alpha2 = 3.1415927F - alpha2
                                cosinus = -Cos(alpha2)
                                sinus = Sin(alpha2)
                            ElseIf deltax3 <> 0 Then
                                alpha2 = Atan(deltay3 / deltax3)
                                cosinus = Cos(alpha2)
                                sinus = Sin(alpha2)
                            Else
                                alpha2 = -1.5707964F
                                cosinus = Cos(alpha2)
                                sinus = Sin(alpha2)
                            End If
                        ' For n = 11, p = 13, pulayer = 22 and p1 = 11. For n = 13, p = 15,
                        ' pulayer = 22 and p1 = 28.
                        Case indinit + 11, indinit + 13
                            If n = indinit + 11 Then p = indinit + 13
                            If n = indinit + 11 Then pulayer = indinit + 22
                            If n = indinit + 11 Then p1 = indinit + 11
                            If n = indinit + 13 Then p = indinit + 15
                            If n = indinit + 13 Then p1 = indinit + 28
                            If n = indinit + 13 Then pulayer = indinit + 22
                            ' The negation reverses both vectors, so they point from n to pulayer
                            ' and from p to p1. For example, if copoints(11).pnt1x is 5 greater
                            ' than copoints(22).pnt1x, deltax = -5 and the pi-minus branch is
                            ' taken.
                            deltay = -(copoints(n).pnt1y - copoints(pulayer).pnt1y)
                            deltax = -(copoints(n).pnt1x - copoints(pulayer).pnt1x)
                            deltay3 = -(copoints(p).pnt1y - copoints(p1).pnt1y)
                            deltax3 = -(copoints(p).pnt1x - copoints(p1).pnt1x)

                            If deltax < 0 Then
                                alpha1 = Atan(deltay / (-(deltax)))
                                alpha1 = 3.1415927F - alpha1
                                cosinus1 = -Cos(alpha1)
                                sinus1 = Sin(alpha1)
                            ElseIf deltax <> 0 Then
                                alpha1 = Atan(deltay / deltax)
                                cosinus1 = Cos(alpha1)
                                sinus1 = Sin(alpha1)
                            Else
                                alpha1 = 1.5707964F
                                cosinus1 = Cos(alpha1)
                                sinus1 = Sin(alpha1)
                            End If

                            If deltax3 < 0 Then
                                alpha2 = Atan(deltay3 / (-(deltax3)))
                                alpha2 = 3.1415927F - alpha2
                                cosinus = -Cos(alpha2)
                                sinus = Sin(alpha2)
                            ElseIf deltax3 <> 0 Then
                                alpha2 = Atan(deltay3 / deltax3)
                                cosinus = Cos(alpha2)
                                sinus = Sin(alpha2)
                            Else
                                alpha2 = -1.5707964F
                                cosinus = Cos(alpha2)
                                sinus = Sin(alpha2)
                            End If
                    End Select
                    ' These lines sit outside the inner Select, so for n outside 10–13 they yield
                    ' lengt1 = lengt2 = 0.
                    lengt1 = marg * cosinus
                    lengt2 = marg * cosinus1
                    'calculation of angles between points
                    degalpha1 = alpha1 / 3.1415927F * 180
                    degalpha2 = alpha2 / 3.1415927F * 180
                End If
                'It is always staircase and the length is decreasing on the paper
                Select Case n
                    ' This Select has no Case Else, so indices other than 10–13 leave both arrays
                    ' unchanged in overlap mode.
                    Case indinit + 10
                        pulayer = indinit + 20
                        fcopoints(n).pnt1x = copoints(n).pnt1x
                        fcopoints(n).pnt1y = copoints(n).pnt1y - marg
                        fcopoints(n).pnt2x = copoints(n).pnt2x
                        fcopoints(n).pnt2y = copoints(n).pnt2y - marg
                        fcopoints(n).Length = linlength((fcopoints(n).pnt1x), (fcopoints(n).pnt1y), (fcopoints(n).pnt2x), (fcopoints(n).pnt2y))
                        gcopoints(n).pnt1x = copoints(pulayer).pnt1x - lengt2
                        gcopoints(n).pnt1y = copoints(pulayer).pnt1y + (marg * sinus1)
                        gcopoints(n).pnt2x = copoints(n).pnt2x - lengt2
                        gcopoints(n).pnt2y = copoints(n).pnt2y + (marg * sinus1)
                        gcopoints(n).Length = linlength((gcopoints(n).pnt1x), (gcopoints(n).pnt1y), (gcopoints(n).pnt2x), (gcopoints(n).pnt2y))
                    Case indinit + 11
                        pulayer = indinit + 22
                        gcopoints(n).pnt1x = copoints(n).pnt1x
                        gcopoints(n).pnt1y = copoints(n).pnt1y + marg
                        gcopoints(n).pnt2x = copoints(n).pnt2x
                        gcopoints(n).pnt2y = copoints(n).pnt2y + marg
                        gcopoints(n).Length = linlength((gcopoints(n).pnt1x), (gcopoints(n).pnt1y), (gcopoints(n).pnt2x), (gcopoints(n).pnt2y))
                        fcopoints(n).pnt1x = copoints(pulayer).pnt1x - lengt1
                        fcopoints(n).pnt1y = copoints(pulayer).pnt1y - (marg * sinus)
                        fcopoints(n).pnt2x = copoints(n).pnt2x - lengt1
                        fcopoints(n).pnt2y = copoints(n).pnt2y - (marg * sinus)
                        fcopoints(n).Length = linlength((fcopoints(n).pnt1x), (fcopoints(n).pnt1y), (fcopoints(n).pnt2x), (fcopoints(n).pnt2y))
                    Case indinit + 12
                        pulayer = indinit + 24
                        fcopoints(n).pnt1x = copoints(n).pnt1x + lengt1
                        fcopoints(n).pnt1y = copoints(n).pnt1y - (marg * sinus)
                        fcopoints(n).pnt2x = copoints(n).pnt2x + lengt1
                        fcopoints(n).pnt2y = copoints(n).pnt2y - (marg * sinus)
                        fcopoints(n).Length = linlength((fcopoints(n).pnt1x), (fcopoints(n).pnt1y), (fcopoints(n).pnt2x), (fcopoints(n).pnt2y))
                        gcopoints(n).pnt1x = copoints(pulayer).pnt1x - lengt2
                        gcopoints(n).pnt1y = copoints(pulayer).pnt1y + (marg * sinus1)
                        gcopoints(n).pnt2x = copoints(n).pnt2x - lengt2
                        gcopoints(n).pnt2y = copoints(n).pnt2y + (marg * sinus1)
                        gcopoints(n).Length = linlength((gcopoints(n).pnt1x), (gcopoints(n).pnt1y), (gcopoints(n).pnt2x), (gcopoints(n).pnt2y))
                    Case indinit + 13
                        ' The start point here is copoints(28), while the angle above was measured
                        ' against pulayer 22. The two uses are independent.
                        pulayer = indinit + 28
                        fcopoints(n).pnt1x = copoints(pulayer).pnt1x - lengt1
                        fcopoints(n).pnt1y = copoints(pulayer).pnt1y - (marg * sinus)
                        fcopoints(n).pnt2x = copoints(n).pnt2x - lengt1
                        fcopoints(n).pnt2y = copoints(n).pnt2y - (marg * sinus)
                        fcopoints(n).Length = linlength((fcopoints(n).pnt1x), (fcopoints(n).pnt1y), (fcopoints(n).pnt2x), (fcopoints(n).pnt2y))
                        gcopoints(n).pnt1x = copoints(n).pnt1x + lengt2
                        gcopoints(n).pnt1y = copoints(n).pnt1y + (marg * sinus1)
                        gcopoints(n).pnt2x = copoints(n).pnt2x + lengt2
                        gcopoints(n).pnt2y = copoints(n).pnt2y + (marg * sinus1)
                        gcopoints(n).Length = linlength((gcopoints(n).pnt1x), (gcopoints(n).pnt1y), (gcopoints(n).pnt2x), (gcopoints(n).pnt2y))
                End Select
            ' Compact mode measures angles the same way as develop, but its g copies take both
            ' endpoints from a pair of linked points.
            Case "compact"
                If n < nbeqr And n >= 1 Then
                    p = n
                    p1 = n - 1
                    ' For n = 2, p = 8 and p1 stays 1. For n = 3, p = 10 and p1 = 8, and for n =
                    ' 4, p = 12 and p1 = 10. For n = 5, p1 = 12, and for n = 1, p1 = 0, so the
                    ' second direction starts at copoints(0).
                    If n = indinit + 2 Then p = indinit + 8
                    If n = indinit + 3 Then p = indinit + 10
                    If n = indinit + 4 Then p = indinit + 12
                    If n = indinit + 3 Then p1 = indinit + 8
                    If n = indinit + 4 Then p1 = indinit + 10
                    If n = indinit + 5 Then p1 = indinit + 12
                    'calculation of sinus and cosinus of angle between point 2 - point 1 point of lines
                    deltay = copoints(n + 1).pnt1y - copoints(p).pnt1y
                    deltax = copoints(n + 1).pnt1x - copoints(p).pnt1x

                    deltay3 = copoints(n).pnt1y - copoints(p1).pnt1y
                    deltax3 = copoints(n).pnt1x - copoints(p1).pnt1x

                    If deltax < 0 Then
                        alpha1 = Atan(deltay / (-(deltax)))
                        alpha1 = 3.1415927F - alpha1
                        cosinus1 = -Cos(alpha1)
                        sinus1 = Sin(alpha1)
                    ElseIf deltax <> 0 Then
                        alpha1 = Atan(deltay / deltax)
                        cosinus1 = Cos(alpha1)
                        sinus1 = Sin(alpha1)
                    Else
                        alpha1 = 1.5707964F
                        cosinus1 = Cos(alpha1)
                        sinus1 = Sin(alpha1)
                    End If

                    If deltax3 < 0 Then
                        alpha2 = Atan(deltay3 / (-(deltax3)))
                        alpha2 = 3.1415927F - alpha2
                        cosinus = -Cos(alpha2)
                        sinus = Sin(alpha2)
                    ElseIf deltax3 <> 0 Then
                        alpha2 = Atan(deltay3 / deltax3)
                        cosinus = Cos(alpha2)
                        sinus = Sin(alpha2)
                    Else
                        alpha2 = -1.5707964F
                        cosinus = Cos(alpha2)
                        sinus = Sin(alpha2)
                    End If

                    degalpha1 = alpha1 / 3.1415927F * 180
                    degalpha2 = alpha2 / 3.1415927F * 180
                End If
                ' The lengt values are set inside each case. An index outside 1–5, or one skipped
                ' by the guard, still ends with zero shifts or no writes.
                Select Case n
                    'first external perimeter line is always vertical
                    Case indinit + 1
                        lengt2 = marg * cosinus1
                        gcopoints(n).pnt1x = copoints(n).pnt1x - lengt2
                        gcopoints(n).pnt1y = copoints(n).pnt1y + (marg * sinus1)
                        gcopoints(n).pnt2x = copoints(n).pnt2x - lengt2
                        gcopoints(n).pnt2y = copoints(n).pnt2y + (marg * sinus1)
                        gcopoints(n).Length = linlength((gcopoints(n).pnt1x), (gcopoints(n).pnt1y), (gcopoints(n).pnt2x), (gcopoints(n).pnt2y))
                    Case indinit + 2
                        lengt1 = marg * cosinus
                        lengt2 = marg * cosinus1
                        pstart = indinit + 8
                        pend = indinit + 9
                        fcopoints(n).pnt1x = copoints(n).pnt1x + lengt1
                        fcopoints(n).pnt1y = copoints(n).pnt1y - (marg * sinus)
                        fcopoints(n).pnt2x = copoints(n).pnt2x + lengt1
                        fcopoints(n).pnt2y = copoints(n).pnt2y - (marg * sinus)
                        fcopoints(n).Length = linlength((fcopoints(n).pnt1x), (fcopoints(n).pnt1y), (fcopoints(n).pnt2x), (fcopoints(n).pnt2y))

                        gcopoints(n).pnt1x = copoints(pstart).pnt1x - lengt2
                        gcopoints(n).pnt1y = copoints(pstart).pnt1y + (marg * sinus1)
                        gcopoints(n).pnt2x = copoints(pend).pnt1x - lengt2
                        gcopoints(n).pnt2y = copoints(pend).pnt1y + (marg * sinus1)
                        gcopoints(n).Length = linlength((gcopoints(n).pnt1x), (gcopoints(n).pnt1y), (gcopoints(n).pnt2x), (gcopoints(n).pnt2y))

                    Case indinit + 3
                        lengt1 = marg * cosinus
                        lengt2 = marg * cosinus1
                        pstart = indinit + 10
                        pend = indinit + 11

                        fcopoints(n).pnt1x = copoints(n).pnt1x + lengt1
                        fcopoints(n).pnt1y = copoints(n).pnt1y - (marg * sinus)
                        fcopoints(n).pnt2x = copoints(n).pnt2x + lengt1
                        fcopoints(n).pnt2y = copoints(n).pnt2y - (marg * sinus)
                        fcopoints(n).Length = linlength((fcopoints(n).pnt1x), (fcopoints(n).pnt1y), (fcopoints(n).pnt2x), (fcopoints(n).pnt2y))

                        gcopoints(n).pnt1x = copoints(pstart).pnt1x - lengt2
                        gcopoints(n).pnt1y = copoints(pstart).pnt1y + (marg * sinus1)
                        gcopoints(n).pnt2x = copoints(pend).pnt1x - lengt2
                        gcopoints(n).pnt2y = copoints(pend).pnt1y + (marg * sinus1)
                        gcopoints(n).Length = linlength((gcopoints(n).pnt1x), (gcopoints(n).pnt1y), (gcopoints(n).pnt2x), (gcopoints(n).pnt2y))

                    Case indinit + 4
                        lengt1 = marg * cosinus
                        lengt2 = marg * cosinus1
                        pstart = indinit + 12
                        pend = indinit + 13

                        fcopoints(n).pnt1x = copoints(n).pnt1x + lengt1
                        fcopoints(n).pnt1y = copoints(n).pnt1y - (marg * sinus)
                        fcopoints(n).pnt2x = copoints(n).pnt2x + lengt1
                        fcopoints(n).pnt2y = copoints(n).pnt2y - (marg * sinus)
                        fcopoints(n).Length = linlength((fcopoints(n).pnt1x), (fcopoints(n).pnt1y), (fcopoints(n).pnt2x), (fcopoints(n).pnt2y))

                        gcopoints(n).pnt1x = copoints(pstart).pnt1x - lengt2
                        gcopoints(n).pnt1y = copoints(pstart).pnt1y + (marg * sinus1)
                        gcopoints(n).pnt2x = copoints(pend).pnt1x - lengt2
                        gcopoints(n).pnt2y = copoints(pend).pnt1y + (marg * sinus1)
                        gcopoints(n).Length = linlength((gcopoints(n).pnt1x), (gcopoints(n).pnt1y), (gcopoints(n).pnt2x), (gcopoints(n).pnt2y))

                    Case indinit + 5
                        lengt1 = marg * cosinus

                        fcopoints(n).pnt1x = copoints(n).pnt1x + lengt1
                        fcopoints(n).pnt1y = copoints(n).pnt1y - (marg * sinus)
                        fcopoints(n).pnt2x = copoints(n).pnt2x + lengt1
                        fcopoints(n).pnt2y = copoints(n).pnt2y - (marg * sinus)
                        fcopoints(n).Length = linlength((fcopoints(n).pnt1x), (fcopoints(n).pnt1y), (fcopoints(n).pnt2x), (fcopoints(n).pnt2y))
                    Case Else
                End Select
        End Select

        ' 1 signals that the selected mode finished; an unmatched mode or index still reaches
        ' here.
        axbmorew = 1
        Exit Function

' An error jumps here before the return value is set, so the function returns the Short default of
' 0. Entries written before the failure keep their new values.
err_:
        errorplus()
        ' The message joins the runtime error text with msgplus and uses mess(98) as the title of
        ' a critical OK-only box.
        answer = showmess(MsgBoxStyle.OkOnly, ErrorToString() & msgplus, MsgBoxStyle.Critical, mess(98))
        Exit Function
    End Function
End Module
