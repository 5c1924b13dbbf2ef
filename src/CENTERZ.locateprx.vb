' Routines for a plotting module: picking the cursor start by program family, copying pending axis
' and scale settings into slot inst, and moving per-class point records between the header file,
' the file-7 records and an output file. calvarst fills npnd, npndc, nopi2 or numrec2 and ponduw,
' which opnrgf7, regallf7, checknb7, testvu and fnpndcord then read. The header layout gives each
' class 62 bytes from offset 104, and each point 14 bytes. fnpndcord keeps its scan state in the
' module fields cs and ct between calls.
Option Strict Off
Option Explicit On
Partial Module CENTERZ

    Public Sub locateprx() 'bc ou nv position initiale du curseur  --- mi11 à 15
        Dim RI As Short
        Select Case modulo
            Case "prog1a", "prog1b", "prog1c"
                ' RI is a fresh local, so this branch always passes 8.
                prz_currentx(8 - (8 * RI), 0, 3)
            Case "prog2a", "prog2b", "prog2c"
                prz_currentx(ph2 + 5, 0, 3)
            Case "prog3a", "prog3b", "prog3c"
                ' With ph2 = 3 and co = 2 this passes ((3*2)+1)*8 = 56.
                prz_currentx(((ph2 * co) + 1) * 8, 0, 3)
        End Select
    End Sub
    Public Sub caseechxy()
        If echxy2 = "o" Then
            exx(inst) = exx2 : rxx(inst) = rxx2 : eyy(inst) = eyy2 : ryy(inst) = ryy2
            epslon(inst) = epslon2 : x22a(inst) = x22a2 : y22a(inst) = y22a2
        End If
        ' Checked after set 2, so when both flags are "o", set 3 wins.
        If echxy3 = "o" Then
            exx(inst) = exx3 : rxx(inst) = rxx3 : eyy(inst) = eyy3 : ryy(inst) = ryy3
            epslon(inst) = epslon3 : x22a(inst) = x22a3 : y22a(inst) = y22a3
        End If
        ' Copied unconditionally, whichever flag is set.
        ynomaa(inst) = ynomaa2
        yaxa(inst) = yaxa2
        lecra(inst) = lecra2
        hecra(inst) = hecra2
        margeya(inst) = margeya2

        chvrx(inst) = chvrx2     '  axes en xinf,xsup,yinf,ysup
        chvry(inst) = chvry2

        ' axes en hauteur
        qdatt(inst) = qdat : deltaa(inst) = delta
    End Sub

    Public Sub opnrgf7()   ' adr point suivant dans rgins
        Dim ext1, i As Integer
        Dim popinf As Short
        ' Skips the class headers and point-name blocks; with nbc = 2 and nopi2 = 1 this gives
        ' 104+124+2+30+2 = 262.
        ext1 = (104 + (nbc * 62)) + 2 + (nopi2 * 30) + 2
        If support <> "dro" Then : fichier7 = Fichier1 + "7" : Else : fichier7 = prefix + fichier + "7" : End If
        popinf = popen(0, fichier7, 2, "r", Len(fiche7), 0)
        If testkit(4) = True Then Exit Sub
        For i = 1 To numpnd
            ' Each point takes 14 bytes, so the offset passed to fget advances by 14 and point i
            ' becomes record i of channel 2.
            fget(0, 1, 0, ext1, 7, "b") : FilePut(2, fiche7, i) : ext1 = ext1 + 14
        Next i : pclose(2)
    End Sub
    Public Sub inibla()
        ' regallf7 writes blanc(3) before the point records and blanc(4) after them.
        blanc(1) = "A1" : blanc(2) = "B2" : blanc(3) = "C3" : blanc(4) = "D4" : blanc(5) = "E5"
    End Sub
    Public Sub regallf7(ByRef nb7 As Integer, ByRef pos As Integer, ByRef nf0 As Short)
        On Error GoTo 20500
        Dim l As Short
        Dim rept As Short
        ' A zero channel means channel 1; a non-positive pos appends at the current position.
        If nf0 = 0 Then : l = 1 : Else : l = nf0 : End If
        '20010:
        If pos > 0 Then : Seek(l, pos) : End If
        '20020:
        FilePut(l, blanc(3))
        Dim iol As Integer
        Dim tnbrpnd, nbrpnd, nclas As Integer
        Dim npf As Integer
        nbrpnd = 0 : tnbrpnd = 0 : nclas = 0
        If ponduw = "O" Then
            '20050:
            For f = 1 To nbc
                If npnd(f) > 0 Then
                    ' The start index advances past the previous class's matches only when no
                    ' mismatch came first, or the first mismatch came right after a contiguous
                    ' run. For example, records 1 and 2 of class 1 move the next scan to start at
                    ' 3.
                    If nbrpnd = 0 Or (nbrpnd > 0 And npf = (nclas + tnbrpnd)) Then
                        nclas = (nclas + tnbrpnd)
                    End If
                    tnbrpnd = 0 : nbrpnd = 0
                    For iol = 1 + nclas To nb7
                        '20060:
                        fget(0, 7, 0, iol, 7, "r")
                        If fiche7.numcorbi = f Then
                            FilePut(l, fiche7) : tnbrpnd += 1
                            ' The scan stops once this class's npnd(f) records have been written.
                            If tnbrpnd = npnd(f) Then
                                Exit For
                            End If
                        Else
                            nbrpnd += 1
                            If (nbrpnd = 1 And tnbrpnd > 0) Then
                                ' Records the index just before the first non-matching record
                                ' after matches began.
                                npf = iol - 1
                            End If
                        End If
                    Next iol
                Else
                End If
                '20200:
            Next f
        Else
        End If
        FilePut(l, blanc(4)) : Exit Sub
