' Writes the opening of generated drawing scripts and lets the user pick input files. initfile2
' and initfile3 each fill the module-level preline array with a comment header, then fill wrpline
' with a script preamble, and print both to channel fl. The header lists every equation as main or
' secondary, then the lengths of main lines with their borders and medians, then the lengths of
' secondary lines. initfile2 writes the doc/Pen script form and initfile3 the
' addLayer/setCurrentLayer form. initlk2lines, initlk3lines and initlklines open a per-layer
' section on ntf and ntf2, and their output_lN names match the calls initfile2 puts in main().
' inputfile runs an open-file dialog in a stage-specific subfolder and stores the chosen path in
' namepfile.
Option Strict Off
Option Explicit On

Partial Module EQUAZ


    ''' <summary>
    ''' Rows of preline are placed by computed index rather than appended, so every section offset
    ''' below must stay in step with the print loop at the end, which prints rows 1 to
    ''' 16+nc+mainlk+secondlk. titeles must hold indexes 1 to 10 when pctcalq is "%" or "atr".
    ''' </summary>
    Public Sub initfile2(ByVal fl As Short, ByVal nc As Short, ByVal f2n As Short, ByVal marg As Single, ByRef titeles() As String)

        Dim i, j, e, n, nn, u, dle, olop, v, w, f, s As Short
        Dim stcop As Short
        Dim cc, mc, ai, bi, bi2, bi3, loi As Short
        Dim mainlk, secondlk As Short
        Dim maincop1, maincop2, maincop3 As Short
        Dim combor11, combor12, combor21, combor22 As Short
        Dim lnstr As String
        Dim tits, tocap, txc As String

        ' Worst case for preline is 16 fixed rows, nc equation rows, and either four length rows
        ' per main line (main, two borders, median) or one per secondary line, so 16+5*nc always
        ' fits in 20+6*nc. The highest wrpline index written is 38+f2n.
        ReDim preline(20 + (nc * 6))
        ReDim wrpline(40 + f2n)
        incpreline(1, "/**")
        incpreline(2, "* From : IIax-Tracer")
        incpreline(3, "* created on " & Now)
        incpreline(4, "*")
        incpreline(5, "* Données provenant de (formes) : " & namepfile(1))
        incpreline(6, "* Données provenant de (liaisons) : " & namepfile(2))
        incpreline(7, "* Données provenant de bordures de largeur : " & marg)
        incpreline(8, "*")
        ' stcop is the last fixed header row; equation cc goes on row 8+cc, so with nc=3 the list
        ' fills rows 9 to 11.
        stcop = 8


        For cc = 1 To nc
            loi = stcop + cc

            ' A type of 1 or more is labelled main; every other value, including negatives, is
            ' labelled secondary.
            If copoints(cc).type >= 1 Then

                incpreline(loi, "*  " & cc & " " & equac(cc) & vbTab & " : main")
            Else

                incpreline(loi, "*  " & cc & " " & equac(cc) & vbTab & " : secondary")
            End If
        Next

        ' maincop1 and maincop3 hold offsets, relative to stcop+1, of the last border row and the
        ' last median row used. Starting both at nc with olop 0 puts the first main length on row
        ' 12+nc, just below the heading on rows 9+nc to 11+nc.
        maincop2 = nc
        maincop1 = nc
        maincop3 = nc
        mainlk = 0
        secondlk = 0
        olop = 0

        incpreline(stcop + nc + 1, "*")
        incpreline(stcop + nc + 2, "* longueur lignes principales et leurs bordures")
        incpreline(stcop + nc + 3, "*")

        ' stcop becomes 11, which is 8 plus the three heading rows, because the offsets kept in
        ' maincop1 and maincop3 already include nc.
        stcop = 11


        For mc = 1 To nc
            If copoints(mc).type >= 1 Then


                ' dle is maxumi(maincop1, maincop3) plus olop, and olop is 0 only before the first
                ' main line. Example with nc=3, marg>0 and mc=1 main: main on offset 3 (row 15),
                ' borders on offsets 4 and 5, no median because mc is 1, so maincop3 falls back to
                ' 5. The next main line then gets dle=6 (row 18).
                dle = maxumi(maincop1, maincop3) + olop
                incpreline(stcop + 1 + dle, "*  " & mc & " length = " & copoints(mc).Length & vbTab & " ; main")

                ' With borders, each main line takes three rows: main, border 1 from fcopoints,
                ' and border 2 from gcopoints. A fourth median row from hcopoints is added only
                ' when modbord is 2 and mc is above 1.
                If marg > 0 Then
                    maincop2 = maxumi(maincop1, maincop3) + 1 + olop
                    maincop1 = maxumi(maincop1, maincop3) + 2 + olop
                    maincop3 = maincop1 + 1
                    incpreline(stcop + 1 + maincop2, "*  " & mc & " length = " & fcopoints(mc).Length & vbTab & " ; border 1")
                    incpreline(stcop + 1 + maincop1, "*  " & mc & " length = " & gcopoints(mc).Length & vbTab & " ; border 2")
                    If modbord = 2 And mc > 1 Then
                        incpreline(stcop + 1 + maincop3, "*  " & mc & " length = " & hcopoints(mc).Length & vbTab & " ; median")
                        mainlk = mainlk + 1
                    Else
                        ' Without a median row, maincop3 is pulled back to equal maincop1, so the
                        ' next dle builds on the border 2 row.
                        maincop3 = maincop3 - 1
                    End If
                    ' mainlk counts the rows written in this section, and the secondary heading
                    ' and every later row are shifted by it.
                    mainlk = mainlk + 3
                Else
                    ' Without borders each main line takes one row; maincop1 follows dle while
                    ' maincop3 stays at nc.
                    mainlk = mainlk + 1
                    maincop1 = dle
                End If
                olop = 1
            End If
        Next

        ' The secondary heading takes rows 12+nc+mainlk to 14+nc+mainlk, straight after the last
        ' main-section row, 11+nc+mainlk.
        incpreline(stcop + mainlk + nc + 1, "*")
        incpreline(stcop + mainlk + nc + 2, "* longueur lignes secondaires")
        incpreline(stcop + mainlk + nc + 3, "*")

        ' stcop 14 adds the three heading rows, so the k-th secondary line lands on row
        ' 14+nc+mainlk+k.
        stcop = 14


        For mc = 1 To nc
            ' Only type 0 is listed here, while the main section took types of 1 or more.
            If copoints(mc).type = 0 Then


                secondlk = secondlk + 1
                incpreline(stcop + mainlk + secondlk + nc, "*  " & mc & " length = " & copoints(mc).Length & vbTab & " ; secondary")
            End If
        Next

        ' These two closing rows, 15+nc+mainlk+secondlk and 16+nc+mainlk+secondlk, are the last
        ' rows the print loop reaches.
        incpreline(stcop + mainlk + secondlk + 1 + nc, "*")
        incpreline(stcop + mainlk + secondlk + 2 + nc, "*/")


        ' Slots never assigned, such as rows 13 and 14, are still printed by the final loop as
        ' empty lines.
        wrpline(1) = "var doc;       // current document"
		wrpline(2) = "var view;      // current document view"
        wrpline(3) = "var redpen;"
        wrpline(4) = "var bluepen;"
        wrpline(5) = "var greenpen;"
        wrpline(6) = "redpen=new Pen(255,0,0);"
        wrpline(7) = "bluepen=new Pen(0,0,255);"
        wrpline(8) = "greypen1=new Pen(100,100,100);"
        wrpline(9) = "greypen2=new Pen(200,200,200);"
        wrpline(10) = "blackpen1=new Pen(0,0,0);"
		wrpline(11) = "greenpen1=new Pen(0,255,0);"
		wrpline(12) = "greenpen2=new Pen(0,125,0);"

        wrpline(15) = "var sidepen;"
        wrpline(16) = "var toppen;"

        wrpline(17) = "sidepen =new Pen(255,255,0);"
        wrpline(18) = "toppen=new Pen(255,0,255);"

        wrpline(19) = "function main(){"
        wrpline(20) = "doc = new Document;"
        wrpline(21) = "view = new View;"
        ' For "%" or "atr" the layer list is 'edges' followed by each non-empty titeles(1..10);
        ' with only titeles(1)="a" this gives ['edges', 'a']. Any other pctcalq gives a fixed list
        ' ending with titeles(1).
        If pctcalq = "%" Or pctcalq = "atr" Then
            wrpline(22) = "var layers=['edges"
            For s = 1 To 10
                If Len(titeles(s)) > 0 Then
                    wrpline(22) = wrpline(22) & "', '" & titeles(s)
                End If
            Next
            wrpline(22) = wrpline(22) & "'];"
        Else
            wrpline(22) = "var layers=['signature', 'edges', 'links', 'right', 'left', 'top', 'bottom', 'diagonals', '" & titeles(1) & "'];"
        End If

        wrpline(23) = ""

        ' u is the number of per-colour edge functions. When frmcol is 1 and diflincol's upper
        ' bound is above 0, main() calls output_l1_c1() through output_l1_cu() all on row 23;
        ' otherwise it calls output_l1() alone.
        If frmcol = 1 Then
            u = UBound(diflincol)
        Else
            u = 0
        End If

        If u > 0 Then
            For n = 1 To u
                wrpline(23) = wrpline(23) & "output_l1_c" & n & "();"
            Next
        Else

            wrpline(23) = "output_l1();"

        End If

        ' The output_l0 and diagonals calls are emitted only when the border width marg is
        ' positive.
        If marg > 0 Then
            wrpline(24) = "output_l0();"
            wrpline(25) = "diagonals();"

        Else

        End If

        ' main() calls output_l2 through output_l(f2n+1), the names the initlk*lines subs give
        ' their functions. After the loop n equals f2n+1, also when f2n is 0, and the fixed
        ' offsets below rely on that, leaving row 26+f2n blank.
        For n = 1 To f2n
            wrpline(25 + n) = "output_l" & n + 1 & "();"
        Next


        ' Example with f2n=2: n=3, so fsignature() is row 29, main()'s closing brace is row 30,
        ' fsignature's lines are rows 31 to 35, and the output_l1 header is rows 38 to 40.
        wrpline(26 + n) = "fsignature()"
        wrpline(27 + n) = "}"

        wrpline(28 + n) = "function fsignature() {"
        wrpline(29 + n) = "doc.addLayer('signature',bluepen);"
        wrpline(30 + n) = "doc.setActiveLayer('signature');"
        wrpline(31 + n) = "var text;"

        ' The caption carries literal double quotes so it enters the script as a string literal.
        tocap = """from IIax-Tracer 3.1.3 : " & Now & " ; " & optcamera & """"

        tits = "text = new Text(doc,"

        txc = tocap & ","

        txc = txc & "'standard',"

        txc = txc & "0.0,-5.0,"

        txc = txc & "3.0,"

        txc = txc & "0.0,"

        txc = txc & "1.0,"

        txc = txc & "'Top',"

        txc = txc & "'Left');"

        ' The trailing brace here closes the fsignature function opened on row 28+n.
        txc = txc & nl & "doc.addEntity(text);}"

        wrpline(32 + n) = tits & txc

        ' The preamble ends with the header of the first edges function, named output_l1_c1 when
        ' colour-split output is on, matching the first call placed in main(). Its layer is
        ' created and made active here.
        If u > 0 Then
            wrpline(35 + n) = "function output_l1_c1() {"
            wrpline(36 + n) = "doc.addLayer('edges_c1',bluepen);"
            wrpline(37 + n) = "doc.setActiveLayer('edges_c1');"
        Else

            wrpline(35 + n) = "function output_l1() {"
            wrpline(36 + n) = "doc.addLayer('edges',bluepen);"
            wrpline(37 + n) = "doc.setActiveLayer('edges');"

        End If


        ' Both loops print every slot up to their computed bounds, including slots that were never
        ' assigned.
        For v = 1 To stcop + 2 + nc + mainlk + secondlk

            PrintLine(fl, preline(v))

        Next



        For v = 1 To 40 + f2n

            PrintLine(fl, wrpline(v))

        Next

    End Sub
    '___________________________________________________________________________________________

    Public Sub initfile3(ByVal fl As Short, ByVal nc As Short, ByVal f2n As Short, ByVal marg As Single, ByRef titeles() As String)
        ' Builds the same header as initfile2 but a shorter preamble in the
        ' addLayer/setCurrentLayer form. f2n only sizes wrpline, and titeles is not read.
        Dim w As Short
        Dim i, j, e, n, nn, u, dle, olop, v, f As Short
        Dim stcop, xy As Short
        Dim cc, mc, ai, bi, bi2, bi3, loi As Short
        Dim mainlk, secondlk As Short
        Dim maincop1, maincop2, maincop3 As Short
        Dim combor11, combor12, combor21, combor22 As Short
        Dim lnstr, tits As String
        Dim txc, tocap As String


        ' preline is sized and filled exactly as in initfile2, so the same row layout and offsets
        ' apply.
        ReDim preline(20 + (nc * 6))
        ReDim wrpline(10 + f2n)
        incpreline(1, "/**")
        incpreline(2, "* From : IIax-Tracer")
        incpreline(3, "* created on " & Now)
        incpreline(4, "*")
        incpreline(5, "* Données provenant de (formes) : " & namepfile(1))
        incpreline(6, "* Données provenant de (liaisons) : " & namepfile(2))
        incpreline(7, "* Données provenant de bordures de largeur : " & marg)
        incpreline(8, "*")
        stcop = 8


        For cc = 1 To nc
            loi = stcop + cc

            If copoints(cc).type >= 1 Then

                incpreline(loi, "*  " & cc & " " & equac(cc) & vbTab & " : main")
            Else

                incpreline(loi, "*  " & cc & " " & equac(cc) & vbTab & " : secondary")
            End If
        Next

        maincop2 = nc
        maincop1 = nc
        maincop3 = nc
        mainlk = 0
        secondlk = 0
        olop = 0

        incpreline(stcop + nc + 1, "*")
        incpreline(stcop + nc + 2, "* longueur lignes principales et leurs bordures")
        incpreline(stcop + nc + 3, "*")

        stcop = 11


        For mc = 1 To nc
            If copoints(mc).type >= 1 Then


                dle = maxumi(maincop1, maincop3) + olop
                incpreline(stcop + 1 + dle, "*  " & mc & " length = " & copoints(mc).Length & vbTab & " ; main")

                If marg > 0 Then
                    maincop2 = maxumi(maincop1, maincop3) + 1 + olop
                    maincop1 = maxumi(maincop1, maincop3) + 2 + olop
                    maincop3 = maincop1 + 1
                    incpreline(stcop + 1 + maincop2, "*  " & mc & " length = " & fcopoints(mc).Length & vbTab & " ; border 1")
                    incpreline(stcop + 1 + maincop1, "*  " & mc & " length = " & gcopoints(mc).Length & vbTab & " ; border 2")
                    If modbord = 2 And mc > 1 Then
                        incpreline(stcop + 1 + maincop3, "*  " & mc & " length = " & hcopoints(mc).Length & vbTab & " ; median")
                        mainlk = mainlk + 1
                    Else
                        maincop3 = maincop3 - 1
                    End If
                    mainlk = mainlk + 3
                Else
                    mainlk = mainlk + 1
                    maincop1 = dle
                End If
                olop = 1
            End If
        Next

        incpreline(stcop + mainlk + nc + 1, "*")
        incpreline(stcop + mainlk + nc + 2, "* longueur lignes secondaires")
        incpreline(stcop + mainlk + nc + 3, "*")

        stcop = 14


        For mc = 1 To nc
            If copoints(mc).type = 0 Then


                secondlk = secondlk + 1
                incpreline(stcop + mainlk + secondlk + nc, "*  " & mc & " length = " & copoints(mc).Length & vbTab & " ; secondary")
            End If
        Next

        incpreline(stcop + mainlk + secondlk + 1 + nc, "*")
        incpreline(stcop + mainlk + secondlk + 2 + nc, "*/")

        ' Here u only chooses between the edges_c1 and edges layer names below.
        If frmcol = 1 Then
            u = UBound(diflincol)
        Else
            u = 0
        End If

        tocap = """from IIax-Tracer 3.1.3 : " & Now & " ; " & optcamera & """"

        ' The signature block creates a 'signature' layer, makes it current and then adds the
        ' caption as simple text.
        tits = "addLayer(" & adsqt("signature") & "," & adsqt("black") & "," & adsqt("CONTINUOUS") & ",RLineweight.Weight025);" & nl & "setCurrentLayer('signature');" & nl & "addSimpleText("

        txc = tocap & ","

        txc = txc & "0.0,-5.0,"

        txc = txc & "3.0,"

        txc = txc & "0.0,"

        txc = txc & "'standard',"

        txc = txc & "RS.VAlignTop,"

        txc = txc & "RS.HAlignLeft,"

        txc = txc & "false,"

        txc = txc & "false);"

        ' n is never assigned in this sub, so it holds 0, the default for a Short local. The
        ' signature therefore goes to row 2 and the edges layer lines to rows 6 and 7.
        wrpline(2 + n) = tits & txc

        If u > 0 Then
            wrpline(6 + n) = "addLayer(" & adsqt("edges_c1") & "," & adsqt("blue") & "," & adsqt("CONTINUOUS") & ",RLineweight.Weight025);"
            wrpline(7 + n) = "setCurrentLayer('edges_c1');"
        Else

            wrpline(6 + n) = "addLayer(" & adsqt("edges") & "," & adsqt("blue") & "," & adsqt("CONTINUOUS") & ",RLineweight.Weight025);"
            wrpline(7 + n) = "setCurrentLayer('edges');"

        End If

        ' xy is the last layer row, so the loop prints rows 1 to 8, with rows 1, 3, 4, 5 and 8
        ' empty.
        xy = 7

        For v = 1 To stcop + 2 + nc + mainlk + secondlk

            PrintLine(fl, preline(v))

        Next

        For v = 1 To xy + 1

            PrintLine(fl, wrpline(v))

        Next

    End Sub

    ''' <summary>
    ''' cl is a link-layer number: it names the layer titlecnd(cl) and the function output_l(cl+1),
    ''' which main() calls when cl is between 1 and f2n. With Option Strict Off, cl + 1 is evaluated
    ''' at run time on the Object.
    ''' </summary>
    Public Sub initlk2lines(ByVal cl As Object)

        Dim dsqtx As String

        dsqtx = ""

        ' The selector is the constant 5, so the branch taken writes the doc/Pen form to ntf and
        ' the addLayer form to ntf2 together, each after an empty line.
        Select Case 5

            Case 2

                PrintLine(ntf, dsqtx)
                PrintLine(ntf, "function output_l" & cl + 1 & "() {")

                PrintLine(ntf, "doc.addLayer('" & titlecnd(cl) & "',greenpen2);")
                PrintLine(ntf, "doc.setActiveLayer('" & titlecnd(cl) & "');")


            Case 3

                PrintLine(ntf, dsqtx)
                PrintLine(ntf, "addLayer(" & adsqt(titlecnd(cl)) & "," & adsqt("green") & "," & adsqt("CONTINUOUS") & ",RLineweight.Weight025);")
                PrintLine(ntf, "setCurrentLayer('" & titlecnd(cl) & "');")
            Case 5

                PrintLine(ntf, dsqtx)
                PrintLine(ntf, "function output_l" & cl + 1 & "() {")

                PrintLine(ntf, "doc.addLayer('" & titlecnd(cl) & "',greenpen2);")
                PrintLine(ntf, "doc.setActiveLayer('" & titlecnd(cl) & "');")

                PrintLine(ntf2, dsqtx)
                PrintLine(ntf2, "addLayer(" & adsqt(titlecnd(cl)) & "," & adsqt("green") & "," & adsqt("CONTINUOUS") & ",RLineweight.Weight025);")
                PrintLine(ntf2, "setCurrentLayer('" & titlecnd(cl) & "');")
        End Select


    End Sub
    ''' <summary>
    ''' Opens the fixed 'liaisons' layer as function output_l2, the first link call main() makes
    ''' when f2n is at least 1. It uses greenpen1 in the doc/Pen form and limegreen in the addLayer
    ''' form.
    ''' </summary>
    Sub initlk3lines()


        Dim dsqtx As String

        dsqtx = ""

        ' As in initlk2lines, the constant selector 5 means both output channels are written.
        Select Case 5

            Case 2

                PrintLine(ntf, dsqtx)
                PrintLine(ntf, "function output_l2() {")

                PrintLine(ntf, "doc.addLayer('liaisons',greenpen1);")
                PrintLine(ntf, "doc.setActiveLayer('liaisons');")


            Case 3

                PrintLine(ntf, dsqtx)
                PrintLine(ntf, "addLayer(" & adsqt("liaisons") & "," & adsqt("limegreen") & "," & adsqt("CONTINUOUS") & ",RLineweight.Weight025);")
                PrintLine(ntf, "setCurrentLayer('liaisons');")
            Case 5

                PrintLine(ntf, dsqtx)
                PrintLine(ntf, "function output_l2() {")

                PrintLine(ntf, "doc.addLayer('liaisons',greenpen1);")
                PrintLine(ntf, "doc.setActiveLayer('liaisons');")

                PrintLine(ntf2, dsqtx)
                PrintLine(ntf2, "addLayer(" & adsqt("liaisons") & "," & adsqt("limegreen") & "," & adsqt("CONTINUOUS") & ",RLineweight.Weight025);")
                PrintLine(ntf2, "setCurrentLayer('liaisons');")
        End Select
    End Sub
    ''' <summary>
    ''' Same pattern as initlk3lines, but the layer is titlecnd(1) and is coloured green in the
    ''' addLayer form. It also opens a function named output_l2.
    ''' </summary>
    Sub initlklines()

        Dim da, dsqtx As String

        dsqtx = ""

        Select Case 5

            Case 2

                PrintLine(ntf, dsqtx)
                PrintLine(ntf, "function output_l2() {")

                PrintLine(ntf, "doc.addLayer('" & titlecnd(1) & "',greenpen1);")
                PrintLine(ntf, "doc.setActiveLayer('" & titlecnd(1) & "');")


            Case 3

                PrintLine(ntf, dsqtx)
                PrintLine(ntf, "addLayer(" & adsqt(titlecnd(1)) & "," & adsqt("green") & "," & adsqt("CONTINUOUS") & ",RLineweight.Weight025);")
                PrintLine(ntf, "setCurrentLayer('" & titlecnd(1) & "');")
            Case 5

                PrintLine(ntf, dsqtx)
                PrintLine(ntf, "function output_l2() {")

                PrintLine(ntf, "doc.addLayer('" & titlecnd(1) & "',greenpen1);")
                PrintLine(ntf, "doc.setActiveLayer('" & titlecnd(1) & "');")

                PrintLine(ntf2, dsqtx)
                PrintLine(ntf2, "addLayer(" & adsqt((titlecnd(1))) & "," & adsqt("green") & "," & adsqt("CONTINUOUS") & ",RLineweight.Weight025);")
                PrintLine(ntf2, "setCurrentLayer('" & titlecnd(1) & "');")
        End Select
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or ends without a path when the user gives up. intd goes in as the
    ''' value handed to deterepinit and comes back through ByRef as the chosen file's folder. stage
    ''' picks the subfolder, the dialog filter, and rtp, the namepfile slot that receives the path.
    ''' </summary>
    Public Function inputfile(ByVal stage As String, ByRef intd As String) As String
        ' Any run-time error jumps to L5, which asks the user and can resume at label 105 to
        ' reopen the dialog.
        On Error GoTo L5
