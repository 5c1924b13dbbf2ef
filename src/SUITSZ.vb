' Generates numeric series as plotted curves and prepares the 'mandel' and 'julia' pixel views.
' Each series generator first calls suitecom, which asks for the .xy file, opens it with its
' companion files and, for some programs, sets the curve count nbc. The generator then prompts for
' its parameters, sizes the shared module arrays by (nbc, nt2) and computes curve by curve, with
' the module variable c as the current curve index. Each written point goes to file 1 at the
' position calcnumpos1 gives for a running counter, each curve's header to record c of file 2, and
' a summary to record 1 of file 3, after which cominit and regroupall3 run and the files close.
' progsuiteg gathers view bounds and mode and renders either in byvb or through memobmp, while
' progdbmdl lists stored views and remakmdl replays one through progsuiteg with paramdb set.
Imports Microsoft.VisualBasic.Compatibility

Module SUITSZ
    ''' <summary>
    ''' vabs and vord hold the abscissa and ordinate of each point that is written out, indexed
    ''' (curve, point). Every generator sizes them with ReDim before use and fills them from index 1
    ''' on both axes.
    ''' </summary>
    Public vabs(,) As Double
    Public vord(,) As Double
    ''' <summary>
    ''' ta holds the computed term for each (curve, point). yfunc3 and yfunc4 read the previous
    ''' column of row c, so that column must be stored before they are called; progsuite uses ta for
    ''' the modulus of each vector.
    ''' </summary>
    Public ta(,) As Double
    ''' <summary>
    ''' tac and tbbc are used only by progsuitd: tac holds the value after the repeated steps and
    ''' tbbc the ratio used as abscissa.
    ''' </summary>
    Public tac(,) As Double
    ''' <summary>
    ''' In progsuite tb holds the running argument, in degrees, of each vector, while ta holds its
    ''' modulus.
    ''' </summary>
    Public tb(,) As Double
    ''' <summary>
    ''' tbb is the integer abscissa 1, 2, 3 … of each point in the generators that number their
    ''' points.
    ''' </summary>
    Public tbb(,) As Integer
    Public tbbc(,) As Single
    ''' <summary>
    ''' diverg is 'o' after limcheck had to clamp its argument and 'n' otherwise.
    ''' </summary>
    Dim diverg As String
    ''' <summary>
    ''' c is module level so that yfunc3, yfunc4 and the error handlers can read the curve being
    ''' generated; each generator sets it before calling them.
    ''' </summary>
    Dim c As Short
    ''' <summary>
    ''' These four limits bound the magnitude of a Single: limcheck raises values nearer to zero
    ''' than ±1.4E-45 and lowers values beyond ±3.4E+38 to these limits.
    ''' </summary>
    Const negmin As Double = -3.4E+38
    Const negmax As Double = -1.4E-45
    Const posmin As Double = 1.4E-45
    Const posmax As Double = 3.4E+38
    ''' <summary>
    ''' paramdb is 'o' only while remakmdl replays a stored record through progsuiteg. progsuiteg
    ''' reads it to keep the stored iteration count and to compare the stored colours with the
    ''' current colour mode.
    ''' </summary>
    Dim paramdb As String

    ''' <summary>
    ''' Title for a curve set. progsuit3 uses the polynomial form with n2 cycles, and every
    ''' other program uses the logistic form with n1, rs and n2. Unknown programs get variant X.
    ''' </summary>
    Function deftitl(ByVal prg As String, ByVal n1 As Single, ByVal n2 As Single, ByVal rs As Single) As String
        Dim [variant] As String
        Dim suit As String
        ' Worked example: deftitl("progsuit4", 0.2, 0.5, 2.5) with an English langue picks variant
        ' "2" and the logistic layout, giving "Logistic series 2 1° term :0.2 ; reason : 2.5 ;
        ' variation factor : 0.5".
        Select Case prg
            Case "progsuitb2"
                [variant] = "1A"
            Case "progsuitc2"
                [variant] = "1B"
            Case "progsuit3"
                [variant] = "3"
            Case "progsuit4"
                [variant] = "2"
            Case Else
                [variant] = "X"
        End Select
        ' The second Select only chooses the text layout. In the polynomial layout n2 is appended
        ' as it stands, while the logistic layout formats all three numbers with up to three
        ' decimals.
        Select Case prg
            Case "progsuit3"
                If langue = "F" Then
                    suit = "Suite polynomiale" & [variant] & " 1° terme :" & VB6.Format(n1, "0.###") & " ; " & "Nombre de cycles : " & n2
                Else
                    suit = "Polynomial series " & [variant] & " 1° term :" & VB6.Format(n1, "0.###") & " ; " & "Number of cycles : " & n2
                End If
            Case Else
                If langue = "F" Then
                    suit = "Suite logistique " & [variant] & " 1° terme :" & VB6.Format(n1, "0.###") & " ; " & "raison : " & VB6.Format(rs, "0.###") & " ; " & "facteur variation : " & VB6.Format(n2, "0.###")
                Else
                    suit = "Logistic series " & [variant] & " 1° term :" & VB6.Format(n1, "0.###") & " ; " & "reason : " & VB6.Format(rs, "0.###") & " ; " & "variation factor : " & VB6.Format(n2, "0.###")
                End If
        End Select
        deftitl = suit
    End Function

    ''' <summary>
    ''' Returns z0 plus the horizontal component of a vector with length z1 and angle z2 in degrees;
    ''' funcord gives the vertical one, so together they step a point along a polar vector. For
    ''' z0=0, z1=2, z2=60 the result is 1 (2·cos 60°). The result is narrowed to Single although the
    ''' inputs are Double.
    ''' </summary>
    Function funcabs(ByRef z0 As Double, ByRef z1 As Double, ByRef z2 As Double) As Single
        funcabs = z0 + Math.Cos(z2 * PI / 180) * z1
    End Function

    ''' <summary>
    ''' Vertical counterpart of funcabs: z0 plus z1·sin(z2°). With z0=1, z1=1 and z2=90 the result
    ''' is 2.
    ''' </summary>
    Function funcord(ByRef z0 As Double, ByRef z1 As Double, ByRef z2 As Double) As Single
        funcord = z0 + Math.Sin(z2 * PI / 180) * z1
    End Function

    ''' <summary>
    ''' Clamps a Double into the range a Single can hold while keeping its sign: tiny magnitudes are
    ''' raised to ±1.4E-45 and huge ones lowered to ±3.4E+38. Zero and values already in range come
    ''' back unchanged with diverg 'n'. For example 1E-50 returns 1.4E-45 and -5E+40 returns
    ''' -3.4E+38, both with diverg 'o'.
    ''' </summary>
    Function limcheck(ByRef value As Double) As Double
        ' diverg is reset first so that a clamp from an earlier call does not carry over; the
        ' final test relies on it still being 'n' when no branch fired.
        diverg = "n"
        If value > 0 And value < posmin Then
            limcheck = posmin
            diverg = "o"
        End If
        If value < 0 And value > negmax Then
            limcheck = negmax
            diverg = "o"
        End If
        If value < negmin Then
            limcheck = negmin
            diverg = "o"
        End If
        If value > posmax Then
            limcheck = posmax
            diverg = "o"
        End If
        If diverg = "n" Then limcheck = value
    End Function

    ''' <summary>
    ''' Resets to a single curve and derives layout sizes from the screen resolution, then calls
    ''' grad and echelley once every size is set. Each ReDim gives a per-curve array indices 0 and 1
    ''' with default contents. cores is the vertical scale relative to 480 lines: for resov=960 it
    ''' is 2, so hli = 960/16 × 1/2 = 30, while lco = resoh/8 splits the width into eight columns.
    ''' </summary>
    Public Sub mdlinit()
        nbc = 1
        ReDim nop(nbc)
        ReDim nom(nbc)
        ReDim pond(nbc)
        ReDim col2(nbc)
        ReDim ponder(nbc)
        ReDim col(nbc)
        ReDim decalx(nbc)
        ReDim nop2(nbc)
        ReDim fil(nbc)
        cores = resov / 480
        cores1p = cores
        hpt = resov
        lpt = resoh
        hli = resov / 16 * (1 / cores)
        lco = resoh / 8
        ' hliu and lcou remove the margins lblanc and cblanc from one cell. hecr scales the full
        ' height by the usable fraction hliu/hli, and lecr removes one cblanc margin for each of
        ' the eight columns.
        hliu = hli - 5 - lblanc
        lcou = lco - cblanc
        nlcou = lcou
        nresoh = resoh
        hecr = resov * (hliu / hli)
        lecr = resoh - 8 * cblanc
        hecr1 = hecr
        lecr1 = lecr
        grad()
        echelley(y1, y2, 0)
    End Sub

    ''' <summary>
    ''' Writes nbc logistic curves that share the first term pp3 and differ only in ratio: curve c
    ''' uses r = pp1 + (c−1)/10, so the interval typed as 'a-b' gives (b−a)×10 curves, at most 25.
    ''' Each curve has nt2 points with abscissas 1..nt2. The name progsuitb2 makes suitecom skip its
    ''' own curve-count prompt, so nbc comes only from the interval.
    ''' </summary>
    Public Sub progsuitc1()
        Dim e As Short
        Dim k As Integer
        Dim t As String
        Dim nt As Integer
        Dim nt2 As Integer
        Dim pp1 As Single
        Dim pp2 As Single
        Dim pp3 As Single
        Dim j As Short
        Dim i As Integer
        Dim result2 As String
        Dim result3 As String
        Dim fj As Integer
        Dim num5 As Integer
        Dim strnum1 As String
        Dim strnum2 As String
        Dim fr As Integer
        Dim t0 As Short
        Dim nbmaxc As Short

        ' The program name selects suitecom's header text and excludes the curve-count prompt
        ' there; deftitl maps it to variant 1A.
        program = "progsuitb2"
        nbmaxc = 25

        ' suitecom runs first to choose and open the output files; a true testkit(1) afterwards
        ' ends the procedure before any prompt.
        Call suitecom()
        If testkit(1) Then Exit Sub
        On Error GoTo 9001
        If langue = "F" Then
            fr = drs_forecolor(11, 0)
            Call drz_forecolor(11, 0, QBColor(10))
            Call drz_print(11, 0, "Le nombre de courbes dépend de l'intervalle des valeurs de 'r'", 0, 0)
            Call drz_forecolor(11, 0, fr)
            Call drz_print(11, 0, "Cet interval vous sera demandé ; à l'intérieur 'r' varie par incrément de 1/10", 0, 0)
            Call drz_print(11, 0, "Ex. : dans l'interval 2,5-3 : il y aura donc : 5 courbes,", 0, 0)
            Call drz_print(11, 0, "avec 'r' ayant les valeurs suivantes : 2.5, 2.6, 2.7, 2.8, 2.9", 0, 0)
            fr = drs_forecolor(11, 0)
            Call drz_forecolor(11, 0, QBColor(10))
            Call drz_print(11, 0, "Si vous voulez que la courbe avec le ratio 'r=3' soit incluse entrez l'intervalle 2,5-3,1.", 0, 0)
            Call drz_forecolor(11, 0, fr)
            Call drz_print(11, 0, "Chaque courbe a le même nombre de points et le même terme initial.", 0, 0)
            Call drz_print(11, 0, "Le nombre de point représente le nombre de cycles de la suite.", 0, 0)
            Call drz_forecolor(11, 0, QBColor(10))
            Call drz_print(11, 0, "Ex. : nombre de points=2000, interval = 3,5-4, 1° terme=0,001.", 0, 0)
            Call drz_print(11, 0, "utilisez le type de courbe 'nuage de points' pour tracer les données", 0, 0)
            Call drz_forecolor(11, 0, fr)
        Else
            fr = drs_forecolor(11, 0)
            Call drz_forecolor(11, 0, QBColor(10))
            Call drz_print(11, 0, "The number of curves depends on the interval of 'r' values", 0, 0)
            Call drz_forecolor(11, 0, fr)
            Call drz_print(11, 0, "This interval will be asked to you ; inside it 'r' varies by increments of 1/10", 0, 0)
            Call drz_print(11, 0, "Ex. : in the interval 2,5-3 : there will be : 5 curves,", 0, 0)
            Call drz_print(11, 0, "with 'r' going having the following values : 2.5, 2.6, 2.7, 2.8, 2.9", 0, 0)
            fr = drs_forecolor(11, 0)
            Call drz_forecolor(11, 0, QBColor(10))
            Call drz_print(11, 0, "If you want that the curve with the ratio 'r=3' be included enter the interval 2.5-3.1.", 0, 0)
            Call drz_forecolor(11, 0, fr)
            Call drz_print(11, 0, "each curve has the same number of points and the same initial point.", 0, 0)
            Call drz_print(11, 0, "The number of points stands for the number of cycles of the series.", 0, 0)
            Call drz_forecolor(11, 0, QBColor(10))
            Call drz_print(11, 0, "Ex. : number of points=2000, interval = 3.5-4, 1° term=0.001.", 0, 0)
            Call drz_print(11, 0, "use the type 'scatter of points' to plot the data", 0, 0)
            Call drz_forecolor(11, 0, fr)
        End If
        keyp = "ena"
        Feuille1.Show()
        ' nt is the upper limit on points per curve, used to validate the count typed below.
        nt = limnum()
        ' Asks until a numeric count between 2 and nt is entered. Out-of-range entries show a
        ' message and loop, and non-numeric ones loop without a message.
        Do
601:
            Call udrzload()
            Texte1 = concatext(1, mess(276, 1))
            antwort = "o"
            Feuille3.Commande2.Enabled = False
            Call evalutext()
            If testkit(1) Then
                repet = repet + 1
                Call sortie()
                Exit Sub
            End If
            If Not isi13numerik(intermed) Then Continue Do
            nt2 = intermed
            If nt2 < 2 Then
                e = showmess(0, mess(275, 0) & " 2", 16, mess(118, 0))
            Else
                If nt2 > nt Then
                    e = showmess(0, mess(236, 0), 32, mess(118, 0))
                Else
                    Exit Do
                End If
            End If
        Loop

        Do
