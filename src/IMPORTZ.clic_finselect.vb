Option Strict Off
Option Explicit On
Partial Module IMPORTZ

    ''' <summary>
    ''' Loads the chosen x and y fields of each curve into koord, then hides Feuille4 and runs
    ''' progimport. Both field numbers of every curve are checked first, the array is sized from the
    ''' record count, and each curve is then read either through its query (reqfirst, reqnext) or
    ''' record by record (imfirst, imnext). At the end, nop holds the number of points actually read
    ''' for each curve.
    ''' </summary>
    Public Sub clic_finselect()
        ' Until the read loops start, an error goes to ERREUR, where an answer of 6 resumes at the
        ' next statement and any other answer goes to LBEXTSEL.
        On Error GoTo ERREUR
        '
        ' CLIC_SELECT  8.0   (08.04.04/08.04.04)
        '
        '---------------------------------------------------------
        ' FONCTION: Etablir une liste d'éléments pour l'import de données
        '           à partir du fichier sélectionné,lancement de IMPORT.
        '
        '---------------------------------------------------------

        Dim c As Integer
        Dim e As Integer
        Dim f As String
        Dim g As Short
        Dim h As Short
        Dim i As Short
        Dim j As Short
        Dim k As Short
        Dim l As Integer

4000:
        ' The pointer set here is put back with style 0 at LBEXTSEL, which every exit passes
        ' through except the early one in the field check below.
        displayz.drz_mousepointer(0, 0, 11)

4002:
        displayz.drz_autoredraw(4, 0, -1)

4003:
        displayz.drz_cls(41, 0)
        displayz.drz_print(41, 0, MESSAGIZ.mess(367, 0), 0, 0)

        ' Lets the form repaint so the printed message shows before the reads begin.
        System.Windows.Forms.Application.DoEvents()

4004:
        ' The curve count comes from PRINCIPZ.g, and every loop below uses the shared PRINCIPZ.f
        ' as its counter.
        nbc = PRINCIPZ.g

4005:
        For PRINCIPZ.f = 1 To nbc
4010:
            ' A curve whose x or y field number is zero or negative ends the sub when testkit(2)
            ' is true after the dialog; otherwise the check goes on with the next curve.
            If numfield(PRINCIPZ.f, 1) <= 0 Or numfield(PRINCIPZ.f, 2) <= 0 Then

4030:
                If numfield(PRINCIPZ.f, 1) = 0 Then displayz.drz_print(41, 0, MESSAGIZ.mess(368, 0) & Space(1) & CStr(PRINCIPZ.g), 0, 0)
4040:
                If numfield(PRINCIPZ.f, 2) = 0 Then displayz.drz_print(41, 0, MESSAGIZ.mess(369, 0) & Space(1) & CStr(PRINCIPZ.g), 0, 0)
4045:
                Feuille4.Hide()
                displayz.drz_showmodal(4, 0, 1)
                If testkit(2) Then
                    Exit Sub
                End If
            End If
4050:
        Next

4100:
        maxpt = 0
        ' l, the record count, is the provisional size of each curve that passes the query test
        ' and, in the full-range test below, the last record number.
        l = incount()

        Dim encourssel As Boolean = True
        mfind.SQLPrefix = prefixdb & " where "

4105:
        For PRINCIPZ.f = 1 To nbc
            ' Curves failing this test keep the nop they already had. maxxpt is not reset first,
            ' so a larger value left from before still sizes the array.
            If requete(PRINCIPZ.f) <> "" Or ifempty(requete(PRINCIPZ.f)) Then nop(PRINCIPZ.f) = l
4110:
            If maxxpt < nop(PRINCIPZ.f) Then
                maxxpt = nop(PRINCIPZ.f)
            End If
4120:
        Next
4122:
        ' Splits the largest curve into blocks of at most 32766 points, and limi counts the
        ' blocks. With maxxpt = 70000, two subtractions leave 4468 and limi is 3, so maxpt becomes
        ' 32766; with 500, limi stays 1 and maxpt is 500.
        maxpt = maxxpt
        limi = 1
        Do While True
4124:
            If maxpt > 32766 Then
4125:
                maxpt = maxpt - 32766
4126:
                limi = limi + 1
4127:
            Else
                Exit Do
            End If
        Loop
4128:
        If limi > 1 Then maxpt = 32766 Else maxpt = maxxpt

4130:
        ' Indices are curve, block, point within the block and axis (1 for x, 2 for y). Without
        ' Preserve, earlier coordinates are dropped.
        ReDim koord(nbc, limi, maxpt, 2)

4140:
        For PRINCIPZ.f = 1 To nbc
4150:
            ' Since PRINCIPZ.g follows the current curve, SAUPOUDRE empties the queries only of
            ' curves up to the one being read.
            PRINCIPZ.g = PRINCIPZ.f
            numcorb = PRINCIPZ.f
            '
4270:
            ' Positions the cursor on record début(f); with début 5, the loop calls imnext four
            ' times.
            imfirst()
            If début(PRINCIPZ.f) > 1 Then
                For c = 1 To début(PRINCIPZ.f) - 1
                    imnext()
                Next c
            End If

4300:
            ' nop is recounted from the records actually stored, replacing the provisional value.
            c = 1
            nop(PRINCIPZ.f) = 0

4301:
            ' This handler stays in force for all later curves until LBEXTSEL turns error handling
            ' off.
            On Error GoTo SAUPOUDRE

4302:
            ' A range covering every record, from 1 to l, takes this branch; any narrower range
            ' takes the branch further down.
            If début(PRINCIPZ.f) = 1 And fin(PRINCIPZ.f) = l Then

4304:
                If requete(PRINCIPZ.f) <> "" Or ifempty(requete(PRINCIPZ.f)) Then

4305:
                    k = reqfirst(requete(PRINCIPZ.f))
4310:
                    If k = True Then
4312:
                        nop(PRINCIPZ.f) = nop(PRINCIPZ.f) + 1
                        ' numfield holds 1-based field positions and invalue is given the position
                        ' minus one; here and in every read below, a null field is stored as 0.
                        g = ifnull(invalue(numfield(PRINCIPZ.f, 1) - 1))
                        If Not g Then
4315:
                            koord(PRINCIPZ.f, 1, c, 1) = invalue(numfield(PRINCIPZ.f, 1) - 1)
                        Else
                            koord(PRINCIPZ.f, 1, c, 1) = 0
                        End If
                        g = ifnull(invalue(numfield(PRINCIPZ.f, 2) - 1))
                        If Not g Then
4320:
                            koord(PRINCIPZ.f, 1, c, 2) = invalue(numfield(PRINCIPZ.f, 2) - 1)
                        Else
                            koord(PRINCIPZ.f, 1, c, 2) = 0
                        End If
4322:
                    End If

4323:
                    limi1 = 1
                    j = ifeof()

4325:
                    ' j is read once before the loop and not updated in it, so the loop ends only
                    ' through Exit Do when reqnext finds no further record.
                    Do Until j = True
4330:
                        k = reqnext(requete(PRINCIPZ.f))
4335:
                        If k = True Then
4337:
                            c = c + 1
                            ' Up to 32766 the index inside block 1 is c itself; beyond that,
                            ' modnlg receives limi1, c and ijl, and its result becomes the block
                            ' number.
                            If c > 32766 Then limi1 = modnlg(limi1, c, ijl) Else ijl = c
                            nop(PRINCIPZ.f) = nop(PRINCIPZ.f) + 1
                            g = ifnull(invalue(numfield(PRINCIPZ.f, 1) - 1))
                            If Not g Then
4340:
                                koord(PRINCIPZ.f, limi1, ijl, 1) = invalue(numfield(PRINCIPZ.f, 1) - 1)
                            Else
                                koord(PRINCIPZ.f, limi1, ijl, 1) = 0
                            End If
                            g = ifnull(invalue(numfield(PRINCIPZ.f, 2) - 1))
                            If Not g Then
4345:
                                koord(PRINCIPZ.f, limi1, ijl, 2) = invalue(numfield(PRINCIPZ.f, 2) - 1)
                            Else
                                koord(PRINCIPZ.f, limi1, ijl, 2) = 0
                            End If
4350:
                        Else
4351:
                            Exit Do
4354:
                        End If
4355:
                    Loop
4360:
                Else
4370:
                    c = 1
                    limi1 = 1
4371:
                    ' nop is set to 1 only when the source has more than one record, although the
                    ' current record is stored either way.
                    If l > 1 Then
                        nop(PRINCIPZ.f) = 1
                    End If
                    g = ifnull(invalue(numfield(PRINCIPZ.f, 1) - 1))
                    If Not g Then
4372:
                        koord(PRINCIPZ.f, limi1, c, 1) = invalue(numfield(PRINCIPZ.f, 1) - 1)
                    Else
                        koord(PRINCIPZ.f, limi1, c, 1) = 0
                    End If
                    g = ifnull(invalue(numfield(PRINCIPZ.f, 2) - 1))
                    If Not g Then
4374:
                        koord(PRINCIPZ.f, limi1, c, 2) = invalue(numfield(PRINCIPZ.f, 2) - 1)
                    Else
                        koord(PRINCIPZ.f, limi1, c, 2) = 0
                    End If

                    j = ifeof()

4380:
                    ' Reading stops at the end of data or once numrecip points are stored: with
                    ' numrecip = 100, the test fails when c reaches 100 and no further imnext is
                    ' made.
                    Do While j = False
4385:
                        If c < numrecip Then
                            imnext()
                        Else
                            Exit Do
                        End If
                        j = ifeof()
                        If j = False Then
4390:
                            c = c + 1

                            If c > 32766 Then limi1 = modnlg(limi1, c, ijl) Else ijl = c
                            nop(PRINCIPZ.f) = nop(PRINCIPZ.f) + 1
                            g = ifnull(invalue(numfield(PRINCIPZ.f, 1) - 1))
                            If Not g Then
4400:
                                koord(PRINCIPZ.f, limi1, ijl, 1) = invalue(numfield(PRINCIPZ.f, 1) - 1)
                            Else
                                koord(PRINCIPZ.f, limi1, ijl, 1) = 0
                            End If
                            g = ifnull(invalue(numfield(PRINCIPZ.f, 2) - 1))
                            If Not g Then
4410:
                                koord(PRINCIPZ.f, limi1, ijl, 2) = invalue(numfield(PRINCIPZ.f, 2) - 1)
                            Else
                                koord(PRINCIPZ.f, limi1, ijl, 2) = 0
                            End If
                        Else
                            Exit Do
                        End If
4420:
                    Loop
4430:
                End If

            Else

6304:
                ' In this narrower-range branch with a query, fin is not consulted, so only the
                ' query and the end of data limit the reads.
                If requete(PRINCIPZ.f) <> "" Or ifempty(requete(PRINCIPZ.f)) Then

6305:
                    k = reqfirst(requete(PRINCIPZ.f))

6310:
                    If k = True Then
6312:
                        nop(PRINCIPZ.f) = nop(PRINCIPZ.f) + 1
                        g = ifnull(invalue(numfield(PRINCIPZ.f, 1) - 1))
                        If Not g Then
6315:
                            koord(PRINCIPZ.f, 1, c, 1) = invalue(numfield(PRINCIPZ.f, 1) - 1)
                        Else
                            koord(PRINCIPZ.f, 1, c, 1) = 0
                        End If
                        g = ifnull(invalue(numfield(PRINCIPZ.f, 2) - 1))
                        If Not g Then
6320:
                            koord(PRINCIPZ.f, 1, c, 2) = invalue(numfield(PRINCIPZ.f, 2) - 1)
                        Else
                            koord(PRINCIPZ.f, 1, c, 2) = 0
                        End If
6322:
                    End If

6323:
                    limi1 = 1
                    j = ifeof()

6325:
                    Do Until j = True
6330:
                        k = reqnext(requete(PRINCIPZ.f))
6335:
                        If k = True Then
6337:
                            c = c + 1
                            nop(PRINCIPZ.f) = nop(PRINCIPZ.f) + 1
                            If c > 32766 Then limi1 = modnlg(limi1, c, ijl) Else ijl = c
                            g = ifnull(invalue(numfield(PRINCIPZ.f, 1) - 1))
                            If Not g Then
6340:
                                koord(PRINCIPZ.f, limi1, ijl, 1) = invalue(numfield(PRINCIPZ.f, 1) - 1)
                            Else
                                koord(PRINCIPZ.f, limi1, ijl, 1) = 0
                            End If
                            g = ifnull(invalue(numfield(PRINCIPZ.f, 2) - 1))
                            If Not g Then
6345:
                                koord(PRINCIPZ.f, limi1, ijl, 2) = invalue(numfield(PRINCIPZ.f, 2) - 1)
                            Else
                                koord(PRINCIPZ.f, limi1, ijl, 2) = 0
                            End If
6350:
                        Else
6351:
                            Exit Do
6354:
                        End If
6355:
                    Loop
6360:
                Else
6370:
                    c = 1
                    limi1 = 1
6371:
                    If l > 1 Then nop(PRINCIPZ.f) = 1
                    g = ifnull(invalue(numfield(PRINCIPZ.f, 1) - 1))
                    If Not g Then
6372:
                        koord(PRINCIPZ.f, 1, c, 1) = invalue(numfield(PRINCIPZ.f, 1) - 1)
                    Else
                        koord(PRINCIPZ.f, 1, c, 1) = 0
                    End If
                    g = ifnull(invalue(numfield(PRINCIPZ.f, 2) - 1))
                    If Not g Then
6374:
                        koord(PRINCIPZ.f, 1, c, 2) = invalue(numfield(PRINCIPZ.f, 2) - 1)
                    Else
                        koord(PRINCIPZ.f, 1, c, 2) = 0
                    End If

6380:
                    ' After the first record, at most fin - début more are read, also capped by
                    ' numrecip and the end of data. With début 5 and fin 9, records 6 to 9 follow
                    ' record 5, five points in all.
                    For e = début(PRINCIPZ.f) + 1 To fin(PRINCIPZ.f)
6385:
                        If c < numrecip Then
                            imnext()
                        Else
                            Exit For
                        End If
                        j = ifeof()
                        If j = False Then
6390:
                            c = c + 1
                            nop(PRINCIPZ.f) = nop(PRINCIPZ.f) + 1
                            If c > 32766 Then limi1 = modnlg(limi1, c, ijl) Else ijl = c
                            g = ifnull(invalue(numfield(PRINCIPZ.f, 1) - 1))
                            If Not g Then
6400:
                                koord(PRINCIPZ.f, limi1, ijl, 1) = invalue(numfield(PRINCIPZ.f, 1) - 1)
                            Else
                                koord(PRINCIPZ.f, limi1, ijl, 1) = 0
                            End If
                            g = ifnull(invalue(numfield(PRINCIPZ.f, 2) - 1))
                            If Not g Then
6410:
                                koord(PRINCIPZ.f, limi1, ijl, 2) = invalue(numfield(PRINCIPZ.f, 2) - 1)
                            Else
                                koord(PRINCIPZ.f, limi1, ijl, 2) = 0
                            End If
                        Else
                            Exit For
                        End If
6420:
                    Next e
6430:
                End If
            End If

6440:
        Next

6450:
        ' finsel is "O" only while progimport runs, and it is cleared right after.
        finsel = "O"

6460:
        ' maxxpt is rebuilt from the actual counts, so the provisional sizes taken from l no
        ' longer count.
        maxxpt = 0

6470:
        For PRINCIPZ.f = 1 To nbc
6480:
            If maxxpt < nop(PRINCIPZ.f) Then
                maxxpt = nop(PRINCIPZ.f)
            End If
6490:
        Next

' Both error handlers end here, so progimport still runs after a failed read, using whatever koord
' and nop hold by then.
LBEXTSEL:
6495:
        displayz.drz_mousepointer(0, 0, 0)
        On Error GoTo 0

        Feuille4.Hide()

        progimport()
        ' The selection is written: the next import starts from the type menu.
        finsel = ""
        Exit Sub

7500:
ERREUR:
        errorplus()

        If showmess(1, ErrorToString() & msgplus & ". " & MESSAGIZ.mess(698, 0), 20, MESSAGIZ.mess(98, 0)) = 6 Then
7510:
            Resume Next
        End If
        Resume LBEXTSEL

14500:
SAUPOUDRE:
        errorplus()

        ' Only errors 3070 and 3077 reset the selection: sele goes to 0, sqlind becomes "new" and
        ' the queries of curves 1 to PRINCIPZ.g are emptied. Every other error goes straight to
        ' LBEXTSEL after errorplus.
        If Err.Number = 3070 Or Err.Number = 3077 Then
14510:
            f = MESSAGIZ.mess(370, 0)

14520:
            i = showmess(0, f, 16, MESSAGIZ.mess(98, 0))

14530:
            sqlind = "new"
            sele = 0
14532:
            For h = 1 To PRINCIPZ.g
14534:
                requete(h) = ""
            Next h

114540:
            displayz.drz_cls(41, 0)
            displayz.drz_print(41, 0, MESSAGIZ.mess(371, 0), 0, 0)

14580:
        End If

14590:
        Resume LBEXTSEL
    End Sub

    ''' <summary>
    ''' Returns the field count of the open recordset rs; when testpfm("data") gives 0, nothing is
    ''' assigned and the result is 0. The inner Select tests a constant, so only its "ado" case ever
    ''' runs.
    ''' </summary>
    Public Function incolcount() As Short
		'
		'****************************************************************
		'
		'    INCOLCOUNT  7.3.1a   (27.04.01/27.04.01)
		'
		' -IN M,IREQ,CHAINE
		'  OUT INCOLCOUNT
		' FONCTION: Renvoie le nombre de champs
		'           dans le fichier d'import
		'
		'****************************************************************
        '
        Select Case testpfm("data")
            Case 0
            Case Else
                Select Case "ado"
                    Case "dao"
                        Return dao_rs.Fields.Count
                    Case "ado"
                        Return rs.Fields.Count
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Asks for the Excel version and whether the sheet has a header row, returning the version in
    ''' info1 and "HDR=yes;" or "HDR=no;" in info2. The result is 1 when both questions are
    ''' answered. A cancel seen by testkit(3), or quitting after an unrecognised answer, leaves it
    ''' 0.
    ''' </summary>
    Public Function excelsuply(ByRef info1 As String, ByRef info2 As String) As Short
        Dim ohdr As String
        Dim repohdr As String

        ' The raw answer stays in excelversus, which typconect puts straight into the connection
        ' string for type 9; only info1 gets the mapped version.
        excelversus = dinputbox(MESSAGIZ.mess(1336, 0), MESSAGIZ.mess(1338, 0), "Excel 95", 0, 0)

        If testkit(3) Then
            Exit Function
        End If

        Select Case excelversus

            Case "95-", "Excel 95-"
                info1 = "4.0"
            Case "95", "Excel 95"
                info1 = "7.0;"
            Case "97", "Excel 97"
                info1 = "8.0;"
            Case "2000", "Excel 2000"
                info1 = "9.0;"
            Case "2002", "Excel 2002"
                info1 = "10.0;"
            Case "2002+", "Excel 2002+"
                info1 = "11.0;"
            Case Else

                ' With an answer of 6 the code goes on to the header question, info1 keeps its
                ' earlier value, and the final assignment still returns 1.
                If showmess(1, MESSAGIZ.mess(812, 0), 68, MESSAGIZ.mess(811, 0)) = 6 Then
                    excelsuply = False
                Else
                    varquit = "O" : repet = repet + 1
                    Call frm_ausladen(4)
                    Exit Function
                End If
        End Select

        ohdr = dinputbox(MESSAGIZ.mess(1337, 0), MESSAGIZ.mess(1338, 0), "oui/yes", 0, 0)
        If testkit(3) Then
            Exit Function
        End If
        ' Only the results "O" and "N" are accepted; anything else gets the same choice as an
        ' unknown version, to go on or quit.
        repohdr = noyes(ohdr, "undef")
        If repohdr = "O" Or repohdr = "N" Then
            If repohdr = "O" Then info2 = "HDR=yes;"
            If repohdr = "N" Then info2 = "HDR=no;"
        Else
            If showmess(1, MESSAGIZ.mess(1338, 0), 68, MESSAGIZ.mess(811, 0)) = 6 Then
                excelsuply = False
            Else
                varquit = "O" : repet = repet + 1
                Call frm_ausladen(4)
                Exit Function
            End If
        End If

        excelsuply = 1

    End Function

    ''' <summary>
    ''' Shows the file name fichier on Feuille4's Adodc1 when testpfm("data") is not 0; as in
    ''' incolcount, only the "ado" case can run.
    ''' </summary>
    Public Sub compatcaption()

        Select Case testpfm("data")
            Case 0
            Case Else
                Select Case "ado"
                    Case "dao"
                        Feuille4.textbox1.Text = fichier
                    Case "ado"
                        Feuille4.Adodc1.Text = fichier
                End Select
        End Select

    End Sub
End Module
