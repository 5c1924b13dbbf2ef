' Drives a progress window (Feuille3) and holds small helpers for form sizing, file checks and
' folders. progri1 sets Feuille3 up as a text-only message box, while progri2 sets it up as a
' progress bar: on the first step (cpto = 1) it calls progri2cpl to enlarge the form, then draws a
' bar on Image1 on later steps. progri2cpl sets f3v2 to 1, and inifdim reads that flag to pick the
' larger size for form 3. inifdim and rinitdim share the fwidth/fheight tables: column 0 holds a
' design size, and column 1 holds a scaled size or the form's actual size.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Module PRINCIPZ
    ''' <summary>
    ''' Set to Feuille3's height only on the first progress step of progri2, when cpto = 1.
    ''' </summary>
    Dim gy As Single

    ''' <summary>
    ''' Acts only when cpto = 1. When c &gt; 0, the text starts with a "c/enbc" counter before
    ''' message 367 and the progress info.
    ''' </summary>
    Sub progri1(ByRef cpto As Integer, ByRef c As Short)
        If cpto = 1 Then
            Feuille3.altvisible(0, 1)
            Feuille3.Text1m.BackColor = System.Drawing.ColorTranslator.FromOle(txviolet)
            If c > 0 Then
                Feuille3.Text1m.Text = mess(577, 0) & CStr(c) & "/" & CStr(enbc) & q & mess(367, 0) & " ; " & infoprogres
            Else
                Feuille3.Text1m.Text = mess(367, 0)
            End If
            Feuille3.Commande1.Enabled = False
            If program = "progsuit5" Then
                Feuille3.Commande2.Enabled = True
            Else
                Feuille3.Commande2.Enabled = False
            End If
            Feuille3.Commande3.Enabled = False
            Feuille3.Commande4.Enabled = False
            ' Centres Check1 vertically on Text1m, e.g. Top 100, Height 300 and Check1 height 200
            ' give 100 + 150 - 100 = 150.
            Feuille3.Check1.Top = Feuille3.Text1m.Top + Feuille3.Text1m.Height / 2 - Feuille3.Check1.Height / 2
            Feuille3.Check1.Left = (Feuille3.Text1m.Left + Feuille3.Text1m.Width) * 1.02
            Feuille3.Width = (Feuille3.Check1.Left + Feuille3.Check1.Width) * 1.1
            ' Keeps the gap between the form's Height and drs_scaleheight(3, 0), then adds 110% of
            ' the text box's bottom edge.
            Feuille3.Height = Feuille3.Height - drs_scaleheight(3, 0) + (Feuille3.Text1m.Top + Feuille3.Text1m.Height) * 1.1
            Feuille3.Check1.Enabled = True
            Feuille3.Check1.Visible = True
            Feuille3.Show()
            Feuille3.Text1m.Focus()
        End If

    End Sub
	''' <summary>
	''' Call with cpto = 1 first, so the form gets its enlarged layout before any bar is drawn.
	''' Later calls only refresh the text and, every hundredth value, the bar.
	''' </summary>
	Sub progri2(ByRef limita As Integer, ByRef valeura As Integer, ByRef cpto As Integer, ByRef c As Short)
		Dim drt As Single
		Dim dtb As Single
		If cpto = 1 Then
			gy = Feuille3.Height
		End If
		' Any language code other than "A" selects the infoprogresf text.
		If langue <> "A" Then
			infoprogres = infoprogresf
		Else
			infoprogres = infoprogresa
		End If
		Feuille3.altvisible(0, 1)
		Feuille3.Text1m.BackColor = System.Drawing.ColorTranslator.FromOle(txviolet)
		If c > 0 Then
			Feuille3.Text1m.Text = mess(577, 0) & CStr(c) & "/" & CStr(enbc) & q & mess(367, 0) & " ; " & infoprogres
		End If
		If Not Feuille3.Visible Then
			udrzload()
		End If
		If cpto = 1 Then
			progri2cpl()
		End If
		progril = "o"
		Feuille3.Show()
		' Draws only when valeura is a multiple of 100. With 250, 2.5 differs from Int = 2, so
		' nothing is drawn. With 300, the values match, and for Image1.Width 2000 and limita 1200
		' the bar is 2000 * 300 / 1200 = 500 wide.
		If valeura / 100 = Int(valeura / 100) Then
			drt = Feuille3.Image1.Width * valeura / limita
			dtb = Feuille3.Image1.Height
			drz_line((32 - 1), 0, 0, 0, drt, dtb, 0, 1, QBColor(10), "BF")
			Feuille3.Image1.Refresh()
            ' Lets the window repaint the bar while the caller's loop keeps running.
            System.Windows.Forms.Application.DoEvents()
		End If
	End Sub
	'


    Sub razvq()
        ' Resets the mouse pointer through drz_mousepointer, then restores a fixed set of globals;
        ' varquit goes back to "N".
        drz_mousepointer(0, 0, 0)
        t50 = "" : mportrait = "*" : modio = "**" : fempty = "" : varquit = "N" : varquit2 = "" : varcont = "" : varquit_opn = "" : f3cd4 = ""
    End Sub
    ''' <summary>
    ''' Adds the progress controls (Commande5, Commande6, Check1 and Image1) to Feuille3. Commande2
    ''' is enabled only when program is "progsuit5".
    ''' </summary>
    Sub progri2cpl()
        Feuille3.Commande1.Enabled = False
        If program = "progsuit5" Then
            Feuille3.Commande2.Enabled = True
        Else
            Feuille3.Commande2.Enabled = False
        End If
        Feuille3.Commande3.Enabled = False
        Feuille3.Commande4.Enabled = False
        Feuille3.Commande5.Enabled = True
        Feuille3.Commande6.Enabled = True
        Feuille3.Check1.Enabled = True
        Feuille3.Image1.Enabled = True
        Feuille3.Commande5.Visible = True
        Feuille3.Commande6.Visible = True
        Feuille3.Check1.Visible = True
        Feuille3.Image1.Visible = True
        Feuille3.Text1m.Text = mess(923, 0)
        ' New height is 110% of Image1's bottom edge plus the gap between Height and
        ' drs_scaleheight(3, 0).
        Feuille3.Height = (Feuille3.Image1.Top + Feuille3.Image1.Height) * 1.1 + (Feuille3.Height - drs_scaleheight(3, 0))
        Feuille3.Top = wxi(0, wqs(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - wqs(Feuille3.Height) - resov, 1, "y")

        Feuille3.Width = (Feuille3.Commande6.Left + Feuille3.Commande6.Width) * 1.025
        drz_autoredraw(31, 0, -1)
        ' Records the resized form in fwidth/fheight(3, 1). Setting f3v2 makes later inifdim(3)
        ' calls use the larger form-3 size.
        rinitdim(3)
        f3v2 = 1
    End Sub
    ''' <summary>
    ''' Returns popen's result for the path, or 0 if testkit(4) is true before the result is stored.
    ''' Error 53 resumes at the statement after the failing one, so the return keeps its default 0.
    ''' </summary>
    Function fileexist2(ByRef Path As String) As Short
        On Error GoTo idle
        Dim b As Short
        Dim fileexist2v As Short
        b = FreeFile()
        fileexist2v = popen(-2, Path, b, "i", 0, 0)

        If testkit(4) Then Exit Function
        fileexist2 = fileexist2v
        pclose(b)
        Exit Function
idle:
        ' The message boxes in this handler appear only for paths containing "39.txt".
        If InStr(Path, "39.txt") > 0 Then
            MsgBox("in errors")
        End If
2500:
        If Err.Number = 53 Then Resume Next 'passages successifs
        If InStr(Path, "39.txt") > 0 Then
            MsgBox("appel filerrrors")
        End If
        intreturn = FileErrors(Path, "", 0)
        If InStr(Path, "39.txt") > 0 Then
            MsgBox("retour appel filerrrors")
        End If

        ' FileErrors decides the outcome. 0 retries the failing statement and 1 skips it. 2 ends
        ' the program, and any other value reaches Done, which sets varquit to "O" and calls
        ' sortie.
        If intreturn = 0 Then Resume
        If intreturn = 1 Then Resume Next
        If intreturn = 2 Then
            MsgBox("Unrecoverable Error")
            End
        Else
            MsgBox("Unknown Error")
            Resume Done
        End If
Done:
2520:
        varquit = "O" : sortie()

    End Function
    ''' <summary>
    ''' Fills tabval with the string's length in slot 0 and ascp codes in slots 1 to 255, with zeros
    ''' after the last character. For "AB", slots 1 and 2 hold codes and slots 3 to 255 hold 0.
    ''' Characters past 255 are dropped, but slot 0 still holds the full length.
    ''' </summary>
    Sub totab255(ByRef strvar As String)
        Dim i As Short
        tabval(0) = Len(strvar) : i = 1
