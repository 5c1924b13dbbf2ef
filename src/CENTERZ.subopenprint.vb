' Plotting helpers that share module-level state: the curve count nbc, per-curve point counts, and
' coordinate arrays whose point index is split into blocks of 32766 and addressed by the pair
' limi1 and ijl. cumord builds cumulative Y values per curve, weighting each point through wfepnd,
' then derives the vertical scale from the value of largest magnitude. showname hit-tests a
' position against the curves, and calsay looks up matching abscissas on earlier curves. Several
' routines read limi1 and ijl as globals instead of taking them as arguments, so callers must set
' both before calling them, usually through modnlg. chkusrs and sweepall manage a counter file and
' delete work files.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Module CENTERZ
    Public Sub subopenprint()
        'C
        'C    OUVERTURE DES SUBDIVISIONS ET CALCUL DES ECHELLES
        'C    DE TRACAGE POUR LE PLOTTING

        Dim j As Short
        Dim pondere As Boolean = False
        Dim varplx As Boolean
        Dim crbmm As Short
        Dim text As String
        Dim charge As Boolean

    End Sub

    ''' <summary>
    ''' Returns pve when f is 1 or less. Otherwise it scans the earlier curves, from f-1 down to 1,
    ''' for the first point whose sx equals sx of curve f at the current global limi1 and ijl. On a
    ''' match it returns sy3 of curve f at that same point, and it returns pve when nothing matches.
    ''' For example, with f=3 it checks curve 2 and then curve 1.
    ''' </summary>
    Public Function calsay(ByRef f As Short) As Single
        'C
        Dim abs As Single
        Dim j As Integer
        Dim i As Short
        Dim ok As Short
        Dim cp As Short
        calsay = pve
        'C
        If (f <= 1) Then Exit Function
        abs = pve
        'C
        For i = 1 To f - 1
            cp = 1
            ok = 0
            For j = 1 To fil(f - i) - varlim
                Dim cjl As Integer = j
                ' The block number cp grows by one each time j passes a multiple of 32766. For
                ' example, j=32767 gives cp=2 and offset cjl=1.
                If (j > 32766) Then
                    If (j > 32766.0# * cp) Then cp = cp + 1
                    cjl = j - (32766.0# * (cp - 1))
                End If
                'C
                'C          RELATION UNIVOQUE ENTRE LES ABSCISSES
                'C
                If (sx(f - i, cp, cjl) = sx(f, limi1, ijl)) Then
                    abs = sy3(f, limi1, ijl)
                    ok = -1
                    Exit For
                Else
                    'C             NOUVELLE INTERPOLATION UNIVOQUE
                End If
            Next j
            ' ok is set to -1 only on a match, so the first match also ends the scan over curves.
            If (ok <> 0) Then Exit For
        Next i
        'C
        calsay = abs
    End Function
    ''' <summary>
    ''' Returns the first 12 characters of the name of the first curve that has a point within
    ''' tolerance of (x, y). If no curve matches, it returns a message in English or French.
    ''' </summary>
    Public Function showname(ByRef x As Single, ByRef y As Single) As String
        'C
        Dim test2 As Short
        Dim j As Integer
        Dim k As Integer
        Dim abs0 As Single
        Dim rl As Short
        Dim pond As Single
        Dim resoh_h As Single
        Dim resoh_w As Single
        Dim reso_x As Single
        Dim reso_y As Single
        Dim ret As Short
        Dim nom As String = ""
        'C
        test2 = 0
        ' Each tolerance is the axis extent divided by resoh/10. For example, x1=0, x2=100,
        ' delta=0 and resoh=1000 give reso_x=100 and resoh_w=1.
        reso_x = resoh / 10.0#
        reso_y = resoh / 10.0#
        '
        If (x1 >= 0) Then
            resoh_w = (x2 + delta) / reso_x
        End If
        If (x2 <= 0) Then
            resoh_w = (Abs(x1) - delta) / reso_x
        End If
        If (x1 < 0 And x2 > 0) Then
            resoh_w = (x2 - x1) / reso_x
        End If
        'C
        If (y2 <= 0) Then
            resoh_h = (Abs(y1) - Abs(epsilon)) / reso_y
        End If
        If (y1 >= 0) Then
            resoh_h = (Abs(y2) - Abs(epsilon)) / reso_y
        End If
        If (y1 < 0 And y2 > 0) Then
            resoh_h = (y2 + y1) / reso_y
        End If
        'C    flag d'activation
        For f = 1 To nbc
            limi1 = 1
            j = 0
            If (test2 = -1) Then Exit For
            For k = 1 To nop(f)
                ' Below index 32767, ijl is k and limi1 stays at 1. Above it, modnlg advances the
                ' block and sets ijl.
                If (k > 32766) Then
                    limi1 = modnlg(limi1, k, ijl)
                Else
                    ijl = k
                End If
                ' Only the first point whose X lies within tolerance is tested on Y. Both outcomes
                ' exit the k loop, so each curve tests at most one point.
                If (Abs(coord(f, limi1, ijl, 1) - x) < resoh_w) Then
                    j = j + 1
                    ' With pndcb nonzero, the curve weight ponder(f) scales Y. Otherwise the last
                    ' point uses ponder(f) and every other point uses the point weight from
                    ' fnpndcord.
                    If pndcb <> 0 Then
                        pond = ponder(f)
                    Else
                        If j = 1 Then rl = 1 Else rl = 0
                        If (k = nop(f)) Then
                            pond = ponder(f)
                        Else
                            abs0 = coord(f, limi1, ijl, 1)
                            pond = fnpndcord(f, rl, abs0)
                        End If
                    End If
                    If (Abs(coord(f, limi1, ijl, 2) * pond - y) < resoh_h) Then
                        ' Once curve f is read through fget, its name is taken from fiche2.nomi,
                        ' and the draw colour is set from checkcol.
                        ret = fget(0, 2, f, 0, 2, "r")
                        drz_forecolor(191, inst, colfix(checkcol(f)))
                        nom = Left(fiche2.nomi, 12)
                        test2 = -1
                        Exit For
                    Else
                        Exit For
                    End If
                End If
            Next k
            'C
        Next f
        If test2 = 0 Then
            If UCase(langue) = "A" Then
                Return "not identified"
            Else
                Return "non identifié"
            End If
        End If
        'C
        Return nom
    End Function

    'C
    Public Sub inopgraf(ByRef snst As Short)

        'C
        'C    Écriture des options de traçage dans 'opgraf' s cr observation en cu
        'C
        If surface = "O" Or polar = "O" Then
            If surface = "O" Then
                opgraf(snst, 1) = "surface"
            Else
                opgraf(snst, 1) = "polar"
            End If
            opgraf(snst, 2) = motiv
        End If
        'C
        'C    Écriture des options de traçage dans 'opgraf' s cr observation en cu
        'C
        If "oui" = "non" And bacpic = "O" Then
            opgraf(snst, 1) = "backpic"
            opgraf(snst, 2) = "0"
        End If
        If dpixtab = "O" And way = "vb" Then
            opgraf(snst, 1) = "backpic"
            opgraf(snst, 2) = "vb"
        End If
    End Sub
    ''' <summary>
    ''' Converts a running index n1 into a block limi and an offset n2 from 1 to 32766, updating
    ''' both by reference and returning limi. limi moves forward by at most one per call, so callers
    ''' must step n1 by one and carry limi between calls. For example, limi=1 with n1=32767 gives
    ''' limi=2 and n2=1.
    ''' </summary>
    Public Function modnlg(ByRef limi As Short, ByRef n1 As Integer, ByRef n2 As Integer) As Short
        'C
        If (n1 > 32766.0# * limi) Then
            limi = limi + 1
        End If
        'C
        n2 = n1 - ((limi - 1) * 32766.0#)
        modnlg = limi
    End Function
    ''' <summary>
    ''' Computes (n1+n2)/n3 in Double and narrows the result to Single. A zero n3 yields infinity or
    ''' NaN rather than an exception.
    ''' </summary>
    Public Function gicalpd(ByRef n1 As Single, ByRef n2 As Single, ByRef n3 As Single) As Single
        Dim n As Double
        n = (n1 + n2)
        n = n / n3
        gicalpd = n
    End Function
    Public Function gicalp(ByRef n1 As Single, ByRef n2 As Single) As Single
        Dim n As Double
        n = (n1 + n2)
        gicalp = n
    End Function

    Public Function gicalm(ByRef n1 As Single, ByRef n2 As Single) As Single
        Dim n As Double
        n = (n1 * n2)
        gicalm = n
    End Function

    Public Function gicald(ByRef n1 As Single, ByRef n2 As Single) As Single
        Dim n As Double
        n = (n1 / n2)
        gicald = n
    End Function

    ''' <summary>
    ''' And binds tighter than Or, so pndcb is -1 when pondu isn't "O", when ib=1, or when ib=0
    ''' together with vupond="final". A value of -1 selects the curve-wide weight and 0 selects
    ''' per-point weights.
    ''' </summary>
    Public Sub pnbycb(ByRef ib As Short)
        If pondu <> "O" Or ib = 1 Or ib = 0 And vupond = "final" Then
            pndcb = -1
        Else
            pndcb = 0
        End If
    End Sub
    ''' <summary>
    ''' Returns 1 when cabs exactly equals the X of one of the first maxpnd weight-table entries of
    ''' curve cf, and 0 otherwise.
    ''' </summary>
    Public Function watpnd(ByRef cf As Short, ByRef cabs As Single) As Short
        'C
        Dim i As Integer
        watpnd = 0
        For i = 1 To maxpnd
            If (pndcoordl(cf, 1, i, 1) = cabs) Then
                watpnd = 1
                Exit For
            End If
        Next i
    End Function
    ''' <summary>
    ''' Fills coordc with running sums of weighted Y values per curve. It then takes the cumulated
    ''' value of largest magnitude and derives the vertical pixel scale and the axis numbering
    ''' ranges from it.
    ''' </summary>
    Public Sub cumord()
        On Error GoTo 141600
        'C
        Dim j As Integer
        Dim pndf As Single
        Dim text As String
        Dim reponse As Short
        Dim varfile As Boolean
        Dim testerreur As Short
        Dim tstr As String

        'C     CALCUL DES CORDONNEES SELON AXE XX CUMULEES

        ReDim coordc(nbc, limi, maxpt)
        Dim pndorg As Short = 2
        Dim pondtest As Short

        'C

        pondtest = 0
        pondtest = testvu(pondtest)
        ' This applies the same rule as pnbycb, with pondtest taken from testvu.
        If pondu <> "O" Or pondtest = 1 Or pondtest = 0 And vupond = "final" Then
            pndcb = -1
        Else
            pndcb = 0
        End If
        For f = 1 To nbc
            limi1 = 1
            ' pndorg is fixed at 2, so the curve weight is pond(f) only when pondu is "O" and
            ' pondtest is 0. In every other case it is 1.
            If (pondu = "O" And pondtest = 0 And pndorg = 2) Then
                ponder(f) = pond(f)
            Else
                ponder(f) = 1
            End If
            For j = 1 To fil(f) - varlim
                Dim cjl As Integer = j
                If (j > 32766.0#) Then
                    limi1 = modnlg(limi1, cjl, ijl)
                Else
                    ijl = j
                End If
                ' wfepnd reads the global limi1 and ijl, so it must run after the index update
                ' above.
                pndf = wfepnd(f, cjl)
                'C        rl=0 ===> commande ao
                'C        rl=1 ===> commande aof
                If (ijl = 1) Then
                    coordc(f, limi1, ijl) = coord(f, limi1, ijl, pndorg) * pndf
                    varfile = False
                    If varfile Then
                        testerreur = 6
                        tstr = "crb= " & f & ",pnt1= " & ijl & ",crb2= 0,pnt2 = 0,absc = " & coord(f, limi1, ijl, pndorg) & ", val2 = " & coordc(f, limi1, ijl) & ", val1 = " & coordc(f, limi1, ijl)
                        newfprint(testerreur, tstr)
                    End If
                Else
                    ' With pndorg=2, the delta term is multiplied by zero. For example, Y values
                    ' 2, 3 and 5 with weight 1 cumulate to 2, 5 and 10.
                    coordc(f, limi1, ijl) = coordc(f, limi1, ijl - 1) + coord(f, limi1, ijl, pndorg) * pndf + delta * ((-pndorg + 2))
                End If
            Next j
        Next f

        ' Near0 keeps its sign. For example, cumulated values 4, -7 and 6 give Near0=-7.
        Dim Near0 As Single = coordc(1, 1, 1)
        limi1 = 1
        For f = 1 To nbc
            For j = 1 To maxpt
                Dim cjl As Integer = j
                If (j > 32766.0#) Then
                    limi1 = modnlg(limi1, cjl, ijl)
                Else
                    ijl = j
                End If
                If (Abs(coordc(f, limi1, ijl)) > Abs(Near0)) Then
                    Near0 = coordc(f, limi1, ijl)
                End If
            Next j
        Next f
        ' ey is pixels per unit: the screen height minus a margin of 16*cores, divided by Near0
        ' less the axis offset. For example, hecr=480, cores=1, Near0=10 and epsilon=0 give ey=29.
        ' When Near0 is 0, both branches run and this second one sets the final ey.
        If (Near0 >= 0 And signy1 <> -1) Then
            'C       gestion des valeurs nulles de l'axe des Y
            'C          AXE VERTICAL
            If chvary = "O" Then epsilon = -y1 Else epsilon = 0.0#
            'C
            If (Near0 = Abs(epsilon)) Then
                'C           observation en X pndvrto
                text = mess(211, 0)

                ' When Near0 equals the offset, the span is zero. A Yes answer to message 211 sets
                ' the quit flags and leaves before any division.
                reponse = showmess(1, text, 52, "traçage/plotting")
                If (reponse = vbYes) Then
                    varquit = "O"
                    'C
                    'C-----fin du module
                    'C-----retour menus par Gosub 'menu'
                    'C-----ou message d'erreur par Gosub 'malg'


                    repet = repet + 1

                    Exit Sub
                    'C
                End If
            End If
            margey = 16 * cores
            ey = (hecr - margey) / (Near0 - Abs(epsilon))
            eyy(inst) = ey
        End If
        'C
        If (Near0 <= 0 Or signy2 = -1) Then
            'C       gestion des valeurs nulles de l'axe des Y
            'C          AXE VERTICAL
            If chvary = "O" Then epsilon = -y2 Else epsilon = 0.0#
            'C
            If (Abs(Near0) = Abs(epsilon)) Then
                'C           observation en X pndvrto
                text = mess(211, 0)
                reponse = showmess(1, text, 52, "traçage/plotting")
                If (reponse = vbYes) Then
                    'C 20070
                    varquit = "O"
                    'C
                    'C-----fin du module
                    'C-----retour menus par Gosub 'menu'
                    'C-----ou message d'erreur par Gosub 'malg'

                    repet = repet + 1

                    'C 20090
                    Exit Sub
                    'C
                End If
            End If
            margey = 16 * cores
            ey = (hecr - margey) / (Abs(Near0) - Abs(epsilon))
            eyy(inst) = ey
        End If
        'C
        If (ynomu = "O" And yaxo = "Y") Then
            'C
            If ynumi <> 0 Then
                ' ynumi divides the range into steps when it is nonzero. Otherwise the whole
                ' magnitude is used as one step.
                rxx(inst) = Abs(Near0) / ynumi
            Else
                rxx(inst) = Abs(Near0)
            End If
            x22a(inst) = Near0
        End If
        'C
        If (ynomu = "O" And yaxo = "X") Then
            'C
            If ynumi <> 0 Then
                ryy(inst) = Abs(Near0) / ynumi
            Else
                ryy(inst) = Abs(Near0)
            End If
            y22a(inst) = Near0
        End If
        drz_mousepointer(0, 0, 0)
        Exit Sub
141600:
        'C
        errorplus()
        ' A Yes answer resumes at the statement after the error. Any other answer flags the quit
        ' and calls sortie.
        tstr = ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0)
        If showmess(1, tstr, 20, mess(98, 0)) = vbYes Then
141610:
            Resume Next
        End If
        Resume 141630
        'C    ____________________________________________________________________
        'C    SORTIE SUR ERREUR
        'C    ____________________________________________________________________
        '
141630:
        repet = repet + 1
        varquit = "O"
        'C
        'C-----fin du module
        'C-----retour menus par Gosub 'menu'
        'C-----ou message d'erreur par Gosub 'malg'

        sortie()

    End Sub
    ''' <summary>
    ''' Returns the weight for point ij1 of curve f1: ponder(f1) when pndcb is nonzero, and
    ''' otherwise the per-point weight. The X value comes from the global limi1 and ijl, while ij1
    ''' only decides the first-point flag and the last-point case.
    ''' </summary>
    Public Function wfepnd(ByRef f1 As Short, ByRef ij1 As Integer) As Single
        Dim rl As Short

        'C
        If (pndcb <> 0) Then
            Return ponder(f1)
        Else
            If ij1 = 1 Then
                rl = 1
            Else
                rl = 0
            End If
            Dim scik As Single = coord(f1, limi1, ijl, 1)
            ' The last point falls back to the curve weight unless its X appears in the weight
            ' table.
            If (ij1 = nop(f1)) Then
                If watpnd(f1, scik) = 0 Then
                    Return ponder(f1)
                Else
                    Return fnpndcord(f1, rl, scik)
                End If
            Else
                Return fnpndcord(f1, rl, scik)
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns 1 when cumyf(f1) is 1. An index out of range, error 9, is turned into 0.
    ''' </summary>
    Public Function tcuf(ByRef f1 As Short) As Short
        On Error GoTo 1200
        'C
        'C
        'C    TEST DE CUM&UMY
        'C
        If (cumyf(f1) = 1) Then
            Return 1
        Else
            Return 0
        End If
1200:
        'C 1200
        If (Err.Number = 9) Then Resume 1210
        'C
        'C    ____________________________________________________________________
        'C
        '    ____________________________________________________________________
        '
1210:
        Return 0
        'C     GESTION DES COULEURS DES CBSERVATIONS TRACEES
        '      DE FACON SUCCESSIVE SI OPCOLO <> 0
        'C
    End Function
    ''' <summary>
    ''' With opcolo at 0, the colour cycles through 139 values, so f1=140 gives 1. col(f1) is still
    ''' stored when nbcolor is "O", even though the function then returns 0.
    ''' </summary>
    Public Function checkcol(ByRef f1 As Short) As Short
        If opcolo = 0 Then
            col(f1) = f1 Mod 139
        Else
            col(f1) = col2(f1)
        End If
        If nbcolor = "O" Then Return 0
        Return col(f1)
    End Function
    ''' <summary>
    ''' Keeps a user count in the binary file fichier0, after a five-asterisk title. A new file gets
    ''' the title and a count of 1. An existing file's count is read at position 6, and a positive
    ''' count needs confirmation before it is incremented in place. The function returns 1 on
    ''' success. A declined prompt sets the quit flags, clears fichier0 and returns 0.
    ''' </summary>
    Public Function chkusrs() As Short
        'C
        On Error GoTo 1230
        '
        Dim fich As Short
        Dim j As Short
        If support <> "dro" Then
            fichier0 = Fichier1 & "0"
        Else
            fichier0 = prefix & fichier & "0"
        End If
        fich = FreeFile()
        If Not fileexists(fichier0) Then
            nbusr = 1
            Dim titulaire As String
            titulaire = "*****"
            j = popen(1, fichier0, fich, "b", 0, 1)
            If (testkit(4) = True) Then Exit Function
            FilePut(fich, titulaire)
            FilePut(fich, nbusr)
        Else
            j = popen(1, fichier0, fich, "b", 0, 1)
            If (testkit(4) = True) Then Exit Function
            FileGet(fich, nbusr, 6)
            If nbusr > 0 Then
                'C                connu deja
                If Not (showmess(1, mess(903, 0), 276, mess(11, 0)) = vbYes) Then
                    varquit = "O"
                    repet = repet + 1
                    failaces = "o"
                    fichier0 = ""
                    pclose(fich)
                    Exit Function
                End If
                'C
                nbusr = nbusr + 1
                FilePut(fich, nbusr, 6)
            Else
                nbusr = 1
                Dim titulaire As String
                titulaire = "*****"
                FilePut(fich, titulaire, 1)
                FilePut(fich, nbusr)
            End If
        End If
        'C
        pclose(fich)
        'C
        Return 1
        '
1230:
        ' After an error, the function returns the negated value that popen returned.
        If (j > 0) Then Resume L1
        '
L1:
        On Error Resume Next
        pclose(fich)
        Return -j
    End Function

    ''' <summary>
    ''' Deletes each work file whose path is set. Resume Next skips a failed deletion, so the
    ''' remaining files are still tried.
    ''' </summary>
    Public Sub sweepall()
        'C
        On Error GoTo 50650
50640:
        If fichier0 <> "" Then Kill(fichier0)
        If fichier2 <> "" Then Kill(fichier2)
        If fichier3 <> "" Then Kill(fichier3)
        If fichier4 <> "" Then Kill(fichier4)
        If fichier5 <> "" Then Kill(fichier5)
        If fichier7 <> "" Then Kill(fichier7)
        If nomreg <> "" Then Kill(nomreg)
        Exit Sub
50650:
        Resume Next
    End Sub
    '
End Module
