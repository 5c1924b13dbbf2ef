' Builds equal-width classes along the X axis from curve points and files each point's ordinate
' under its class. Per-curve point counts come from record file 2, and the points from record file
' 1, where the curves' records follow one another, so one running index walks all curves. Points
' go into coord in chunks of 32766 per curve and the X and Y range is found. The user then gives a
' lower bound and a class width, and ordinates are filled into lignes, with tallies in tablexy and
' unplaced counts in noaffect. Each step sizes or reads module arrays set by the step before, so
' the order matters.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module CLASREGR
    Public Sub partitiom()
        On Error GoTo err_Renamed
        Dim datcol As String = ""
        Dim dat, c, eg, depa, x, kl, ki, i, af, xj, i_z, ib, ib_z As Integer
        Dim xk, min1, max1, xx1, xx2 As Single
        Dim n, q As Short
        Dim xbz, dme As Short
        Dim a As Object
        Dim b As Boolean
        Dim ligne() As Object

        udrzload()
        texte1 = concatext(1, mess(960, 1)) ' fenêtre de message 
        antwort = "n"
        multilin = "o"
        evalutext()

        ' A True result from testkit(1) ends the routine; the same test follows each prompt and
        ' runs inside the record-counting loop.
        If testkit(1) Then Exit Sub

        udrzload()
        texte1 = concatext(1, mess(961, 1)) ' fenetre de taille des classes
        antwort = "n"
        multilin = "o"
        evalutext()

        If testkit(1) Then Exit Sub

        ReDim nop2(nbc)
        ' Filtered points are used only when a filter is active and the user answers yes;
        ' otherwise usefil is "n" and every point counts.
        If filtro = "o" Then ' le filtre est actif
            If showmess(1, mess(120, 0), 292, mess(121, 0)) = vbYes Then usefil = "o" Else usefil = "n"
        Else
            usefil = "n"
        End If

        ' With the filter in use, nop2(n) is recounted by reading every record of curve n and
        ' keeping those flagged "o". nop must already hold each curve's total here, and x runs on
        ' across curves because their records are stored one after another.
        If usefil = "o" Then
            drz_mousepointer(0, 0, 11)
            x = 1
            For n = 1 To nbc
                nop2(n) = 0
                limita = nop(n)
                kl = 0
                For af = 1 To nop(n)
                    kl = kl + 1
                    If nop(n) > 10000 Then ifprgri(limita, af, kl, n)
                    If testkit(1) Then Exit Sub
                    dat = calcnumpos1(nbc, x)
                    FileGet(1, fiche, dat)
                    If fiche.Filter_Renamed = "o" Then nop2(n) = nop2(n) + 1
                    x = x + 1
                Next af
            Next n
            drz_mousepointer(0, 0, 0)
        Else
            ' Without the filter the per-curve total stored in file 2 is taken as is.
            For n = 1 To nbc
                FileGet(2, fiche2, n)
                nop2(n) = fiche2.nopi
            Next n
        End If
1910:
        maxxpt = 0 : limi = 1
        
1920:
        ' maxxpt is the largest point count of any curve, and the loop below turns it into limi,
        ' the number of 32766-point chunks. For example, 70000 drops to 37234 and then 4468, so
        ' limi = 3 and maxpt is capped at 32766, while 30000 leaves limi = 1 and maxpt = 30000.
        For f = 1 To nbc
            If nop2(f) > maxxpt Then maxxpt = nop2(f)
        Next f

        maxpt = maxxpt
        Do While True
1950:
            If maxpt > 32766 Then
                limi = limi + 1
                maxpt = maxpt - 32766
            Else
                Exit Do
            End If
        Loop
        If limi > 1 Then maxpt = 32766 Else maxpt = maxxpt
        
1960:
        ' coord is indexed by curve, chunk, position in the chunk, and 1 for the abscissa or 2 for
        ' the ordinate; nop is reloaded from file 2 because the ReDim clears it.
        ReDim coord(nbc, limi, maxpt, 2), nop(nbc), fil(nbc)
        For n = 1 To nbc
            FileGet(2, fiche2, n)
            nop(n) = fiche2.nopi
            nopsum = nopsum + nop(n)
        Next n