661:
            strnum1 = mess(1019, 0)
            Call udrzload()
            Texte1 = concatext(1, strnum1)
            antwort = "o"
            Feuille3.Commande2.Enabled = False
            Call evalutext()
            If testkit(1) Then
                repet = repet + 1
                Call sortie()
                Exit Sub
            End If
            ' The interval is split at the first hyphen: for '2.5-3', pp1=2.5 and pp2=3, so nbc =
            ' (3−2.5)×10 = 5 curves with r = 2.5 … 2.9. The upper bound is not itself a curve, as
            ' the help text says. A value with a leading minus sign leaves an empty left part.
            j = InStr(intermed, "-")
            If j = 0 Then Continue Do
            strnum1 = Left(intermed, j - 1)
            If Not isi13numerik(strnum1) Then Continue Do
            pp1 = strnum1
            strnum2 = Right(intermed, Len(intermed) - j)
            If Not isi13numerik(strnum2) Then Continue Do
            pp2 = strnum2
            nbc = (pp2 - pp1) * 10
            ' More than nbmaxc curves shows an explanatory text with no answer expected and then
            ' asks for the interval again. nbc keeps the rejected value until the next pass
            ' overwrites it.
            If nbc > nbmaxc Then
                strnum1 = mess(1023, 1)
                Call udrzload()
                Texte1 = concatext(1, strnum1)
                antwort = "n"
                Feuille3.Commande2.Enabled = False
                Call evalutext()
                If testkit(1) Then
                    repet = repet + 1
                    Call sortie()
                    Exit Sub
                End If
            Else
                Exit Do
            End If
        Loop

662:
        ' The first term, shared by all curves, is read into pp3 and becomes point 1 of each
        ' curve.
        strnum1 = mess(1020, 1)
        Call udrzload()
        Texte1 = concatext(1, strnum1)
        antwort = "o"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
        If Not isi13numerik(intermed) Then
            GoTo 662
        Else
            pp3 = intermed
        End If
701:
        ' The arrays are sized only once nbc and nt2 are final, which discards earlier contents.
        ' fj counts records across all curves and calcnumpos1(nbc, fj) turns it into the record
        ' position in file 1, while k counts points within the current curve. wart and, at the
        ' end, dwart both receive the total point count nt2 × nbc.
        ReDim ta(nbc, nt2)
        ReDim tbb(nbc, nt2)
        ReDim vabs(nbc, nt2)
        ReDim vord(nbc, nt2)
        ReDim nom(nbc)
        fj = 1
        Call wart(nt2 * nbc, 0)
2801:
        ' Each pass from 2811 writes one whole curve; the test after the header write raises c and
        ' jumps back to 2811 until c reaches nbc.
        c = 1
2811:
        k = 1
        ta(c, 1) = pp3
        tbb(c, 1) = 1
        ' Point 1 copies ta(1,1) and tbb(1,1) for every curve. This gives the right values because
        ' curve 1 is written first and every curve starts at pp3 with abscissa 1.
        vord(c, 1) = ta(1, 1)
        vabs(c, 1) = tbb(1, 1)
        fiche.absc = vabs(c, 1)
        fiche.ordo = vord(c, 1)
        fiche.ordcorb = c
        fiche.ordpnt = k
        num5 = calcnumpos1(nbc, fj)
        FilePut(1, fiche, num5)
        k = k + 1
        fj = fj + 1
2901:
        ' yfunc3 reads c and ta(c, i−1), so each term is stored before the next one is computed.
        ' With pp1=2.5 and c=3, r is 2.7, and a previous term of 0.5 gives 2.7×0.5×0.5 = 0.675.
        For i = 2 To nt2
2910:
            ta(c, i) = yfunc3(pp1, i)
2920:
            tbb(c, i) = tbb(c, i - 1) + 1
3001:
            vord(c, i) = ta(c, i)
3101:
            vabs(c, i) = tbb(c, i)
            fiche.absc = vabs(c, i)
            fiche.ordo = vord(c, i)
            fiche.ordcorb = c
            fiche.ordpnt = k
            num5 = calcnumpos1(nbc, fj)
            FilePut(1, fiche, num5)
            k = k + 1
            fj = fj + 1
3621:
        Next i
L3:
        ' nopi is the number of points this curve wrote, because k was advanced once past the last
        ' point.
        fiche2.nopi = k - 1
        fiche2.pondi = 1
        ' Only curve 1 asks for a name, offering 'r= ' and its ratio as the default. Later curves
        ' are named automatically, e.g. 'r= : 2.7' for curve 3 when pp1=2.5. Answering 'annul'
        ' returns to 2801 and recomputes from curve 1.
        If c = 1 Then
3721:
            Call udrzload()
            intermin = "r= " & VB6.Format(pp1 + (c - 1) / 10, "0.0")
            nom(1) = "r= " & VB6.Format(pp1 + (c - 1) / 10, "0.0")
            t = mess(288, 1) & Space(1) & c & Space(1) & mess(728, 1) & nom(c)
            Texte1 = concatext(1, t)
            antwort = "n"
            Call evalutext()
            If testkit(1) Then
                repet = repet + 1
                Call sortie()
                Exit Sub
            End If
3731:
            If intermed = "annul" Then
                e = showmess(0, mess(29, 0), 64, mess(99, 0))
                GoTo 2801
            End If
            result2 = intermed
        Else
            result2 = "r= : " & VB6.Format(pp1 + (c - 1) / 10, "0.0")
        End If
        nom(c) = result2
3741:
        fiche2.nomi = nom(c)
3901:
        ' The curve's header record goes to file 2 at record number c.
        FilePut(2, fiche2, c)
4001:
        If c < nbc Then
            c = c + 1
            GoTo 2811
        End If
        Call ef_update(2, -1)
        Call dwart(nt2 * nbc)
4101:
        ' After the last curve, record 1 of file 3 is read, its flags are reset, nbc is stored,
        ' sicolin receives the point count, first term, starting ratio and ratio step, and the
        ' record is written back. cominit then offers to blank the file-4 text records, and
        ' regroupall3 runs before the files are closed.
        t0 = fget(0, 3, 1, 0, 3, "r")
4201:
        fiche3.nbci = nbc
4301:
        fiche3.chvarxi = "n"
4401:
        fiche3.chvaryi = "n"
4501:
        fiche3.ponderi = "n"
4601:
        fiche3.qdati = "n"
4701:
        fiche3.opdati = 0
        fiche3.ynomi = 0
        Call sicolin(nt2, pp3, pp1, 0.1)
5401:
        FilePut(3, fiche3, 1)
        Call ef_update(3, -1)
        Call cominit()
        Call regroupall3()
8301:
        repet = repet + 1
8401:
        Call pclose(0)
        Call sortie()
        Exit Sub
9001:
        ' On overflow (error 6) at the lines named in the test, OK keeps the points computed so
        ' far: L3 closes the current curve and continues with the next one, while any other answer
        ' ends at L5. File-not-found (53) resumes at the next statement. Other errors ask whether
        ' to continue: an answer of 6 resumes after the failing statement, and any other ends at
        ' L5.
        Call errorplus()
        If Err.Number = 6 And (Erl = 7910 Or Erl = 7920) Then
            If showmess(1, ErrorToString() & msgplus & " ; " & mess(1077, 0) & mess(577, 0) & " : " & c & " : point : " & i, 17, mess(98, 0)) = 1 Then
                result3 = "o"
                Resume L3
            End If
            Resume L5
        End If
        If Err.Number = 53 Then Resume Next
9010:
        If showmess(1, ErrorToString() & msgplus & " ; " & mess(101, 0), 20, mess(98, 0)) = 6 Then
9020:
            Resume Next
        End If
        Resume L5
