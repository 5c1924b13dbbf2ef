' Manages a three-filter selection scheme and a few screen and array setup steps. Filter choices
' are bit masks where filter 1 is bit 1, filter 2 is bit 2 and filter 3 is bit 4. filternum sets
' filsubst, which filteradd and majposi then read to derive filter numbers and a position
' character. filterec stores filter comments in records 23 to 25 of file 4, and filtersel reads
' them back to prompt for a mask. filterlist, filterget and filop interpret such masks.
Option Strict Off
Option Explicit On
Partial Module ENTRYZ
	
	''' <summary>
	''' Set to "n" or "o" only by filternum; with "n", filteradd and majposi compute from filn(n),
	''' otherwise they return fixed values.
	''' </summary>
	Private filsubst As String
	
	''' <summary>
	''' Text that filterec writes into the comment record of the chosen filter slot in file 4.
	''' </summary>
	Private filcoment As String
	
	Public sp As Single
	
	''' <summary>
	''' Sizes coord from nbc, lim and maxpt; returns 1 on success and 0 after any allocation error,
	''' also setting varquit to "O".
	''' </summary>
	Public Function redimerr(ByVal lim As Short) As Short
		On Error GoTo Lerror
        ReDim coord(nbc, lim, maxpt, 3)
        redimerr = 1
		Exit Function
Lerror: 
		errorplus()
		
		' Error 7 is the runtime out-of-memory error, so it gets its own message; other errors
		' show the runtime text plus msgplus.
		Select Case Err.Number
			Case 7
				redimerr = showmess(0, mess(1309, 0), 16, mess(98, 0))
			Case Else
				redimerr = showmess(0, ErrorToString() & msgplus, 16, mess(98, 0))
		End Select
		' Jumping to Not_Ready overwrites whatever showmess returned, so the caller always sees 0
		' on failure.
		Resume Not_Ready
		
Not_Ready: 
		varquit = "O"
		redimerr = 0
		
	End Function
	
	''' <summary>
	''' Closes output 0, counts another repetition in repet and flags the run to quit.
	''' </summary>
	Public Sub sortie3()
		pclose(0)
		repet = repet + 1
		varquit = "O"
	End Sub
	
	''' <summary>
	''' Resets the current view bounds to the stored mandel bounds.
	''' </summary>
	Public Sub fileror()
		
		x1 = mandelx1
		x2 = mandelx2
		y1 = mandely1
		y2 = mandely2
	End Sub
    ''' <summary>
    ''' With filsubst "n", a value of 0 to 3 is added to filn(n) and the last character of the sum
    ''' is returned; other values set witnes and return an empty string.
    ''' </summary>
    Function filteradd(ByRef curfilter As String, ByRef n As Short) As String
        Dim mlsi As String = "", num As Short
        If filsubst = "n" Then
            num = CShort(Val(curfilter))
            Select Case num
                Case 0 To 3
                    ' For example filn(n)=2 and curfilter "1" give 3, so "3"; a two-digit sum such
                    ' as 12 keeps only "2".
                    mlsi = Right(filn(n) + num, 1)
                Case Else
                    witnes = 1
            End Select
        Else
            mlsi = "1"
        End If
        ' witnes is shared state and is not cleared here, so a flag left set earlier also raises
        ' message 992.
        If witnes = 1 Then nomodmsg(992)
        filteradd = mlsi
    End Function
    ''' <summary>
    ''' Saves filcoment as the comment for filter n, which is 1 to 3. The filter's slot is record
    ''' 26-n of file 4, so 25, 24 or 23.
    ''' </summary>
    Sub filterec(ByRef n As Short)
        Dim i As Short, text As String, ver(25) As Short
        ' Reads records 25 down to 25-n and notes in ver which filter tag, 1 to 3, each non-empty
        ' record carries; empty records leave ver at 0.
        For i = 25 To 25 - n Step -1
            FileGet(4, fiche4, i)
            If fiche4.texti <> "" Then
                f = 1
                Do
                    ' f is not local, so the loop counter is module-level state that stays at its
                    ' last value afterwards.
                    text = "lter :" & f
                    If InStr(fiche4.texti, text) >= 1 Then
                        ver(i) = f
                        Exit Do
                    Else
                        f = f + 1
                    End If
                Loop Until f > 3

            End If
        Next i
        ' If the slot holds text tagged for another filter, that record is first moved one slot
        ' down, for example 25 to 24, so it is not lost before the new comment is written.
        Select Case n
            Case 1
                FileGet(4, fiche4, 25)
                If fiche4.texti <> "" And ver(25) <> 1 Then
                    FilePut(4, fiche4, 24)
                    fiche4.texti = filcoment
                    FilePut(4, fiche4, 25)
                Else
                    fiche4.texti = filcoment
                    FilePut(4, fiche4, 25)
                End If
            Case 2
                FileGet(4, fiche4, 24)
                If fiche4.texti <> "" And ver(24) <> 2 Then
                    FilePut(4, fiche4, 23)
                    fiche4.texti = filcoment
                    FilePut(4, fiche4, 24)
                Else
                    fiche4.texti = filcoment
                    FilePut(4, fiche4, 24)
                End If
            Case 3
                FileGet(4, fiche4, 23)
                If fiche4.texti <> "" And ver(23) <> 3 Then
                    FilePut(4, fiche4, 22)
                    fiche4.texti = filcoment
                    FilePut(4, fiche4, 23)
                Else
                    fiche4.texti = filcoment
                    FilePut(4, fiche4, 23)
                End If
        End Select
        ' Caps fiche3.ligni at 25-n so the record pointer stays below the filter slots, for
        ' example 24 for n=1. It then saves fiche3 as record 1 of file 3.
        If fiche3.ligni > 25 - n Then fiche3.ligni = 25 - n
        FilePut(3, fiche3, 1)
    End Sub
    ''' <summary>
    ''' Returns the number of the highest filter present in a mask, for example 5 (1 and 3) gives 3.
    ''' Values outside 0 to 7 return 0.
    ''' </summary>
    Function filterget(ByRef curfil As String) As Short
        Select Case CShort(Val(curfil))
            Case 0
                filterget = 0
            Case 1
                filterget = 1
            Case 2, 3
                filterget = 2
            Case 4 To 7
                filterget = 3
        End Select
    End Function
    ''' <summary>
    ''' Turns a mask into the list of filter numbers, for example 6 gives "(2,3)".
    ''' </summary>
    Function filterlist(ByRef n As Short) As String
        Select Case n
            Case 0
                filterlist = "(0)"
            Case 1
                filterlist = "(1)"
            Case 2
                filterlist = "(2)"
            Case 3
                filterlist = "(1,2)"
            Case 4
                filterlist = "(3)"
            Case 5
                filterlist = "(1,3)"
            Case 6
                filterlist = "(2,3)"
            Case 7
                filterlist = "(1,2,3)"
            Case Else
                filterlist = ""
        End Select
    End Function
    ''' <summary>
    ''' Decides, from the filters recorded in fiche3.filtri, which filter slot to use and sets
    ''' filsubst. Yes with one or two filters returns the next slot (2 or 3), but with "o" it
    ''' returns 0. When all three are in use, yes reuses slot 1 and no quits the run, returning 0.
    ''' </summary>
    Function filternum() As Short
        Dim answer, answ As Short
        Select Case fiche3.filtri
            Case "o", "2", "1"
                ' Style 36 is question icon plus Yes/No buttons in the MsgBox convention.
                answer = showmess(1, mess(990, 0), 36, mess(991, 0))
                If answer = vbYes Then
                    filsubst = "n"
                    If fiche3.filtri = "1" Then filternum = 2
                    If fiche3.filtri = "2" Then filternum = 3
                Else
                    filsubst = "o"
                    Return 1
                End If
            Case "3"
                answ = showmess(1, mess(993, 0), 36, mess(991, 0))
                If answ = vbYes Then
                    filternum = 1
                    filsubst = "o"
                Else
                    repet = repet + 1
                    varquit = "O"
                    Exit Function
                End If
            Case "n"
                Return 1
            Case Else
                Return 1
        End Select
    End Function
    ''' <summary>
    ''' Asks which stored filters to apply and returns their mask. A v that is not numeric, or is 1
    ''' or less, returns 1. Cancel, a testkit hit, or a v with no prompt case returns 0.
    ''' </summary>
    Function filtersel(ByRef v As String) As Short
        Dim selfilb As Short, answ As String, commande As String = "", j As Short
        ' Pointer 11 is the hourglass; it is cleared during the prompt and restored at outilt.
        If drs_mousepointer(0, 0) = 11 Then
            drz_mousepointer(0, 0, 0)
            j = 11
        End If
        If Not (isi13numerik(v) And Val(v) > 1) Then
            selfilb = 1

        Else
            Select Case v

                Case "2"

                    ReDim ecom(2)
                    FileGet(4, fiche4, 25)
                    ecom(1) = fiche4.texti
                    FileGet(4, fiche4, 24)
                    ecom(2) = fiche4.texti
                    ' The prompt shows each slot's stored comment, separated by q, and then the
                    ' accepted answers.
                    commande = mess(996, 0) & q & ecom(1) & q & ecom(2) & q & mess(997, 0) & " '1','2', '12'"

                Case "3"

                    ReDim ecom(3)
                    FileGet(4, fiche4, 25)
                    ecom(1) = fiche4.texti
                    FileGet(4, fiche4, 24)
                    ecom(2) = fiche4.texti
                    FileGet(4, fiche4, 23)
                    ecom(3) = fiche4.texti
                    commande = mess(996, 0) & q & ecom(1) & q & ecom(2) & q & ecom(3) & q & mess(997, 0) & " '1','2','3', '12','13','23','123'"

            End Select
' Each pass re-shows the prompt through evalutext, and the reply comes back in intermed.
nexti:
            udrzload()
            Texte1 = concatext(1, commande)
            antwort = "o"
            multilin = "o"
            evalutext()
            If testkit(1) Then
                sortie2()
                GoTo outilt
            End If

            If intermed = "annul" Then GoTo outilt
            answ = intermed
            Select Case v

                Case "2"
                    If answ <> "1" And answ <> "2" And answ <> "12" Then
                        ' An invalid reply adds message 998 in front and asks again, so the prompt
                        ' grows with each retry.
                        commande = mess(998, 0) & commande
                        GoTo nexti
                    Else
                        Select Case answ
                            Case "1"
                                selfilb = 1
                            Case "2"
                                selfilb = 2
                            Case "12"
                                selfilb = 3
                            Case Else
                                selfilb = 0
                        End Select
                    End If

                Case "3"
                    If answ <> "1" And answ <> "2" And answ <> "3" And answ <> "12" And answ <> "13" And answ <> "23" And answ <> "123" Then
                        commande = mess(998, 0) & q & commande
                        GoTo nexti
                    End If

                    ' Digits map to mask bits, for example "13" is 1+4=5 and "23" is 2+4=6.
                    Select Case answ
                        Case "1"
                            selfilb = 1
                        Case "2"
                            selfilb = 2
                        Case "3"
                            selfilb = 4
                        Case "12"
                            selfilb = 3
                        Case "13"
                            selfilb = 5
                        Case "23"
                            selfilb = 6
                        Case "123"
                            selfilb = 7
                        Case Else
                            selfilb = 0
                    End Select

            End Select
        End If

outilt:
        If j = 11 Then drz_mousepointer(0, 0, 11)
        Return selfilb
    End Function
    ''' <summary>
    ''' Computes usable height hliu and width lcou from hli and lco; snst is not read.
    ''' </summary>
    Sub hlilco(ByRef snst As Short)
        If dpixtab = "O" Then
            If y1 > 0 Then
                pixpv = 2
                hliu = hli - 5 + pixpv
            Else
                hliu = hli
            End If
            lcou = lco
            ' With dpixtab "O" and y1>0, hliu is hli-3, so hli=100 gives hecr =
            ' resov*0.97*nhpt/hpt.
            hecr = resov * (hliu / hli) * nhpt / hpt
        Else
            hliu = hli - 5 - lblanc
            lcou = lco - cblanc
        End If
    End Sub
    ''' <summary>
    ''' Fits Image1 to the form, clears it, and sets an 80x54 scale. If initres changes resoh, the
    ''' old value is kept in prevreso.
    ''' </summary>
    Sub initf1()
        dpf1 = 1
        Feuille1.Image1.Height = Feuille1.Height
        Feuille1.Image1.Width = Feuille1.Width
        drz_cls(11, 0)
        urreso = resoh
        initres()
        drz_scaleheight(11, 0, 54)
        drz_scalewidth(11, 0, 80)
        If urreso <> resoh Then
            prevreso = urreso
            urreso = resoh

        End If
    End Sub
    ''' <summary>
    ''' Returns -1 (True) for numeric text with no fractional part, for example "4", and 0 for "4.5"
    ''' or non-numeric text.
    ''' </summary>
    Function isint(ByRef number As String) As Short
        If Not isi13numerik(number) Then
            Return 0
        End If
        If CDbl(number) = Int(CDbl(number)) Then
            Return -1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Builds the one-character position code in fiche3.filposi from its current character code and
    ''' filn(n).
    ''' </summary>
    Sub majposi(ByRef n As Short)
        Dim replet As String, replen As Short
        If filsubst = "n" Then
            Select Case ascp(fiche3.filposi)
                Case 97 To 99
                    ' Codes 97 to 99 are "a" to "c"; for example "a" with filn(n)=1 gives 98, "b".
                    replen = ascp(fiche3.filposi) + filn(n)
                Case 0, 32, 42, 43, 45
                    ' NUL, space, "*", "+" or "-" restart from 96+filn(n), so filn(n)=1 gives "a".
                    ' Any other character becomes the digit of filn(n) and raises message 992.
                    replen = 48 + filn(n) + 48
                Case Else
                    replen = 48 + filn(n)
                    witnes = 1
            End Select
            replet = Chr(replen)
            fiche3.filposi = replet
        Else
            fiche3.filposi = "a"
        End If
        If witnes = 1 Then nomodmsg(992)
    End Sub
    ''' <summary>
    ''' Tests whether a record's filter mask ficha matches the selected mask selfilb.
    ''' </summary>
    Function filop(ByRef ficha As Short, ByRef selfilb As Short) As Short
        Dim fichat, selfil2b As Short

        selfil2b = 7 - selfilb

        fichat = (ficha Or selfil2b)
        ' Since 7-selfilb and selfilb share no bits, this equals ficha And selfilb; for example
        ' ficha=4 and selfilb=5 give (4 Or 2) And 5 = 4.
        fichat = (fichat And selfilb)
        ' The first comparison is always true, so only usrfiltrmod chooses the mode. Empty or
        ' "union" takes the first branch, which tests fichat and its decalr values against 1.
        If "union" = "union" And (usrfiltrmod = "" Or usrfiltrmod = "union") Then
            If decalr(fichat, 2) = 1 Or decalr(fichat, 1) = 1 Or fichat = 1 Then
                Return 1
            Else
                Return 0
            End If
        Else
            ' Any other mode needs every selected filter present; in the example above, 4 is not
            ' 5, so the result is 0.
            If fichat = selfilb Then
                Return 1
            Else
                Return 0
            End If
        End If

    End Function
End Module