1970:
        ' depa is the running record number across all curves, mapped to a file position by
        ' calcnumpos1 as in the counting pass.
        depa = 0
1980:
        For f = 1 To nbc
            If usefil = "o" Then
                eg = 1 : ib = 1 : dme = 1
            End If
            limi1 = 1
1990:
            ' Up to 32766 the point number is the position in chunk 1; past that, modnlg is called
            ' for the chunk, with ijl passed along.
            For ki = 1 To nop(f)
                If ki > 32766 Then
                    limi1 = modnlg(limi1, ki, ijl)
                Else
                    ijl = ki
                End If
2000:
                depa = depa + 1
                dat = calcnumpos1(nbc, depa)
                FileGet(1, fiche, dat)
2010:
                ' Unfiltered points keep their own position. Filtered points are packed from
                ' position 1 by eg, restarted for each curve, so the kept points are contiguous
                ' and later loops read only the first nop2(f) of them.
                If usefil = "n" Then
                    coord(f, limi1, ijl, 1) = fiche.absc
                    coord(f, limi1, ijl, 2) = fiche.ordo
                ElseIf fiche.Filter_Renamed = "o" Then
                    c = c + 1
                    If c = 1 Then
                        x = f
                        ib_z = eg
                        xbz = limi1
                    End If
                    If eg > 32766 Then dme = modnlg(dme, eg, ib) Else ib = eg
                    coord(f, dme, ib, 1) = fiche.absc
                    coord(f, dme, ib, 2) = fiche.ordo
                    eg = eg + 1
                End If
            Next ki
        Next f

        ' fil(f) is how many stored points each curve has in coord, and it is the bound for the
        ' later loops.
        If usefil = "o" Then
            maxfil = 0
            For f = 1 To nbc
                fil(f) = nop2(f)
                If fil(f) > maxfil Then maxfil = fil(f)
            Next f
        Else
            For f = 1 To nbc
                fil(f) = nop(f)
            Next f
            maxfil = maxpt
        End If

        ' The X and Y extent starts from the first point of curve 1 and widens over every scanned
        ' point, leaving out the last varlim points of each curve.
        x1 = coord(1, 1, 1, 1) : x2 = coord(1, 1, 1, 1) : y1 = coord(1, 1, 1, 2) : y2 = coord(1, 1, 1, 2)
2020:
        For f = 1 To nbc
            limi1 = 1
2030:
            For ki = 1 To fil(f) - varlim
                If ki > 32766 Then
                    limi1 = modnlg(limi1, ki, ijl)
                Else
                    ijl = ki
                End If
                xx1 = x1 : xx2 = x2
2040:
                If coord(f, limi1, ijl, 1) < x1 Then x1 = coord(f, limi1, ijl, 1)
2050:            If coord(f, limi1, ijl, 1) > x2 Then x2 = coord(f, limi1, ijl, 1)
2060:
                If coord(f, limi1, ijl, 2) < y1 Then y1 = coord(f, limi1, ijl, 2)
2070:            If coord(f, limi1, ijl, 2) > y2 Then y2 = coord(f, limi1, ijl, 2)
            Next ki
        Next f

        ' The first class's lower bound is asked with the smallest X as default. "annul" leaves
        ' through sortie3 and non-numeric input asks again. A value above the smallest X needs
        ' confirmation, since points below it fall in no class.
        Do
2072:
            udrzload()
            texte1 = concatext(1, mess(964, 1)) & mess(962, 0) & "X"
            antwort = "o"
            Texte2 = CStr(x1)
            evalutext()

            If testkit(1) Then Exit Sub
            If intermed = "annul" Then sortie3() : Exit Sub

            If VB.IsNumeric(intermed) Then
                If CSng(intermed) > x1 Then
                    If showmess(1, mess(967, 0), 36, "confirmation") <> vbYes Then Continue Do
                End If
                Exit Do
            End If
        Loop

        min1 = CSng(intermed)