' L5 is reached only from the error handler; it sets varquit to 'O' and leaves through sortie.
L5:
        varquit = "O"
        Call sortie()
    End Sub

    ''' <summary>
    ''' Writes nbc curves of Z(n+1) = f(Z(n)), where yfunc2 evaluates f for each point. Every curve
    ''' starts at the same first term pp1. Unlike progsuitc1, the curve count comes from suitecom's
    ''' prompt and every curve is asked for a name.
    ''' </summary>
    Public Sub progsuitcp()
        Dim b As Short
        Dim k As Integer
        Dim t As String
        Dim p As String
        Dim nt As Integer
        Dim nt2 As Integer
        Dim pp1 As Single
        Dim j As Integer
        Dim i As Integer
        Dim num5 As Integer
        Dim nb1 As Short
        Dim nos As Short
        Dim result2 As String
        ' progsuit3 is not in suitecom's exclusion list, so suitecom asks for nbc before this
        ' procedure continues.
        program = "progsuit3"
        Call suitecom()
        If testkit(1) Then Exit Sub
        On Error GoTo 90011
        If langue = "F" Then
            Call drz_print(11, 0, "La suite de points est de la forme Z(n+1) = f(Z(n)) ou f() est une fonction polynomiale", 0, 0)
            Call drz_print(11, 0, "Cette fonction de forme y1/y2 généralise la fonction logistique.", 0, 0)
            Call drz_print(11, 0, "Les paramêtres suivants sont par exemple la courbe logistique de raison 3 : ", 0, 0)
            Call drz_print(11, 0, "Y1 : degré +2, coef. degré 2 = -3, coef. degré 1 = 1, autres coef.=0", 0, 0)
            Call drz_print(11, 0, "Y2 : degré 0, coef. degré 0 = 1", 0, 0)
        Else
            Call drz_print(11, 0, "The points series has the form Z(n+1) = f(Z(n)) where f() is a polynomial function ", 0, 0)
            Call drz_print(11, 0, "This function  y1/y2 extends the logistic function.", 0, 0)
            Call drz_print(11, 0, "The following parameters are for example the logistic function of ratio 3 : ", 0, 0)
            Call drz_print(11, 0, "Y1 : degree +2, coef. degree 2 = -3, coef. degree 1 = 1, other coef.=0", 0, 0)
            Call drz_print(11, 0, "Y2 : degree 0, coef. degree 0 = 1", 0, 0)
        End If
        keyp = "ena"
        Feuille1.Show()
        nt = limnum()
        Do
6011:
            Call udrzload()
            Texte1 = concatext(1, mess(276, 1))
            antwort = "o"
            Feuille3.Commande2.Enabled = False
            Call evalutext()
            If testkit(1) Then
                repet = repet + 1
                Call sortie()
                Exit Sub
            End If
            If Not isi13numerik(intermed) Then Continue Do
            nt2 = intermed
            If nt2 < 2 Then
                b = showmess(0, mess(275, 0) & " 2", 16, mess(118, 0))
            Else
                If nt2 > nt Then
                    b = showmess(0, mess(236, 0), 32, mess(118, 0))
                Else
                    Exit Do
                End If
            End If
        Loop
        ' numera, denom and nom are sized from the nbc that suitecom set, before entercof runs;
        ' entercof runs again inside the point loop when yfunc2 asks for it.
        ReDim numera(nbc)
        ReDim denom(nbc)
        ReDim nom(nbc)
6601:
        Call entercof()
6621:
        p = mess(1020, 1)
        Call udrzload()
        Texte1 = concatext(1, p)
        antwort = "o"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
        If Not isi13numerik(intermed) Then
            GoTo 6621
        Else
            pp1 = intermed
        End If
7011:
        ReDim ta(nbc, nt2)
        ReDim tbb(nbc, nt2)
        ReDim vabs(nbc, nt2)
        ReDim vord(nbc, nt2)
        ReDim pa(nbc, nt2)
        ReDim pb(nbc, nt2)
        ' j counts file-1 records across all curves and k counts points within a curve; both
        ' advance only when a point is written.
        j = 1
        Call wart(nt2 * nbc, 0)
28011:
        c = 1
28111:
        k = 1
        ta(c, 1) = pp1
        tbb(c, 1) = 1
        vord(c, 1) = ta(1, 1)
        vabs(c, 1) = tbb(1, 1)
        fiche.absc = vabs(c, 1)
        fiche.ordo = vord(c, 1)
        fiche.ordcorb = c
        fiche.ordpnt = k
        num5 = calcnumpos1(nbc, j)
        FilePut(1, fiche, num5)
        k = k + 1
        j = j + 1
29011:
        For i = 2 To nt2
            pa(c, i) = 0
            pb(c, i) = 0
29100:
            ta(c, i) = yfunc2(c, i, ta(c, i - 1))
            ' When yfunc2 sets resultq to "x", nothing is written and k and j do not advance,
            ' so the curve can hold fewer than nt2 points; the abscissa still counts the point,
            ' so the next ones keep their own. "w" asks for the coefficients again before the
            ' point is recorded.
            If resultq = "x" Then
                tbb(c, i) = tbb(c, i - 1) + 1
            Else
                If resultq = "w" Then
                    Call entercof()
                End If
29110:
                tbb(c, i) = tbb(c, i - 1) + 1
30011:
                vord(c, i) = ta(c, i)
31011:
                vabs(c, i) = tbb(c, i)
                fiche.absc = vabs(c, i)
                fiche.ordo = vord(c, i)
                fiche.ordcorb = c
                fiche.ordpnt = k
                num5 = calcnumpos1(nbc, j)
                FilePut(1, fiche, num5)
                k = k + 1
                j = j + 1
            End If
36000:
            ' nb1 counts, over all curves together, the points that yfunc2 marked 'x'.
            If resultq = "x" Then
                nb1 = nb1 + 1
            End If
36211:
        Next i
        fiche2.nopi = k - 1
        fiche2.pondi = 1
        ' The name prompt offers nom(c) as its default. 'annul' jumps back to 28011, which
        ' restarts from curve 1.
        intermin = nom(c)
37211:
        Call udrzload()
        t = mess(288, 1) & Space(1) & c & Space(1) & mess(728, 1) & nom(c)
        Texte1 = concatext(1, t)
        antwort = "n"
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
37311:
        If intermed = "annul" Then
            b = showmess(0, mess(29, 0), 64, mess(99, 0))
            GoTo 28011
        End If
        result2 = intermed
        nom(c) = result2
37411:
        fiche2.nomi = nom(c)
39011:
        FilePut(2, fiche2, c)
40011:
        If c < nbc Then
            c = c + 1
            GoTo 28111
        End If
        Call ef_update(2, -1)
        Call dwart(nt2 * nbc)
41011:
        nos = fget(0, 3, 1, 0, 3, "r")
42011:
        fiche3.nbci = nbc
43011:
        fiche3.chvarxi = "n"
44011:
        fiche3.chvaryi = "n"
45011:
        fiche3.ponderi = "n"
46011:
        fiche3.qdati = "n"
47011:
        fiche3.opdati = 0
        fiche3.ynomi = 0
        ' sicolin receives the point count and the first term; the last two arguments are zero in
        ' this generator.
        Call sicolin(nt2, pp1, 0, 0)
54011:
        FilePut(3, fiche3, 1)
        Call ef_update(3, -1)
        Call cominit()
        Call regroupall3()
83011:
        repet = repet + 1
84011:
        Call pclose(0)
        Call sortie()
        Exit Sub
90011:
        ' Every error asks whether to continue: an answer of 6 resumes after the failing
        ' statement, and any other ends through L6 with varquit 'O'.
        If showmess(1, ErrorToString() & msgplus & " ; " & mess(101, 0), 20, mess(98, 0)) = 6 Then
90012:
            Resume Next
        End If
        Resume L6
L6:
        varquit = "O"
        Call sortie()
    End Sub

    ''' <summary>
    ''' For each of nbc curves, computes the value reached after c−1 steps of Z(n+1) =
    ''' r·Z(n)·(1−Z(n)) from the first term pp1, for nt2 ratios r between 1 and 4.99, and uses r as
    ''' the abscissa. testdim checks the point and curve counts against available memory and may
    ''' lower either one. Curve names are a typed prefix followed by the curve number.
    ''' </summary>
    Public Sub progsuitd()
        Dim t As Double
        Dim i As Integer
        Dim num5 As Integer
        Dim k As Integer
        Dim nt As Integer
        Dim nt2 As Integer
        Dim j As Integer
        Dim nb1 As Integer
        Dim j1 As Integer
        Dim jint3 As Short
        Dim jj As Short
        Dim nosort As Short
        Dim pppp1 As String
        Dim pppp2 As String
        Dim pp1 As Single
        Dim tmat5, tmaxt, tmaxf, tmax5 As Short
        Dim tmin5, tminf, tmint, tmit5 As Short
        Dim cs(1, 1) As Single
        Dim ds(,) As Double

        program = "progsuit4"
        Call suitecom()
        If testkit(1) Then Exit Sub

        On Error GoTo 91010
        If langue = "F" Then
            Call drz_print(11, 0, "La suite de points est de la forme Z(n+1) = r * Z(n) * (1- Z(n))", 0, 0)
            Call drz_print(11, 0, "Dans ce module le graphique a pour abscisses le rapport 'r' qui varie jusqu'à 5.", 0, 0)
            Call drz_print(11, 0, "Les données à introduire sont les suivantes : ", 0, 0)
            Call drz_print(11, 0, "- le nombre de valeurs de 'r' dans l'interval 1-5", 0, 0)
            Call drz_print(11, 0, "- le nombre maximum de cycles de la suite", 0, 0)
            Call drz_print(11, 0, "- le terme initial de la suite. ", 0, 0)
            Call drz_print(11, 0, "Des erreurs de mémoire insuffisante peuvent survenir en associant des valeurs", 0, 0)
            Call drz_print(11, 0, "élevées pour le nombre de valeurs 'r' et le nombre de cycles.", 0, 0)
            Call drz_print(11, 0, "En cas de telles erreurs le programme peut trouver une des limites, ", 0, 0)
            Call drz_print(11, 0, "l'autre étant laissée à la valeur initialement choisie.", 0, 0)
        Else
            Call drz_print(11, 0, "The points series has the form Z(n+1) = r * Z(n) * (1- Z(n))", 0, 0)
            Call drz_print(11, 0, "In this module the graph has in abscissae the ratio 'r' that grows until 5.", 0, 0)
            Call drz_print(11, 0, "The data to enter are as follow :", 0, 0)
            Call drz_print(11, 0, "- the number of values of 'r' in the inteval 1-5", 0, 0)
            Call drz_print(11, 0, "- the maximum number of cycles of the series", 0, 0)
            Call drz_print(11, 0, "- the initial point of the series. ", 0, 0)
            Call drz_print(11, 0, "Errors 'lack of memory' can occur by combining big figures", 0, 0)
            Call drz_print(11, 0, "for the number of values of 'r' and the number of cycles.", 0, 0)
            Call drz_print(11, 0, "In case of such errors, the program can find one of the limits, ", 0, 0)
            Call drz_print(11, 0, "the other being let at the value initially choosen.", 0, 0)
        End If

        nt = limnum()

6012:
        Call udrzload()
        Texte1 = concatext(1, mess(276, 1) & q & mess(1026, 1))
        antwort = "o"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
        If Not isi13numerik(intermed) Then
            GoTo 6012
        End If
        nt2 = intermed
        If nt2 < 2 Then
            jj = showmess(0, mess(275, 0) & " 2", 16, mess(118, 0))
            GoTo 6012
        End If
        If nt2 > nt Then
            jj = showmess(0, mess(236, 0), 32, mess(118, 0))
            GoTo 6012
        End If
6015:
        Call udrzload()
        Texte1 = concatext(1, mess(1025, 1) & q & mess(1027, 1))
        antwort = "o"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
        If Not isi13numerik(intermed) Then
            GoTo 6015
        End If
        jint3 = intermed
        ' The curve count must be between 3 and 100. It also fixes how many steps the last curve
        ' takes, nbc−1.
        If jint3 < 3 Or jint3 > 100 Then
            jj = showmess(0, mess(236, 0), 16, mess(118, 0))
            GoTo 6015
        End If
        nbc = jint3
        ' testdim probes whether coord can be allocated at this size. It may shrink jint3 and nt2
        ' through ByRef and set nbc, and a result of 0 sends the user back to the point-count
        ' prompt. jint3 is then reloaded from nbc, because after a failed retry testdim leaves
        ' jint3 at the size that did not fit.
        If testdim(jint3, nt2) = 0 Then
            GoTo 6012
        End If
        jint3 = nbc
6622:
        pppp1 = mess(1020, 0)
        Call udrzload()
        Texte1 = concatext(1, pppp1)
        antwort = "o"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
        If Not isi13numerik(intermed) Then
            GoTo 6622
        Else
            pp1 = intermed
        End If
        ReDim nom(nbc)
6712:
        ' The name prompt offers 'cycle', and the answer becomes the prefix of every curve name,
        ' so curve 4 with the prefix 'cycle' is named 'cycle 4'. 'annul' returns to the
        ' point-count prompt.
        Call udrzload()
        intermin = "cycle"
        nom(1) = "cycle"
        c = 1
        Texte1 = concatext(1, mess(288, 1) & Space(1) & c & Space(1) & mess(728, 1) & nom(1) & q & mess(1028, 1))
        antwort = "n"
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
6732:
        If intermed = "annul" Then
            jj = showmess(0, mess(29, 0), 64, mess(99, 0))
            GoTo 6012
        End If
        pppp2 = intermed
7012:
        ' tbbc, cs, ds and tac are all sized (nbc, nt2). cs and ds receive copies of the abscissa
        ' and ordinate before they are written.
        ReDim tbbc(nbc, nt2)
        ReDim cs(nbc, nt2)
        ReDim ds(nbc, nt2)
        ReDim tac(nbc, nt2)

        j = 1
        Call wart(nt2 * nbc, 0)
28012:
        ' Each curve starts with a point at abscissa 1 and ordinate pp1, taken from row 1, and
        ' then adds one point per ratio, so it holds nt2+1 points and nopi is nt2+1.
        For c = 1 To nbc
            k = 1
            tac(1, 1) = pp1
            tbbc(1, 1) = 1
            ds(1, 1) = tac(1, 1)
            cs(1, 1) = tbbc(1, 1)
            fiche.absc = cs(1, 1)
            fiche.ordo = ds(1, 1)
            fiche.ordcorb = c
            fiche.ordpnt = k
            num5 = calcnumpos1(nbc, j)
            FilePut(1, fiche, num5)
            k = k + 1
            j = j + 1

            nb1 = 0
29012:
            ' Point i uses r = 1 + 3.99·i/nt2, so with nt2=399 the ratios run 1.01, 1.02 … 4.99 in
            ' steps of 0.01. The eight flags are cleared for each point and record which magnitude
            ' thresholds its value crossed; the error handler reads them.
            For i = 1 To nt2
                nb1 = nb1 + 1
                tmax5 = 0
                tmaxf = 0
                tmaxt = 0
                tmat5 = 0
                tmin5 = 0
                tminf = 0
                tmint = 0
                tmit5 = 0
                ' The inner loop applies the map c−1 times, starting again from pp1 at its first
                ' step. Example for curve 3 with r=2 and pp1=0.2: 2·0.2·0.8 = 0.32, then
                ' 2·0.32·0.68 = 0.4352. For curve 1 the loop is empty, so its ordinates are what
                ' tac(1, i) already holds: pp1 at i=1 and 0 elsewhere.
                For j1 = 2 To c
                    If j1 = 2 Then
                        tac(c, i) = pp1
                        t = pp1
                    End If
29512:
                    tac(c, i) = (1 + (i * 3.99F / nt2)) * t * (1 - t)
                    ' Negative results are replaced by 0, and a zero then sets all four
                    ' low-magnitude flags in the tests below.
                    If tac(c, i) < 0 Then tac(c, i) = 0
                    If tac(c, i) > 15000000000.0 Then tmax5 = 1
                    If tac(c, i) > 1.5E+50 Then tmaxf = 1
                    If tac(c, i) > 1.5E+100 Then tmaxt = 1
                    If tac(c, i) > 1.5E+200 Then tmat5 = 1
                    If tac(c, i) < 1.5E-10 Then tmin5 = 1
                    If tac(c, i) < 1.5E-50 Then tminf = 1
                    If tac(c, i) < 1.5E-100 Then tmint = 1
                    If tac(c, i) < 1.5E-200 Then tmit5 = 1
                    t = tac(c, i)
                Next j1
                tbbc(c, i) = 1 + i * 3.99F / nt2
30012:
                ds(c, i) = tac(c, i)
31012:
                cs(c, i) = tbbc(c, i)
                fiche.absc = cs(c, i)
                fiche.ordo = ds(c, i)
                fiche.ordcorb = c
                fiche.ordpnt = k
                num5 = calcnumpos1(nbc, j)
                FilePut(1, fiche, num5)
                k = k + 1
                j = j + 1
            Next i
37012:
            fiche2.nopi = k - 1
            fiche2.pondi = 1
            nom(c) = pppp2 & Space(1) & c
37412:
            fiche2.nomi = nom(c)
39012:
            FilePut(2, fiche2, c)
40012:
        Next c
        Call dwart(nt2 * nbc)
        Call ef_update(2, -1)
41012:
        nosort = fget(0, 3, 1, 0, 3, "r")
42012:
        fiche3.nbci = nbc
43012:
        fiche3.chvarxi = "n"
44012:
        fiche3.chvaryi = "n"
45012:
        fiche3.ponderi = "n"
46012:
        fiche3.qdati = "n"
47012:
        fiche3.opdati = 0
        fiche3.ynomi = 0
        ' Only this generator updates fiche3.xcomenti, through majxco, before sicolin runs.
        fiche3.xcomenti = majxco(ascp(fiche3.xcomenti), 2)
        Call sicolin(nt2, pp1, 0, 0)
54012:
        FilePut(3, fiche3, 1)
        Call ef_update(3, -1)
        Call cominit()
        Call regroupall3()
83012:
        repet = repet + 1
84012:
        Call pclose(0)
        Call sortie()
        Exit Sub
91010:
        ' On overflow, a value already below all four low thresholds is taken as 0, and one above
        ' all four high thresholds as 1, and execution resumes after the failing statement.
        ' Otherwise the user chooses between continuing (6) and leaving through 91011. The flags
        ' describe the current point only, because they are cleared when each point starts.
        Call errorplus()
        If Err.Number = 6 Then
            If tmin5 = 1 And tminf = 1 And tmint = 1 And tmit5 = 1 Then
                'à cette valeur du ratio, considérer que la courbe se stabilise
                tac(c, i) = 0
                Resume Next
            End If
            If tmax5 = 1 And tmaxf = 1 And tmaxt = 1 And tmat5 = 1 Then
                'à cette valeur du ratio, considérer que la courbe se stabilise
                tac(c, i) = 1
                Resume Next
            End If
            If showmess(1, mess(1024, 0), 20, mess(98, 0)) = 6 Then
                Resume Next
            End If
            Resume 91011
91011:
            varquit = "O"
            Call sortie()
        End If
        If Err.Number = 53 Then Resume Next
91013:
        If showmess(1, ErrorToString() & msgplus & " ; " & mess(101, 0), 20, mess(98, 0)) = 6 Then
            Resume Next
        End If
        Resume 91014
91014:
        varquit = "O"
        Call sortie()
    End Sub

    ''' <summary>
    ''' Builds nbc chains of vectors. At each step the modulus is multiplied by the factor typed for
    ''' the curve and the curve's angle step is added to the argument, and each point is the
    ''' previous point plus the new vector. All curves share the first vector, given as modulus pp2
    ''' and argument pp3 in degrees.
    ''' </summary>
    Public Sub progsuite()
        Dim e As Short
        Dim k As Integer
        Dim t As String
        Dim nt As Integer
        Dim nt2 As Integer
        Dim pp2 As Single
        Dim pp3 As Single
        Dim j As Integer
        Dim i As Integer
        Dim num5 As Integer
        Dim nbcv As Short
        Dim result1 As Short
        Dim result2 As String
        Dim result3 As String
        Dim numerab As Single
        Dim pppp As String
        Dim strnum2 As String
        Dim varpet As String
        Dim angle() As Single
        Dim knorm() As Single
        Dim kang As String

        program = "progsuit1"
        Call suitecom()
        If testkit(1) Then
            Exit Sub
        End If

        On Error GoTo 9000
55:
        Call drz_load(1, 0)

        If langue = "F" Then
            Call drz_print(11, 0, "La suite de vecteurs est de la forme Z(n+1)=k*Z(n)", 0, 0)
            Call drz_print(11, 0, "Les vecteurs sont l'objet d'une rotation d'angle 'a' suivie d'un agrandissement de rapport 'k'.", 0, 0)
            Call drz_print(11, 0, "exemple : l'agrandissement est de rapport 1, si la longueur des vecteurs de la suite est constante.", 0, 0)
            Call drz_print(11, 0, "exemple : la constante d'angle est 90, si l'angle de rotation des vecteurs de la suite est 90 degrés.", 0, 0)
            Call drz_print(11, 0, "Le programme va vous demander :", 0, 0)
            Call drz_print(11, 0, "1) le nombre de termes de la suite", 0, 0)
            Call drz_print(11, 0, "2) le premier terme de la suite (module et argument) (le 1° terme est identique pour toutes les courbes)", 0, 0)
            Call drz_print(11, 0, "3) les valeurs du rapport 'k' (module) et de l'angle de rotation 'a' (argument) de la suite", 0, 0)
            Call drz_print(11, 0, "4) Pour éviter les problèmes de dépassement de capacité, choisissez autant que possible un module de constante proche de l'unité", 0, 0)
        Else
            Call drz_print(11, 0, "The vectors series has the form Z(n+1)=k*Z(n)", 0, 0)
            Call drz_print(11, 0, "The vectors are transformed by a rotation of angle 'a' followed by an extension of ratio 'k'", 0, 0)
            Call drz_print(11, 0, "example : the extension is of ratio 1 if the series of vectors has a constant length. ", 0, 0)
            Call drz_print(11, 0, "example :  the angular constant is 90 if the rotation angle is 90 degrees.", 0, 0)
            Call drz_print(11, 0, "The program will ask you for :", 0, 0)
            Call drz_print(11, 0, "1) the number of terms of the series", 0, 0)
            Call drz_print(11, 0, "2) the first term of the series (module and argument) (the first term is identical for all curves)", 0, 0)
            Call drz_print(11, 0, "3) the values of the ratio 'k' (module) and the rotation angle 'a' (argument) of the series.", 0, 0)
            Call drz_print(11, 0, "4) To avoid as much as possible overflow errors choose a module of constant surrounding the value 1.", 0, 0)
        End If

        keyp = "ena"
        Feuille1.Show()
        nt = limnum()
        ' kang is set to '1' here, which selects the first branch of the first-term prompts, the
        ' array sizing and the per-curve prompts.
        kang = "1"
60:
        Call udrzload()
        Texte1 = concatext(1, mess(276, 1))
        antwort = "o"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
        If Not isi13numerik(intermed) Then
            GoTo 60
        End If
        nt2 = intermed
        If nt2 < 2 Then
            e = showmess(0, mess(275, 0) & " 2", 16, mess(118, 0))
            GoTo 60
        End If
        If nt2 > nt Then
            e = showmess(0, mess(236, 0), 32, mess(118, 0))
            GoTo 60
        End If
66:
        If kang = "1" Then
            strnum2 = mess(1000, 0)
        Else
            strnum2 = mess(1011, 1)
        End If
        Call udrzload()
        Texte1 = concatext(1, strnum2)
        antwort = "o"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
        If Not isi13numerik(intermed) Then
            GoTo 66
        Else
            pp2 = intermed
        End If
68:
        If kang = "1" Then
            strnum2 = mess(1001, 0)
        Else
            strnum2 = mess(1012, 1)
        End If
        Call udrzload()
        Texte1 = concatext(1, strnum2)
        antwort = "o"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
        If Not isi13numerik(intermed) Then
            GoTo 68
        Else
            pp3 = intermed
        End If
70:
        ' angle and knorm are indexed by curve. In the point loop angle(c) is the factor applied
        ' to the modulus, and knorm(c) is the number of degrees added to the argument at each
        ' step.
        ReDim angle(nbc)
        ReDim knorm(nbc)
        If kang = "1" Then
            ReDim ta(nbc, nt2)
            ReDim tb(nbc, nt2)
            ReDim vabs(nbc, nt2)
            ReDim vord(nbc, nt2)
            ReDim nom(nbc)
        Else
            ReDim ta(nbc * 3, nt2)
            ReDim tb(nbc * 3, nt2)
            ReDim vabs(nbc * 3, nt2)
            ReDim vord(nbc * 3, nt2)
            ReDim nom(nbc * 3)
        End If
        Call wart(nt2 * nbc, 0)
        If kang = "1" Then
130:
            For c = 1 To nbc
132:
                Call udrzload()
                Texte1 = concatext(1, mess(1002, 1) & Space(1) & mess(679, 1) & c)
                antwort = "o"
                Feuille3.Commande2.Enabled = False
                Call evalutext()
                If testkit(1) Then
                    repet = repet + 1
                    Call sortie()
                    Exit Sub
                End If
                If Not isi13numerik(intermed) Then
                    GoTo 132
                Else
                    angle(c) = intermed
                End If
133:
                numerab = 0
                ' Before the angle step is asked, priorchk checks that angle(c)^nt2 × pp2 still
                ' fits in a Single. If it does not, the user sees the factor it returned, or
                ' 'undef' for -1 and 0, and can keep the value, retype it, or type 'annul' to go
                ' back to the point count. A factor of 2 over 200 points from modulus 1 gives
                ' about 1.6E+60, shown as roughly 4.7E+21.
                If priorchk(angle(c), nt2, pp2, numerab) = 0 Then
                    If numerab = -1 Or numerab = 0 Then
                        pppp = "undef"
                    Else
                        pppp = VB6.Format(numerab, "scientific")
                    End If
135:
                    Call udrzload()
                    Texte1 = concatext(1, mess(1346, 1) & pppp & "). " & q & mess(1347, 1))
                    antwort = "o"
                    Feuille3.Commande2.Enabled = False
                    Call evalutext()
                    If testkit(1) Then
                        Call sortie()
                        Exit Sub
                    End If
                    If intermed = "annul" Then
                        GoTo 60
                    End If
                    If noyes(intermed, "") = "O" Then
                    Else
                        GoTo 132
                    End If
                End If
140:
                Call udrzload()
                Texte1 = concatext(1, mess(1003, 1) & Space(1) & mess(679, 1) & c)
                antwort = "o"
                Feuille3.Commande2.Enabled = False
                Call evalutext()
                If testkit(1) Then
                    Call sortie()
                    Exit Sub
                End If
                If Not isi13numerik(intermed) Then
                    GoTo 140
                Else
                    knorm(c) = intermed
                End If
145:
                If intermed = "annul" Then
                    e = showmess(0, mess(29, 0), 64, mess(99, 0))
                    GoTo 55
                End If
170:
            Next c
        End If
270:
        j = 1
        ' nbcv is a copy of nbc taken before the curve loop; the file positions, the loop bound
        ' and the count in file 3 all use it.
        nbcv = nbc
280:
        ' Curves are written one per pass from 281. The first point is the tip of the first
        ' vector, so with pp2=1 and pp3=0 it is (1, 0).
        c = 1
281:
        k = 1
        If kang = "1" Then
285:
            ta(c, 1) = pp2
            tb(c, 1) = pp3
            vabs(c, 1) = funcabs(0, pp2, pp3)
            vord(c, 1) = funcord(0, pp2, pp3)
            fiche.absc = vabs(c, 1)
            fiche.ordo = vord(c, 1)
            fiche.ordcorb = c
            fiche.ordpnt = 1
        End If
        num5 = calcnumpos1(nbcv, j)
        FilePut(1, fiche, num5)
        k = k + 1
        j = j + 1
        varpet = "n"
290:
        ' Points accumulate: with modulus 1, factor 1 and a step of 90°, the chain visits (1,0),
        ' (1,1), (0,1) and (0,0), up to rounding of the cosine and sine.
        For i = 2 To nt2
            If kang = "1" Then
295:
                ta(c, i) = ta(c, i - 1) * angle(c)
                tb(c, i) = tb(c, i - 1) + knorm(c)
300:
                vabs(c, i) = funcabs(vabs(c, i - 1), ta(c, i), tb(c, i))
310:
                vord(c, i) = funcord(vord(c, i - 1), ta(c, i), tb(c, i))
            End If
            fiche.absc = vabs(c, i)
            fiche.ordo = vord(c, i)
            fiche.ordcorb = c
            fiche.ordpnt = k
            num5 = calcnumpos1(nbcv, j)
            FilePut(1, fiche, num5)
            k = k + 1
            j = j + 1
362:
        Next i
L8:
        fiche2.nopi = k - 1
        fiche2.pondi = 1
        ' The name prompt's default shows the two per-curve values as typed: first the modulus
        ' factor, then the angle step.
        intermin = "K;mod,arg:" & angle(c) & ";" & knorm(c)
372:
        Call udrzload()
        t = mess(288, 1) & Space(1) & c & Space(1) & mess(728, 1) & nom(c)
        Texte1 = concatext(1, t)
        antwort = "n"
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
373:
        If intermed = "annul" Then
            e = showmess(0, mess(29, 0), 64, mess(99, 0))
            GoTo 280
        End If
        result2 = intermed
        nom(c) = result2
374:
        fiche2.nomi = nom(c)
390:
        FilePut(2, fiche2, c)
400:
        If c < nbcv Then
            c = c + 1
            GoTo 281
        End If
        Call dwart(nt2 * nbc)
        Call ef_update(2, -1)
410:
        result1 = fget(0, 3, 1, 0, 3, "r")
420:
        fiche3.nbci = nbcv
430:
        fiche3.chvarxi = "n"
440:
        fiche3.chvaryi = "n"
450:
        fiche3.ponderi = "n"
460:
        fiche3.qdati = "n"
470:
        fiche3.opdati = 0
        fiche3.ynomi = 0
        Call sicolin(nt2, pp2, pp3, 0)
540:
        FilePut(3, fiche3, 1)
        Call ef_update(3, -1)
        Call cominit()
        Call regroupall3()
830:
        repet = repet + 1
840:
        Call pclose(0)
        Call sortie()
        Exit Sub
9000:
        ' On overflow in the point computation, OK keeps the curve as written: L8 closes it and
        ' continues with the next curve, while any other answer ends at L10. Error 53 resumes at
        ' the next statement, and other errors ask whether to continue, with 6 resuming.
        Call errorplus()
        If Err.Number = 6 And (Erl = 300 Or Erl = 310) Then
            If showmess(1, ErrorToString() & msgplus & " ; " & mess(1077, 0) & mess(577, 0) & " : " & c & " : point : " & i, 17, mess(98, 0)) = 1 Then
                result3 = "o"
                Resume L8
            End If
            Resume L10
        End If
        If Err.Number = 53 Then Resume Next
9100:
        If showmess(1, ErrorToString() & msgplus & " ; " & mess(101, 0), 20, mess(98, 0)) = 6 Then
9200:
            Resume Next
        End If
        Resume L10
L10:
        varquit = "O"
        Call sortie()
    End Sub

    ''' <summary>
    ''' Prepares and renders the 'mandel' or 'julia' view of the rectangle given by inf1..inf4. nm
    ''' selects the entry path: 1 skips the dialog and uses refix and refiy as the reference point,
    ''' 2 and 3 open fboxf with uppflag or paramset set, and 0 or larger values open it plainly. The
    ''' bounds are ByRef and are overwritten by the dialog's values. Rendering runs in byvb or
    ''' through memobmp depending on way.
    ''' </summary>
    Public Sub progsuiteg(ByRef inf1 As Double, ByRef inf2 As Double, ByRef inf3 As Double,
                          ByRef inf4 As Double, ByRef nm As Short)
        Dim pran2 As Short
        Dim paramset As Short
        Dim pcol As Short
        Dim refx As Double
        Dim refy As Double
        Dim uppflag As Short
        Dim w1 As Short
        Dim h1 As Short
        Dim gshow As Short
        Dim pcolset As Short
        Dim prt As Short
        Dim modset As Short
        Dim loadset As Short
        Dim nm1 As Short
        Dim ddi As Short
        Dim strnum2 As String
        Dim wh As Integer
        Dim k As Short
        Dim pcol4 As Short
        Dim pcol5 As Short
        Dim xmin, xmax, ymin, ymax As Double
        Dim dn1, dn2, dn3 As Double
        Dim test As Boolean

        On Error GoTo 111112
        program = "progsuit5"
        prt = 1
        modset = 0
        pcolset = 0
        ' myfractopt(0) starts at -1, so if the dialog leaves it unset, the mode is decided
        ' further down from paramset and the reference point.
        myfractopt(0) = -1
        loadset = 1

        If ponand(condensed, pondens, "n") = 1 Then
            gshow = 0
        Else
            gshow = 1
        End If
        Call myext()

        ' An empty way means 'delfi', and an iteration count of 0 becomes 200.
        If way = "" Then way = "delfi"
        If pran = 0 Then pran = 200

        If mdlprn = "o" Then modset = modset + 2
        If mline = "o" Then pcolset = 1

        ' The current directory is saved, and director is entered only to test that it exists. A
        ' path-not-found error at label 15 is caught by the handler, which creates the directory
        ' and comes back to 20, where the saved directory is restored.
        strnum2 = CurDir()
