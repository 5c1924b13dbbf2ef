' Drawing helpers that send shapes, lines and points either to the document's image through the
' drz_ routines or to the printer through the prz_ routines, and work out the grid step sizes.
' When perfprofile is above zero, pointLine, pointset and pointsetp drop a line or point that lies
' within a tolerance of the one before it. They count the dropped ones in perfprod and the drawn
' ones in perfnoprod. pointset and pointsetp each keep their own last drawn point in module
' fields, so the thinning runs separately for the screen and for the printer.
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Math
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports AxMSFlexGridLib
Partial Friend Module CENTERZ

    ''' <summary>
    ''' Counters that only paintimage increases: bs when it gets past the kind check or returns on
    ''' it, and bt when f differs from appel.
    ''' </summary>
    Private bs, bt As Short

    ''' <summary>
    ''' Last kept point for thinning: bu and bv for pointset on screen, bw and bx for pointsetp on
    ''' the printer. They stay at zero until the first point is drawn in perf mode.
    ''' </summary>
    Private bu, bv, bw, bx As Single

    ''' <summary>
    ''' Draws polygon snst for the print target prit, first on the printer when imprimif asks for
    ''' it, then on screen unless printing is the only output.
    ''' </summary>
    Public Sub paintimage(ByRef snst As Short, ByVal prit As Short)

        Dim npol, nrets As Short

        Dim polprt As Boolean

        npol = detcca(prit)

        ' When f differs from appel, only bt is increased and nothing is drawn.
        If f <> appel Then GoTo 104000

        ' Only kinds "S" and "P" are drawn; any other kind jumps to the bs count and returns.
        If spelh3d(snst) <> "S" And spelh3d(snst) <> "P" Then GoTo 71000

        If imprimif(npol) > 0 Then
            bkc2(prit)
            prz_polygona(snst, pzcase)
            ' A mode of 2, or imprim set to "O", means printer only, so it returns before the
            ' screen drawing and before bs is counted.
            If imprimif(npol) = 2 Or imprim = "O" Then Exit Sub
        End If

        polprt = True

        ' After the screen polygon the code falls through into the label below, so bs also counts
        ' every polygon drawn on screen.
        nrets = polygona(snst, dc1(snst), color1, color2, tabpnt)

71000:
        bs = bs + 1
        Exit Sub