20500:
        ' Error 53 is resumed silently; any other error is shown, then resumed.
        If Err.Number = 53 Then Resume Next
        rept = showmess(0, mess(854, 0) & ErrorToString() & ". Module : " & modulo, 48, mess(37, 0))
        Resume Next
    End Sub
    Public Function checknb7() As Integer
        Dim RI As Short
        Dim rept As Short
        If fichier7 <> "" Then
            RI = popen(0, fichier7, 7, "r", Len(fiche7), 0)
            If testkit(4) = True Then Exit Function
            ' FileLen 140 with a record length of 14 gives 10; with ponsup 1 and numpnd 9 no
            ' message is shown and 9 is returned.
            checknb7 = Int(FileLen(fichier7) / Len(fiche7))
            Dim l As Single
            l = FileLen(fichier7) / Len(fiche7)
            ' l differs from the truncated count when the file length is not a whole number of
            ' records.
            If (checknb7 <> numpnd + ponsup Or checknb7 <> l) Then
                rept = showmess(0, mess(1112, 0) & checknb7 & " : " & numpnd, 64, "information")
            Else
            End If
        Else
        End If : checknb7 = checknb7 - ponsup
    End Function
    Public Function calvarst(ByRef fi As Short) As Integer
        On Error GoTo 301
        Dim f As Short
        Dim pos As Integer
        Dim ony, onyp As Integer
        Dim numpnd0, nopi20, numrec20 As Integer
        ' Totals add to their current values; these copies let a retry after error 9 restart from
        ' the same totals.
        numpnd0 = numpnd : nopi20 = nopi2 : numrec20 = numrec2
199:
        Select Case fi
            Case 1
                For f = 1 To nbc
                    ' This holds the running 1-based first point index of class f, so npnd 3 and 2
                    ' give npndc 1 and 4.
                    npndc(f) = numpnd + 1
                    '210:
                    pos = 104 + (f - 1) * 62
                    ' compteur de points rec
                    '220:
                    Seek(1, pos)
                    '230:
                    FileGet(1, ony)
                    '240:
                    rgnop(f) = ony
                    ' Offset +48 in each class header holds that class's point count.
                    Seek(1, pos + 48) : FileGet(1, onyp) : npnd(f) = onyp
                    '250:
                    nopi2 = nopi2 + rgnop(f)
                    numpnd = numpnd + npnd(f)
                    '260:
                Next f
                calvarst = nopi2
            Case 2
                For f = 1 To nbc
                    npndc(f) = numpnd + 1
                    fget(0, 2, f, 0, 2, "r")
                    nop(f) = fiche2.nopi
                    npnd(f) = fiche2.npndi
                    numrec2 = numrec2 + nop(f)
                    numpnd = numpnd + npnd(f)
                Next f
                calvarst = numrec2
        End Select
        If numpnd > 0 Then
            ponduw = "O"
        Else
            ponduw = "n"
        End If : Exit Function
301:
        errorplus()
        Select Case Err.Number
            ' Error 9 resizes the arrays to nbc and reruns the whole Select from 199.
            Case 9 : ReDim npndc(nbc), npnd(nbc)
                numpnd = numpnd0 : nopi2 = nopi20 : numrec2 = numrec20
                Resume 199
        End Select
        ' A reply of 6 resumes at the next statement; otherwise control goes to 321.
        If showmess(1, ErrorToString & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
311:
            Resume Next
        End If
        Resume 321
321:
        repet = repet + 1 : varquit = "O" : sortie()
    End Function
    Public Function testvu(ByRef t As Short) As Short
        ' With no points, any nonzero vu gives 1; with points and t = 0, only vu = 2 gives 1.
        If numpnd = 0 Then
            If vu = 0 Then : testvu = 0 : Else : testvu = 1
            End If
        Else
            If t = 0 Then
                If vu = 2 Then : testvu = 1 : Else : testvu = 0
                End If
            Else
                If vu = 0 Then : testvu = 0 : Else : testvu = 1
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' cs and ct persist between fnpndcord calls; p1 = 1 resets them.
    ''' </summary>
    Private cs As Integer
    Private ct As Single
    Public Function fnpndcord(ByRef f As Short, ByRef p1 As Short, ByRef absu As Single) As Single
        Dim nd1 As Integer
        Dim ok As Short
        If p1 = 1 Then : cs = 1 : ct = -1.0# : End If
        ok = 0
        ' Scans down from the last point to cs and returns the value of the highest point whose
        ' abscissa is ≤ absu. With abscissas 1, 3 and 5 and absu = 4, point 2 is returned and cs
        ' becomes 2.
        For nd1 = npnd(f) To cs Step -1
            If pndcoordl(f, 1, nd1, 1) <= absu Then
                ct = pndcoordl(f, 1, nd1, 2) : fnpndcord = ct : cs = cs + 1 : ok = 1 : Exit For
            End If
        Next nd1
        If ok = 0 Then
            ' With no match, the last value found is reused, or pond(f) if none has been found
            ' since the reset.
            If ct > -1.0# Then : fnpndcord = ct : Else : fnpndcord = pond(f)
            End If
        End If
    End Function

End Module