2074:
        ' The width must be above 0.5 and no larger than the X span, or the prompt restarts; CInt
        ' then rounds it to a whole number, so 2.6 becomes 3.
        Do
2076:           text2onx()
            ventilxy = ventilx
            udrzload()
            texte1 = concatext(1, mess(963, 1)) & "X" & PRINCIPZ.q & mess(970, 0)
            antwort = "o"
            evalutext()

            If testkit(1) Then Exit Sub
            If intermed = "annul" Then sortie3() : Exit Sub

            If VB.IsNumeric(intermed) Then
                If CSng(intermed) > System.Math.Abs(x2 - x1) Then GoTo 2074
                If CSng(intermed) <= 0.5 Then GoTo 2074
                Exit Do
            End If
        Loop

        xj = CInt(intermed)
3000:
        ' xi is the class count, the ceiling of (x2 - min1) / xj. With min1 = 0 and xj = 5, a
        ' largest X of 23 gives 4.6 and so 5 classes, while 20 gives exactly 4.
        If VB.Int((x2 - min1) / xj) <> (x2 - min1) / xj Then
            xi = CInt((VB.Int((x2 - min1) / xj) + 1))
        Else
            xi = CInt((VB.Int((x2 - min1) / xj)))
        End If
3010:
        ReDim partix(xi), tablexi(1), tablex(xi), tablexy(xi), ligne(xi)
        ReDim noaffect(nbc)
        xx1 = min1 : xx2 = max1
3020:
        ' tablexi collects each distinct abscissa once, from index 1, with a linear search before
        ' each append, so its upper bound is the number of distinct X values.
        tablexi(1) = coord(1, 1, 1, 1)
        For f = 1 To nbc
            limi1 = 1
            For i = 1 To nop(f)
                If i > 32766 Then
                    limi1 = modnlg(limi1, i, ijl)
                Else
                    ijl = i
                End If
                xk = 1
                 For i_z = 1 To UBound(tablexi)
                    If coord(f, limi1, ijl, 1) = tablexi(i_z) Then xk = 0 : Exit For
                Next
                If xk = 1 Then
                    ib = UBound(tablexi)
                    ReDim Preserve tablexi(ib + 1) : tablexi(ib + 1) = coord(f, limi1, ijl, 1)
                End If
            Next i
        Next f
3030:
        ' Class i spans min1 + xj*(i-1) to min1 + xj*i; partix holds that range as text and tablex
        ' holds its midpoint. For example, min1 = 0 and xj = 5 give "0 :5" with 2.5, then "5 :10"
        ' with 7.5.
        For i = 1 To xi
            partix(i) = CStr(min1 + (xj * (i - 1))) & " :" & CStr(min1 + (xj * i))
            tablex(i) = xx1 + (xj / 2)
            xx1 = min1 + (xj * i)
        Next i
3045:
        ' A debogview above 1 stops once the classes are defined, without assigning points.
        If debogview > 1 Then Exit Sub
        x = 0
        ' lignes gets one column per stored point of all curves, so a single class can take every
        ' ordinate.
        For f = 1 To nbc : x = x + fil(f) : Next f
        ReDim lignes(xi, x)
        ' With debogview at -1 or more, each assignment is logged to channel 10, opened through
        ' opnfn when newfn(10, 2) returns 0.
        If debogview > -1 Then
            If newfn(10, 2) = 0 Then x = opnfn(10, "")
            newfprint(10, "file : " & fichiers) : newfprint(10, "module : regression classes")
        End If
3050:
        For f = 1 To nbc
            If nbc = 1 Then q = 1 Else q = f
            noaffect(q) = 0
            limi1 = 1
3060:
            For i = 1 To fil(f) - varlim
                If i > 32766 Then
                    limi1 = modnlg(limi1, i, ijl)
                Else
                    ijl = i
                End If
3070:
                ' A point falls in class i_z when its X is at least the lower limit and below the
                ' upper one; only the last class includes its upper limit. With min1 = 0 and xj =
                ' 5, X = 5 goes to class 2 and X = 25 to class 5 of 5.
                For i_z = 1 To xi
                    If i_z < xi Then
                        a = coord(f, limi1, ijl, 1) < min1 + (xj * i_z)
                    Else : a = coord(f, limi1, ijl, 1) <= min1 + (xj * i_z)
                    End If
                    b = coord(f, limi1, ijl, 1) >= min1 + (xj * (i_z - 1))