100:
        ' dialoc stays "o" until the dialog returns, and is then set to "n".
        dialoc = "o"
        inputfile = ""
        Dim fic_DG, filt, titre, defname, defext As String
        Dim typepath, initwpath, init_dirbells, bile, dir4_bells, direct As String
        Dim typefile As Short
        Dim err_make_dir, init_flag As Short
        Dim reptr2, csr3 As String
        Dim rtp As Short
        ' Each stage's subfolder is created on first use: Dir with the Directory attribute returns
        ' an empty string when the folder is absent, and make_dir is then called.
        init_dirbells = deterepinit(intd)

        vbcompat.dialog_flags(6, 2, "open")

        Select Case stage

            Case "belines"

                dir4_bells = init_dirbells & "\bellows_lines"

                bile = Dir(dir4_bells, FileAttribute.Directory)
                If bile = vbNullString Then
                    Dim repr As String
                    dir4_bells = init_dirbells & "\bellows_lines"

                    repr = dir4_bells
                    err_make_dir = make_dir(repr)

                End If

                filt = "all files (*.*)|*.*|texte (*.txt)|*.txt"
                typefile = 2
                rtp = 1

                reptr2 = init_dirbells & "\bellows_lines"
                csr3 = reptr2 & "\mylinefile.txt"
            Case "lines"
                dir4_bells = init_dirbells & "\other_lines"

                bile = Dir(dir4_bells, FileAttribute.Directory)
                If bile = vbNullString Then
                    Dim repr As String
                    dir4_bells = init_dirbells & "\other_lines"


                    repr = dir4_bells
                    err_make_dir = make_dir(repr)

                End If

                filt = "all files (*.*)|*.*|texte (*.txt)|*.txt"
                typefile = 2
                rtp = 1
                reptr2 = init_dirbells & "\other_lines"
                csr3 = reptr2 & "\mylinefile.txt"
            Case "pct"

                dir4_bells = init_dirbells & "\pct_files"

                bile = Dir(dir4_bells, FileAttribute.Directory)
                If bile = vbNullString Then
                    Dim repr As String
                    dir4_bells = init_dirbells & "\pct_files"
                    repr = dir4_bells
                    err_make_dir = make_dir(repr)

                End If

                filt = "ad hoc (*.pct)|*.pct|texte (*.txt)|*.txt"
                ' Only "pct" stores its path in namepfile(2), which the initfile2 and initfile3
                ' headers print as the links source. The other stages use namepfile(1), printed as
                ' the shapes source.
                typefile = 1
                rtp = 2
                reptr2 = init_dirbells & "\pct_files"
                csr3 = reptr2 & "\mypctfile.txt"
            Case Else
                dir4_bells = init_dirbells & "\other"

                bile = Dir(dir4_bells, FileAttribute.Directory)
                If bile = vbNullString Then
                    Dim repr As String
                    dir4_bells = init_dirbells & "\other"
                    repr = dir4_bells
                    err_make_dir = make_dir(repr)

                End If

                filt = "all files (*)|*.*|texte (*.txt)|*.txt"
                typefile = 1
                rtp = 1
                reptr2 = init_dirbells & "\other"

                csr3 = reptr2 & "\myotherfile.txt"
        End Select

        vbcompat.dialog_cancelerror(6, -1, "")

        direct = reptr2