15:
        ChDir(director)
20:
        ChDir(strnum2)
        Call debugmdl(0)

        lgc = ascp(langue)

        ' With prt = 1 the grid covers every screen pixel. wh counts its points including both
        ' edges, e.g. 641 × 481 = 308,321 for 640 × 480, and is the total given to wart and dwart.
        w1 = resoh \ prt
        enbc = w1
        h1 = resov \ prt
        mandelx = w1
        mandely = h1
        wh = (w1 + 1) * (h1 + 1)

        If nm = 0 Or nm >= 2 Then
            If nm = 2 Then
                uppflag = 1
            Else
                uppflag = 0
            End If
            If nm = 3 Then
                paramset = 1
            Else
                paramset = 0
            End If
            ' Outside a replay, paramset mode passes 0 to the dialog instead of the current
            ' iteration count; during a replay the stored count in pran is always passed.
            If paramdb = "" Then
                If paramset = 0 Then
                    pran2 = pran
                Else
                    pran2 = 0
                End If
            Else
                pran2 = pran
            End If

            ddi = fboxf(ascp(langue), calvers(), uppflag, paramset, refix, refiy,
            inf1, inf2, inf3, inf4,
            myfractopt, pran2)
            ' ddi 0 cancels and resets the options. 1 takes the bounds entered in the dialog from
            ' myfractopt(1..4), and 2 falls back to −1.75…1.75 on both axes.
            If ddi = 0 Then
                rinitopt7()
                Exit Sub
            End If
            If ddi = 1 Then