3100:           If a And b Then
                        datcol = "n" : Exit For
                    Else : datcol = "o"
                    End If
                Next i_z
3110:           If datcol = "o" Then
                    ' When no class matched, i_z has run one past xi and is pulled back to xi. The
                    ' a And b test still fails, so the point is tallied in noaffect.
                    ib_z = i_z
                    If ib_z > xi Then ib_z = ib_z - 1
3120:               If a And b Then
3130:                   tablexy(ib_z) = tablexy(ib_z) + 1
                        lignes(ib_z, tablexy(ib_z)) = coord(f, limi1, ijl, 2)
                        If debogview > -1 Then newfprint(10, "classe : " & i_z & " point : " & limi1 & ";" & i & "-- abs.,ord. : " & coord(f, limi1, ijl, 1) & ";" & coord(f, limi1, ijl, 2))
                    Else
3140:                   noaffect(q) = noaffect(q) + 1
                        If debogview > -1 Then newfprint(10, "NOAFFECT courbe : " & f & " point : " & limi1 & ";" & i & " ordinate : " & coord(f, limi1, ijl, 2))
                        If debogview > -1 Then newfprint(10, "NOAFFECT courbe : " & f & " point : " & limi1 & ";" & i & " abscissae : " & coord(f, limi1, ijl, 1))
                    End If
                Else
3150:               If a And b Then
3160:                   tablexy(i_z) = tablexy(i_z) + 1
                        ' tablexy is not reset between curves, so each class gathers ordinates
                        ' from all curves, each at lignes(class, running tally).
                        lignes(i_z, tablexy(i_z)) = coord(f, limi1, ijl, 2)
                        If debogview > -1 Then newfprint(10, "classe : " & i_z & " point : " & limi1 & ";" & i & "-- abs.,ord. : " & coord(f, limi1, ijl, 1) & ";" & coord(f, limi1, ijl, 2))
                    Else
3170:                   noaffect(q) = noaffect(q) + 1
                        If debogview > -1 Then newfprint(10, "NOAFFECT courbe : " & f & " point : " & limi1 & ";" & i & " ordinate : " & coord(f, limi1, ijl, 2))
                        If debogview > -1 Then newfprint(10, "NOAFFECT courbe : " & f & " point : " & limi1 & ";" & i & " abscissae : " & coord(f, limi1, ijl, 1))
                    End If
                End If
            Next i
            ' maxclasn is the largest class tally and x is the total placed so far. When the total
            ' equals maxclasn times the number of distinct X values, usexcrit and condsiz are set;
            ' for example, 12 points with a largest tally of 3 and 4 distinct values. Nothing here
            ' clears them.
            maxclasn = 0 : x = 0
            For i_z = 1 To xi
                If tablexy(i_z) > maxclasn Then maxclasn = CShort(tablexy(i_z))
                x = x + tablexy(i_z)
            Next i_z
            If x = maxclasn * UBound(tablexi) Then usexcrit = 1 : condsiz = "o"
3200:
            ' Each curve with points outside every class gets its own message with that count.
            If noaffect(q) > 0 Then i_z = showmess(0, mess(966, 0) & CStr(f) & " = " & CStr(noaffect(q)), 64, "information")
        Next f

        ' seri2 gets one mvalue and one yconditional slot per class.
        ReDim seri2.mvalue(xi), seri2.yconditional(xi)

        If debogview > -1 Then printcardinx(CShort(xi))
        Exit Sub

err_Renamed:
15000:
        ' On any error the user is asked whether to go on. Yes resumes after the failing
        ' statement; otherwise control jumps to label 100, which adds one to repet, sets varquit
        ' to "O" and calls sortie.
        errorplus()
15200:
        If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = vbYes Then
15210:
            Resume Next
        End If
        Resume 100
100:
15230:
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub
End Module
