Option Strict Off
Option Explicit On
Partial Module PRINCIPZ

	'for use of applyfilterc ....
	'this are the flags of the corresponding cel
	'suited for online check
	
	' WHEN calling this procedure, the ne argument must be equal to 0 if the
	' file order i.e ne can change or no, only nef can be manipulated
	' in this case, you can force popen to open the file nef if needed
	' and reading is done from a lower jcf file. When ne<>0
	' then the file managed by popen CAnNOT CHANGE its order in relation
	' with ne
	'THE fmuero function allow the managment of files when the
	'move record must be done from the higher jcf
	'THE fget function allow the managment of files when the file is
	'a sequential file of record built from more than 1 shema structure
	Public Function fget(ByRef ne As Short, ByRef nf As Short, ByRef pos1 As Short, ByRef pos2 As Integer, ByRef rec As Short, ByRef mo As String) As Short
		
		Dim posfi As Integer
		Dim iva As Short
		Dim r As Short
		
		' A nonzero pos1 takes precedence over pos2.
		If pos1 = 0 Then
			posfi = pos2
		Else
			posfi = pos1
		End If
		
		If ne = 0 Then
			If popeni(nf) = 0 Then '  automatic file opening
				Select Case nf
					Case 1
						r = popena(0, "100000", 0)
						iva = nf
					Case 2
						r = popena(0, "010000", Len(fiche2))
						iva = nf
					Case 3
						r = popena(0, "001000", Len(fiche3))
						iva = nf
					Case 4
						r = popena(0, "000100", Len(fiche4))
						iva = nf
					Case 5
						r = popena(0, "000010", Len(fiche5))
						iva = nf
					' Files 6 and 7 share one open call sized by fiche7.
					Case 6, 7
						r = popena(0, "000001", Len(fiche7))
						iva = nf
				End Select
			Else
				iva = nf
			End If
		Else
			' With ne nonzero, 20/22, 30/32 and 44/46 stand for the already open files 2, 3 and 4;
			' nothing is opened here.
			Select Case nf
				Case 20
					iva = 2
				Case 30
					iva = 3
				Case 22
					iva = 2
				Case 32
					iva = 3
				Case 44
					iva = 4
				Case 46
					iva = 4
				Case Else
					iva = nf
			End Select
		End If
		
		' "b" takes a byte position checked against the length of nf; "r" takes a 1-based record
		' number checked against the count of whole records in iva.
		Select Case mo
			Case "b"
				Select Case rec
					Case 1
						If posfi <= LOF(nf) Then FileGet(nf, rec, posfi)
					Case 2
						If posfi + Len(fiche2) - 1 <= LOF(nf) Then FileGet(nf, fiche2, posfi)
					Case 3
						If posfi + Len(fiche3) - 1 <= LOF(nf) Then FileGet(nf, fiche3, posfi)
					Case 4
						If posfi + Len(fiche4) - 1 <= LOF(nf) Then FileGet(nf, fiche4, posfi)
					Case 5
						If posfi + Len(fiche5) - 1 <= LOF(nf) Then FileGet(nf, fiche5, posfi)
					Case 6
						If posfi + Len(fiche6) - 1 <= LOF(nf) Then FileGet(nf, fiche6, posfi)
					Case 7
						If posfi + Len(fiche7) - 1 <= LOF(nf) Then FileGet(nf, fiche7, posfi)
					Case 10
						If posfi + Len(fiche10) - 1 <= LOF(nf) Then FileGet(nf, fiche10, posfi)
					Case 11
						If posfi + Len(fiche11) - 1 <= LOF(nf) Then FileGet(nf, fiche11, posfi)
					Case 12
						If posfi + Len(fiche12) - 1 <= LOF(nf) Then FileGet(nf, fiche12, posfi)
					Case 13
						If posfi + Len(fiche13) - 1 <= LOF(nf) Then FileGet(nf, fiche13, posfi)
					Case 120
						If posfi + Len(debtime) - 1 <= LOF(nf) Then FileGet(nf, debtime, posfi)
					' An unsupported rec or mode returns 1. A position past the end returns 0
					' without reading, so the record keeps its previous contents.
					Case Else
						fget = 1
				End Select
			Case "r"
				Select Case rec
					Case 2
						If posfi <= LOF(iva) \ Len(fiche2) Then FileGet(iva, fiche2, posfi)
					Case 3
						If posfi <= LOF(iva) \ Len(fiche3) Then FileGet(iva, fiche3, posfi)
					Case 4
						If posfi <= LOF(iva) \ Len(fiche4) Then FileGet(iva, fiche4, posfi)
					Case 5
						If posfi <= LOF(iva) \ Len(fiche5) Then FileGet(iva, fiche5, posfi)
					Case 6
						If posfi <= LOF(iva) \ Len(fiche6) Then FileGet(iva, fiche6, posfi)
					Case 7
						If posfi <= LOF(iva) \ Len(fiche7) Then FileGet(iva, fiche7, posfi)
					Case 10
						If posfi <= LOF(iva) \ Len(fiche10) Then FileGet(iva, fiche10, posfi)
					Case 11
						If posfi <= LOF(iva) \ Len(fiche11) Then FileGet(iva, fiche11, posfi)
					Case 12
						If posfi <= LOF(iva) \ Len(fiche12) Then FileGet(iva, fiche12, posfi)
					Case 13
						If posfi <= LOF(iva) \ Len(fiche13) Then FileGet(iva, fiche13, posfi)
					Case 120
						If posfi <= LOF(iva) \ Len(debtime) Then FileGet(iva, debtime, posfi)
					Case Else
						fget = 1
				End Select
			Case Else
				fget = 1
		End Select
	End Function
	Public Sub applyfilterc(ByRef cb1 As Short, ByRef cb2 As Short)
		'This procedure will now only work on collones
		'the last-row test has been removed
		'nbc=ubound hypothesis
		'nbc and nbf are part of the principz module
		'
		'working array here defined by working tables (global vars)
		'
		ReDim filterc(nbc)
		
		ReDim tg(nbc)
		
		filternbc = 0
		
		' cb1 and cb2 are ByRef, so the caller's zeros come back as 1 and nbc. With cb1 = 0 and
		' cb2 > 0 no column is selected.
		If (cb1 = 0 And cb2 = 0) Then
			cb1 = 1
			cb2 = nbc
			filtercof = "n"
		End If
		
		For f = 1 To nbc
			tg(f) = 0
			If (cb1 > 0 And cb2 = 0) Then
				If f = cb1 Then
					filterc(f) = 1
					filternbc = filternbc + 1
					tg(filternbc) = f
				Else
					filterc(f) = 0
				End If
			Else
			End If
			
			If (cb1 > 0 And cb2 > 0) Then
				If (f >= cb1 And f <= cb2) Then
					filterc(f) = 1
					filternbc = filternbc + 1
					' Here tg maps a column to its rank among the selected ones, while the
					' single-column case stores the column at its rank. Example: nbc = 6, cb1 = 3,
					' cb2 = 5 gives filterc(3..5) = 1, tg(3) = 1, tg(4) = 2, tg(5) = 3 and
					' filternbc = 3.
					tg(f) = filternbc
				Else
					filterc(f) = 0
				End If
			Else
			End If
		Next f
		
		If ynomu = "O" Then
			If yaxo = "Y" Then
				chvarx0 = "O"
				chvarx = "O"
			End If
			If yaxo = "X" Then
				chvary = "O"
			End If
		Else
			chvarx0 = "O"
			chvarx = "O"
			If chvary = "N" Then chvary = "O"
		End If
		
		If Feuille7.Visible Then Feuille7.Hide()
		
		' With valmod5a "*" both axes follow the selected columns; otherwise x is scaled over all
		' columns.
		If valmod5a = "*" Then
			'It is not necessary to call echellex0 or echellex02
			
			echellex3(cb1, cb2)
			echellex(0)
			echelley3(cb1, cb2)
			
		Else
			echellex3(1, (nbc))
		End If
		
	End Sub
	''' <summary>
	''' Flags in filterz every point strictly inside the zoom window, then rescales both axes to
	''' that window.
	''' </summary>
	Public Sub applyfilterz()
		'This procedure will now only work on collones
		'the last-row test has been removed
		'nbc=ubound hypothesis
		'nbc and nbf are part of the principz module
		'this variables are refering to the kind of cell, filtered or not
		Dim c1 As Short
		Dim f1 As Short
		Dim c0 As Integer
		Dim l As Integer
		
		Dim red As Integer
		Dim green As Integer
		
		'These are in fact the double widdle's values
		Dim xmin1 As Double
		Dim xmax1 As Double
		Dim ymin1 As Double
		Dim ymax1 As Double
		
		'reset the filterz atrix
		ReDim filterz(nbc, limi, maxpt)
		
		'always from O to z - here 2 situations may occures: 1(y1=y2 or x1=x2
		' then there is no need to consider or more points the resulting score
		'formula for the score=f(x2-x1,y2-y1) L or CP must be infinite must
		'have a big value? in order to assure ivaressanz of ratio 0/0 as ? for instance:
		If (filterx1 < filterx2) Then
			xmin1 = filterx1
			xmax1 = filterx2
		Else
			xmin1 = filterx2
			xmax1 = filterx1
		End If
		
		If (filtery1 < filtery2) Then
			ymin1 = filtery1
			ymax1 = filtery2
		Else
			ymin1 = filtery2
			ymax1 = filtery1
		End If
		
		' plotting case only this assigment is usefull
		'coordinate and its calculation is not usefull...
		' this file are to be loaded into selected file
		' remember in the coordinate calculation there are 2 steps:
		' first with all points and then filtered data over period filter etc
		' i.e and with cut off value bigger than ... etc
		' the first file depend only on x limin x limax know and y limit
		' min limaxi known but second file depend on others software parameter
		' therefore it most then be processed to obtain the final nbr of point average
		' and the real min and max of values and a new calculation of coordinate it self
		' element most then be done again
		If filterx1 = filterx2 Or filtery1 = filtery2 Then Exit Sub
		
		'filterz are set only if in the appropriate range
		For f = 1 To nbc
			'from cut off to cut off the number of point can change
			
			limi1 = 1
			limita = nop(f)
			c0 = 0
			If nop(f) <= msg367 Or nof3 = "o" Then wart(rajou, CInt(f))
			For l = 1 To nop(f)
				c0 = c0 + 1
				' Above msg367 points, unless nof3 is "o", progress goes through ifprgri per point
				' instead of wart.
				If nop(f) > msg367 And nof3 <> "o" Then Call ifprgri(limita, l, c0, f)
				' Leaving here skips dwart and the rescaling, and filterz stays partly filled.
				If testkit(1) = True Then Exit Sub
				
				' Beyond 32766 points the index no longer fits a Short, so modnlg splits it into a
				' block limi1 and a position ijl inside it; up to that point block 1 is used with
				' ijl = l.
				If l > 32766 Then
					limi1 = modnlg(limi1, l, ijl)
				Else
					ijl = l
				End If
				
				If qdat <> "o" Then
					If coord(f, limi1, ijl, 1) > xmin1 And coord(f, limi1, ijl, 1) < xmax1 Then
						If coord(f, limi1, ijl, 2) > ymin1 And coord(f, limi1, ijl, 2) < ymax1 Then
							filterz(f, limi1, ijl) = 1
							If f1 = 0 And c1 = 1 Then red = red + 1
							f1 = 1
							c1 = 0
						Else
							filterz(f, limi1, ijl) = 0
							If f1 = 1 And c1 = 0 Then green = green + 1
							c1 = 1
							f1 = 0
						End If
					Else
						filterz(f, limi1, ijl) = 0
					End If
				Else
					' This branch compares x with the integer bounds as given, so that pair must
					' come lower first, and y with ymin1 and ymax1. Points on an edge
					' are excluded in both branches.
					If coord(f, limi1, ijl, 1) > filterx1d And coord(f, limi1, ijl, 1) < filterx2d Then
						If coord(f, limi1, ijl, 2) > ymin1 And coord(f, limi1, ijl, 2) < ymax1 Then
							filterz(f, limi1, ijl) = 1
						Else
							filterz(f, limi1, ijl) = 0
						End If
					Else
						filterz(f, limi1, ijl) = 0
					End If
				End If
			Next l
		Next f
		
		' After the loop f is nbc + 1, so dwart runs only when the last column met the same
		' condition that made wart run for it.
		If nop(f - 1) <= msg367 Or nof3 = "o" Then dwart((rajou))
		
		chvarx0 = "O"
		chvarx = "O"
		If chvary = "N" Then chvary = "O"
		
		'We defined call the procedure
		Call echellex2(xmin1, xmax1)
		Call echelley2(ymin1, ymax1)
		
	End Sub
	Public Sub pclose(ByRef nf As Short)
		
		Dim ida, nopen As Short
		Dim bug As Short
		Dim i As Short
		
		On Error GoTo 99
		
		If nf <> 0 Then
			FileClose(nf)
			popeni(nf) = 0
		Else
			
			For i = 0 To 5
				If wdbgopened(i) = 1 Then nopen = nopen + 1
			Next i
			
			' With no debug file flagged every open file is closed; otherwise only numbers 1 to
			' UBound(popeni) are closed, so higher numbers stay open.
			If nopen = 0 Then
				FileClose()
			Else
				For ida = 1 To UBound(popeni)
					FileClose(ida)
				Next ida
			End If
			For ida = 1 To UBound(popeni)
				popeni(ida) = 0
			Next ida
			For i = 0 To 14
				newfn(i, 2) = 0
			Next i
		End If
		