105:
        ' The dialog is given csr3, the stage's filter and direct, which is the stage's folder.
        ' Both the empty-selection retry and the error handler come back to label 105, so retries
        ' reuse these values.
        vbcompat.dialog_fileaction(1, 0, "", csr3, filt, typefile, "", direct)

        ' The path is read from restab(1), and dinal(intd, 7) runs only for the two line stages.
        namepfile(rtp) = restab(1)
        intd = file_path(namepfile(rtp))
        titre = file_title(restab(1))

        dialoc = "n"

        If stage = "belines" Or stage = "lines" Then dinal(intd, 7)
110:

        fic_DG = namepfile(rtp)
        ' An empty path means nothing was chosen. A Yes answer reopens the dialog; any other
        ' answer increments repet, calls sortie and returns the empty string set at entry.
        If fic_DG = vbNullString Then
            Select Case showmess(1, mess(9, 0), 36, mess(118, 0))

                Case MsgBoxResult.Yes
                    GoTo 105

                Case Else

                    repet = repet + 1

                    sortie()

                    Exit Function

            End Select

        End If


        inputfile = fic_DG
        Exit Function

' On error, a No answer increments repet, sets varquit to "O" and jumps to the end, returning
' without a path. Any other answer resumes at 105 and reopens the dialog.
L5:

        init_flag = showmess(1, mess(1303, 0) & q & mess(196, 0), 20, mess(98, 0))
        If init_flag = MsgBoxResult.No Then
            repet = repet + 1
            varquit = "O"

            Resume L6

        End If

        Resume 105

L6:
1000:

    End Function

End Module
