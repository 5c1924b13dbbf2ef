' Computes positions for chart text labels from shared module state and prints them, along with
' date-style labels. curtitrep places one label for entry f. It takes a row from f and a column
' from either f or the running counter bj, and a spacing from bk. It then sets the colour, may
' draw a marker through legmarkp, and prints the name, with ponder(f) printed first in one mode.
' datopt1, datopt1p and datopt2 format numbers and labels from cdat1 and cdat2 (or cdatp1 and
' cdatp2) with VB6.Format and pass them to drz_print or prz_print. Every routine reads globals
' such as inst, f, nom, lcou and opdato, so these must be set before each call.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Module CENTERZ

    ''' <summary>
    ''' Column counter for layouts of more than 15 entries. It is resynchronised to f Mod 15 on each
    ''' new row, advanced after every placement, and kept between calls.
    ''' </summary>
    Private bj As Short
    ''' <summary>
    ''' Number of calls since inst last changed, starting at 1; it scales the offset y2.
    ''' </summary>
    Private bk As Short
    ''' <summary>
    ''' Last inst seen by curtitrep, compared on each call to decide whether bk restarts at 1.
    ''' </summary>
    Private bl As Short

    ''' <summary>
    ''' alph shifts every x position before scaling; ores2a scales vertical positions and ores2b
    ''' scales horizontal ones.
    ''' </summary>
    Public Sub curtitrep(ByRef alph As Single, ByRef ores2a As Single, ByRef ores2b As Single)
        Dim a As Short
        Dim b, c, d As Short
        Dim no, reg As Short
        Dim ok As Boolean
        Dim e As Short
        Dim y As Single
        Dim opcol As Integer


        ' opcolo = 2 leaves before any counter is touched, so bk and bl keep their values.
        If opcolo = 2 Then Exit Sub
        If bl <> inst Then
            bl = inst
            bk = 1
        Else
            bk = bk + 1
        End If

        ' d is filternbc when minumi of filternbc and nbc is positive, otherwise nbc; above 15 the
        ' labels wrap into rows of 15.
        If minumi(filternbc, nbc) > 0 Then
            d = filternbc
        Else
            d = nbc
        End If

        Dim limd As Short

        ' mportrait = "O" halves the row step (c = 2) and uses 25 instead of 50 as the column cap
        ' limd.
        If mportrait = "O" Then
            c = 2
            limd = 25
        Else
            c = 1
            limd = 50
        End If

        Dim ifa As Short

        ' b is a row offset in tenths: f = 20 with c = 1 gives Fix(20/15) = 1, so b = (1 + 2) * 10
        ' = 30. ifa is the same formula for f - 1, so b = ifa means f shares the previous entry's
        ' row; for f = 1 ifa is simply b.
        If d > 15 Then
            b = (VB.Fix(f / 15) / c + 2) * 10
            If f > 1 Then
                ifa = (VB.Fix((f - 1) / 15) / c + 2) * 10
            Else
                ifa = b
            End If
        Else
            ' With 15 entries or fewer all labels share one row offset of 30, which is 3 after
            ' dividing by 10.
            b = 30
        End If
        Dim y2 As Single

        ' interspc2 is preferred, then interspc1, each times bk - 1, so the first call for an inst
        ' gets 0. With neither set it is 5 per step, or 3 on the first call; for example bk = 3
        ' gives 10.
        If interspc2 > 0 Then
            y2 = interspc2 * (bk - 1)
        Else
            If interspc1 > 0 Then
                y2 = interspc1 * (bk - 1)
            Else
                If bk > 1 Then
                    y2 = 5 * (bk - 1)
                Else
                    y2 = 3
                End If
            End If
        End If

        Dim ret As Boolean
        Dim posy As Single

        ret = False

        ' Vertical position is (hliu + b / 10) times 16, scaled by ores2a; hliu = 2 and b = 30
        ' give 80 before scaling.
        posy = (hliu + b / 10) * 16 * ores2a
        prz_currenty(posy)
        ' bj starts at 0, so it is raised to 1 before its first use as a column.
        If bj = 0 Then bj = 1

        ' Column width is lcou divided by d, or by minumi(d, limd) above 15 entries. On a
        ' continuing row the column is bj; on a new row it is f Mod 15 and bj is reset to it. In
        ' single-row mode lcou = 300, d = 10 and f = 4 give 30 * 3 = 90, plus alph + 1.
        If d > 15 Then
            If b = ifa Then
                posy = ((lcou / minumi(d, limd)) * bj + alph + 1) * ores2b
                prz_currentx(posy)
            Else
                posy = ((lcou / minumi(d, limd)) * (f Mod 15) + alph + 1) * ores2b
                prz_currentx(posy)
                bj = f Mod 15
            End If
        Else
            posy = ((lcou / d) * (f - 1) + alph + 1) * ores2b
            prz_currentx(posy)
        End If

        ' Incremented on every call, including single-row mode where bj is not read.
        bj = bj + 1
        Dim Ple_titre_centre As Boolean
        Ple_titre_centre = False
        ' And binds tighter than Or, so this is testvu(0) = 1, or testvu(0) = 0 with vupond =
        ' "histo". This branch prints names only; the other prints ponder(f) before the name.
        If testvu(0) = 1 Or testvu(0) = 0 And vupond = "histo" Then
            If regres = "o" Then
                ' a counts the progres prefix only when it will be printed, so the length test
                ' covers the whole text.
                a = VB.Len(progres(f))
            Else
                a = 0
            End If
            ' Text is cut when it is longer than lcou / d - 4 characters; reg combines Fix(lcou /
            ' d) - 4 with 3 through maxumi.
            If VB.Len(nom(f)) + a > lcou / d - 4 Then
                reg = maxumi(VB.Fix(lcou / d) - 4, 3)
                ' Unless printcol = "O", text is drawn in QBColor(0); otherwise in couleur.
                If printcol <> "O" Then
                    opcol = VB.QBColor(0)
                    prz_forecolor(opcol)
                Else
                    prz_forecolor(couleur)
                End If
                prz_currentx(y2, 1)
                ' The marker is drawn for fewer than 100 points or when nuage = "O"; otherwise a
                ' vertical move of 12 takes its place. Both cases are followed by a move of -6.
                If maxpt < 100 Or nuage = "O" Then
                    legmarkp()
                Else
                    posy = 12 : prz_currenty(posy, 1)
                End If

                posy = -6 : prz_currenty(posy, 1)

                If regres = "o" Then
                    Call prz_print(progres(f) + VB.Space(1) + VB.Left(nom(f), reg))
                Else

                    ' Above 15 entries the index is appended and the rightmost reg characters
                    ' kept, so "Alpha" at f = 22 with reg = 6 prints "pha:22".
                    If d > 15 Then
                        Call prz_print(VB.Right(VB.RTrim(nom(f)) + ":" + CStr(f), reg))
                    Else
                        Call prz_print(VB.Left(nom(f), reg))
                    End If
                End If
                y = prs_currentx(pzcase)
            Else
                If printcol <> "O" Then
                    opcol = VB.QBColor(0)
                    prz_forecolor(opcol)
                Else
                    prz_forecolor(couleur)
                End If
                prz_currentx(y2, 1)
                If maxpt < 100 Or nuage = "O" Then
                    legmarkp()
                Else
                    posy = 12 : prz_currenty(posy, 1)
                End If

                posy = -6 : prz_currenty(posy, 1)

                If regres = "o" Then
                    Call prz_print(progres(f) + VB.Space(1) + nom(f))
                Else
                    Call prz_print(nom(f))

                End If

                y = prs_currentx(pzcase)

            End If
        Else
            ' a is still 0 here because it is assigned only in the other branch, so only the name
            ' length is tested; reg is (lcou - 2 * nbcp1) / nbcp1.
            If VB.Len(nom(f)) + a > lcou / d - 4 Then
                reg = (lcou - nbcp1 * 2) / nbcp1
                If printcol <> "O" Then
                    opcol = VB.QBColor(0)
                    prz_forecolor(opcol)
                Else
                    prz_forecolor(couleur)
                End If
                ' x moves by y2 - 5 instead of y2, so a first call with no spacing settings moves
                ' by -2.
                posy = y2 - 5
                prz_currentx(posy, 1)
                If maxpt < 100 Or nuage = "O" Then
                    legmarkp()
                Else
                    posy = 12 : prz_currenty(posy, 1)
                End If

                posy = -6 : prz_currenty(posy, 1)
                ' The absolute vertical position is set again, replacing the relative moves just
                ' made.
                posy = (hliu + b / 10) * 16 * ores2a
                prz_currenty(posy)
                ' ponder(f) is printed first, then x is advanced past it by its length plus one,
                ' times ores2b. The name follows at the same height; a weight of 12.5 adds 5
                ' units.
                If d <= 15 Then
                    Call prz_print(CStr(ponder(f)))
                    posy = ((lcou / d) * (f - 1) + alph + 1) * ores2b + (VB.Len(CStr(ponder(f))) + 1) * ores2b
                    prz_currentx(posy)
                    posy = (hliu + b / 10) * 16 * ores2a
                    prz_currenty(posy)
                    Call prz_print(VB.Left(nom(f), reg))
                Else
                    ' Above 15 entries the weight is left out and only the trimmed name with ":f"
                    ' is printed, cut to its rightmost reg characters.
                    Call prz_print(VB.Right(VB.RTrim(nom(f)) + ":" + CStr(f), reg))
                End If
            Else
                If printcol <> "O" Then
                    opcol = VB.QBColor(0)
                    prz_forecolor(opcol)
                Else
                    prz_forecolor(couleur)
                End If
                posy = y2 - 5
                prz_currentx(posy, 1)
                If maxpt < 100 Or nuage = "O" Then
                    legmarkp()
                Else
                    posy = 12 : prz_currenty(posy, 1)
                End If

                posy = -6 : prz_currenty(posy, 1)
                posy = (hliu + b / 10) * 16 * ores2a
                prz_currenty(posy)
                Call prz_print(CStr(ponder(f)))
                posy = ((lcou / d) * (f - 1) + alph + 1) * ores2b + (VB.Len(CStr(ponder(f))) + 1) * ores2b
                prz_currentx(posy) : posy = (hliu + b / 10) * 16 * ores2a
                prz_currenty(posy)
                Call prz_print(nom(f))
            End If
        End If

    End Sub


    ''' <summary>
    ''' Sends the cdat2 label and the cdat1 number to drz_print with j = 191 and k = inst. no
    ''' selects the number of digit placeholders, and values outside 0 to 4 print nothing.
    ''' </summary>
    Public Sub datopt1(ByRef no As Short)
        Dim j As Integer
        Dim k, np As Short
        Dim ligne As String
        Dim c, a, reg As Short
        Dim ok As Boolean

        ' For modulo starting with prog2 or prog3, the shared cdat1.numval itself is raised by
        ' 1900 on each call.
        If VB.Left(modulo, 5) = "prog2" Or VB.Left(modulo, 5) = "prog3" Then cdat1.numval = cdat1.numval + 1900
        If opdato <> 3 Then
            Select Case no
                Case 0
                    ' When century = "actuel" and delta is at least 693610 in magnitude, 1900 is
                    ' taken off again, so 1987 prints as ".87". The backslash makes the dot
                    ' literal, and the label goes through bldstr and the "&&&" placeholders.
                    If century = "actuel" And Math.Abs(delta) >= 693610 Then
                        j = 191 : k = inst : ligne = VB6.Format(vbcompat.bldstr(cdat2.litval), "&&&") + VB.Space(1) + VB6.Format(cdat1.numval - 1900, "\.##")
                        Call drz_print(j, k, ligne)
                    Else
                        j = 191 : k = inst : ligne = VB6.Format(vbcompat.bldstr(cdat2.litval), "&&&") + VB.Space(1) + VB6.Format(cdat1.numval, "\.####")
                        Call drz_print(j, k, ligne)
                    End If
                Case 1
                    j = 191 : k = inst : ligne = VB6.Format(vbcompat.bldstr(cdat2.litval), "&&&") + VB.Space(1) + VB6.Format(cdat1.numval, "\.#")
                    Call drz_print(j, k, ligne)
                Case 2
                    j = 191 : k = inst : ligne = VB6.Format(vbcompat.bldstr(cdat2.litval), "&&&") + VB.Space(1) + VB6.Format(cdat1.numval, "\.##")
                    Call drz_print(j, k, ligne)
                Case 3
                    j = 191 : k = inst : ligne = VB6.Format(vbcompat.bldstr(cdat2.litval), "&&&") + VB.Space(1) + VB6.Format(cdat1.numval, "\.###")
                    Call drz_print(j, k, ligne)
                Case 4
                    j = 191 : k = inst : ligne = VB6.Format(vbcompat.bldstr(cdat2.litval), "&&&") + VB.Space(1) + VB6.Format(cdat1.numval, "\.####")
                    Call drz_print(j, k, ligne)
            End Select
        Else
            ' opdato = 3 prints the number alone, without the label or the dot.
            Select Case no
                Case 0
                    If century = "actuel" And Math.Abs(delta) >= 693610 Then
                        j = 191 : k = inst : ligne = VB6.Format(cdat1.numval - 1900, "##")
                        Call drz_print(j, k, ligne)
                    Else
                        j = 191 : k = inst : ligne = VB6.Format(cdat1.numval, "####")
                        Call drz_print(j, k, ligne)
                    End If
                Case 1
                    j = 191 : k = inst : ligne = VB6.Format(cdat1.numval, "#")
                    Call drz_print(j, k, ligne)
                Case 2
                    j = 191 : k = inst : ligne = VB6.Format(cdat1.numval, "##")
                    Call drz_print(j, k, ligne)
                Case 3
                    j = 191 : k = inst : ligne = VB6.Format(cdat1.numval, "###")
                    Call drz_print(j, k, ligne)
                Case 4
                    j = 191 : k = inst : ligne = VB6.Format(cdat1.numval, "####")
                    Call drz_print(j, k, ligne)
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Printer form of datopt1 with the same formats, reading cdatp1 and cdatp2; the label is
    ''' printed with np = 1 and the number with np = 0.
    ''' </summary>
    Public Sub datopt1p(ByRef no As Short)
        Dim j As Integer
        Dim k, np As Short
        Dim ligne As String
        Dim c, a, reg As Short
        Dim ok As Boolean

        ' For prog3 the pair is first taken from cdat1 and cdat2; for prog2, cdatp1 keeps its
        ' current value and 1900 is added to it on each call.
        If VB.Left(modulo, 5) = "prog3" Then
            cdatp1 = cdat1
            cdatp2 = cdat2
        End If
        If VB.Left(modulo, 5) = "prog2" Or VB.Left(modulo, 5) = "prog3" Then cdatp1.numval = cdatp1.numval + 1900

        If opdato <> 3 Then

            Select Case no
                Case 0
                    If century = "actuel" And Math.Abs(delta) >= 693610 Then
                        ligne = VB6.Format(vbcompat.bldstr(cdatp2.litval), "&&&") : np = 1 : Call prz_print(ligne, np)
                        ligne = VB6.Format(cdatp1.numval - 1900, "\.##") : np = 0 : Call prz_print(ligne, np)
                    Else
                        ligne = VB6.Format(vbcompat.bldstr(cdatp2.litval), "&&&") : np = 1 : Call prz_print(ligne, np)
                        ligne = VB6.Format(cdatp1.numval, "\.####") : np = 0 : Call prz_print(ligne, np)
                    End If
                Case 1
                    ligne = VB6.Format(vbcompat.bldstr(cdatp2.litval), "&&&") : np = 1 : Call prz_print(ligne, np)
                    ligne = VB6.Format(cdatp1.numval, "\.#") : np = 0 : Call prz_print(ligne, np)
                Case 2
                    ligne = VB6.Format(vbcompat.bldstr(cdatp2.litval), "&&&") : np = 1 : Call prz_print(ligne, np)
                    ligne = VB6.Format(cdatp1.numval, "\.##") : np = 0 : Call prz_print(ligne, np)
                Case 3
                    ligne = VB6.Format(vbcompat.bldstr(cdatp2.litval), "&&&") : np = 1 : Call prz_print(ligne, np)
                    ligne = VB6.Format(cdatp1.numval, "\.###") : np = 0 : Call prz_print(ligne, np)
                Case 4
                    ligne = VB6.Format(vbcompat.bldstr(cdatp2.litval), "&&&") : np = 1 : Call prz_print(ligne, np)
                    ligne = VB6.Format(cdatp1.numval, "\.####") : np = 0 : Call prz_print(ligne, np)
            End Select
        Else
            ' With opdato = 3 only the number is printed, in a single prz_print call with np = 0.
            Select Case no
                Case 0
                    If century = "actuel" And Math.Abs(delta) >= 693610 Then
                        ligne = VB6.Format(cdatp1.numval - 1900, "##") : np = 0 : Call prz_print(ligne, np)
                    Else
                        ligne = VB6.Format(cdatp1.numval, "####") : np = 0 : Call prz_print(ligne, np)
                    End If
                Case 1
                    ligne = VB6.Format(cdatp1.numval, "#") : np = 0 : Call prz_print(ligne, np)
                Case 2
                    ligne = VB6.Format(cdatp1.numval, "##") : np = 0 : Call prz_print(ligne, np)
                Case 3
                    ligne = VB6.Format(cdatp1.numval, "###") : np = 0 : Call prz_print(ligne, np)
                Case 4
                    ligne = VB6.Format(cdatp1.numval, "####") : np = 0 : Call prz_print(ligne, np)
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Prints cdat2.numval in "##" followed by the cdat1 label in "@&amp;&amp;&amp;", whose "@"
    ''' reserves a leading character slot. opdato = 2 prints the label only, to the same drz_print
    ''' target as datopt1.
    ''' </summary>
    Public Sub datopt2()
        Dim j As Integer
        Dim k As Short
        Dim ligne As String
        Dim c, a, reg As Short
        Dim ok As Boolean

        If opdato <> 2 Then
            j = 191 : k = inst : ligne = VB6.Format(cdat2.numval, "##") + VB.Space(1) + VB6.Format(vbcompat.bldstr(cdat1.litval), "@&&&")
            Call drz_print(j, k, ligne)
        Else
            j = 191 : k = inst : ligne = VB6.Format(vbcompat.bldstr(cdat1.litval), "@&&&")
            Call drz_print(j, k, ligne)
        End If

    End Sub

End Module