2515:
        If True Then
            If i <= Len(strvar) Then
                tabval(i) = (ascp(Mid(strvar, i, 1)))
            Else
                tabval(i) = 0
            End If
        End If

        i = i + 1
        If i <= 255 Then GoTo 2515
    End Sub
    Sub form7show(ByRef m As Short)
        ' showing is 1 only while the show call runs. m = 1 shows the form through drz_showmodal,
        ' and any other value shows it modelessly.
        showing = 1
        If m = 1 Then
            drz_showmodal(7, 0, 0)
        Else
            Feuille7.Show()
        End If
        showing = 0
    End Sub
    Sub inifdim(ByRef fl As Short)
        ' ReDim without Preserve clears every form's entries, so after the call only form fl has
        ' sizes.
        ReDim fwidth(13, 2), fheight(13, 2)
        disposed_f(fl) = 0
        Select Case fl
            Case 2
                fwidth(fl, 0) = wxi(0, 11250, 0, "x")
                fheight(fl, 0) = wxi(0, 5955, 0, "y")
            Case 3
                ' Form 3 has two design sizes, picked by f3v2, and f3v2do records which one was
                ' used.
                If f3v2 = 1 Then
                    fheight(fl, 0) = wxi(0, 2404, 0, "y")
                    fwidth(fl, 0) = wxi(0, 10470, 0, "x")
                    f3v2do = 1
                Else
                    fheight(fl, 0) = wxi(0, 1742, 0, "y")
                    fwidth(fl, 0) = wxi(0, 9844, 0, "x")
                    f3v2do = 0
                End If
            Case 4
                fwidth(fl, 0) = wxi(0, 9200, 0, "x")
                fheight(fl, 0) = wxi(0, 4950, 0, "y")
            Case 5
                fwidth(fl, 0) = wxi(0, 9600, 0, "x")
                fheight(fl, 0) = wxi(0, 6375, 0, "y")
            Case 6
                fwidth(fl, 0) = wxi(0, 8160, 0, "x")
                fheight(fl, 0) = wxi(0, 5400, 0, "y")
            Case 7
                fwidth(fl, 0) = wxi(0, 8805, 0, "x")
                fheight(fl, 0) = wxi(0, 7440, 0, "y")
            Case 8
                fwidth(fl, 0) = wxi(0, 9900, 0, "x")
                fheight(fl, 0) = wxi(0, 7320, 0, "y")
            Case 9
                fwidth(fl, 0) = wxi(0, 5910, 0, "x")
                fheight(fl, 0) = wxi(0, 5220, 0, "y")
            Case 10
                fwidth(fl, 0) = wxi(0, 9000, 0, "x")
                fheight(fl, 0) = wxi(0, 4875, 0, "y")
            Case 11
                fwidth(fl, 0) = wxi(0, 4680, 0, "x")
                fheight(fl, 0) = wxi(0, 3195, 0, "y")
            Case 12
                fwidth(fl, 0) = wxi(0, 10155, 0, "x")
                fheight(fl, 0) = wxi(0, 9690, 0, "y")
        End Select
        Dim resofh, resofv As Single
        ' Scales the design size by the resolution over 1024x768. For example, resoh 1280 gives
        ' 1.25, so a width of 9000 becomes 11250. Any fl outside 2 to 12 leaves both columns at 0.
        resofh = resoh / 1024
        resofv = resov / 768
        fwidth(fl, 1) = Int(fwidth(fl, 0) * resofh)
        fheight(fl, 1) = Int(fheight(fl, 0) * resofv)
    End Sub
    ''' <summary>
    ''' Overwrites column 1 with the form's current size. Any fl outside 2 to 12 changes nothing.
    ''' </summary>
    Sub rinitdim(ByRef fl As Short)
        Select Case fl
            Case 2
                fwidth(fl, 1) = Feuille2.Width
                fheight(fl, 1) = Feuille2.Height
            Case 3
                fwidth(fl, 1) = Feuille3.Width
                fheight(fl, 1) = Feuille3.Height
            Case 4
                fwidth(fl, 1) = Feuille4.Width
                fheight(fl, 1) = Feuille4.Height
            Case 5
                fwidth(fl, 1) = Feuille5.Width
                fheight(fl, 1) = Feuille5.Height
            Case 6
                fwidth(fl, 1) = Feuille6.Width
                fheight(fl, 1) = Feuille6.Height
            Case 7
                fwidth(fl, 1) = Feuille7.Width
                fheight(fl, 1) = Feuille7.Height
            Case 8
                fwidth(fl, 1) = Feuille8.Width
                fheight(fl, 1) = Feuille8.Height
            Case 9
                fwidth(fl, 1) = Feuille9.Width
                fheight(fl, 1) = Feuille9.Height
            Case 10
                fwidth(fl, 1) = Feuille10.Width
                fheight(fl, 1) = Feuille10.Height
            Case 11
                fwidth(fl, 1) = feuille11.Width
                fheight(fl, 1) = feuille11.Height
            Case 12
                fwidth(fl, 1) = feuille12.Width
                fheight(fl, 1) = feuille12.Height
        End Select
    End Sub
    Sub mdnvs(ByRef c As Short)
        Dim retun As Short
        Dim rettemp As Short
        Dim ret313 As Short
        Select Case c
            Case 0
                Dim k As String
                ' When c:\temp already exists, ctemp becomes -1 so later calls skip the check.
                If ctemp = 0 Then
                    If Not direxists("c:\temp") Then
                        k = "c:\temp"
                        rettemp = make_dir(k)
                    Else
                        ctemp = -1
                    End If
                End If
                If Not direxists(director) Then
                    k = director
                    ret313 = make_dir(k)
                End If
                ' Shows the information message only when the summed make_dir results are
                ' positive.
                If rettemp + ret313 > 0 Then
                    Dim retus As Short
                    retus = showmess(0, mess(1101, 0), 64, "information") ' répertoires créés
                End If
            Case 1
                ' Creates the "unpaired" subfolder of director only if it is missing, and stores
                ' its path in directorun.
                If Not direxists(director & "\unpaired") Then
                    directorun = director & "\unpaired" : retun = make_dir(directorun)
                End If
        End Select
    End Sub


    Function cdirector(ByRef ex As String) As Short
        Dim n As Short = 0
        ' Each "?" matches one character, so with ex ".txt" names such as mdl01.txt are counted.
        ' Calling Dir() with no argument continues the same search.
        Dim a As String = Dir(director & "\mdl??" & ex, FileAttribute.Normal)
        Do While a <> ""
            n = n + 1
            a = Dir()
        Loop
        cdirector = n
    End Function

    ''' <summary>
    ''' Returns the largest of the three values. For (2, 7, 4), c1 &gt; c2 fails and 7 &gt; 4, so
    ''' the result is 7. Ties yield an equal value, e.g. (5, 3, 5) returns c3 = 5.
    ''' </summary>
    Function trimax(ByRef c1 As Short, ByRef c2 As Short, ByRef c3 As Short) As Short
        If c1 > c2 Then
            If c2 > c3 Then
                trimax = c1
            ElseIf c1 > c3 Then
                trimax = c1
            Else
                trimax = c3
            End If
        Else
            If c2 > c3 Then
                trimax = c2
            Else
                trimax = c3
            End If
        End If
    End Function
    Sub initnewfn()
        ' ReDim clears both arrays. Column 1 then gets row + 15 (15 to 29), columns 2 and 3 are
        ' set to 0, and column 0 keeps the default 0.
        ReDim newfn(14, 3), newfm(14)
        newfn(0, 1) = 15 : newfn(1, 1) = 16 : newfn(2, 1) = 17 : newfn(3, 1) = 18 : newfn(4, 1) = 19 : newfn(5, 1) = 20 _
       : newfn(6, 1) = 21 : newfn(7, 1) = 22 : newfn(8, 1) = 23 : newfn(9, 1) = 24 : newfn(10, 1) = 25 : newfn(11, 1) = 26 : newfn(12, 1) = 27 : newfn(13, 1) = 28 : newfn(14, 1) = 29
        newfn(0, 2) = 0 : newfn(1, 2) = 0 : newfn(2, 2) = 0 : newfn(3, 2) = 0 : newfn(4, 2) = 0 : newfn(5, 2) = 0 : newfn(6, 2) = 0 _
       : newfn(7, 2) = 0 : newfn(8, 2) = 0 : newfn(9, 2) = 0 : newfn(10, 2) = 0 : newfn(11, 2) = 0 : newfn(12, 2) = 0 : newfn(13, 2) = 0 : newfn(14, 2) = 0
        newfn(0, 3) = 0 : newfn(1, 3) = 0 : newfn(2, 3) = 0 : newfn(3, 3) = 0 : newfn(4, 3) = 0 : newfn(5, 3) = 0 : newfn(6, 3) = 0 _
       : newfn(7, 3) = 0 : newfn(8, 3) = 0 : newfn(9, 3) = 0 : newfn(10, 3) = 0 : newfn(11, 3) = 0 : newfn(12, 3) = 0 : newfn(13, 3) = 0 : newfn(14, 3) = 0
    End Sub
End Module