Exit0: 
		If dbgfileopen1 = 1 Then dbgfileopen1 = 0
		Exit Sub
99: 
		' Error 9 is a subscript out of range; it skips the remaining resets and goes straight to
		' Exit0.
		If Err.Number = 9 Then
			bug = 1
			Resume Exit0
		End If
		errorplus()
		' Yes resumes after the failing statement; any other answer ends through sortie1.
		If showmess(1, ErrorToString() & msgplus & " ; " & mess(101, 0), 20, mess(98, 0)) = MsgBoxResult.Yes Then
			Resume Next
		Else : Resume 104
104: 
			sortie1()
		End If
		
	End Sub
	
	'FLAGTOOL selects the toolbar according to the used language
	'not used for now
	
	Public Sub flagtool()
		
		Dim no, n As Short
		Dim nflag As Short
		
		no = 11
		nflag = 11
		
		' no is reassigned, so buttons 11, 12 and 13 of toolbar 2 are used; each language case
		' shows exactly one (-1) and hides the other two. Any other combination leaves them
		' unchanged.
		n = 12
		no = 13
		If langue = "F" And (languep = "A" Or languep = "") Then
			Call toolbar_butcol_visible(2, no, -1)
			Call toolbar_butcol_visible(2, n, 0)
			Call toolbar_butcol_visible(2, nflag, 0)
		End If
		
		If langue = "F" And languep = "U" Then
			Call toolbar_butcol_visible(2, nflag, 0)
			Call toolbar_butcol_visible(2, n, -1)
			Call toolbar_butcol_visible(2, no, 0)
		End If
		
		If langue = "A" Then
			Call toolbar_butcol_visible(2, no, 0)
			Call toolbar_butcol_visible(2, n, 0)
			Call toolbar_butcol_visible(2, nflag, -1)
		End If
		
		Call toolbar_managemnt("refresh")
		
	End Sub
	
	Public Sub deprecated_1()
	End Sub
	Public Sub srcdim()
		
		Dim bidon As Boolean
		
		bidon = True
		
		src1a = 0
		src2a = 0
		src3a = tabsrc(0)
		src4a = tabsrc(1)
		
	End Sub
	Public Sub searmdls(ByRef n As Short)
		
		Dim i, iva As Short
		Dim mess1, mess0 As String
		
		On Error GoTo 99
		
		' checking if the creation is not abort (the loop find mdlfree is
		' located here to avoid introducing a new variable in shema1
		For i = mdlt To 0 Step -1
			mess1 = director & "\mdl" & i & extmdl
			mess0 = director & "\mdl" & i & ".txt"
			If fileexists(mess1) And fileexists(mess0) Then
				mdlfree = i + 1
				If mdlfree > 100 Then iva = showmess(0, mess(1054, 0), vbInformation, "information")
				
				If program = "environdvt" Then
					' n >= 0 returns here with mdlfree set, before the names for model n or
					' dirfigur are assigned.
					If n >= 0 Then Exit Sub
					mdlfile1(inst) = mess1
					mdlfile2 = mess0
				Else
					'mdl1 doit prendre en compte si les prog1 laissent ouvert le fichier
					'si il est vide et si x12wr n est pas en route?
					'mdlfile1 est un tableau qui contient les noms fich. en cour...
					'et inst etablit la connexion
					If mdlfile1(inst) = "" Then
						mdlfile1(inst) = director & "\mdl" & mdlfree & extmdl
						sessifi = sessifi & ";" & mdlfile1(inst)
					Else
						mdlfile1(inst + 1) = director & "\mdl" & mdlfree & extmdl
						sessifi = sessifi & ";" & mdlfile1(inst + 1)
					End If
					mdlfile2 = director & "\mdl" & mdlfree & ".txt"
				End If
				
				Exit For
			End If
		Next i
		If program = "environdvt" And n >= 0 Then
			mess1 = director & "\mdl" & n & extmdl
			mess0 = director & "\mdl" & n & ".txt"
			mdlfile1(inst) = mess1
			mdlfile2 = mess0
		End If
		
		dirfigur = n
		Exit Sub
		
99: 
		errorplus()
		If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = MsgBoxResult.Yes Then
			Resume Next
		Else : Resume 4
4: 
			repet = repet + 1
			varquit = "O"
			sortie()
		End If
	End Sub
	Public Function getf4(ByRef a As Short, ByRef b As Short) As String
		Dim da, iva As Short
		Dim lre As Boolean
		Dim sr As Short
		
		If popeni(4) = 0 Then
			If b <> 1 Then lre = False
			
			If xcom <> "1" Then
				sr = Len(fiche4)
			Else
				sr = Len(fiche6)
			End If
			' Record length matches the record type read below, chosen by xcom.
			da = popen(0, fichier4, 4, "r", sr, 0)
		End If
		
		If xcom <> "1" Then
			' ne = 1 with nf = 44 or 46 makes fget read record a from file 4 without reopening it;
			' if a is past the end, the name from the previous read is returned.
			iva = fget(1, 44, a, 0, 4, "r")
			getf4 = fiche4.varnomi
		Else
			iva = fget(1, 46, a, 0, 6, "r")
			getf4 = fiche6.varnomi
		End If
		
		If popeni(4) = 1 And b = 2 Then pclose(4)
		
	End Function
End Module