25:
                inf1 = myfractopt(1)
31:
                inf2 = myfractopt(2)
36:
                inf3 = myfractopt(3)
39:
                inf4 = myfractopt(4)
            End If
            If ddi = 0 Or ddi = 2 Then
                inf1 = -1.75
                inf2 = 1.75
                inf3 = -1.75
                inf4 = 1.75
            End If
        End If
        ' k = -1 means the mode was left unset: paramset forces 'julia', otherwise a reference
        ' point of (0,0) means 'mandel' and any other point means 'julia'. 0 and unknown codes
        ' choose 'mandel', and 1 chooses 'julia'.
        k = myfractopt(0)
        Select Case k
            Case -1
                If paramset = 1 Then
                    suite = "julia"
                Else
                    If refix = 0 And refiy = 0 Then
                        suite = "mandel"
                    Else
                        suite = "julia"
                    End If
                End If
            Case 0
                suite = "mandel"
            Case 1
                suite = "julia"
            Case Else
                suite = "mandel"
        End Select

        ' The julia reference comes from myfractopt(5) and (6) except on the nm = 1 path, which
        ' uses refix and refiy. For 'mandel', refx and refy stay 0.
        If suite = "julia" And Not (nm = 1) Then
            refx = myfractopt(5)
            refy = myfractopt(6)
        End If

        If suite = "julia" And nm = 1 Then
            refx = refix
            refy = refiy
        End If

        ' A non-zero count from the dialog replaces pran, and a count above 256 sets oribmp, which
        ' optcol reads just below.
        If pran2 <> 0 Then pran = pran2
        If pran2 > 256 Then
            oribmp = "o"
        End If
        pcol4 = optcol()
        ' Outside a replay the colour mode is optcol's. During a replay it is derived from the
        ' stored colours: 2 when nobcol and sepcol are both positive, 0 when only nobcol is, and 1
        ' otherwise. If that differs from the current mode the user chooses, and Yes (6) takes the
        ' stored one.
        If paramdb = "" Then
            pcol = pcol4
        Else
            Select Case nobcol
                Case Is > 0
                    pcol5 = 0
                Case Else
                    pcol5 = 1
            End Select
            If pcol5 = 0 And sepcol > 0 Then pcol5 = pcol5 + 2
            If pcol5 <> pcol4 Then
                If showmess(1, mess(1158, 0), 36, mess(102, 0)) = 6 Then
                    pcol = pcol5
                Else
                    pcol = pcol4
                End If
            Else
                pcol = pcol5
            End If
        End If

        ' The bounds may arrive in either order, so they are sorted to min < max before being
        ' copied to the axis and view globals.
        If inf1 < inf2 Then
            xmin = inf1
            xmax = inf2
        Else
            xmin = inf2
            xmax = inf1
        End If

        If inf3 < inf4 Then
            ymin = inf3
            ymax = inf4
        Else
            ymin = inf4
            ymax = inf3
        End If
        x1 = xmin
        x2 = xmax
        y1 = ymin
        y2 = ymax
        mandelx1 = xmin
        mandelx2 = xmax
        mandely1 = ymin
        mandely2 = ymax

        sigy = 5
        sigx = 5
        test = True
        ' ToOADate is in days, so dn3 is a fraction of a day, which the 'h:mm:ss' format shows as
        ' elapsed time; it is shown only for byvb.
        dn1 = Now().ToOADate
        If way = "vb" Then
            byvb(wh, xmin, xmax, ymin, ymax, refx, refy, pran, modset)
            If testkit(1) Then Exit Sub
        Else
            ' On the memobmp path mdlfree starts at 0 and searmdlu and searmdls run first. memobmp
            ' gets mode 0 and a zero reference for 'mandel', or mode 1 with refx and refy for
            ' 'julia'. A result of 10 or more resets the options, closes the wait, and sets
            ' varquit unless visu is 'o'.
            Call wart(wh, 0)
            mdlfree = 0
            ddi = searmdlu()
            Call searmdls(-1)

            If suite = "mandel" Then
                ddi = memobmp(mandelx, mandely, pran, lgc, mdlfree, 0, xmin, xmax, ymin, ymax, 0, 0, pcolset, loadset, gshow, pcol, 0, modset)
            Else
                ddi = memobmp(mandelx, mandely, pran, lgc, mdlfree, 1, xmin, xmax, ymin, ymax, refx, refy, pcolset, loadset, gshow, pcol, 0, modset)
            End If
            If ddi >= 10 Then
                Call rinitopt7()
                Call dwart(wh)
                Call sortie()

                If visu <> "o" Then varquit = "O"

                Exit Sub
            End If
        End If
        dn2 = Now().ToOADate
        Call dwart(wh)
        dn3 = dn2 - dn1
        If way = "vb" Then
            nm1 = showmess(0, mess(1050, 0) & VB6.Format(dn3, "h:mm:ss") & mess(1051, 0), 64, "information")
        End If
        ' inmemdl tells where the pixels are: 'o1' when byvb finished (pixel1j is 'o'), and 'o2'
        ' otherwise.
        pixtab = "o"
        If way = "vb" And pixel1j = "o" Then
            inmemdl = "o1"
        Else
            inmemdl = "o2"
        End If
        Call drz_mousepointer(0, 0, 0)

        Exit Sub
111112:
        ' Only path-not-found (76) at label 15 is repaired here. The handler switches to 111302
        ' while MkDir runs, then restores itself and continues at 20; every other error, and a
        ' failing MkDir, reaches the generic prompt.
        If Err.Number = 76 And Erl = 15 Then
            Resume 111120
111120:
            On Error GoTo 111302
            MkDir(director)
            On Error GoTo 111112
            GoTo 20
        End If
111302:
        Call errorplus()
        If showmess(1, ErrorToString() & msgplus & " ; " & mess(101, 0), 20, mess(98, 0)) = 6 Then
111304:
            Resume Next
        End If
        Resume 111306
111306:
        varquit = "O"
        Call sortie()
    End Sub

    ''' <summary>
    ''' Common start of the generators: it shows the header for the current program, asks for the
    ''' .xy output file, derives the companion file names and opens the files. For every program
    ''' except progsuitb2, progsuitc2, progsuit4 and progsuit5 it also asks for the number of
    ''' curves, 1 to 15, into nbc. An empty file name can be retried or ends the session with
    ''' varquit 'O'.
    ''' </summary>
    Public Sub suitecom()
        Dim va As String
        Dim mdl As Short
        Dim p As Short
        Dim u As String
        Dim q As Short
        Dim po As Short

        On Error GoTo 900
3:
        modulo = "suitecom"
        u = ""
        short3 = "o"
        Call frm_ausladen(1)
        ' p is the digit at the end of the program name: 'progsuitb2' gives 2 and 'progsuit3'
        ' gives 3, while 'progsuitberno' gives 0 because Val of 'o' is 0. Values outside 2..4
        ' print the generic header, and progsuitberno has its own header.
        p = CShort(Val(Right(program, 1)))
4:
        Call drz_autoredraw(11, 0, -1)
        Call drz_cls(11, 0)
        f1imag2.curtarget = 0
        f1imag2.ivisible(0, 0)

        If program = "progsuitberno" Then
            u = mess(1172, 0)
        Else
            If p < 2 Or p > 4 Then
5:
                Call drz_print(11, 0, mess(999, 0), 0, 0)
            Else
                If p = 3 Then
                    u = mess(1068, 0)
                Else
                    u = mess(1065, 0)
                End If
                Call drz_print(11, 0, u, 0, 0)
                u = ""
                If p = 2 Then
                    If program = "progsuitb2" Then
                        u = mess(1066, 0)
                    End If
                    If program = "progsuitc2" Then
                        u = mess(1155, 0)
                    End If
                End If
                If p = 4 Then
                    u = mess(1067, 0)
                End If
                If p = 3 Then
                    u = ""
                End If
            End If
        End If
6:
        Call drz_print(11, 0, u, 0, 0)
        u = ""
7:
        Call drz_print(11, 0, mess(614, 0) & mess(1181, 0), 0, 0)
10:
        Feuille1.Commande1.Visible = False
        keyp = "ena"
        Feuille1.Show()
22:
        Call dialog_cancelerror(6, 0, "")
24:
        Call modifia()
25:
        Call modifiacomp()
30:
        dialoc = "o"
        va = dinitial(0)
        Call dialog_flags(6, 2, "save")
        Call dialog_fileaction(2, 0, "", "", "fichiers coordonnées xy|*.xy", 0, "xy", va)

        namefile = restab(1)
        titlefile = file_title(restab(1))
        dialoc = "n"
32:
        fichiers = namefile
        If fichiers = "" Then
            q = showmess(1, mess(9, 0), 36, mess(118, 0))
            If q = 6 Then
                GoTo 30
            End If
            repet = repet + 1
            varquit = "O"
            Call sortie()
            Exit Sub
        End If
        ' The extension check ignores case, so 'DATA.XY' is kept and 'data' becomes 'data.xy'.
        ' Fichier1 is the path without '.xy', and the companion names append 2, 3 and 4 to it,
        ' giving 'data2', 'data3' and 'data4'.
        If UCase(Right(fichiers, 3)) <> ".XY" Then fichiers = fichiers & ".xy"
        fichier = titlefile
        fichier = Left(fichier, Len(fichier) - 3)
        Fichier1 = Left(fichiers, Len(fichiers) - 3)
        Call verifname1()
        dinal(fichiers, 0)
40:
        fichier2 = Fichier1 & "2"
        fichier3 = Fichier1 & "3"
        fichier4 = Fichier1 & "4"

        ' When resel is 'O', the user is sent back to the file dialog.
        If resel = "O" Then GoTo 30
41:
        Call pclose(0)
        ' The record length passed to popena is the size of fiche6 when xcom is '1', and the size
        ' of fiche4 otherwise.
        If xcom = "1" Then
            pocom = Len(fiche6)
        Else
            pocom = Len(fiche4)
        End If
42:
        po = popena(0, "111100", pocom)

        If testkit(4) Then
            Exit Sub
        End If
        If program = "progsuitb2" Or program = "progsuitc2" Or program = "progsuit4" Or program = "progsuit5" Then
        Else
50:
            Call udrzload()
            Texte1 = mess(521, 0) & Space(1) & mess(277, 0) & 15 & ")"
            antwort = "o"
            Feuille3.Commande2.Enabled = False
            Call evalutext()
            If testkit(1) Then
                repet = repet + 1
                Call sortie()
                Exit Sub
            End If
            ' chekinteger classifies the answer against the range 1..15. Each of the listed
            ' failures shows a message and asks again, and only 'ok' stores nbc.
            va = chekinteger(intermed, 1, 15)

            Select Case va
                Case "nonum"
                    mdl = showmess(0, mess(274, 0), 16, mess(118, 0))
                    GoTo 50
                Case "noint"
                    mdl = showmess(0, mess(275, 0) & " 1", 16, mess(118, 0))
                    GoTo 50
                Case "tobig", "tosmal"
                    mdl = showmess(0, mess(236, 0), 32, mess(98, 0))
                    GoTo 50
                Case "ok"
                    nbc = intermed
            End Select
        End If
600:
        Call chkusrs()
        Exit Sub
900:
        Call errorplus()
        If Err.Number = 53 Then Resume Next
910:
        mdl = showmess(1, ErrorToString() & msgplus & mess(698, 0), 20, mess(98, 0))
        If mdl = 6 Then
920:
            Resume Next
        End If
        Resume 930
930:
        varquit = "O"
        Call sortie()
    End Sub

    ''' <summary>
    ''' On the first allocation failure the user chooses C (curves) or P (points) and that count
    ''' is halved. Each successful retry then raises it by 10%, and at least 1, while it is still
    ''' below its original value. When a later retry fails, the last size that fit is kept and
    ''' reported. Both counts are ByRef, so the caller's variables change, and nbc is set on the
    ''' reporting paths.
    ''' </summary>
    Public Function testdim(ByRef l1 As Short, ByRef l2 As Integer) As Integer
        Dim s As Short
        Dim t1 As Integer
        Dim s1 As String
        Dim th As String
        Dim t As Short
        Dim t3 As Short
        Dim t2 As Integer
        On Error GoTo 800
        ' s1 stays empty until the first failure. After that it holds the user's choice and also
        ' tells the handler that the original sizes are saved in s and t1.
        s1 = ""
700:
        ' The ReDim of coord is the probe itself, and an allocation failure jumps to 800. Example
        ' with 100 curves: 100 fails, C halves the count to 50, 50 fits, and the retries try 55
        ' and then 60; if 60 fails, nbc becomes 55 and the message reports 55.
        ReDim coord(l1, 1, l2, 2)
        If s1 = "C" And l1 < s Then
            ' t holds the last curve count that was allocated. The next try uses 110% of it,
            ' and at least one more.
            t = l1
            l1 = CShort(Math.Max(Fix(1.1 * l1), l1 + 1))
            GoTo 700
        ElseIf s1 = "P" And l2 < t1 Then
            ' t2 holds the last point count that was allocated. The next try uses 110% of it,
            ' and at least one more, e.g. 500, then 550, then 605, or 5, then 6.
            t2 = l2
            l2 = CInt(Math.Max(Fix(1.1 * l2), l2 + 1))
            GoTo 700
        End If
        ' Reached when the probe fits and no retry is pending, either on the first try or once a
        ' growing count reaches its original value.
        testdim = l2
        Exit Function