104000:
        bt = bt + 1

    End Sub

    ''' <summary>
    ''' Sets the steps pas1, pas2 and pas02, either from the horizontal resolution or from sgrad2.
    ''' </summary>
    Public Sub pasx()

        If ynomu <> "O" Or yaxo = "Y" Then
            ' Scales to a 640-wide base; for example, resoh = 1280 gives pas2 = 10 * 2 * 8 = 160
            ' and pas1 = 80.
            pas2 = (10 * resoh / 640) * 8
            pas1 = pas2 / 2
            pas02 = 0
        Else
            pas2 = sgrad2 * 8
            pas1 = pas2
            ' UCase makes the check on chvarx accept "o" as well as "O".
            If UCase(chvarx) <> "O" Then
                pas02 = pas2
            Else
                pas02 = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws a line from (x1, y1) to (x2, y2). opt1 = 0 draws it at once, opt1 = 1 traces it point
    ''' by point on screen, and opt1 = 3 drops near-zero segments. Perf mode overrides opt1 with 3.
    ''' </summary>
    Public Sub pointLine(ByVal opt1 As Short,
                         ByVal opt2 As Short,
                         ByVal x1 As Single, ByVal y1 As Single,
                         ByVal x2 As Single, ByVal y2 As Single,
                         ByVal col As Integer, ByVal typ As Short)

        On Error GoTo erreur

        Dim a, a1 As Single

        Dim a2, e As Double

        Dim distcalc As Double

        Dim alpha As Single

        Dim yo, xo As Single

        Dim xn, yn As Single

        Dim j As Short

        Dim k As Short

        Dim jerror As Integer

        Dim ligne As String

        msub = "pointline"

        Dim d As Single

        Dim cart As Single = 0.001

        ' d works out to perfprofile itself; for example, perfprofile = 2 ignores moves under 2
        ' units on each axis.
        If perfprofile > 0 Then opt1 = 3 : d = cart * perfprofile * 1000

        '200000:
        Select Case opt1

            Case 0 '           pset : line

                '201000:
                If opt2 = 1 Then
                    '202000:
                    drz_line(191, inst, 0, 0, x2, y2, 1, 0, col, "")
                    '203000:
                Else
                    '204000:
                    drz_line(191, inst, x1, y1, x2, y2, 0, 0, col, "")
                End If

            Case 1

                '205000:
                If opt2 = 1 Then
                    '206000:
                    x1 = drs_currentx(191, inst)
                    '207000:
                    y1 = drs_currenty(191, inst)
                    ' With opt2 = 1, the line starts at the current pen position and x2, y2 are
                    ' offsets from it.
                    x2 = x1 + x2
                    y2 = y1 + y2
                End If

                '208000:
                a = x2 - x1

                ' a1 is y1 - y2, so a positive a1 means the line goes up on screen. Tiny
                ' components are set to zero so that near-vertical or near-horizontal lines use
                ' the exact axis angles.
                If Abs(a) < cart Then a = 0
                a2 = a * a

                '209000:
                a1 = y1 - y2
                If Abs(a1) < cart Then a1 = 0
                e = a1 * a1
                '210000:
                If a = 0 And a1 = 0 Then Exit Sub
                ' A zero-length line, or testkit(1) being True, ends the call without drawing.
                If testkit(1) = True Then Exit Sub

                '211000:
                distcalc = Sqrt(a2 + e)

                '212000:
                If a = 0 And a1 > 0 Then
                    alpha = Pi / 2
                Else
                    '213000:
                    If a = 0 And a1 < 0 Then
                        alpha = (3 * Pi) / 2
                    Else
                        '214000:
                        If a > 0 And a1 = 0 Then
                            alpha = 0
                        Else
                            '215000:
                            If a < 0 And a1 = 0 Then
                                alpha = Pi
                            Else
                                '216000:
                                If a > 0 And a1 > 0 Then
                                    ' alpha is the direction in [0, 2π) with y pointing up. For
                                    ' example, (0,0) to (3,-4) gives a = 3, a1 = 4, distcalc = 5
                                    ' and alpha = arccos(0.6), about 0.93.
                                    alpha = arccos(Math.Abs(a) / distcalc)
                                Else
                                    '217000:
                                    If a > 0 And a1 < 0 Then
                                        alpha = (2 * Pi) - arccos(Math.Abs(a) / distcalc)
                                    Else
                                        '218000:
                                        If a < 0 And a1 > 0 Then
                                            alpha = Pi - arccos(Math.Abs(a) / distcalc)
                                        Else
                                            '219000:
                                            If a < 0 And a1 < 0 Then
                                                alpha = arccos(Math.Abs(a) / distcalc) + Pi
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                '250000:
                For k = 1 To Int(distcalc) Step speed
                    ' Steps k units along the line, speed units at a time. At exact axis angles,
                    ' neither test on cos or sin holds, so that coordinate stays at its start. For
                    ' the example above, k = 5 reaches (3, -4).
                    xo = xn
                    xn = x1

                    '250001:
                    If alpha < Pi / 2 Or alpha > (3 * Pi) / 2 Then xn = xn + (k * Cos(alpha))
                    If alpha > Pi / 2 And alpha < (3 * Pi) / 2 Then xn = xn + (k * Cos(alpha))

                    yo = yn
                    '250002:
                    yn = y1
                    If alpha > 0 And alpha < Pi Then yn = yn - (k * Sin(alpha))
                    If alpha > Pi And alpha < 2 * Pi Then yn = yn - (k * Sin(alpha))

                    '250003:
                    drz_pset(191, inst, xn, yn, 1, 1, col)
                    ' At k = 1 there is no earlier point yet, so only a dot is drawn.
                    If k > 1 Then drz_line(191, inst, xo, yo, xn, yn, 0, 0, col, "")
                    ' The refresh and DoEvents show each step as it is drawn and keep the window
                    ' responding.
                    doc(inst).Image1.Refresh()

                    Application.DoEvents()

                    j = k
                Next k

                '250004:
                If j < Int(distcalc) Then
                    ' When the step jumps past the end, a last segment is drawn to Int(distcalc).
                    ' For example, length 5 with speed 3 visits k = 1 and 4, then joins to k = 5.
                    ' A length under 1 draws nothing, and the fraction of the length beyond its
                    ' whole part is never drawn.
                    k = Int(distcalc)
                    xo = xn
                    yo = yn

                    '250005:
                    If alpha < Pi / 2 Or alpha > (3 * Pi) / 2 Then xn = x1 + (k * Cos(alpha))
                    If alpha > Pi / 2 And alpha < (3 * Pi) / 2 Then xn = x1 + (k * Cos(alpha))

                    yo = yn
                    '250007:
                    yn = y1
                    If alpha > 0 And alpha < Pi Then yn = y1 - (k * Sin(alpha))
                    If alpha > Pi And alpha < 2 * Pi Then yn = y1 - (k * Sin(alpha))

                    '250009:
                    drz_line(191, inst, xo, yo, xn, yn, 0, 0, col, "")

                    doc(inst).Image1.Refresh()

                    Application.DoEvents()

                End If

            Case 3 '      pointline perf

                '308000:
                a = x2 - x1
                If Abs(a) < d Then a = 0

                '309000:
                a1 = y1 - y2
                If Abs(a1) < d Then a1 = 0
                ' In perf mode a move under d on both axes is only counted in perfprod and not
                ' drawn.
                If a = 0 And a1 = 0 Then
                    perfprod += 1 : Exit Sub
                End If
                perfnoprod += 1

                '311000:
                If opt2 = 1 Then
                    '312000:
                    drz_line(191, inst, 0, 0, x2, y2, 1, 0, col, "")
                    '313000:
                Else
                    '314000:
                    drz_line(191, inst, x1, y1, x2, y2, 0, 0, col, "")
                End If

        End Select

        Exit Sub

erreur:

        '251000:
        errorplus()
        ' If showmess returns 6, the code resumes at the statement after the one that failed; any
        ' other answer ends through quitter.
        jerror = 1 : ligne = ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0)
        '251500:
        If showmess(jerror, ligne, 20, mess(98, 0)) = 6 Then Resume Next
        Resume quitter

' Sets varquit to "O", counts the failure in repet and calls sortie.
quitter:
        '251600:
        repet += 1 : varquit = "O" : sortie()

    End Sub

    ''' <summary>
    ''' Plots one point on screen document snst, and calls marques on it when opt1 = 1.
    ''' </summary>
    Public Sub pointset(ByRef snst As Short, ByVal opt1 As Short, ByVal opt2 As Short, ByVal x0 As Single, ByVal y0 As Single,
                        ByVal col As Integer)

        Dim a, a1, cart As Single

        Dim sn As Short

        If perfprofile > 0 Then

            cart = perfprofile * 1000 : a = x0 - bu

            ' Thinning applies only once bu and bv are both non-zero. The tolerance here is
            ' perfprofile * 1000; for example, 0.01 gives 10, so going from (100,200) to (105,195)
            ' is skipped.
            If bu <> 0 And bv <> 0 Then
                If Abs(a) < cart Then a = 0
                a1 = bv - y0 '     y2 - y1
                If Abs(a1) < cart Then a1 = 0
                If a = 0 And a1 = 0 Then perfprod += 1 : Exit Sub
                perfnoprod += 1
            End If

            drz_pset(191, snst, x0, y0, 1, 1, col)

            If opt1 = 1 Then sn = snst : marques(sn)

            ' Only drawn points are stored, so later points are measured from the last kept point
            ' and not from the last point skipped.
            bu = x0
            bv = y0

        Else

            drz_pset(191, snst, x0, y0, 1, 1, col)

            If opt1 = 1 Then sn = snst : marques(sn)

        End If

    End Sub

    ''' <summary>
    ''' Printer version of pointset, with its own last point in bw and bx, and marquesp for the
    ''' marks.
    ''' </summary>
    Public Sub pointsetp(ByVal opt1 As Short, ByVal opt2 As Short, ByVal x0 As Single, ByVal y0 As Single, ByVal col As Integer)

        Dim a, a1, cart As Single

        Dim x, y As Single

        If perfprofile > 0 Then

            cart = perfprofile * 1000 : a = x0 - bw

            If bw <> 0 And bx <> 0 Then
                If Abs(a) < cart Then a = 0
                a1 = bx - y0 '' y2 - y1
                If Abs(a1) < cart Then a1 = 0
                If a = 0 And a1 = 0 Then perfprod += 1 : Exit Sub
                perfnoprod += 1
            End If

            ' prz_pset gets the coordinates rounded to Short, while bw and bx keep the unrounded
            ' values for the next comparison.
            x = CShort(x0) : y = CShort(y0)

            prz_pset(x, y, col)

            If opt1 = 1 Then marquesp()

            bw = x0
            bx = y0

        Else

            ' The names x and y are swapped here, but prz_pset still receives the rounded x0 first
            ' and y0 second.
            y = CShort(x0) : x = CShort(y0)

            prz_pset(y, x, col)

            If opt1 = 1 Then marquesp()

        End If

    End Sub

End Module
