' Gathers helpers for a partial module: turning file names into titles and "_v3" names, asking the
' user for a number of measures, evaluating rational curves, comparing numbers within a tolerance,
' dropping close point pairs, and preparing validation and working folders. The curve evaluators
' accumulate numerator and denominator sums into the shared PRINCIPZ.pa and PRINCIPZ.pb arrays and
' report a zero denominator through PRINCIPZ.resultq, which callers read after the call. The point
' checks read ecopoints and write icopoints and jcopoints, using cpequa with the anodif tolerance.
' The folder routines use the VB Dir enumeration and, on giving up, set PRINCIPZ.repet or
' PRINCIPZ.varquit before leaving.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module EQUAZ

	''' <summary>
	''' Tolerance used by cpequa when its level argument is 1; 3 * 0.01 gives 0.03, which the
	''' comment reads as 3 cm, so lengths are in metres.
	''' </summary>
	Public Const anodif As Single = 3 * 0.01 '3 cm
	''' <summary>
	''' Sub-folder names that majcadarbo looks for; each adds a distinct weight (bellines 1, daorep
	''' 2, pctrep 4, linesrep 16) to a folder's score, so the sum shows which ones are present.
	''' </summary>
	Private Const pctrep As String = "pct_files"
	Private Const daorep As String = "dao_scripts" 'many possibilities
	Private Const linesrep As String = "other_lines" 'many possibilities
	Private Const bellines As String = "bellows_lines" 'many possibilities
	Private Const balgvalidation As Short = 0 'validation bellows
	''' <summary>
	''' Folder name matched case-insensitively by outcheckbalgvaldir; deterlastrep returns lowercase
	''' text, so comparing it with this lowercase value works.
	''' </summary>
	Private Const balgvaldir As String = "balgvalidation" 'validation folder of bellows

	Public Function trutitle(ByRef fn As String) As String
		'purpose: find the true title of the file (without extension)
		'parameters: filename  [in]
		Dim j As Short
		' Uses the first dot, so "report.v2.doc" gives "report"; a name with no dot, or an empty
		' one, comes back unchanged.
		j = InStr(fn, ".")
		If (j > 0) Then
			trutitle = VB.Left(fn, j - 1)
		Else
			trutitle = fn
		End If
	End Function

	Public Function v3fname(ByVal v2fname As String) As String
		'passage d'une curve/courbe de v2 (Word) a v3 (Poledro ou Excel)
		Dim v3ftit, v3fext As String
		Dim n1 As Short
		' The title stops at the first dot but the extension starts at the last one, so "a.b.txt"
		' becomes "a_v3.txt" and the middle ".b" is dropped; "curve.dat" becomes "curve_v3.dat".
		v3ftit = trutitle(v2fname)
		n1 = InStrRev(v2fname, ".")
		If n1 > 0 Then
			' Starts at the dot itself, so the extension keeps its leading "." and is taken to the
			' end of the name.
			v3fext = VB.Mid(v2fname, n1, VB.Len(v2fname))
		Else
			v3fext = ""
		End If
		v3fname = v3ftit & "_v3" & v3fext
	End Function


	Public Function waiting() As Integer
		'purpose: introduce the nb of measures, returned (0 when the user gives up)
		'parameters: none

		'standard variables declaration
		Dim result As String
		Dim retour As Short
		Dim nbmes As Integer
		Dim nblim As Integer
		Dim limnb As Integer
		Dim titreinput As String
		Dim textinput As String
		Dim reposinput As String

		' Upper bound on an accepted count; the loop repeats until the user enters a valid value
		' or gives up.
		nblim = limnum() 'max nb of measures for verification
		Do
			titreinput = MESSAGIZ.mess(276, 0) 'Nb of measures
			textinput = MESSAGIZ.mess(96, 0)
			reposinput = ""
			result = MESSAGIZ.dinputbox(titreinput, textinput, reposinput, 0, 0)
            ' An empty answer means the user cancelled; a reply of 6 to the yes/no question loops
            ' back to ask again, and any other reply leaves with the function still at its default
            ' of 0.
            If result = "" Then
                retour = PRINCIPZ.showmess(1, MESSAGIZ.mess(9, 0), 36, MESSAGIZ.mess(118, 0)) 'yesno
                If retour = 6 Then GoTo suite
                PRINCIPZ.repet = PRINCIPZ.repet + 1
                PRINCIPZ.sortie()
                Exit Do
            End If
            If isi13numerik(result) = False Then
                retour = PRINCIPZ.showmess(0, MESSAGIZ.mess(274, 0), 16, MESSAGIZ.mess(118, 0)) 'retry with error msg
            Else
                ' Values of 2 or less are rejected here, but a value such as 2.4 passes this test
                ' and CInt then rounds it to 2, which the next check accepts.
                If CDbl(result) <= 2 Then
                    retour = PRINCIPZ.showmess(0, MESSAGIZ.mess(275, 0) & " 2", 16, MESSAGIZ.mess(118, 0)) 'retry vith error msg
                Else
                    nbmes = CInt(result) 'nb of measures
                    ' A count above limnum() is refused with its own message, and the prompt
                    ' repeats.
                    If nbmes > nblim Or nbmes < 2 Then
                        retour = PRINCIPZ.showmess(0, MESSAGIZ.mess(236, 0), 32, MESSAGIZ.mess(118, 0)) 'retry with error msg
                    Else
                        waiting = nbmes
                        Exit Do
                    End If
                End If
            End If
suite:
        Loop
	End Function

	''' <summary>
	''' Evaluates curve c at x1 as a ratio of two sums. A non-negative degree in numera or denom
	''' sums coef(j)*x1^j for j = 0 to the degree; a negative degree sums coef(|j|)*x1^j for j from
	''' the degree up to 0, giving negative powers. Example: numera = 2 with conum 1, 0, 3 at x1 = 2
	''' gives 1 + 0 + 12 = 13. The terms are added onto the existing pa/pb cell, so that cell must
	''' start at zero for a plain value.
	''' </summary>
	Public Function yfunc1(ByRef c As Short, ByRef x1 As Single) As Single
		'polynomes relatives to all lines

		'standard variables declaration
		Dim j As Short
		Dim ns As Short
		Dim resgc As String

		'record initialization
		PRINCIPZ.resultq = ""

		'calculations for numerator
		If PRINCIPZ.numera(c) >= 0 Then
			For j = 0 To PRINCIPZ.numera(c)
                ' The column is x1 shifted by cpapb and rounded by CInt, so negative abscissas
                ' land on valid columns, and fractional x1 values that round alike share one cell.
                PRINCIPZ.pa(c, CInt(x1 + cpapb)) = PRINCIPZ.conum(c, j) * x1 ^ j + PRINCIPZ.pa(c, CInt(x1 + cpapb))
			Next j
		Else
			For j = PRINCIPZ.numera(c) To 0
				' At x1 = 0 a negative power cannot be formed, so the cell is set to 0 rather than
				' summed.
				If x1 <> 0 Then
                    PRINCIPZ.pa(c, CInt(x1 + cpapb)) = PRINCIPZ.conum(c, System.Math.Abs(j)) * x1 ^ j + PRINCIPZ.pa(c, CInt(x1 + cpapb))
				Else
                    PRINCIPZ.pa(c, CInt(x1 + cpapb)) = 0
				End If
			Next j
		End If

		'calculations for denominator
		If PRINCIPZ.denom(c) >= 0 Then
			For j = 0 To PRINCIPZ.denom(c)
                PRINCIPZ.pb(c, CInt(x1 + cpapb)) = PRINCIPZ.codenom(c, j) * x1 ^ j + PRINCIPZ.pb(c, CInt(x1 + cpapb))
			Next j
		Else
			For j = PRINCIPZ.denom(c) To 0
				If x1 <> 0 Then
                    PRINCIPZ.pb(c, CInt(x1 + cpapb)) = PRINCIPZ.codenom(c, CInt(System.Math.Abs(j))) * x1 ^ j + PRINCIPZ.pb(c, CInt(x1 + cpapb))
				Else
                    PRINCIPZ.pb(c, CInt(x1 + cpapb)) = 0
				End If
			Next j
		End If

		' A zero denominator skips the division and the function returns 0; the user's answer is
		' left in resultq as "x" after a 6 reply and "w" otherwise, so callers must test resultq
		' before using the value.
		If PRINCIPZ.pb(c, CInt(x1 + cpapb)) = 0 Then
			'avoid wrong calculations if denominator = 0
			resgc = "courbe/curve : " & c & "; point : " & x1
			resgc = resgc & ". " & MESSAGIZ.mess(294, 0)
            ns = PRINCIPZ.showmess(1, resgc, 52, MESSAGIZ.mess(295, 0))
			If ns = 6 Then
				PRINCIPZ.resultq = "x"
			Else
				PRINCIPZ.resultq = "w"
			End If
		Else
            yfunc1 = PRINCIPZ.pa(c, CInt(x1 + cpapb)) / PRINCIPZ.pb(c, CInt(x1 + cpapb))
		End If
	End Function

	''' <summary>
	''' Uses the same sums as yfunc1, but x is the column index as given and x2 is the abscissa used
	''' in the powers; the result is pa/pb for that cell.
	''' </summary>
	Public Function yfunc2(ByRef c As Short, ByRef x As Integer, ByRef x2 As Double) As Single
		'polynomes relatives to all lines
		' pa and pb are sized (nbc, nt2) by progsuitcp: x needs no shift (cpapb is progequa's)

		'standard variables declaration
		Dim j As Short

		' Any runtime error jumps to 15000, which resumes at 15100 and leaves with the default 0;
		' resultq stays empty in that case, so no error flag reaches the caller.
		On Error GoTo 15000
10001:
		PRINCIPZ.resultq = ""
		If PRINCIPZ.numera(c) >= 0 Then
10021:
			For j = 0 To PRINCIPZ.numera(c)
10101:
                PRINCIPZ.pa(c, x) = PRINCIPZ.conum(c, j) * x2 ^ j + PRINCIPZ.pa(c, x)
10201:
			Next j
		Else
			For j = PRINCIPZ.numera(c) To 0
				If x2 <> 0 Then
                    PRINCIPZ.pa(c, x) = PRINCIPZ.conum(c, System.Math.Abs(j)) * x2 ^ j + PRINCIPZ.pa(c, x)
				Else
                    PRINCIPZ.pa(c, x) = 0
				End If
			Next j
		End If
		If PRINCIPZ.denom(c) >= 0 Then
10301:
            For j = 0 To PRINCIPZ.denom(c)
10401:
                PRINCIPZ.pb(c, x) = PRINCIPZ.codenom(c, j) * x2 ^ j + PRINCIPZ.pb(c, x)
10501:
			Next j
		Else
			For j = PRINCIPZ.denom(c) To 0
				If x2 <> 0 Then
                    PRINCIPZ.pb(c, x) = PRINCIPZ.codenom(c, System.Math.Abs(j)) * x2 ^ j + PRINCIPZ.pb(c, x)
				Else
                    PRINCIPZ.pb(c, x) = 0
				End If
			Next j
		End If
10901:
        yfunc2 = PRINCIPZ.pa(c, x) / PRINCIPZ.pb(c, x)
		Exit Function

15000:
		Resume 15100
15100:
		Exit Function
	End Function

	''' <summary>
	''' Makes sure a sub-folder named by balgmodo exists for the validation files. Outside a path
	''' containing balgvaldir it builds dntr\balgvalidation\balgmodo; inside one it works from the
	''' current directory, not from dntr.
	''' </summary>
	Public Sub outcheckbalgvaldir(ByVal dntr As String, ByVal stager As String)
		Dim resf, resreq As String
		Dim ntzs As Short

		' The outer validation folder is checked and created first so the model folder created
		' next has a parent.
		If InStr(1, dntr, balgvaldir, CompareMethod.Text) = 0 Then 'not the balgvalidation folder : force the use of a sub-directory
			resreq = dntr & "\" & balgvaldir
			resf = Dir(resreq, FileAttribute.Directory)
			If resf = "" Then 'the balgvalidation dir does not exist
				ntzs = DECLIZ.make_dir(dntr & "\" & balgvaldir)
			End If
			resreq = dntr & "\" & balgvaldir & "\" & balgmodo
			resf = Dir(resreq, FileAttribute.Directory)
			If resf = "" Then 'the curv model inside the balgvalidation dir does not exist
				ntzs = DECLIZ.make_dir(dntr & "\" & balgvaldir & "\" & balgmodo)
			End If
		Else 'inside the balgvalidation folder : special test for the use of a sub-directory
            Dim lastrep As String
            lastrep = EQUAZ.deterlastrep(dntr)
            ' For the "belines" stage, when the path's last folder is not the validation folder
            ' itself, the current directory moves up one level before the model folder is added.
            If stager = "belines" And lastrep <> EQUAZ.balgvaldir Then
				ChDir("..")
			End If
			' dntr is ByVal, so this new path is only local; it depends on the current directory,
			' including any ChDir just made.
			dntr = CurDir() & "\" & balgmodo 'advance inside one dir
			resreq = dntr
			resf = Dir(resreq, FileAttribute.Directory)
			If resf = "" Then 'the curv model directory does not exist
                ntzs = DECLIZ.make_dir(dntr)
            End If
		End If
    End Sub

    ''' <summary>
    ''' Returns the last folder name of a path, lowercased and right-trimmed. One trailing backslash
    ''' is removed first, so "C:\data\BalgValidation\" gives "balgvalidation"; a path without any
    ''' backslash comes back whole.
    ''' </summary>
    Public Function deterlastrep(ByVal myrep As String) As String
        'purpose: find last directory for a string
        Dim endrep As String
        Dim k As Short
        Dim i As Short
        k = Len(myrep)
        ' Mid with start k returns just the last character, since k is the full length.
        endrep = Mid(myrep, k, k)
        Dim rtmyrep As String = Mid(myrep, 1, k - 1)
        If endrep = "\" Then
            myrep = rtmyrep
        End If
        i = InStrRev(myrep, "\")
        deterlastrep = Mid(myrep, i + 1, Len(myrep))
        deterlastrep = RTrim(LCase(deterlastrep))
    End Function

	''' <summary>
	''' Checks the gap between neighbouring entries ln-1 and ln of ecopoints, once for the EDGE
	''' points (pnt1) and once for the RAY points (pnt2). A pair is copied as a segment into
	''' icopoints(ln) or jcopoints(ln) when its length is not within anodif of pcsinterib, and
	''' zeroed otherwise. The result counts kept pairs (0, 1 or 2), so 1 does not tell which pair
	''' was kept. ln must be at least the lowest index plus one, because ln-1 is read.
	''' </summary>
	Public Function closcoribs(ByVal ln As Short) As Short 'returns 0 if removing trivial, 1 if keeping cote, 2 if keeping both
		'27 avril 2006 (EE226)
		'PURPOSE: smooth data if coriace interiores are too close to one another
        'flag on bords to invalidate them : xl = 0 , yl = 0

		'standard variables declaration
		Dim wpt1x, wpt1y, wpt2x, wpt2y As Single
		Dim wpd As Single
		Dim wln As Single
		Dim deltay As Short

		On Error GoTo errhandler
		wpt1x = CSng(ecopoints(ln - 1).pnt1x) 'check the minimum distance between EDGE
		wpt1y = CSng(ecopoints(ln - 1).pnt1y)
		wpt2x = CSng(ecopoints(ln).pnt1x)
		wpt2y = CSng(ecopoints(ln).pnt1y)
		wln = CSng(linlength(wpt1x, wpt1y, wpt2x, wpt2y))
        ' Level 1 selects the 0.03 tolerance: a length of 0.12 against a pcsinterib of 0.10
        ' differs by 0.02, so the pair is zeroed.
        If cpequa(wln, pcsinterib, 1) = False Then
            icopoints(ln).pnt1x = wpt1x
            icopoints(ln).pnt1y = wpt1y
            icopoints(ln).pnt2x = wpt2x
            icopoints(ln).pnt2y = wpt2y
            closcoribs = 1
        Else
            icopoints(ln).pnt1x = 0
            icopoints(ln).pnt1y = 0
            icopoints(ln).pnt2x = 0
            icopoints(ln).pnt2y = 0
            closcoribs = 0
        End If

		wpt1x = CSng(ecopoints(ln - 1).pnt2x) 'check the minimum distance between RAY
		wpt1y = CSng(ecopoints(ln - 1).pnt2y)
		wpt2x = CSng(ecopoints(ln).pnt2x)
		wpt2y = CSng(ecopoints(ln).pnt2y)
		wln = CSng(linlength(wpt1x, wpt1y, wpt2x, wpt2y))
        If EQUAZ.cpequa(wln, pcsinterib, 1) = False Then
            jcopoints(ln).pnt1x = wpt1x
            jcopoints(ln).pnt1y = wpt1y
            jcopoints(ln).pnt2x = wpt2x
            jcopoints(ln).pnt2y = wpt2y
            ' Adds to the count set by the EDGE test, so both tests must run in this order for the
            ' 0/1/2 result to hold.
            closcoribs = closcoribs + 1
        Else
            jcopoints(ln).pnt1x = 0
            jcopoints(ln).pnt1y = 0
            jcopoints(ln).pnt2x = 0
            jcopoints(ln).pnt2y = 0
            closcoribs = closcoribs + 0
        End If
		Exit Function

' On any error the message is shown, varquit is set to "O" and sortie() is called; the return
' value keeps whatever the tests had set.
errhandler:
		errorplus()
		deltay = PRINCIPZ.showmess(0, ErrorToString() & msgplus, 16, MESSAGIZ.mess(98, 0))
        Resume quitting
quitting:
		PRINCIPZ.varquit = "O"
		PRINCIPZ.sortie()
	End Function


    ''' <summary>
    ''' True when nb1 and nb2 differ by strictly less than the tolerance picked by lv: 0 uses nodif,
    ''' 1 uses anodif. Any other lv leaves the tolerance at 0, so the result is always False.
    ''' Example: 1.00 and 1.02 with lv = 1 differ by 0.02 &lt; 0.03, giving True.
    ''' </summary>
    Public Function cpequa(ByVal nb1 As Double, ByVal nb2 As Double, ByVal lv As Short) As Boolean
        'équivalence de 2 points au nodif près
        Dim evran As Single = 0
        Select Case lv
            Case 0
                evran = EQUAZ.nodif
            Case 1
                evran = EQUAZ.anodif
        End Select
        If System.Math.Abs(nb1 - nb2) < evran Then
            cpequa = True
        Else
            cpequa = False
        End If
    End Function

    ''' <summary>
    ''' Follows the same steps and result rules as closcoribs; ln and the return value are untyped,
    ''' so with Option Strict Off the ln - 1 index arithmetic is done at run time.
    ''' </summary>
    Public Function closshribs(ByVal ln) 'returns 0 if removing trivial, 1 if keeping cote, 2 if keeping both
        'purpose: smooth data if coriace interiores are too close to one another
        'flag on bords to invalidate them : xl = 0 , yl = 0

        'standard variables declaration
        Dim wpt1x, wpt1y, wpt2x, wpt2y As Single
        Dim wpd As Single
        Dim wln As Single
        Dim deltay As Short

        On Error GoTo errhandler
        'check the minimum distance between EDGE
        wpt1x = CSng(ecopoints(ln - 1).pnt1x)
        wpt1y = CSng(ecopoints(ln - 1).pnt1y)
        wpt2x = CSng(ecopoints(ln).pnt1x)
        wpt2y = CSng(ecopoints(ln).pnt1y)
        wln = CSng(EQUAZ.linlength(wpt1x, wpt1y, wpt2x, wpt2y))
        If EQUAZ.cpequa(wln, pcsinterib, 1) = False Then
            icopoints(ln).pnt1x = wpt1x
            icopoints(ln).pnt1y = wpt1y
            icopoints(ln).pnt2x = wpt2x
            icopoints(ln).pnt2y = wpt2y
            closshribs = 1
        Else
            icopoints(ln).pnt1x = 0
            icopoints(ln).pnt1y = 0
            icopoints(ln).pnt2x = 0
            icopoints(ln).pnt2y = 0
            closshribs = 0
        End If

        'check the minimum distance between RAY
        wpt1x = CSng(ecopoints(ln - 1).pnt2x)
        wpt1y = CSng(ecopoints(ln - 1).pnt2y)
        wpt2x = CSng(ecopoints(ln).pnt2x)
        wpt2y = CSng(ecopoints(ln).pnt2y)
        wln = CSng(EQUAZ.linlength(wpt1x, wpt1y, wpt2x, wpt2y))
        If cpequa(wln, pcsinterib, 1) = False Then
            jcopoints(ln).pnt1x = wpt1x
            jcopoints(ln).pnt1y = wpt1y
            jcopoints(ln).pnt2x = wpt2x
            jcopoints(ln).pnt2y = wpt2y
            closshribs = closshribs + 1
        Else
            jcopoints(ln).pnt1x = 0
            jcopoints(ln).pnt1y = 0
            jcopoints(ln).pnt2x = 0
            jcopoints(ln).pnt2y = 0
            closshribs = closshribs + 0
        End If
        Exit Function

errhandler:
        errorplus()
        deltay = PRINCIPZ.showmess(0, ErrorToString() & msgplus, 16, MESSAGIZ.mess(98, 0))
        Resume quitting
quitting:
        PRINCIPZ.varquit = "O"
        PRINCIPZ.sortie()
    End Function

    ''' <summary>
    ''' Compares the current folder with the initial path stored in PRINCIPZ.dinitial(7). If no
    ''' initial path is stored, or neither folder has any of the known sub-folders, the current path
    ''' is passed to dinal with slot 7. Stage 1 repeats stage 0's steps; other stage values do
    ''' nothing.
    ''' </summary>
    Public Sub majcadarbo(ByVal adir As String, ByVal stage As Short)
        'see: create subdir for bellows module

        'standard variables declaration
        Dim resreq As String
        Dim resf, activeii As String
        Dim y, x As Short
        Dim dresc As String

        On Error GoTo errhandler
        y = 0
        x = 0
        ' Both paths are lowercased so their comparison ignores case; the sub-folder names below
        ' are still matched exactly against the lowercase constants.
        activeii = LCase(deterepinit(adir)) 'retrieve the current path
        dresc = LCase(PRINCIPZ.dinitial(7)) 'retrieve the initial path

        Select Case stage
            Case 0


                If dresc = "" Then
                    PRINCIPZ.dinal(activeii, 7)
                    Exit Sub
                End If

                'scan the two dirs
                If activeii <> dresc Then
                    If Microsoft.VisualBasic.Right(dresc, 1) <> "\" Then
                        dresc = dresc & "\"
                    End If
                    If Microsoft.VisualBasic.Right(activeii, 1) <> "\" Then
                        activeii = activeii & "\"
                    End If

                    'find the items in the initial dir
                    resreq = Dir(dresc, FileAttribute.Directory)
                    Do Until resreq = ""
                        If resreq <> "." And resreq <> ".." Then
                            If ((GetAttr(dresc & resreq)) And FileAttribute.Directory) = FileAttribute.Directory Then
                                Select Case resreq
                                    Case bellines
                                        y = y + 1
                                    Case daorep
                                        y = y + 2
                                    Case pctrep
                                        y = y + 4
                                    Case linesrep
                                        y = y + 16
                                End Select
                            End If
                        End If
                        resreq = Dir()
                    Loop

                    'find the items in the active dir
                    resreq = Dir(activeii, FileAttribute.Directory)
                    Do Until resreq = ""
                        If resreq <> "." And resreq <> ".." Then
                            If ((GetAttr(activeii & resreq)) And FileAttribute.Directory) = FileAttribute.Directory Then
                                Select Case resreq
                                    Case bellines
                                        x = x + 1
                                    Case daorep
                                        x = x + 2
                                    Case pctrep
                                        x = x + 4
                                    Case linesrep
                                        x = x + 16
                                End Select
                            End If
                        End If
                        resreq = Dir()
                    Loop

                    'handle the combinations
                    If y > 1 And x = 0 Then

                    End If

                    If x > 0 And y = 0 Then

                    End If

                    ' y > 1 and x > 1 need a known folder other than bellows_lines alone (weight
                    ' 1) on both sides; for example y = 5 (bellows_lines + pct_files) and x = 2
                    ' (dao_scripts) shows the message.
                    If y > 1 And x > 1 Then
                        PRINCIPZ.showmess(0, MESSAGIZ.mess(1443, 0), 64, MESSAGIZ.mess(98, 0))
                    End If

                    ' Only when neither folder holds any known sub-folder does the current path
                    ' replace the stored one.
                    If y = 0 And x = 0 Then
                        PRINCIPZ.dinal(activeii, 7)
                    End If
                Else
                    Exit Sub
                End If
            Case 1
                If dresc = "" Then
                    PRINCIPZ.dinal(activeii, 7)
                    Exit Sub
                End If

                'scan the two dirs
                If activeii <> dresc Then
                    If Microsoft.VisualBasic.Right(dresc, 1) <> "\" Then
                        dresc = dresc & "\"
                    End If
                    If Microsoft.VisualBasic.Right(activeii, 1) <> "\" Then
                        activeii = activeii & "\"
                    End If

                    'find the items in the initial dir
                    resreq = Dir(dresc, FileAttribute.Directory)
                    Do Until resreq = ""
                        If resreq <> "." And resreq <> ".." Then
                            If ((GetAttr(dresc & resreq)) And FileAttribute.Directory) = FileAttribute.Directory Then
                                Select Case resreq
                                    Case bellines
                                        y = y + 1
                                    Case daorep
                                        y = y + 2
                                    Case pctrep
                                        y = y + 4
                                    Case linesrep
                                        y = y + 16
                                End Select
                            End If
                        End If
                        resreq = Dir()
                    Loop

                    'find the items in the active dir
                    resreq = Dir(activeii, FileAttribute.Directory)
                    Do Until resreq = ""
                        If resreq <> "." And resreq <> ".." Then
                            If ((GetAttr(activeii & resreq)) And FileAttribute.Directory) = FileAttribute.Directory Then
                                Select Case resreq
                                    Case bellines
                                        x = x + 1
                                    Case daorep
                                        x = x + 2
                                    Case pctrep
                                        x = x + 4
                                    Case linesrep
                                        x = x + 16
                                End Select
                            End If
                        End If
                        resreq = Dir()
                    Loop

                    'handle the combinations
                    If y > 1 And x = 0 Then

                    End If

                    If x > 0 And y = 0 Then

                    End If

                    If y > 1 And x > 1 Then
                        PRINCIPZ.showmess(0, MESSAGIZ.mess(1443, 0), 64, MESSAGIZ.mess(98, 0))
                    End If

                    If y = 0 And x = 0 Then
                        PRINCIPZ.dinal(activeii, 7)
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
        End Select
        '============================================================
finish:
        Exit Sub

errhandler:
        ' Asks whether to go on; a reply of 7 increments repet, sets varquit to "O" and jumps to
        ' finish, while any other reply resumes at the statement after the one that failed.
        Dim nstressage As Short = PRINCIPZ.showmess(1, MESSAGIZ.mess(1303, 0) & PRINCIPZ.q & MESSAGIZ.mess(196, 0), 20, MESSAGIZ.mess(98, 0)) 'change dir mess
        If nstressage = 7 Then
            PRINCIPZ.repet = PRINCIPZ.repet + 1
            PRINCIPZ.varquit = "O"
            Resume finish
        End If
        Resume Next

    End Sub


End Module
