' Works out a horizontal scale factor from an x range and scans coordinate series for their
' smallest and largest x. echellex2 picks a case from the signs of infx and supx and divides the
' screen width lecr by the span of the range. It reserves room for axis labels when showax is "O",
' otherwise it uses 95% of lecr. It stores the result in the shared ex, ex1 and exx2, and calls
' ano752 and exits instead when the span is zero. echellex3 walks series cb1 to cb2 point by point
' and leaves the extremes in x1 and x2.
Option Strict Off
Option Explicit On

Partial Module CENTERZ

    Sub echellex2(ByRef infx As Double, ByRef supx As Double)

        Dim w As Double
        Dim z1, z2, ux As Single
        Dim c1 As String
        Dim c4, f1 As Short
        Dim ok As Boolean

        infoprogresf = "calcul échelles"
        infoprogresa = "scales reckoning"
        Dim sc1 As Short

        ' Range at or above zero. delta moves the origin to infx when chvarx0 is "O", and any
        ' chvarx other than "O" cancels the shift. Example: infx=10, supx=50, shift on, showax
        ' off, lecr=800: delta=-10, span 40, ex=800*0.95/40=19.
        If infx >= 0 Then
            If chvarx0 = "O" Then
                delta = CSng(-infx)
            Else

                delta = -delma

            End If
            If UCase(chvarx) <> "O" Then delta = 0
            If supx + delta <> 0 Then

                If showax = "O" Then
                    ex = (lecr - (sigxy + 4.5) * screenv2 - sc1) / (supx + delta)
                Else
                    ex = lecr * 0.95 / (supx + delta)

                End If
                ex1 = ex
                exx2 = ex

            Else
                ano752()
                Exit Sub

            End If
        End If

        ' Mirror case for a range at or below zero, where the span is |infx| minus delta. Example:
        ' infx=-50, supx=-10, shift on: delta=10, span 50-10=40.
        If supx <= 0 Then

            If chvarx0 = "O" Then
                delta = CSng(-supx)
            Else
                delta = -delma

            End If

            If UCase(chvarx) <> "O" Then delta = 0
            If Math.Abs(infx) - delta <> 0 Then

                If showax = "O" Then
                    ex = (lecr - (SigF(sigy) + 2) * 8 - 13.0! - sc1) / (System.Math.Abs(infx) - delta)
                Else
                    ex = lecr * 0.95 / (System.Math.Abs(infx) - delta)
                End If

                ex1 = ex
                exx2 = ex
            Else
                ano752()
                Exit Sub
            End If

        End If

        If infx < 0 And supx > 0 Then

            Dim iz3 As Single
            Dim iz2 As Short

            If System.Math.Abs(infx) <> 0 Then
                ' iz3 is where zero falls across lecr-16 pixels, in proportion to the negative
                ' part. Example: lecr=816, infx=-20, supx=60: iz3=800*20/80=200.
                iz3 = CSng((lecr - 16) * 1.0# / ((System.Math.Abs(infx) + Math.Abs(supx)) / Math.Abs(infx)))
            Else
                ano752()
                Exit Sub
            End If

            ' Snaps the zero position down to a multiple of 8 plus 5, so 200 gives 25*8+5=205.
            iz2 = Int(iz3 / 8.0#)
            iz3 = iz2 * 8 + 5

            ' The zero position decides how much width is held back for y labels before dividing
            ' by the full span |infx|+supx.
            If iz3 < (lecr - 8 * SigF(sigy)) Then

                If System.Math.Abs(infx) + supx <> 0 Then

                    If showax = "O" Then
                        ex = ((lecr - 29.0!) * 0.95 - sc1) / (System.Math.Abs(infx) + supx)
                    Else
                        ex = lecr * 0.95 / (System.Math.Abs(infx) + supx)
                    End If
                    ex1 = ex
                    exx2 = ex

                Else
                    ano752()
                    Exit Sub
                End If
            Else


                If System.Math.Abs(infx) + supx <> 0 Then

                    If showax = "O" Then
                        ex = (lecr - 29.0! - 8 * SigF(sigy) - sc1) / (System.Math.Abs(infx) + supx)
                    Else
                        ex = lecr * 0.95 / (System.Math.Abs(infx) + supx)
                    End If
                    ex1 = ex
                    exx2 = ex

                Else
                    ano752()
                    Exit Sub
                End If
            End If
        End If

        ' When ynomu is "O" and yaxo is "X", rxx2 is |supx| split into ynumi parts, or |supx|
        ' itself when ynumi is zero.
        x22a2 = CSng(supx)
        If ynomu = "O" And yaxo = "X" Then
            If ynumi <> 0 Then
                rxx2 = System.Math.Abs(supx) / ynumi
            Else
                rxx2 = System.Math.Abs(supx)
            End If
        End If
        echxy2 = "o"

    End Sub


    Sub echellex3(ByRef cb1 As Short, ByRef cb2 As Short)

        Dim fileup As Boolean
        Dim ud As Boolean
        Dim lab As Short
        Dim j As Integer

        infoprogresf = "calcul échelles"
        infoprogresa = "scales reckoning"
        Dim fx2 As Integer
        Dim fx3, fx4 As Single

        ' Both extremes start from the first point of series cb1.
        x1 = coord(cb1, 1, 1, 1)
        x2 = coord(cb1, 1, 1, 1)
        Dim ms As String = mess(919, 0)
        Dim col1 As String = ""

        For f = cb1 To cb2
            limi1 = 1
            limita = fil(f) - varlim
            j = 0
            For fx2 = 1 To fil(f) - varlim
                j += 1
                ' ifprgri is called on every point, but only for series longer than 10000 points.
                If (fil(f) - varlim > 10000) Then ifprgri(limita, fx2, j, f)
                ' If testkit(1) is true, the sub leaves at once and x1 and x2 hold only the points
                ' seen so far.
                If (testkit(1)) Then Exit Sub
                ' Indices above 32766 are passed to modnlg to get limi1 and ijl. Below that, the
                ' point is read directly in block limi1=1.
                If fx2 > 32766 Then
                    limi1 = modnlg(limi1, fx2, ijl)
                Else
                    ijl = fx2
                End If

                If coord(f, limi1, ijl, 1) < x1 Then x1 = coord(f, limi1, ijl, 1)
                If coord(f, limi1, ijl, 1) > x2 Then x2 = coord(f, limi1, ijl, 1)

            Next fx2


        Next f

        If col1 = "o" Then
            lab = showmess(0, ms, 64, mess(11, 0))
        End If


        fx3 = x1 : fx4 = x2

    End Sub

End Module