800:
        th = mess(1031, 1)
        If s1 = "" Then
            s = l1
            t1 = l2
            Call udrzload()
            Texte1 = concatext(1, th)
            antwort = "o"
            Feuille3.Commande2.Enabled = False
            Call evalutext()
            If testkit(1) Then
                repet = repet + 1
                Call sortie()
                Exit Function
            End If
            ' Only C or P is accepted, in either case; any other answer asks again.
            intermed = UCase(intermed)
            If intermed <> "C" And intermed <> "P" Then
                GoTo 800
            End If
            s1 = intermed
            If s1 = "P" Then
                l2 = l2 \ 2
                Resume 700
            End If
            l1 = l1 \ 2
            Resume 700
        End If
        If t <> 0 And s1 = "C" Then
            nbc = t
            testdim = l2
            t3 = showmess(0, mess(1030, 0) & CStr(t) & " ; " & l2, 64, "information")
        Else
            If t2 <> 0 And s1 = "P" Then
                nbc = l1
                l2 = t2
                testdim = t2
                t3 = showmess(0, mess(1030, 0) & CStr(l1) & " ; " & t2, 64, "information")
            Else
                ' A failure before any retry has fitted, with t or t2 still 0, halves the chosen
                ' count again and retries.
                If s1 = "P" Then
                    l2 = l2 \ 2
                    Resume 700
                End If
                l1 = l1 \ 2
                Resume 700
            End If
        End If
    End Function

    ''' <summary>
    ''' Computes a colour value for every grid point of the current view and stores it in
    ''' pixel1(column, row, inst). Each point goes to calcul.mdlring3 with pr as the count limit: as
    ''' the point itself for 'mandel', or after refx and refy for 'julia'. mandelcol or juliacol
    ''' turns the result into a colour. Cancellation is checked once per column.
    ''' </summary>
    Public Sub byvb(ByRef z As Integer, ByRef infx As Double, ByRef supx As Double, ByRef infy As Double,
    ByRef supy As Double, ByRef refx As Double, ByRef refy As Double,
    ByRef pr As Short, ByRef lpr As Short)
        Static ho As String
        Dim r As Integer
        Dim i As Integer
        Dim d As Integer
        Dim hm As Short
        Dim nar As Short
        Dim uppflag As Short
        Dim senseger As Short
        Dim idatay, idatax As Double
        Dim result As Short
        Dim len1 As Integer
        Dim len2 As Integer
        Dim pxf As Integer
        Dim pxf2 As Integer
        Dim varlib As Single
        On Error GoTo 222222
        Dim q As String = ""
        ' ho is set to 'n' on entry, so the bench2 test runs on every call. A bench2 result below
        ' 10000, or a visible doc(inst), selects wart with an askpdu check per column; otherwise
        ' ifprgri is called per point when nof3 is not 'o'.
        ho = "n"
        pixel1j = "n"
        ' ReDim Preserve keeps the pixels of earlier views and grows the third dimension to
        ' inst+1. Preserve can change only the last dimension, so mandelx and mandely must match
        ' the earlier allocation.
        ReDim Preserve pixel1(mandelx, mandely, inst + 1)
        If lpr = 2 Then
            uppflag = 1
        Else
            uppflag = 0
        End If
        limita = z
        i = 0

        If ho = "n" Then
            r = bench2()
            If r < 10000 Or doc(inst).Visible Then
                q = "o"
            Else
                If spfm = 1 Then Call udrzload()
            End If
            ho = "o"
        End If
        If doc(inst).Visible Or q = "o" Then
            Call wart(z, 0)
        End If
        ' Columns 0..mandelx and rows 0..mandely include both edges of the view. A zero from
        ' askpdu, when it is checked, or an intermed of 'annul' stops the run with varquit 'O'.
        For nar = 0 To (mandelx)
            Application.DoEvents()
            If (nof3 = "o" Or q = "o") And askpdu(nar, mandelx) = 0 Or intermed = "annul" Then
                Call frm_ausladen(3)
                Call dwart(z)
                Call sortie()
                varquit = "O"
                Exit Sub
            End If

            For hm = 0 To (mandely)
                d = d + 1
                i = i + 1
                If nof3 <> "o" And q <> "o" Then
                    ifprgri(limita, i, d, nar)
                End If
                ' Coordinates step linearly by (sup−inf)/resolution per pixel: with infx=−2,
                ' supx=1 and resoh=600, column 300 maps to −2 + 300·3/600 = −0.5. When the upper
                ' bound is negative, the steps start from sup and move toward inf instead.
                If supy >= 0 Then
                    idatay = infy - hm * ((infy - supy) / resov)
                Else
                    idatay = supy + hm * ((infy - supy) / resov)
                End If
                If supx >= 0 Then
                    idatax = infx - nar * ((infx - supx) / resoh)
                Else
                    idatax = supx + nar * ((infx - supx) / resoh)
                End If
                senseger = 0
                If suite = "mandel" Then
                    result = calcul.mdlring3(pr, idatax, idatay, 0, 0, varlib, senseger)
                Else
                    result = calcul.mdlring3(pr, refx, refy, idatax, idatay, varlib, senseger)
                End If
                ' Results 998 and 999 show the point's coordinates in a message box, and the loop
                ' then continues.
                If result = 998 Or result = 999 Then
                    MsgBox("erreur survenue pour les valeurs : " & idatax & " ; " & idatay & "(" & nar & " ; " & hm & ")", MsgBoxStyle.Critical, "information")
                End If
                pxf = nar
                pxf2 = hm
                ' A non-zero senseger colours the point from result. Otherwise a 'mandel' point is
                ' coloured with the limit pr only when result equals pr, and a 'julia' point is
                ' always coloured; juliacol's value is stored as its absolute value.
                If senseger Then
                    If suite = "mandel" Then
                        len1 = mandelcol(pr, resoh, resov, result, infx, supx, infy, supy, pxf, pxf2, uppflag, 0)
                        pixel1(nar, hm, inst) = len1
                    Else
                        len2 = juliacol(pr, resoh, resov, result, varlib, infx, supx, infy, supy, pxf, pxf2, uppflag, 0)
                        pixel1(nar, hm, inst) = Math.Abs(len2)
                    End If
                End If

                If senseger = 0 And result = pr And suite = "mandel" Then pixel1(nar, hm, inst) = mandelcol(pr, resoh, resov, pr, infx, supx, infy, supy, pxf, pxf2, uppflag, 0)
                If senseger = 0 And suite = "julia" Then pixel1(nar, hm, inst) = Math.Abs(juliacol(pr, resoh, resov, result, varlib, infx, supx, infy, supy, pxf, pxf2, uppflag, 0))

                If testkit(1) Then
                    Exit Sub
                End If
            Next hm
        Next nar
        ' pixel1i(inst+1) and pixel1j mark the grid as complete; progsuiteg turns pixel1j into an
        ' inmemdl of 'o1'.
        pixel1i(inst + 1) = "o"
        pixel1j = "o"

        If pixwycur = "o" Then pixwycur = ""
        Exit Sub
222222:
        Call errorplus()
        If showmess(1, ErrorToString() & msgplus & " ; " & mess(101, 0), 20, mess(98, 0)) = 6 Then
            Resume Next
        End If
        Resume 222223
