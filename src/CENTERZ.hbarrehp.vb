' Draws hatched bars for a chart and handles several small option and colour helpers, all reading
' and writing the shared fields of PRINCIPZ. hbarrehp draws through printz.prz_line, prz_currentx
' and prz_currenty. Its band height PRINCIPZ.dicval, and its right end PRINCIPZ.sx2(f, limi1,
' ijl), come from state set before the call. razoptf7 clears the options that the c-prefixed
' functions read. Those functions take the option from the first letter of spelh3d(see) when
' fonktion is "pictur".
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports VB = Microsoft.VisualBasic
Partial Module CENTERZ
    ''' <summary>
    ''' stl picks one of three patterns, and any other value draws nothing. sgn flips the vertical
    ''' offsets when y2 is negative. sgd stays 0, so every sgd term adds nothing.
    ''' </summary>
    Public Sub hbarrehp(ByRef stl As Short, ByRef sht As Short, ByRef grds As Single, ByRef grdl As Single, ByRef colr As Integer)
        Dim eg As Single, mv As Boolean, ms As Boolean, grdh As Single, inc2 As Short, it As Short, sgn As Short, sgd As Short
        Dim k As Short
        sgn = 1
        If PRINCIPZ.y2 < 0 Then sgn = -1
        sgd = 0
        Select Case stl
            Case 1
                grdh = PRINCIPZ.sx2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl) - grdl
                ' The first pass draws the base line from grdl to the right end. Later passes step
                ' vertically by sgn, then cross the width by -eg*grdh. When inc2 is a multiple of
                ' 3 (it = 0), they move without drawing, leaving a gap. For example, with sht=1
                ' and dicval=4, rows 2 and 4 are drawn and row 3 is skipped. When dicval is 0, the
                ' loop does not run.
                For inc2 = 1 To PRINCIPZ.dicval Step sht
                    it = inc2 Mod 3
                    If inc2 = 1 Then
                        Call printz.prz_line(grdl, grds, PRINCIPZ.sx2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl), grds, 0, 0, colr, "", "hbarrehp")
                        mv = True
                    Else
                        Call printz.prz_currenty(sgn * 1, 1, 0)
                        ms = True
                        If PRINCIPZ.ispair(inc2) Then
                            eg = 1
                        Else
                            eg = -1
                        End If
                        ' The one-unit nudge goes against the direction of travel, and its sign
                        ' depends on whether grdh is positive.
                        If grdh > 0 Then
                            Call printz.prz_currentx(-eg, 1, 0)
                        Else
                            Call printz.prz_currentx(eg, 1, 0)
                        End If
                        If it = 0 Then
                            Call printz.prz_currentx(-eg * grdh, 1, 0)
                        Else
                            Call printz.prz_line(0, 0, -eg * grdh, 0, 1, 1, colr, "", "hbarrehp")
                        End If
                    End If
                Next inc2
            Case 2
                grdh = PRINCIPZ.sx2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl) - grdl
                For inc2 = 1 To PRINCIPZ.dicval - 1 Step sht
                    If inc2 = 1 Then
                        Call printz.prz_line(grdl, grds, PRINCIPZ.sx2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl), grds, 0, 0, colr, "", "hbarrehp")
                    Else
                        ' Changing the loop counter realigns the later rows onto multiples of sht.
                        ' For example, with sht=3, 4 becomes 3, and the next passes are 6, 9 and
                        ' so on.
                        If inc2 = sht + 1 And sht > 1 Then
                            inc2 = inc2 - 1
                        End If
                        ' The three segments trace up by inc2 at the right end, across by -grdh,
                        ' then back, using PRINCIPZ.couleur for the first segment only.
                        Call printz.prz_line(PRINCIPZ.sx2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl), grds, PRINCIPZ.sx2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl) + sgd * inc2, grds - sgn * inc2, 0, 0, PRINCIPZ.couleur, "", "hbarrehp")
                        Call printz.prz_line(0, 0, -grdh, 0, 1, 0, colr, "", "hbarrehp")
                        Call printz.prz_line(0, 0, -sgd * inc2, sgn * inc2, 1, 1, colr, "", "hbarrehp")
                    End If
                Next inc2
            Case 3
                grdh = PRINCIPZ.sx2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl) - grdl
                Call printz.prz_line(grdl, grds, PRINCIPZ.sx2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl), grds, 0, 0, colr, "", "hbarrehp")
                Call printz.prz_line(0, 0, sgd * PRINCIPZ.dicval, -sgn * PRINCIPZ.dicval, 1, 1, colr, "", "hbarrehp")
                ' Vertical hatches are spaced sht apart, going in from the right end by sgn*k. For
                ' example, grdh=10 and sht=3 give k=3, 6 and 9. When grdh is below sht, no hatch
                ' is drawn.
                For k = sht To CShort(grdh) Step sht
                    Call printz.prz_line(PRINCIPZ.sx2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl) + sgn * -k, grds + sgd * -k, PRINCIPZ.sx2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl) + sgn * -k + sgd * PRINCIPZ.dicval, grds + sgd * -k - sgn * PRINCIPZ.dicval, 0, 0, colr, "", "hbarrehp")
                Next k
                ' These two lines close the band on its left side and along the far edge at grds -
                ' sgn*dicval.
                Call printz.prz_line(grdl, grds, grdl, grds - sgn * PRINCIPZ.dicval, 0, 0, colr, "", "hbarrehp")
                Call printz.prz_line(grdl, grds - sgn * PRINCIPZ.dicval, PRINCIPZ.sx2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl) + sgd * PRINCIPZ.dicval, grds - sgn * PRINCIPZ.dicval, 0, 0, colr, "", "hbarrehp")
        End Select
    End Sub
    Public Sub empildbr()
        Dim k As Short
        ' The shared field PRINCIPZ.f is the loop counter, so it is left at nbc+1 afterwards.
        For PRINCIPZ.f = 1 To PRINCIPZ.nbc
            For k = 1 To VB.UBound(PRINCIPZ.socoord, 3)
            Next k
        Next PRINCIPZ.f
    End Sub
    Public Sub razoptf7()
        ' remet les options qui seraient activees par ctl f7
        PRINCIPZ.histo = "N"
        PRINCIPZ.dick = "N"
        PRINCIPZ.nuage = "N"
        PRINCIPZ.nodick = "O"
        PRINCIPZ.hstori = "histvert"
        PRINCIPZ.linhisto = "N"
        PRINCIPZ.emphisto = "N"
        PRINCIPZ.t3d = "N"
        PRINCIPZ.surface = "N"
        PRINCIPZ.polar = "N"
        ' With dicval at 0, the loops in hbarrehp cases 1 and 2 make no pass.
        PRINCIPZ.dicval = 0
        PRINCIPZ.msg931 = ""
        PRINCIPZ.imprim = ""
    End Sub
    ''' <summary>
    ''' Returns the larger of PRINCIPZ.margey and sl*cores. For example, sl=3 and cores=2.5 give
    ''' 7.5, which is returned when margey is 5.
    ''' </summary>
    Public Function defmargey(ByRef sl As Short) As Single
        Dim mrg As Single
        mrg = sl * PRINCIPZ.cores
        If PRINCIPZ.margey < mrg Then
            defmargey = mrg
        Else : defmargey = PRINCIPZ.margey
        End If
    End Function
    ''' <summary>
    ''' The background colour is set only when imprimif of the index from detcca is positive. bkcol0
    ''' is used when automatic colour is off and bkcol0 is nonzero, and bkcol is used otherwise.
    ''' </summary>
    Public Sub bkc2(ByVal prit As Short)
        Dim i As Short, maj As Integer
        i = printz.detcca(prit)
        If PRINCIPZ.autocolor <> "O" And PRINCIPZ.bkcol0 <> 0 Then
            If imprimif(i) > 0 Then
                '                    Couleur du listing des variables
                maj = PRINCIPZ.bkcol0

                Call printz.prz_backcolor(maj)
            End If
        Else
            If imprimif(i) > 0 Then
                '                    Couleur du listing des variables
                maj = PRINCIPZ.bkcol

                Call printz.prz_backcolor(maj)
            End If
        End If
    End Sub

    ''' <summary>
    ''' In "pictur" mode, a leading "P" in spelh3d(see) means "O". An empty entry gives "N".
    ''' Otherwise the stored polar option is returned.
    ''' </summary>
    Public Function cpolar() As String
        If PRINCIPZ.fonktion = "pictur" Then
            If VB.Mid(PRINCIPZ.spelh3d(PRINCIPZ.see), 1, 1) = "P" Then
                cpolar = "O"
            Else : cpolar = "N"
            End If
        Else
            cpolar = PRINCIPZ.polar
        End If
    End Function

    ''' <summary>
    ''' Same rule as cpolar, with "S" as the letter code.
    ''' </summary>
    Public Function csurface() As String
        If PRINCIPZ.fonktion = "pictur" Then
            If VB.Mid(PRINCIPZ.spelh3d(PRINCIPZ.see), 1, 1) = "S" Then
                csurface = "O"
            Else : csurface = "N"
            End If
        Else
            csurface = PRINCIPZ.surface
        End If
    End Function

    ''' <summary>
    ''' Same rule, with "H" as the letter code.
    ''' </summary>
    Public Function chisto() As String
        If PRINCIPZ.fonktion = "pictur" Then
            If VB.Mid(PRINCIPZ.spelh3d(PRINCIPZ.see), 1, 1) = "H" Then
                chisto = "O"
            Else : chisto = "N"
            End If
        Else
            chisto = PRINCIPZ.histo
        End If
    End Function

    ''' <summary>
    ''' Same rule, with "E" as the letter code.
    ''' </summary>
    Public Function cemphisto() As String
        If PRINCIPZ.fonktion = "pictur" Then
            If VB.Mid(PRINCIPZ.spelh3d(PRINCIPZ.see), 1, 1) = "E" Then
                cemphisto = "O"
            Else : cemphisto = "N"
            End If
        Else
            cemphisto = PRINCIPZ.emphisto
        End If
    End Function

    ''' <summary>
    ''' Same rule, with "3" as the letter code.
    ''' </summary>
    Public Function ct3d() As String
        If PRINCIPZ.fonktion = "pictur" Then
            If VB.Mid(PRINCIPZ.spelh3d(PRINCIPZ.see), 1, 1) = "3" Then
                ct3d = "O"
            Else : ct3d = "N"
            End If
        Else
            ct3d = PRINCIPZ.t3d
        End If
    End Function

    ''' <summary>
    ''' Same rule, with "L" as the letter code.
    ''' </summary>
    Public Function clinhisto() As String
        If PRINCIPZ.fonktion = "pictur" Then
            If VB.Mid(PRINCIPZ.spelh3d(PRINCIPZ.see), 1, 1) = "L" Then
                clinhisto = "O"
            Else : clinhisto = "N"
            End If
        Else
            clinhisto = PRINCIPZ.linhisto
        End If
    End Function

    ''' <summary>
    ''' Here "N" is the letter code for this option, so a leading "N" returns "O" and does not mean
    ''' no.
    ''' </summary>
    Public Function cnuage() As String
        If PRINCIPZ.fonktion = "pictur" Then
            If VB.Mid(PRINCIPZ.spelh3d(PRINCIPZ.see), 1, 1) = "N" Then
                cnuage = "O"
            Else : cnuage = "N"
            End If
        Else
            cnuage = PRINCIPZ.nuage
        End If
    End Function

End Module
