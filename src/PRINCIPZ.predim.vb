' Shared helpers for the application's forms and settings: saving and restoring each form's
' control layout, reading screen resolution and file attributes, prompting for filter, log-scale
' and font choices, passing chosen files to the bmp conversion routines, and setting working
' directories. The routines communicate through module-level state held outside these methods, so
' the order of calls matters. For example, globattr sets altaccesop, and subprogopn, subprogopna
' and subprogopnb later read it to enable or disable editing on Feuille2 and Feuille8. Several
' error handlers ask the user through showmess whether to continue. When the user declines, they
' increment repet, set varquit to "O" and call sortie, and testkit(1) then reports that quit flag
' to later callers.
Partial Module PRINCIPZ


    ''' <summary>
    ''' Remembers the folder of the file last chosen in bmc2bmp. It is seeded from dinitial(0) while
    ''' empty and is passed to mnufileopen2 as the starting folder on the next call.
    ''' </summary>
    Private hc As String
    'subprogopnb
    'acces operateur
    'acces axess
    'resolution
    '   spfm
    '   twipspix


    'old filtre



    '
    Public Sub predim(ByRef feuille As Form, ByRef n As Short)
        ' Sizes the form from fwidth(n,0) and fheight(n,0). On the first call for form n
        ' (intern_f(n) = 0), it records every control's width, height, left and top, indexed by
        ' form and control position. On later calls it writes those values back, so the controls
        ' return to their first-seen layout. This relies on feuille.Controls keeping the same
        ' order between calls.
        Dim i As Short

        ' A control that refuses a size or position raises an error; the listed codes resume at
        ' the next statement, so one such control does not stop the loop.
        On Error GoTo errpredim

        feuille.Width = fwidth(n, 0)
        feuille.Height = fheight(n, 0)

        If intern_f(n) = 0 Then
            For i = 0 To feuille.Controls.Count - 1
                feuille_control_w(n, i) = feuille.Controls.Item(i).Width
                feuille_control_h(n, i) = feuille.Controls.Item(i).Height
                feuille_control_l(n, i) = feuille.Controls.Item(i).Left
                feuille_control_t(n, i) = feuille.Controls.Item(i).Top
            Next i

            ' The form is flagged only after every control is recorded, so later calls restore the
            ' layout instead of overwriting it with a resized one.
            intern_f(n) = 1

        Else

            For i = 0 To feuille.Controls.Count - 1
                feuille.Controls.Item(i).Width = feuille_control_w(n, i)
                feuille.Controls.Item(i).Height = feuille_control_h(n, i)
                feuille.Controls.Item(i).Left = feuille_control_l(n, i)
                feuille.Controls.Item(i).Top = feuille_control_t(n, i)
            Next i

        End If
        Exit Sub


errpredim:
        Select Case Err.Number
            Case 383, 382, 393, 438, 422 'read only size, because of the dimensions twipspixels
                Resume Next
            Case Else
                Dim corps As String
                ' For any other error, a reply of 6 skips the failing statement; any other reply
                ' leaves through the quit path below.
                corps = ErrorToString() & msgplus & ". "
                corps = corps & mess(257, 0)
                If showmess(1, corps, 36, mess(98, 0)) = 6 Then '                       yes
                    Resume Next
                End If
                ' Resuming to the label clears the error state before repet is incremented,
                ' varquit is set to "O" and sortie is called.
                Resume 100051