222223:
        varquit = "O"
        Call sortie()
    End Sub

    ''' <summary>
    ''' Opens debug file 3 through opnfn when S exceeds the stored level indmdl, and raises indmdl
    ''' to S. If debogwr is 'O' it then writes a line with the current date and time.
    ''' </summary>
    Public Sub debugmdl(ByRef S As Short)
        Dim t As Short
        If "n" = "O" And dbgfileopen3 = 0 Then
            dbgfileopen3 = 1
            indmdl = indmdl + 1
        End If
        If indmdl < S Then
            indmdl = S
            t = opnfn(3, "")
        End If
        If debogwr = "O" Then
            Call newfprint(3, "session de debuggage ouverte le " & Today & " : " & TimeOfDay)
        End If
    End Sub

    ''' <summary>
    ''' Resets program to 'center', optfil to 'n' and myopt(0..4) to 0. progsuiteg calls it when the
    ''' dialog is cancelled or memobmp fails.
    ''' </summary>
    Public Sub rinitopt7()
        Dim w As Short
        program = "center"
        optfil = "n"
        For w = 0 To 4
            myopt(w) = 0
        Next w
    End Sub

    ''' <summary>
    ''' One logistic step for the module's current curve c: with p the previous term ta(c, x−1), the
    ''' result is (r1 + (c−1)/10)·p·(1−p). That term must already be stored. With r1=3.5, c=2 and
    ''' p=0.5 the result is 3.6·0.25 = 0.9.
    ''' </summary>
    Public Function yfunc3(ByRef r1 As Single, ByRef x As Integer) As Single
        yfunc3 = (r1 + (c - 1) / 10) * ta(c, (x - 1)) * (1 - ta(c, (x - 1)))
    End Function

    ''' <summary>
    ''' Returns 1 when ponand(oribmp, pribmp, 'o') is 1; otherwise it returns 2 when ponand(stdcol,
    ''' ptdcol, 'n') is 1, and 0 when neither holds.
    ''' </summary>
    Public Function optcol() As Short
        optcol = 0
        If ponand(oribmp, pribmp, "o") = 1 Then
            optcol = 1
        Else
            optcol = 0
        End If
        If optcol = 0 And ponand(stdcol, ptdcol, "n") = 1 Then optcol = optcol + 2
    End Function

    ''' <summary>
    ''' Searches one palette channel, chosen by S as 'r', 'g' or 'b', for the value scol and returns
    ''' the first matching index in 0..cardcol, or -1 when none matches. With rcol holding 0, 128,
    ''' 255 and scol=255, 'r' gives 2. Any other S leaves the copy all zero, so only scol = 0
    ''' matches, at index 0.
    ''' </summary>
    Public Function tpalcol(ByRef scol As Short, ByRef S As String) As Short
        Dim cploop As Short
        Dim typpalc(cardcol) As Short
        For cploop = 0 To cardcol
            Select Case S
                Case "r"
                    typpalc(cploop) = rcol(cploop)
                Case "g"
                    typpalc(cploop) = gcol(cploop)
                Case "b"
                    typpalc(cploop) = bcol(cploop)
            End Select
        Next cploop
        For cploop = 0 To cardcol
            If typpalc(cploop) = scol Then
                tpalcol = cploop
                Exit For
            Else
                tpalcol = -1
            End If
        Next cploop
    End Function

    ''' <summary>
    ''' Lists the records of dbmdl.bin in the director folder in Feuille5 and, if one is chosen
    ''' (nurmdl &gt; 0), replays it through remakmdl. The record count is the file length divided by
    ''' the record length, and the last record's rd_num is expected to equal that count; a mismatch
    ''' only warns. A file shorter than one record shows a message and stops.
    ''' </summary>
    Public Sub progdbmdl()
        Dim sep As String
        Dim sepf As String
        Dim mdlrec As String
        Dim utd As String
        Dim retour As Short
        Dim j16 As Short
        Dim str1 As String
        Dim kes As Short
        Dim eno As Short
        Dim lfl As Integer
        Dim gnumq As Short
        Dim txt0 As String
        On Error GoTo L3
        program = "dbmdl"
        sep = " ** "
        sepf = Space(10)
        Call reusef5()

        mdlrec = "numero record" & sepf & "abscisse x" & sepf & "ordonnée x" & sepf & "abscisse y" & sepf & "ordonnée y" & sepf & "abscisse référence" & sepf & "ordonnée référence" & sepf & "nombre itérations" & sepf & "paramêtre couleur 1" & sepf & "paramêtre couleur 2"

        j16 = FreeFile()
        str1 = director & "\dbmdl.bin"

        retour = popen(0, str1, j16, "r", Len(rdmdl), 0)
        If testkit(4) Then
            Exit Sub
        End If
        lfl = FileLen(str1)
        If lfl >= Len(rdmdl) Then
            ' For a file of three records lenmdl is 3, the third record is read, and an rd_num of
            ' 3 is expected. The listing then reads records 1..eno, so it follows the stored
            ' number rather than the file length.
            lenmdl = (FileLen(str1) / Len(rdmdl))
            FileGet(j16, rdmdl, lenmdl)
            eno = rdmdl.rd_num
        Else
            retour = showmess(0, mess(1148, 0), 32, "information")
            Exit Sub
        End If
        If lenmdl <> eno Then
            retour = showmess(0, "numero record incohérent", 32, "erreur")
        End If
        Feuille5.Texte1.Text = mdlrec
        For kes = 1 To eno
            FileGet(j16, rdmdl, kes)
            utd = CStr(rdmdl.rd_num) & sep & CStr(rdmdl.rd_manx1) & sep & CStr(rdmdl.rd_manx2) & sep & CStr(rdmdl.rd_many1) & sep & CStr(rdmdl.rd_many2) & sep & CStr(rdmdl.rd_ref1) & sep & CStr(rdmdl.rd_ref2) & sep & CStr(rdmdl.rd_prf) & sep & CStr(rdmdl.rd_col1) & sep & CStr(rdmdl.rd_col2) & sep & rdmdl.rd_zone
            ' Each record becomes one line with its fields joined by ' ** ', below the header line
            ' built above.
            Feuille5.Texte1.Text = Feuille5.Texte1.Text & q & utd
        Next kes
        Call drz_showmodal(5, 0, 0)

        If testkit(2) Then
            Exit Sub
        End If

        If nurmdl > 0 Then
            FileGet(j16, rdmdl, nurmdl)
            remakmdl()
        End If
L2:
        Exit Sub
L3:
        Call errorplus()
        gnumq = Err.Number
        ' Path and file errors show the same message and resume at the next statement; any other
        ' error shows its text and leaves through L2.
        Select Case gnumq
            Case 75, 76
                retour = showmess(0, mess(1314, 0), 16, mess(98, 0))
                Resume Next
            Case 53, 57, 61, 67, 68, 70, 71
                retour = showmess(0, mess(1314, 0), 16, mess(98, 0))
                Resume Next
            Case Else
                txt0 = mess(530, 0) & q & ErrorToString() & q & msgplus
                retour = showmess(0, txt0, 16, mess(98, 0))
                Resume L2
        End Select
    End Sub

    ''' <summary>
    ''' Copies a stored view into the globals that progsuiteg reads and then replays it. The
    ''' reference point, iteration count and colours go to refix, refiy, pran, nobcol and sepcol,
    ''' and the bounds are passed as arguments. A (0,0) reference selects nm = 2 and any other
    ''' selects nm = 3. paramdb is 'o' only for the duration of the call.
    ''' </summary>
    Public Sub remakmdl()
        Dim ixcs, ixce, iycs, iyce As Double
        Dim fm As Short
        ixcs = rdmdl.rd_manx1
        ixce = rdmdl.rd_manx2
        iycs = rdmdl.rd_many1
        iyce = rdmdl.rd_many2

        refix = rdmdl.rd_ref1
        refiy = rdmdl.rd_ref2
        pran = rdmdl.rd_prf
        nobcol = rdmdl.rd_col1
        sepcol = rdmdl.rd_col2

        If refix = 0 And refiy = 0 Then
            fm = 2
        Else
            fm = 3
        End If
        paramdb = "o"

        Call progsuiteg(ixcs, ixce, iycs, iyce, fm)

        paramdb = ""
    End Sub

    ''' <summary>
    ''' Writes nbc logistic curves that share the ratio pp1 but start from different first terms:
    ''' curve c starts at pp2 + (c−1)·pp3, with pp3 = 10^−ppv. With pp2=0.001, ppv=3 and nbc=10 the
    ''' first terms run from 0.001 to 0.01 in steps of 0.001. The curve count, at most 100, is asked
    ''' here because suitecom skips it for progsuitc2.
    ''' </summary>
    Public Sub progsuitc2()
        Dim e As Short
        Dim k As Integer
        Dim strnum1 As String
        Dim nt As Integer
        Dim nt2 As Integer
        Dim pp1 As Single
        Dim pp2 As Single
        Dim pp3 As Single
        Dim ppv As Short
        Dim j As Integer
        Dim i As Short
        Dim result2 As String
        Dim result3 As String
        Dim nble() As Single
        Dim t As String
        Dim fj As Integer
        Dim num5 As Integer
        Dim fr As Integer
        Dim nos As Short

        program = "progsuitc2"
        Call suitecom()
        If testkit(1) Then
            Exit Sub
        End If
        On Error GoTo 10901

        If langue = "F" Then
            fr = drs_forecolor(11, 0)
            Call drz_forecolor(11, 0, QBColor(10))
            Call drz_print(11, 0, "Le nombre de courbes est fonction de l'intervalle des 1° termes de la suite", 0, 0)
            Call drz_forecolor(11, 0, fr)
            Call drz_print(11, 0, "Cet intervalle dépend d'un paramêtre de variation qui va de 0.1 à 0.000001 : 1 à 7", 0, 0)
            Call drz_print(11, 0, "Vous devez fournir la valeur de ce paramêtre ainsi que le nombre de courbes.", 0, 0)
            Call drz_print(11, 0, "Vous devez également fournir le point de départ de l'intervalle des 1° termes", 0, 0)
            fr = drs_forecolor(11, 0)
            Call drz_forecolor(11, 0, QBColor(10))
            Call drz_forecolor(11, 0, fr)
            Call drz_print(11, 0, "Chaque courbe a le même nombre de points.", 0, 0)
            Call drz_print(11, 0, "Le nombre de point représente le nombre de cycles de la suite.", 0, 0)
            Call drz_forecolor(11, 0, QBColor(10))
            Call drz_print(11, 0, "Ex. : nombre de points=2000, point de départ intervalle 1° terme=0.001,", 0, 0)
            Call drz_print(11, 0, "Nombre de courbes =10, paramêtre de variation= 3 (0.001), intervalle des 1° termes = 0.001, 0.01", 0, 0)
            Call drz_forecolor(11, 0, fr)
        Else
            fr = drs_forecolor(11, 0)
            Call drz_forecolor(11, 0, QBColor(10))
            Call drz_print(11, 0, "The number of curves depends on the interval of the first terms of the series", 0, 0)
            Call drz_forecolor(11, 0, fr)
            Call drz_print(11, 0, "This interval depends on a variation parameter going from 0.1 to 0.000001 : 1 to 7", 0, 0)
            Call drz_print(11, 0, "You will be asked for this parameter so as the number of curves.", 0, 0)
            Call drz_print(11, 0, "You will also have to enter the starting point of the first terms interval", 0, 0)
            fr = drs_forecolor(11, 0)
            Call drz_forecolor(11, 0, QBColor(10))
            Call drz_forecolor(11, 0, fr)
            Call drz_print(11, 0, "Each curve has the same number of points.", 0, 0)
            Call drz_print(11, 0, "The number of points is the number of terms of the series.", 0, 0)
            Call drz_forecolor(11, 0, QBColor(10))
            Call drz_print(11, 0, "Ex. : number of points=2000, starting point of the 1° term interval=0.001,", 0, 0)
            Call drz_print(11, 0, "Number of curves =10, variation parameter= 3 (0.001), 1° terms interval = 0.001, 0.01", 0, 0)
            Call drz_forecolor(11, 0, fr)
        End If
        keyp = "ena"
        Feuille1.Show()
        nt = limnum()
7601:
        Call udrzload()
        strnum1 = mess(276, 1)
        Texte1 = concatext(1, strnum1)
        antwort = "o"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        Else
            If Not isi13numerik(intermed) Then
                GoTo 7601
            Else
                nt2 = intermed
                If nt2 < 2 Then
                    e = showmess(0, mess(275, 0) & " 2", 16, mess(118, 0))
                    GoTo 7601
                End If
                If nt2 > nt Then
                    e = showmess(0, mess(236, 0), 32, mess(118, 0))
                    GoTo 7601
                End If
            End If
        End If
7605:
        Call udrzload()
        strnum1 = mess(124, 1)
        Texte1 = concatext(1, strnum1)
        antwort = "o"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        Else
            If Not isi13numerik(intermed) Then
                GoTo 7605
            Else
                nbc = intermed
                ' Only the upper limit of 100 is checked on the curve count.
                If nbc > 100 Then
                    e = showmess(0, mess(236, 0), 32, mess(118, 0))
                    GoTo 7605
                End If
            End If
        End If
7610:
        strnum1 = mess(1156, 1)
        Call udrzload()
        Texte1 = concatext(1, strnum1)
        antwort = "o"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
        If Not isi13numerik(intermed) Then
            GoTo 7610
        Else
            pp1 = intermed
        End If
7620:
        strnum1 = mess(1152, 1)
        Call udrzload()
        Texte1 = concatext(1, strnum1)
        antwort = "o"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
        If Not isi13numerik(intermed) Then
            GoTo 7620
        Else
            pp2 = intermed
        End If
7630:
        strnum1 = mess(1153, 1)
        Call udrzload()
        Texte1 = concatext(1, strnum1)
        antwort = "o"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
        If Not isi13numerik(intermed) Then
            GoTo 7630
        Else
            ppv = intermed
        End If
        ' ppv must be between 1 and 7, which gives steps from 0.1 down to 0.0000001.
        If ppv < 1 Or ppv > 7 Then
            GoTo 7630
        End If
        pp3 = 10 ^ (-ppv)
7701:
        ReDim ta(nbc, nt2)
        ReDim tbb(nbc, nt2)
        ReDim vabs(nbc, nt2)
        ReDim vord(nbc, nt2)
        ReDim nom(nbc)
        ' nble lists each curve's first term so that the interval can be printed and each curve
        ' named after its start.
        ReDim nble(nbc)
        For i = 1 To nbc
            nble(i) = pp2 + (i - 1) * pp3
        Next i
        Call drz_forecolor(11, 0, QBColor(10))
        Call drz_forecolor(11, 0, fr)
        If langue = "F" Then
            Call drz_print(11, 0, "Interval des 1° termes : " & nble(1) & " - " & nble(nbc) & " par pas de : " & pp3, 0, 0)
        Else
            Call drz_print(11, 0, "1° terms interval : " & nble(1) & " - " & nble(nbc) & " by steps of : " & pp3, 0, 0)
        End If
        fj = 1
        Call wart(nt2 * nbc, 0)
7801:
        c = 1
7811:
        k = 1
        ' The first point of curve c is its own first term, so it is read from row c, while the
        ' abscissa 1 comes from tbb(1,1).
        ta(c, 1) = pp2 + (pp3 * (c - 1))
        tbb(c, 1) = 1
        vord(c, 1) = ta(c, 1)
        vabs(c, 1) = tbb(1, 1)
        fiche.absc = vabs(c, 1)
        fiche.ordo = vord(c, 1)
        fiche.ordcorb = c
        fiche.ordpnt = k
        num5 = calcnumpos1(nbc, fj)
        FilePut(1, fiche, num5)
        k = k + 1
        fj = fj + 1
7901:
        ' yfunc4 applies the common ratio pp1 to the previous term of curve c: with pp1=3 and a
        ' previous term of 0.2 the next term is 3·0.2·0.8 = 0.48.
        For j = 2 To nt2
7910:
            ta(c, j) = yfunc4(pp1, j)
7920:
            tbb(c, j) = tbb(c, j - 1) + 1
8001:
            vord(c, j) = ta(c, j)
8101:
            vabs(c, j) = tbb(c, j)
            fiche.absc = vabs(c, j)
            fiche.ordo = vord(c, j)
            fiche.ordcorb = c
            fiche.ordpnt = k
            num5 = calcnumpos1(nbc, fj)
            FilePut(1, fiche, num5)
            k = k + 1
            fj = fj + 1
8621:
        Next j
L3:
        fiche2.nopi = k - 1
        fiche2.pondi = 1
        ' Only curve 1 is asked for a name, defaulting to 't1= ' and its start in scientific
        ' format. Later curves get 't1= : ' and their start, and 'annul' restarts from curve 1.
        If c = 1 Then
8721:
            Call udrzload()
            intermin = "t1= " & VB6.Format(nble(1), "scientific")
            nom(1) = "t1= " & VB6.Format(nble(1), "scientific")
            t = mess(288, 1) & Space(1) & c & Space(1) & mess(728, 1) & nom(c)
            Texte1 = concatext(1, t)
            antwort = "n"
            Call evalutext()
            If testkit(1) Then
                repet = repet + 1
                Call sortie()
                Exit Sub
            End If
8731:
            If intermed = "annul" Then
                e = showmess(0, mess(29, 0), 64, mess(99, 0))
                GoTo 7801
            End If
            result2 = intermed
        Else
            result2 = "t1= : " & VB6.Format(nble(c), "scientific")
        End If

        nom(c) = result2
8741:
        fiche2.nomi = nom(c)
8901:
        FilePut(2, fiche2, c)
9002:
        If c < nbc Then
            c = c + 1
            GoTo 7811
        End If
        Call ef_update(2, -1)
        Call dwart(nt2 * nbc)
9101:
        nos = fget(0, 3, 1, 0, 3, "r")
9201:
        fiche3.nbci = nbc
9301:
        fiche3.chvarxi = "n"
9401:
        fiche3.chvaryi = "n"
9501:
        fiche3.ponderi = "n"
9601:
        fiche3.qdati = "n"
9701:
        fiche3.opdati = 0
        fiche3.ynomi = 0
        ' sicolin receives the point count, the interval start, the ratio and the step.
        Call sicolin(nt2, pp2, pp1, pp3)
10401:
        FilePut(3, fiche3, 1)
        Call ef_update(3, -1)
        Call cominit()
        Call regroupall3()
10831:
        repet = repet + 1
10841:
        Call pclose(0)
        Call sortie()
        Exit Sub
10901:
        ' On overflow at the labels named in the test, OK keeps the curve up to its last point and
        ' continues from L3, while any other answer stops at L7. Other errors are handled as in
        ' progsuitc1.
        Call errorplus()
        If Err.Number = 6 And (Erl = 2910 Or Erl = 2920) Then
            If showmess(1, ErrorToString() & msgplus & " ; " & mess(1077, 0) & mess(577, 0) & " : " & c & " : point : " & j, 17, mess(98, 0)) = 1 Then
                result3 = "o"
                Resume L3
            End If
            Resume L7
        End If
        If Err.Number = 53 Then Resume Next
10910:
        If showmess(1, ErrorToString() & msgplus & " ; " & mess(101, 0), 20, mess(98, 0)) = 6 Then
10920:
            Resume Next
        End If
        Resume L7
L7:
        varquit = "O"
        Call sortie()
    End Sub

    ''' <summary>
    ''' One logistic step with the fixed ratio r1, applied to the previous term ta(c, x−1) of the
    ''' module's current curve c; the caller must store that term first.
    ''' </summary>
    Public Function yfunc4(ByRef r1 As Single, ByRef x As Integer) As Single
        yfunc4 = (r1 * ta(c, (x - 1)) * (1 - ta(c, (x - 1))))
    End Function

    ''' <summary>
    ''' Asks which first-term variant to run, offering 1 as the default: an answer of 2 runs
    ''' progsuitc2 and any other number runs progsuitc1. A non-numeric answer asks again, and a stop
    ''' reported by testkit leaves through sortie without running either.
    ''' </summary>
    Public Sub progsuitc()
        Dim n As Short
        Do
            Call udrzload()
            Texte1 = concatext(1, mess(1154, 1))
            intermin = "1"
            antwort = "n"
            Feuille3.Commande2.Enabled = False
            Call evalutext()
            If testkit(1) Then
                repet = repet + 1
                Call sortie()
                Exit Do
            Else
                If Not isi13numerik(intermed) Then
                Else
                    n = intermed
                    If n = 2 Then
                        progsuitc2()
                    Else
                        progsuitc1()
                    End If
                    Exit Do
                End If
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Generates nbc curves from a first term typed for each curve. Each next term comes from
    ''' yfunc5 applied to the previous one, is rounded to as many decimals as the first term has,
    ''' and is reduced by 1 when it exceeds 1. The abscissas are the point numbers 1..nt2, and the
    ''' curve count comes from suitecom's prompt.
    ''' </summary>
    Public Sub progsuitf()
        Dim opd As Integer
        Dim sep As String
        Dim adjf As String
        Dim strnum2 As String
        Dim k As Integer
        Dim nt As Integer
        Dim nt2 As Integer
        Dim ka1 As Integer
        Dim nm1 As Short
        Dim x As Short
        Dim adjmerg As String
        Dim qs1 As String
        Dim qs As String
        Dim adjmerg1 As String
        Dim aaa As String
        Dim bbb As String
        Dim kv As String
        Dim num5 As Integer
        Dim i As Integer
        Dim pres As Short
        Dim e3 As Double
        Dim ifadj As Double
        Dim numod As Single
        Dim pc1() As Double

        sep = "o"
        adjf = ""

        program = "progsuitberno"
        Call suitecom()
        If testkit(1) Then
            Exit Sub
        End If
        On Error GoTo 9004
