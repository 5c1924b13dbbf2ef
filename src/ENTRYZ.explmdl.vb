' Loads a numbered model from director and turns it into module-level drawing state. explmdl first
' works out the mdl<number> file pair and reads nine key=value lines from its .txt file. It turns
' them into coordinate bounds and parameters, clears the rcol/gcol/bcol arrays and passes them on
' to totab255 and wpalcol. wilgues asks the user for a mode only when every nop entry up to nbc
' matches nop(1). chkchvar and checksngbnd are small numeric range tests that return codes.
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.VisualBasic.ApplicationServices
Partial Module ENTRYZ
    ''' <summary>
    ''' Returns 0 on a normal finish and also on the exits that set varquit = "O". It returns 88
    ''' when the user accepts the "vb" prompt and 66 when the user answers yes to the missing-file
    ''' prompt.
    ''' </summary>
    Function explmdl() As Short
        Dim mondeci As String
        On Error GoTo explmdl_Error
        Call PRINCIPZ.myext()
        dpixtab = "O"
        Dim tmpval As Short
        Dim todelvs As Short

        Dim datanp As String
        Dim wertout As Short
        Dim instp1 As Short
        Dim locerror As Short
        Dim cardn As String
        Dim upar As Short
        Dim notyet As Short
        Dim intback As String
        Dim mdlfile3 As String
        Dim testen As String
        Dim testen2 As String
        Dim acceptbad As Short
        Dim xpt As Short
        Dim kpt As Short
        Dim pqr As String, pqrs As String
        Dim posipt As Short, posipt2 As Short, posipt3 As Short
        Dim itsok As Boolean
        Dim ixx As Short
        Dim tmpdir As String
        Dim reply As Short
        Dim dummy As String
        Dim antim As Short
        Dim execparam() As String
        Dim lastline As Short
        lastline = 0
        nbc = 1
        ' The "vb" branch below sets inmemdl to "o1", so the next call skips loading and only
        ' adjusts inst at path3.
        If inmemdl = "o1" Then
            GoTo path3
        End If
        todelvs = FreeFile()
        Dim commarchiv As Short
        ReDim execparam(9)
        If way = "vb" Then
            antim = showmess(1, mess(1062, 0), 52, "information")
            If antim = vbYes Then
                inst = inst - 1
                kinst = inst
                inmemdl = "o1"
                explmdl = 88
                Exit Function
            Else
                varquit = "O"
                Exit Function
            End If
        End If
        ' When mdlfree is nonzero the number below it is used, so mdlfree = 3 builds the mdl2
        ' files.
        If mdlfree = 0 Then
            xpt = 0
        Else
            xpt = 1
        End If
        ' Both the model file and its .txt partner must exist; otherwise neither path is assigned.
        If mdlfile2 = "" Then
            testen = director & "\mdl" & mdlfree - xpt & extmdl
            testen2 = director & "\mdl" & mdlfree - xpt & ".txt"
            If (fileexists(testen) And fileexists(testen2)) Then
                mdlfile1(inst) = testen
                mdlfile2 = testen2
            Else
                antim = showmess(1, mess(1053, 0) & q & mess(101, 0), 52, mess(11, 0))
                If antim = vbYes Then
                    explmdl = 66
                    Exit Function
                End If
                repet = repet + 1
                varquit = "O"
                Exit Function
            End If
        End If
        ' Skips director plus "\mdl" and reads the leading number. For example, director "C:\d"
        ' and mdlfile2 "C:\d\mdl12.txt" give Mid from position 9, so Val("12.txt") = 12.
        locerror = Len(director) + 1
        testen = Mid(mdlfile2, locerror + 4, Len(mdlfile2) - locerror)
        kpt = Val(testen)
        ' Above 100 the user is only warned, and loading goes on.
        If kpt > 100 Then
            notyet = showmess(0, mess(1054, 0), 16, mess(11, 0))
        End If
        mdlfile1(inst) = director & "\mdl" & kpt & extmdl
        'lit arguments from model_file2------------------------------------------------------------------------
        tmpval = popen(0, mdlfile2, todelvs, "i", 0, 0)
        If testkit(4) Then Exit Function

50:
        ' If the file has fewer than nine lines, LineInput raises error 62, and the handler
        ' records the failing index in lastline and resumes at 55, so the file still gets closed.
        upar = 1
        While upar <= 9
            execparam(upar) = LineInput(todelvs)
            upar = upar + 1
        End While
55:
        intback = CStr(todelvs)
        pclose(CShort(intback))
60:
        For upar = 1 To 9
            ' A lastline of 0 means all nine lines were read; otherwise only the lines before the
            ' failing one are parsed.
            If lastline = 0 Or upar < lastline Then
                pqr = Right(execparam(upar), Len(execparam(upar)) - InStr(execparam(upar), "="))
                If InStr(pqr, ",", CompareMethod.Binary) = 0 And InStr(pqr, ".", CompareMethod.Binary) = 0 Then
                    execparam(upar) = pqr
                Else
                    ' When conversiontest returns 0, the decimal separator is swapped, so "x=0.5"
                    ' becomes "0,5". pqrs holds the same text as pqr, so the position found in
                    ' mondeci lines up.
                    If conversiontest(pqr) = 0 Then
                        mondeci = pqr
                        pqrs = Right(execparam(upar), Len(execparam(upar)) - InStr(execparam(upar), "="))
                        posipt2 = InStr(mondeci, ".", CompareMethod.Binary)
                        If posipt2 > 0 Then
                            Mid(pqrs, posipt2) = ","
                        Else
                            posipt2 = InStr(mondeci, ",", CompareMethod.Binary)
                            If posipt2 > 0 Then
                                Mid(pqrs, posipt2) = "."
                            Else
                                pqrs = ""
                            End If
                        End If
                        If pqrs <> "" Then
                            execparam(upar) = pqrs
                        Else
                            execparam(upar) = mondeci
                        End If
                    Else
                        execparam(upar) = Right(execparam(upar), Len(execparam(upar)) - InStr(execparam(upar), "="))
                    End If
                End If
            Else
                Exit For
            End If
84:
        Next
85:
        mandelx1 = CDbl(execparam(1))
        mandelx2 = CDbl(execparam(2))
        mandely1 = CDbl(execparam(3))
        mandely2 = CDbl(execparam(4))
        refix = CDbl(execparam(5))
        refiy = CDbl(execparam(6))
        pran = CShort(execparam(7))
        ' With lastline 9 (eight lines read) nobcol is set and sepcol keeps its old value. With
        ' lastline 8 both are skipped.
        If lastline = 0 Or lastline > 8 Then
            nobcol = CShort(execparam(8))
        Else
            GoTo 91
        End If
        If lastline < 9 Then
            sepcol = CInt(execparam(9))
        End If

91:
        itsok = False
95:
        x1 = mandelx1
        x2 = mandelx2
        y1 = mandely1
        y2 = mandely2

        Dim bara As Short
        ' Clears all 256 entries so no colour from an earlier model survives into totab255.
        For bara = 0 To 255
            rcol(bara) = 0
            gcol(bara) = 0
            bcol(bara) = 0
        Next

        Call totab255(mdlfile1(inst))
        cardcol = 0

        ' When ponand returns 1, wpalcol is not called and oribp is left as "n".
        If ponand(oribmp, pribmp, "o") = 1 Then
            oribp = "n"
            GoTo explmdl_Exit
        End If
        locerror = wpalcol(tabval, rcol, gcol, bcol, cardcol, 0)
        If locerror = 0 Then
            oribp = "o"
        Else
            oribp = "n"
        End If
        GoTo explmdl_Exit
path3:
        ' inst is stepped back unless pixel1i marks the current slot with "o".
        If pixel1i(inst) <> "o" Then
            inst = inst - 1
        End If
explmdl_Exit:
        explmdl = 0
        Exit Function
explmdl_Error:
10050:
        Call errorplus()
        ' Error 62 is Visual Basic's "Input past end of file", which is raised by the short-file
        ' case in the read loop.
        If Err.Number = 62 Then
            lastline = upar
            Resume 55
        End If
        ' Any other error is reported, and varquit is set before the function leaves through
        ' explmdl_End.
        notyet = showmess(0, mess(530, 0) & Space(1) & ErrorToString(), 64, "information")
        varquit = "O"
        Resume explmdl_End
explmdl_End:
10060:
    End Function
    Sub wilgues()
        Dim tesit As Integer
        Dim nbcm As Short
        tesit = nop(1)
        nbcm = 0
        f = 1
        ' Uses the module-level f as its counter and stops at the first entry that differs from
        ' nop(1).
        While f <= nbc
            If nop(f) <> tesit Then
                nbcm = 1
                Exit While
            End If
            f = f + 1
        End While
        If nbcm <> 0 Then Exit Sub
retdialog:
        Call udrzload()
        Texte1 = concatext(1, mess(1169, 1))
        antwort = "o"
        Call evalutext()
        If testkit(1) Then Exit Sub
        If intermed = "annul" Then Exit Sub
        ' Any answer other than 1, 2, 0 or a cancel sets falsantwort and shows the dialog again.
        If intermed <> "1" And intermed <> "2" And intermed <> "0" Then
            falsantwort = "o"
            GoTo retdialog
        End If
        If intermed = "1" Then gesabs = "inter"
        If intermed = "2" Then gesabs = "intra"
        If intermed = "0" Then gesabs = ""
18597:
    End Sub
    ''' <summary>
    ''' Returns -1 when the nonzero span lies wholly on one side of zero and sits farther from zero
    ''' than its own width. mindat 100 with maxdat 110 gives -1, while mindat 5 with maxdat 20 gives
    ''' 0. A zero span always gives 0.
    ''' </summary>
    Function chkchvar() As Short
        Dim erpol As Short
        erpol = 0
        If mindat > 0 And Abs(mindat) > Abs(maxdat - mindat) And maxdat - mindat <> 0 Then
            erpol = -1
        ElseIf maxdat < 0 And Abs(maxdat) > Abs(maxdat - mindat) And maxdat - mindat <> 0 Then
            erpol = -1
        Else
        End If
        chkchvar = erpol
    End Function
    ''' <summary>
    ''' Returns -1 below -3.402823E+38, 1 above 3.402823E+38 (which includes positive infinity), and
    ''' 0 otherwise, NaN included, since NaN fails both comparisons.
    ''' </summary>
    Function checksngbnd(ByVal cekval As Single) As Short
        checksngbnd = 0
        If cekval < -3.402823E+38F Then
            checksngbnd = -1
            Exit Function
        End If
        If cekval > 3.402823E+38F Then
            checksngbnd = 1
            Exit Function
        End If
    End Function
End Module