100051:         repet = repet + 1
                varquit = "O"
                sortie()
        End Select
    End Sub

    ''' <summary>
    ''' Compares each 1-based character with varcar and counts the matches; for example,
    ''' cntcar("a;b;c", ";") gives 2. An empty varstr gives 0, and a varcar longer than one
    ''' character never equals a single character, so it also gives 0.
    ''' </summary>
    Public Function cntcar(ByVal varstr As String, ByVal varcar As String) As Short
        Dim i, compt As Short
        compt = 0
        For i = 1 To Len(varstr)
            If Mid(varstr, i, 1) = varcar Then compt = compt + 1
        Next i
        cntcar = compt
    End Function

    Public Function iscomdialog(ByVal obj) As Boolean
        ' Returns True only for the five WinForms common dialog types, and only when
        ' vbcompat.testpfm("std") is nonzero. The early Exit Function leaves the default False.
        Dim resu As Short
        resu = 0
        If vbcompat.testpfm("std") = 0 Then Exit Function
        If TypeOf obj Is OpenFileDialog Then
            resu = 1
        ElseIf TypeOf obj Is SaveFileDialog Then
            resu = 1
        ElseIf TypeOf obj Is FontDialog Then
            resu = 1
        ElseIf TypeOf obj Is ColorDialog Then
            resu = 1
        ElseIf TypeOf obj Is PrintDialog Then
            resu = 1
        Else
        End If
        If resu = 1 Then
            iscomdialog = True
        Else
            iscomdialog = False
        End If
    End Function

    Public Function isi13numerik(ByRef strint As String) As Boolean
        ' The decin result is written back into strint through ByRef even when it is not numeric,
        ' so the caller always sees the converted text.
        Dim outznb As String
        outznb = decin(strint)
        isi13numerik = IsNumeric(outznb)
        strint = outznb
    End Function

    Public Sub initres()
        ' The VB6 twips-per-pixel factors are rounded, and the primary screen's pixel bounds are
        ' divided by them before vbcompat.wqs is applied. For example, a width of 1920 with 15
        ' twips per pixel passes 128. resoh and resov start out equal to resohs and resovs.
        tppy = System.Math.Round(CDbl(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsPerPixelY))
        tppx = System.Math.Round(CDbl(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsPerPixelX))
        resohs = vbcompat.wqs(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / tppx)
        resovs = vbcompat.wqs(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / tppy)
        resoh = resohs
        resov = resovs
    End Sub

    Public Function testkit(ByVal n As Short) As Boolean
        ' Turns the string quit flags into Booleans. Case 0 tests varqitx against "o", 1 tests
        ' varquit against "O", 2 is True when either is set, 3 tests varquit_dialog and 4 tests
        ' varquit_opn. Any other n shows a critical box and returns the default False.
        Select Case n
            Case 0
                'avec ou sans gate
                If (varqitx = "o") Then
                    testkit = True
                Else
                    testkit = False
                End If
            Case 1
                'avec ou sans gate
                If (varquit = "O") Then
                    testkit = True
                Else
                    testkit = False
                End If
            Case 2
                'delete gates only
                'mm: delete + re-read data
                If (varquit = "O") Or varqitx = "o" Then
                    testkit = True
                Else
                    testkit = False
                End If
            Case 3
                'operat
                If (varquit_dialog = "O") Then
                    testkit = True
                Else
                    testkit = False
                End If

            Case 4
                If varquit_opn = "O" Then
                    testkit = True
                Else
                    testkit = False
                End If
            Case Else
                MsgBox("?????", MsgBoxStyle.Critical, "from testkit")
        End Select
    End Function


    Public Sub globattr(ByVal fl As String)
        Dim filea As Short
        On Error GoTo errattr
        ' GetAttr returns the attribute bits; 1 is ReadOnly and 33 is ReadOnly plus Archive.
        filea = GetAttr(fl)

attrread:
        ' The whole value is compared, so a file that is read-only and also hidden (3) takes the
        ' writable branch. For a file with value 1 or 33, altaccesop becomes 1 when accesop is -1
        ' or above 1, and altioaxess is inverted through compat_not when ioaxess is 1. Example:
        ' attribute 33 with accesop = 2 gives altaccesop = 1.
        If filea = 1 Or filea = 33 Then
            If accesop = -1 Or accesop > 1 Then
                altaccesop = 1
            Else
                altaccesop = 0
            End If
            If ioaxess = 1 Then
                altioaxess = vbcompat.compat_not(ioaxess)
            Else
                altioaxess = ioaxess
            End If
        Else
            altaccesop = 0
            altioaxess = ioaxess
        End If
        Exit Sub

errattr:
        If Err.Number = 53 Then
            'file not found, for new xy files in global (session)disable..
            filea = 0
            Resume attrread
        End If
        ' For other errors, a reply of 6 continues at attrread with the filea already read; any
        ' other reply takes the quit path.
        If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
2610:       Resume Next
        End If
        Resume 2630
2630:   repet = repet + 1
        varquit = "O"
        sortie()
    End Sub

    Public Sub progopen()
        ' Clears the current file name before mnufileopen3 runs, then applies the access state
        ' through subprogopn.
        fichiers = ""
        Fichier1 = fichiers
        mnufileopen3()
        subprogopn()
    End Sub

    Public Sub proxend()

    End Sub

    '
    Public Sub subprogopn()
        ' When altaccesop is 1, disablero is called with 0 and f8alter is set to 0; any other
        ' value passes 1 and sets f8alter to 1. Feuille8 is touched only when compat_true reports
        ' it loaded.
        If altaccesop = 1 Then


            Feuille2.disablero(0)
            f8alter = 0
            If vbcompat.compat_true(Feuille8.f8_loaded) = 1 Then Feuille8.f8disablero(0)
        Else


            Feuille2.disablero(1)
            f8alter = 1
            If vbcompat.compat_true(Feuille8.f8_loaded) = 1 Then Feuille8.f8disablero(1)
        End If


    End Sub


    Public Sub evalcpu()
        Dim valb2 As Integer

        ' A bench2 score below 500 marks the CPU as slow (slowcpu = 1); 500 and above gives 0.
        valb2 = bench2()

        If valb2 < 500 Then
            slowcpu = 1
        Else
            slowcpu = 0
        End If

    End Sub
    Public Sub subprogopna()

        ' Applies the access state to Feuille8 only and sets subprogopnb_due. The Feuille2 half is
        ' left for subprogopnb, which clears the flag, so together the two methods do the same
        ' work as subprogopn in two steps.
        If altaccesop = 1 Then
            f8alter = 0
            If vbcompat.compat_true(Feuille8.f8_loaded) = 1 Then Feuille8.f8disablero(0)
        Else
            f8alter = 1
            If vbcompat.compat_true(Feuille8.f8_loaded) = 1 Then Feuille8.f8disablero(1)
        End If
        subprogopnb_due = True


    End Sub
    Public Sub subprogopnb()

        If altaccesop = 1 Then

            Feuille2.disablero(0)
        Else

            Feuille2.disablero(1)
        End If
        subprogopnb_due = False

    End Sub



    Public Sub initdrz()
        Dim i, j, k As Short
        ' Sets all 14 × 17 × 10 entries of dpjarp to 0, except those whose third index is 5, which
        ' get -1. For example, dpjarp(0,0,5) = -1 and dpjarp(0,0,4) = 0.
        For i = 0 To 13
            For j = 0 To 16
                For k = 0 To 9
                    If k <> 5 Then
                        dpjarp(i, j, k) = 0
                    Else
                        dpjarp(i, j, 5) = -1
                    End If

                Next k
            Next j
        Next i
    End Sub

    Public Function inrange(ByRef valdbl As Double) As Short

        Const maxValue As Single = 3.40282E+38
        Const minValue As Single = -3.40282E+38
        Const minValuepos As Single = 1.401298E-45
        Const minValueneg As Single = -1.401298E-45
        ' Classifies a Double against Single limits. It returns 2 above the largest Single and -2
        ' below the most negative one. It returns 1 or -1 for a nonzero value smaller in magnitude
        ' than the smallest positive Single, and 0 otherwise, including for zero. Examples: 1E+39
        ' gives 2 and 1E-50 gives 1. valdbl is not modified.
        If valdbl > maxValue Then
            inrange = 2
        ElseIf valdbl < minValue Then
            inrange = -2
        ElseIf valdbl > 0 And valdbl < minValuepos Then
            inrange = 1
        ElseIf valdbl < 0 And valdbl > minValueneg Then
            inrange = -1
        Else
            inrange = 0
        End If

    End Function

    Public Function frombool(ByVal boulval As String) As Short
        Dim label1 As String
        ' The text is lowercased first, so "VRAI" and "True" both give 1. Any unrecognised or
        ' empty text gives 0, the same as false.
        label1 = LCase(boulval)
        Select Case label1
            Case "faux", "false"
                frombool = 0

            Case "vrai", "true"
                frombool = 1

            Case Else
                frombool = 0

        End Select
    End Function

    Public Sub environfilt()
        On Error GoTo 12000
11000:  modlaunch = ""
        Dim rep As String
        Dim defvalue, varpo As String
11005:  defvalue = ("Quel est le mode de filtrage combiné à utiliser : réunion (u), intersection (i) ?")

11010:  varpo = InputBox(defvalue, "Environnement : filtrage", rep)
        If varpo = "" Then
            repet = repet + 1
            GoTo 11070
        End If
        ' Only the first letter is kept, uppercased, so "union" counts as U and "inter" counts as
        ' I.
        varpo = UCase(Left(varpo, 1))
11020:  If varpo <> "U" And varpo <> "I" Then
11030:      If showmess(1, "réponse non valide, voulez-vous recommencer ?", 36, "erreur") = 6 Then 'yes
11040:          GoTo 11010
            Else
11060:          repet = repet + 1
11070:          Exit Sub
            End If

        End If
        If varpo = "U" Then
            usrfiltrmod = filtermod
        Else
            usrfiltrmod = "intersec"
        End If
11085:  Exit Sub

12000:  defvalue = ErrorToString()
        Dim lbl As Short
        lbl = showmess(0, defvalue, 16, "information")
12005:  Resume 12010
12010:  On Error GoTo 0
    End Sub

    Public Sub bmp2bmc()

        Dim archr As Short
        Dim i As Short
        program = "bmpbmc"

        ' Clears the 256-entry shared buffer, so bytes left from earlier uses are not passed to
        ' openfile.
        For i = 0 To 255
            tabstring1(i) = 0
        Next i

        picnom = ""

        opfres1 = openfile(tabstring1, 0)

        ' Conversion runs only when openfile returns 1. The same buffer is handed to
        ' convert_from_bmp, and a result of 1 selects the first message; any other result selects
        ' the second.
        If opfres1 = 1 Then
            archr = convert_from_bmp(tabstring1, 0)
            If archr = 1 Then
                archr = showmess(0, mess(1097, 0), 64, "information")
            Else
                archr = showmess(0, mess(1355, 0), 48, "information")
            End If
        Else

            Exit Sub

        End If

    End Sub

    Public Sub bmc2bmp()
        Dim archr, bhr As Short
        Dim varstr As String
        program = "bmcbmp"

        If hc = "" Then hc = dinitial(0)

        mnufileopen2(hc)
        ' The chosen file's folder is stored before the quit check, so it is reused even when
        ' testkit(1) then stops the conversion.
        hc = filepath(fichiers)
        If testkit(1) = True Then Exit Sub

        varstr = fichiers

        ' totab255 puts the file name into tabval, which convert_to_bmp reads.
        totab255(varstr)
        archr = convert_to_bmp(tabval, 0, 0)
        If archr = 1 Then
            bhr = showmess(0, mess(1097, 0), 64, "information")
        Else
            bhr = showmess(0, mess(1355, 0), 48, "information")
        End If

    End Sub


    Public Sub modifiacomp()

        On Error GoTo tga

300:    Call pclose(0)
        fichiers = ""


        If fichier2 <> "" Then
            Kill(fichier2)
            fichier2 = ""
        End If
        If fichier3 <> "" Then
            Kill(fichier3)
            fichier3 = ""
        End If
        If fichier4 <> "" Then
            Kill(fichier4)
            fichier4 = ""
        End If
        If fichier5 <> "" Then
            Kill(fichier5)
            fichier5 = ""
        End If
        If fichier7 <> "" Then
            Kill(fichier7)
            fichier7 = ""
        End If

tga:    Resume Next
    End Sub

    Public Function vb6commandbug(ByRef para1 As String) As String
        ' When the text starts with a quote, the first and last characters are dropped; for
        ' example, "C:\a b" wrapped in quotes becomes C:\a b. The change also reaches the caller
        ' through ByRef.
        If Left(para1, 1) = """" Then
            para1 = Mid(para1, 2, Len(para1) - 2)
        End If
        vb6commandbug = para1
    End Function

    Public Sub environlogarit()
        Dim sd As Short
        On Error GoTo 3000
1700:   modlaunch = ""
        ' Scale choices 1 to 5 map to 1000, 500, 250, 100 and 50.
        Dim logsc(5) As Object, compt As String
        logsc(1) = 1000
        logsc(2) = 500
        logsc(3) = 250
        logsc(4) = 100
        logsc(5) = 50
        compt = 1000
        Dim defvalue, varpo, chk1 As String
1705:   defvalue = mess(1378, 0)

1710:   varpo = InputBox(defvalue, mess(1379, 0), "1")
        If varpo = "" Then
            repet = repet + 1
            GoTo 1770
        End If
        ' chekinteger limits the reply to integers from 1 to 5. Any of the four failure codes asks
        ' whether to retry: a reply of 6 goes back to the prompt, any other reply increments repet
        ' and exits.
        chk1 = chekinteger(varpo, 1, 5)
        If chk1 <> "nonum" And chk1 <> "noint" And chk1 <> "tosmal" And chk1 <> "tobig" Then
            If chk1 = "ok" Then
                sd = varpo
            End If
        Else
            If showmess(1, mess(812, 0), 36, mess(98, 0)) = 6 Then
                'yes
            Else

1760:           repet = repet + 1
1770:           Exit Sub
            End If
1740:       GoTo 1710
        End If

        ' The reply picks the scale and its inverse together. For example, a reply of 3 gives
        ' logscalv = 250 and logscalvinv = 1 / 250 = 0.004.
        logscalv = logsc(sd)
        logscalvinv = 1 / logsc(sd)

1731:   Exit Sub
3000:   defvalue = ErrorToString()
        Dim lbl As Short
        lbl = showmess(0, defvalue, 16, "information")
3005:   Resume 3010
3010:   On Error GoTo 0
    End Sub
    Public Sub environfonte()
        Dim lbl As Short
        ' The current font and size are copied before the defaults overwrite the globals, so a
        ' cancelled dialog can put them back.
        Dim glofont0 As String = glofont, glofontsz0 As Single = glofontsz

        ' The defaults are set before the dialog opens. If the user cancels, the font chosen before
        ' is put back with dialoc "o", and dialoc becomes "n" only when a font is taken from the dialog.
        dialoc = "o"
        glofontsz = 8
        glofont = "arial"
        lbl = 0

        ' The dialog is limited to sizes 7 to 12 and opens preset to Arial 8.
        Feuille6.Dialogue1Font.MinSize = 7
        Feuille6.Dialogue1Font.MaxSize = 12
        vbcompat.dialog_flags(6, &H13003, "font")

        Feuille6.Dialogue1Font.Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeName(Feuille6.Dialogue1Font.Font, "arial")
        Feuille6.Dialogue1Font.Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeSize(Feuille6.Dialogue1Font.Font, 8)

        If Feuille6.Dialogue1Font.ShowDialog() <> DialogResult.OK Then glofont = glofont0 : glofontsz = glofontsz0 : Exit Sub
        ' After OK with an empty font name, the dialog and printer are reset to Arial 8, and the
        ' globals keep the Arial 8 defaults set above.
        If Feuille6.Dialogue1Font.Font.Name = "" Then
            Feuille6.Dialogue1Font.Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeSize(Feuille6.Dialogue1Font.Font, 8)
            vbcompat.printer_fontsize(8)
            Feuille6.Dialogue1Font.Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeName(Feuille6.Dialogue1Font.Font, "arial")
            vbcompat.printer_fontname("arial")
        Else
            If IsNothing(Feuille6.Dialogue1Font.Font.Size) Then
                Feuille6.Dialogue1Font.Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeSize(Feuille6.Dialogue1Font.Font, 8)
                vbcompat.printer_fontsize(8)

            Else
                dialoc = "n"
                glofont = Feuille6.Dialogue1Font.Font.Name
                glofontsz = Feuille6.Dialogue1Font.Font.Size
            End If
        End If


    End Sub
    '
    Public Function chkuserfont() As Short '1:user has clicked, 0 user has cancelled setup font
        Dim zzkz As Short
        Dim glofontsz2 As String

        ' Scores the current choice: 2 for a non-empty font other than glofontdef, 1 if cheksingle
        ' accepts the size in the range 8 to 12, and 1 more if that size also differs from
        ' glofontdefsz. A score of 3 or more returns 1. Example: the default font at size 10
        ' scores 2 and gives 0.
        zzkz = 0
        glofontsz2 = Str(glofontsz)

        If glofont <> "" And glofont <> glofontdef Then
            zzkz = zzkz + 2
        End If

        If cheksingle(glofontsz2, 8, 12) = "ok" Then
            zzkz = zzkz + 1
            If glofontsz <> glofontdefsz Then
                zzkz = zzkz + 1
            End If
        End If
        If zzkz >= 3 Then
            chkuserfont = 1
        Else
            chkuserfont = 0
        End If
    End Function

    Public Function getwindowsdir() As String

        Dim rf As String
        Dim ogl As Integer

        ' The 145-character null buffer is filled by GetWindowsDirectory, which returns the number
        ' of characters copied. Left then drops the unused nulls.
        rf = New String(Chr(0), 145)


        ogl = GetWindowsDirectory(rf, 145)


        rf = Left(rf, ogl)

        ' A trailing backslash is added so callers can append file names directly. A zero return
        ' from the call yields just "\".
        If Right(rf, 1) <> "\" Then rf = rf & "\"

        getwindowsdir = rf

    End Function
    '   user directory
    Public Function detexwindir() As String


        Dim rf As String
        Dim dx10, dx11, dx12 As Short
        Dim hdrop, ddif As String

        On Error GoTo errexwin
        ' When spfm is 1, a folder path under local application data is passed through tabval to
        ' defexwindows. getexwindows then fills the cleared tabstring1, and appendchar255 builds
        ' the returned string. Otherwise the Windows directory is used.
        If spfm = 1 Then

            hdrop = (System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData))
            ddif = (hdrop & "\" & "IIax-Tracer_" & "3.1.3")
            totab255(ddif)
            dx11 = defexwindows(tabval)

            For dx10 = 0 To 255
                tabstring1(dx10) = 0
            Next dx10

            rf = ""
            dx12 = getexwindows(tabstring1)
            rf = vbcompat.appendchar255()

            detexwindir = rf
            Exit Function
        Else

            detexwindir = getwindowsdir()
        End If

        Exit Function
errexwin:
        errorplus()
        ' On error, a reply of 6 sets exwindir to "undefined"; any other reply sets varquit to
        ' "O". In both cases the function returns an empty string.
        If showmess(1, ErrorToString() & msgplus & " ; " & mess(101, 0), 20, mess(98, 0)) = 6 Then
10029:      exwindir = "undefined"
            Resume 10049
10049:
        Else
            Resume 10069
10069:      varquit = "O"
        End If

    End Function


    Public Sub fewcoulfix()

        ' Fills the 17 fixed entries 0 to 16. RGB places red in the low byte, so RGB(255,0,0) is
        ' 255 and RGB(0,0,255) is 16711680.
        fewcolfix(0) = RGB(255, 0, 0)
        fewcolfix(1) = RGB(0, 255, 0)
        fewcolfix(2) = RGB(0, 0, 255)
        fewcolfix(3) = RGB(0, 0, 0)
        fewcolfix(4) = RGB(255, 255, 0)
        fewcolfix(5) = RGB(0, 255, 255)
        fewcolfix(6) = RGB(255, 0, 255)
        fewcolfix(7) = RGB(180, 0, 0)
        fewcolfix(8) = RGB(0, 180, 0)
        fewcolfix(9) = RGB(0, 0, 180)
        fewcolfix(10) = RGB(180, 180, 0)
        fewcolfix(11) = RGB(0, 180, 180)
        fewcolfix(12) = RGB(180, 0, 180)
        fewcolfix(13) = RGB(50, 180, 255)
        fewcolfix(14) = RGB(255, 180, 50)
        fewcolfix(15) = RGB(50, 255, 180)
        fewcolfix(16) = RGB(180, 255, 50)
    End Sub


    Public Function defuserdir(ByVal root As String) As String
        Dim nname2, directory As String
        Dim mkr As Short

        ' The result is always Documents\root. When Dir finds nothing at that path, the folder is
        ' created through make_dir first.
        directory = FileIO.SpecialDirectories.MyDocuments & "\" & root
        nname2 = Dir(directory, FileAttribute.Directory)
        If nname2 = "" Then
            '       We must make a new directory !

            mkr = make_dir(directory)

        End If
        defuserdir = directory

    End Function
    '
    Public Sub resetworkingdirs(ByVal acase As String)
        Dim typ_reply, zg1 As Short
        Dim strxx, strxx2 As String
        On Error GoTo errdirs
        ' Style 65 asks OK/Cancel with an information icon, and a reply of 2 (Cancel) leaves
        ' unchanged. The second writekey argument picks the entry: 0 for data, 1 for images, 7 for
        ' drawings. An unknown acase writes nothing but still shows the closing message.
        Select Case acase
            Case "df" 'data files

                typ_reply = showmess(1, mess(1444, 0) & " : data files xy", 65, "information")
                If typ_reply = 2 Then Exit Sub
                strxx = FileIO.SpecialDirectories.MyDocuments & "\" & "xy_files"
                totab255(strxx)
                zg1 = writekey(0, 0, 0, tabval)
            Case "im" '   image files

                typ_reply = showmess(1, mess(1444, 0) & " : image files", 65, "")
                If typ_reply = 2 Then Exit Sub
                strxx = FileIO.SpecialDirectories.MyDocuments & "\" & "img_files"
                totab255(strxx)
                zg1 = writekey(0, 1, 0, tabval)
            Case "dr" '   drawing 

                typ_reply = showmess(1, mess(1444, 0) & " : drawing files (bellows ...)", 65, "")
                If typ_reply = 2 Then Exit Sub
                strxx = FileIO.SpecialDirectories.MyDocuments & "\" & "drawing_app"
                totab255(strxx)
                zg1 = writekey(0, 7, 0, tabval)

        End Select
        Call showmess(0, mess(1097, 0), 32, "information")


        Exit Sub


errdirs:
        errorplus()

        strxx2 = ErrorToString() & msgplus
        ' The error text is captured before Resume clears the error state, then shown.
        Resume showerr
showerr:
        Call showmess(0, strxx2, 16, mess(98, 0))

    End Sub




    Public Sub resetdpjarp(ByVal fl As Short)

        ' Clears selected dpjarp entries for forms 4 and 10; any other value changes nothing.
        Select Case fl
            Case 4
                dpjarp(4, 1, 1) = 0 'index 4 button
                dpjarp(4, 2, 0) = 0
                dpjarp(4, 3, 0) = 0
            Case 10
                dpjarp(10, 2, 0) = 0
                dpjarp(10, 3, 0) = 0
        End Select
    End Sub
    Public Sub casresof(ByVal fn As Short, ByVal filstr As String)
        ' Flags slot 2 of newfn for file number fn and stores filstr in newfm(fn).
        newfn(fn, 2) = 1
        newfm(fn) = filstr
    End Sub
    Public Sub checkenumf3()
        Dim i, dd As Short
        ' Prints each Feuille3 control's actual name beside the name deff3controls returns for the
        ' index mapped by deff3invlab(i), so the two can be compared line by line.
        For i = 0 To Feuille3.Controls.Count - 1

            dd = 0
            printz.newfprint(dd, Feuille3.Controls.Item(i).Name & " ; " & deff3controls(deff3invlab(i)))

        Next i
    End Sub

    Public Function deff3controls(ByVal num As Short) As String
        ' Maps 0 to 11 to fixed control names; any other value returns "f3nothg2".
        Select Case num
            Case 0
                deff3controls = "f3richtxt"
            Case 1
                deff3controls = "f3img1"
            Case 2
                deff3controls = "f3cde1"
            Case 3
                deff3controls = "f3cde2"
            Case 4
                deff3controls = "f3cde3"
            Case 5
                deff3controls = "f3cde4"
            Case 6
                deff3controls = "f3cde5"
            Case 7
                deff3controls = "f3cde6"
            Case 8
                deff3controls = "f3text1m"
            Case 9
                deff3controls = "f3text1p"
            Case 10
                deff3controls = "f3check1"
            Case 11
                deff3controls = "f3text2"
            Case Else
                deff3controls = "f3nothg2"


        End Select

    End Function

End Module