552:
        Call drz_load(1, 0)

        If langue = "F" Then
            Call drz_print(11, 0, "Vous devez fournir un premier terme entre 0 et 1, bornes exclues", 0, 0)
            Call drz_print(11, 0, "Si une valeur nulle est rencontrée toutes les suivantes sont nulles également", 0, 0)
            Call drz_print(11, 0, "C'est ce qui arrive dès le 2° terme de la suite si vous entrez comme 1° terme 0.5", 0, 0)
            Call drz_print(11, 0, "Vous pouvez éviter ce comportement si vous le souhaitez en introduisant des ajustements", 0, 0)
            Call drz_print(11, 0, "Dans ce cas les calculs sont faussés et deviennent purement aléatoires.", 0, 0)
        Else
            Call drz_print(11, 0, "You have to supply the first term between  0 and 1, limits excluded", 0, 0)
            Call drz_print(11, 0, "If a zero value is found, all the following equal also zero ", 0, 0)
            Call drz_print(11, 0, "That is what would happen if you enter 0.5 as first term", 0, 0)
            Call drz_print(11, 0, "You can avoid this behavior in adjusting the results", 0, 0)
            Call drz_print(11, 0, "In that case the calulation is falsed and becomes random.", 0, 0)
        End If
        keyp = "ena"
        Feuille1.Show()
        nt = limnum()
602:
        Call udrzload()
        Texte1 = concatext(1, mess(276, 1))
        antwort = "o"
        Feuille3.Commande2.Enabled = False
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
        If Not isi13numerik(intermed) Then
            GoTo 602
        End If
        nt2 = intermed
        If nt2 < 2 Then
            nm1 = showmess(0, mess(275, 0) & " 2", 16, mess(118, 0))
            GoTo 602
        End If
        If nt2 > nt Then
            nm1 = showmess(0, mess(236, 0), 32, mess(118, 0))
            GoTo 602
        End If
        If adjf = "o" Then
            If opd <= 0 Or opd > nt2 Then
                adjf = "n"
            End If
        End If
702:
        ReDim vabs(nbc, nt2)
        ReDim vord(nbc, nt2)
        ReDim nom(nbc)
        ReDim pc1(nbc)

        Call wart(nt2 * nbc, 0)

        strnum2 = mess(1020, 0)
1302:
        For c = 1 To nbc
1402:
            Call udrzload()
            Texte1 = concatext(1, strnum2 & " curve/courbe : " & c)
            antwort = "o"
            Feuille3.Commande2.Enabled = False
            Call evalutext()
            If testkit(1) Then
                repet = repet + 1
                Call sortie()
                Exit Sub
            End If
            If Not isi13numerik(intermed) Then
                GoTo 1402
            Else
                numod = intermed
            End If
            ' Rejected first terms are 0.5, 0.25, 0.125, negatives, and anything below 1E-18,
            ' which includes zero. A message is shown and the same curve is asked again.
            If numod = 0.5 Or numod = 0.25 Or numod = 0.125 Or numod < 0 Or numod < 1.0E-18 Then
                x = showmess(0, mess(1175, 0), 48, "information")
                GoTo 1402
            End If
            pc1(c) = intermed
        Next c
2702:
        ka1 = 1
2802:
        c = 1
2803:
        qs = ""
        k = 1
2852:
        vabs(c, 1) = 1
        vord(c, 1) = pc1(c)
        fiche.absc = vabs(c, 1)
        fiche.ordo = vord(c, 1)
        fiche.ordcorb = c
        fiche.ordpnt = 1
        num5 = calcnumpos1(nbc, ka1)
        FilePut(1, fiche, num5)
        k = k + 1
        ka1 = ka1 + 1
        qs1 = "n"
        Randomize(1)
        adjmerg1 = ""
        adjmerg = ""
        ' pres is the number of characters after the leading '0' and the separator in the
        ' formatted first term, which is its decimal count for values below 1: 0.3 gives 1 and
        ' 0.123 gives 3. Every later term is rounded to that many decimals.
        pres = Len(VB6.Format(vord(c, 1), "0.##################")) - 2
2902:
        For i = 2 To nt2
3002:
            vabs(c, i) = i
            e3 = 0
            If i = 77 Then
                strnum2 = ""
            End If
3102:
            ' yfunc5 returns the new term through e3. A return of 0 ends the run with varquit 'O'
            ' and writes no further records.
            x = yfunc5(vord(c, i - 1), i, opd, e3, pres)
            If x = 0 Then
                varquit = "O"
                Exit Sub
            End If
3105:
            vord(c, i) = e3
3110:
            vord(c, i) = Math.Round(vord(c, i), pres)
            If adjf = "o" And i = opd Then
                aaa = "Valeur obtenue des dll : " & e3 & " précision après pt. décimal : " & pres
                aaa = aaa & q & "après arrondi : " & vord(c, i)
                MsgBox(aaa, MsgBoxStyle.Information, "debuggage")
            End If
            If sep <> "o" Then
                If vord(c, i) = 1 And adjmerg1 = "" Then
                    x = showmess(1, "point : " & i & ". " & mess(1173, 0), 36, "confirmation")
                    If x = 6 Then
                        vord(c, i) = vord(c, i) + Rnd()
                        adjmerg1 = "o"
                    Else
                        adjmerg1 = "n"
                    End If
                End If
                If vord(c, i) = 1 And adjmerg1 = "o" Then
                    ifadj = Rnd()
                    vord(c, i) = vord(c, i) + ifadj
                    If adjmerg = "" Then
                        x = showmess(1, "point : " & i & ". " & mess(1174, 0) & " = " & CStr(ifadj), 65, "confirmation")
                    End If
                    If x = 2 Then
                        adjmerg = "o"
                    End If
                End If
3115:
                If vord(c, i) >= 1 Then
3120:
                    vord(c, i) = vord(c, i) - 1
                Else
                End If
            Else
                ' A term above 1 loses 1 and is rounded again to pres decimals, so 1.375 with
                ' pres=3 becomes 0.375; a term equal to 1 stays 1.
                If vord(c, i) > 1 Then
                    vord(c, i) = vord(c, i) - 1
                    vord(c, i) = Math.Round(vord(c, i), pres)
                Else
                End If
            End If
            fiche.absc = vabs(c, i)
            fiche.ordo = vord(c, i)
            fiche.ordcorb = c
            fiche.ordpnt = k
            num5 = calcnumpos1(nbc, ka1)
            FilePut(1, fiche, num5)
            k = k + 1
            ka1 = ka1 + 1
3622:
        Next i
L6:
        fiche2.nopi = k - 1
        fiche2.pondi = 1
        ' The name prompt's default is '1°terme = ' followed by the curve's first term.
        aaa = "1°terme = " & VB6.Format(pc1(c), "")
        intermin = aaa
3722:
        Call udrzload()
        Texte1 = concatext(1, mess(288, 1) & Space(1) & c & Space(1) & mess(728, 1) & aaa)
        antwort = "n"
        Call evalutext()
        If testkit(1) Then
            repet = repet + 1
            Call sortie()
            Exit Sub
        End If
3732:
        If intermed = "annul" Then
            nm1 = showmess(0, mess(29, 0), 64, mess(99, 0))
            GoTo 2802
        End If
        bbb = intermed
        nom(c) = bbb
3742:
        fiche2.nomi = nom(c)
3902:
        FilePut(2, fiche2, c)
4002:
        If c < nbc Then
            c = c + 1
            GoTo 2803
        End If
        Call dwart(nt2 * nbc)
        Call ef_update(2, -1)
4102:
        x = fget(0, 3, 1, 0, 3, "r")
4202:
        fiche3.nbci = nbc
4302:
        fiche3.chvarxi = "n"
4402:
        fiche3.chvaryi = "n"
4502:
        fiche3.ponderi = "n"
4602:
        fiche3.qdati = "n"
4702:
        fiche3.opdati = 0
        fiche3.ynomi = 0
        ' Here sicolin gets only the point count; its three parameters are 0.
        Call sicolin(nt2, 0, 0, 0)
5402:
        FilePut(3, fiche3, 1)
        Call ef_update(3, -1)
        Call cominit()
        Call regroupall3()
8302:
        repet = repet + 1
8402:
        Call pclose(0)
        Call sortie()
        Exit Sub
9004:
        ' An overflow raised when the stored term already equals e3 is skipped. Otherwise the user
        ' can keep the curve so far, continuing from L6, or stop at L8.
        Call errorplus()
        If Err.Number = 6 And Erl = 2910 Then
            qs = "o"
            Resume Next
        End If
        If Err.Number = 6 Then
            If vord(c, i) = e3 Then Resume Next
            If showmess(1, ErrorToString() & msgplus & " ; " & mess(1077, 0) & mess(577, 0) & " : " & c & " : point : " & i, 17, mess(98, 0)) = 1 Then
                kv = "o"
                Resume L6
            End If
            Resume L8
        End If
        If Err.Number = 53 Then Resume Next
9104:
        If showmess(1, ErrorToString() & msgplus & " ; " & mess(101, 0), 20, mess(98, 0)) = 6 Then
9204:
            Resume Next
        End If
        Resume L8
L8:
        varquit = "O"
        Call sortie()
    End Sub

    ''' <summary>
    ''' Appends two messages to Texte1 and asks a multi-line question. Unless the answer is 'n' in
    ''' either case, records 1 to 25 of file 4 are blanked and the file is updated. A varquit of 'O'
    ''' is cleared here so that it does not end the caller's closing steps.
    ''' </summary>
    Public Sub cominit()
        Dim va As String
        Dim h As Short
        Call udrzload()
        Texte1 = Texte1 & mess(164, 0)
        Texte1 = Texte1 & q & mess(165, 0)
        antwort = "n"
        Feuille3.Commande2.Enabled = False
        multilin = "o"
        Call evalutext()
        If varquit = "O" Then varquit = ""
        va = intermed
        va = UCase(va)

        If UCase(va) <> "N" Then
            For h = 1 To 25
                fiche4.texti = ""
                fiche4.varnomi = ""
                FilePut(4, fiche4, h)
            Next h
            Call ef_update(4, -1)
        End If
    End Sub

    Public Sub progvga()
        Dim k As Short
        For k = 1 To 1024
        Next k
        For k = 1 To 768
        Next k
    End Sub

    ''' <summary>
    ''' Computes kmod^numpt × sideval in Double and checks it against the Single range with
    ''' cheksingle. It returns 1 when the value fits. Otherwise it returns 0 and sets ovrf: the
    ''' factor beyond the largest Single for 'tobig' and 'toneg', a ratio to the range limits for
    ''' 'tosmal', and -1 for 'nonum'. For kmod=2, numpt=200 and sideval=1 the value is about
    ''' 1.61E+60, so ovrf is about 4.72E+21.
    ''' </summary>
    Public Function priorchk(ByVal kmod As Single, ByVal numpt As Short, ByVal sideval As Single, ByRef ovrf As Single) As Short
        Dim whr As Double
        Dim ckresult As String
        On Error GoTo L5
555:
        ' ovrf is set to 1 first, so a caller sees 1 on the in-range path.
        ovrf = 1
        whr = (kmod) ^ (numpt) * sideval
        ckresult = cheksingle(whr, -3.402823E+38F, 3.402823E+38F)
1500:
        If ckresult <> "ok" Then
            If ckresult <> "nonum" Then
                If ckresult = "tobig" Then
                    ovrf = whr / 3.4028230607370965E+38
                ElseIf ckresult = "toneg" Then
                    ovrf = whr / -3.4028230607370965E+38
                ElseIf ckresult = "tosmal" Then
                    ' A tiny positive value reports how many times smaller it is than the smallest
                    ' positive Single, so 1E-50 gives about 1.4E+5; a tiny negative value is
                    ' divided into the most negative Single.
                    If whr > 0 Then
                        ovrf = 1.401298464324817E-45 / whr
                    Else
                        ovrf = -3.4028230607370965E+38 / whr
                    End If
                End If
            Else
                ovrf = -1
            End If
            priorchk = 0
            Exit Function
        End If
        priorchk = 1
        Exit Function
L4:
        Exit Function
' An error raised after label 1500 returns 0 with ovrf -1, which progsuite shows as 'undef'.
L5:
        If Erl = 500 Then
            ovrf = 0
            priorchk = 0
            Resume L4
        End If
        If Erl = 1500 Then
            ovrf = -1
            priorchk = 0
            Resume L4
        End If
    End Function

    ''' <summary>
    ''' Detects the decimal separator by asking IsNumeric about '1.1' and then '1,1'. It returns the
    ''' length of CStr(fnum) minus 2 when the text contains that separator, and 0 otherwise. The
    ''' subtraction matches the decimal count only for text shaped like '0.125', which gives 3;
    ''' '12.5' gives 2.
    ''' </summary>
    Public Function numdec(ByVal fnum As Single) As Short
        Dim strsep As String
        Dim strsep2 As String
        Dim strnum1 As String
        Dim decsep As Short
        Dim tdecsep As Short
        If IsNumeric("1.1") Then
            strsep = "."
            strsep2 = ","
            tdecsep = 1
        Else
            If IsNumeric("1,1") Then
                strsep = ","
                strsep2 = "."
                tdecsep = 0
            Else
                strsep = "undef"
            End If
        End If

        strnum1 = CStr(fnum)
        decsep = InStr(strnum1, strsep)
        If decsep > 0 Then
            numdec = Len(strnum1) - 2
        Else
            numdec = 0
        End If
    End Function
End Module
