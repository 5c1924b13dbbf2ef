''' <summary>
''' Wraps one pen or brush and keeps its width, type, style and colours next to a late-bound object,
''' realobj. Setting curtype points realobj at the shared curpen or curbrush. Once realobj is bound
''' that way, drawwidth and drawcolor pass their values to it for pens only. Setting fillcolor calls
''' applybrush, which builds a new SolidBrush or HatchBrush from Win32 colours, rewrites the style
''' fields and then runs checkbrush. checkbrush tests that idnet still equals trans_til of idinh.
''' </summary>
Friend Class graphobj

    Private Enum types
        pen = 0
        solidbrush = 1
        hatchbrush = 2
        printbrush = 3
    End Enum

    Private gwidth As Single
    Private gtype As types
    Private gstyle As gstyles
    ''' <summary>
    ''' Untyped, so .width and .color are looked up at run time on whatever object was assigned.
    ''' </summary>
    Private realobj
    Private gdrawcolor As gcolors, gfillcolor As gcolors

    Public Property drawwidth() As Single
        Get
            drawwidth = gwidth
        End Get
        Set (ByVal Value As Single)
            gwidth = Value
            ' For brush types the width is only stored.
            If gtype = types.pen Then realobj.width = Value
        End Set
    End Property
    Public Property curtype() As Short
        Get
            curtype = gtype
        End Get
        Set (ByVal Value As Short)
            gtype = Value
			' Value 3 or any value outside 0 to 2 leaves realobj as it was.
			Select Case Value 'set type and associate object
				Case 0 : realobj = curpen
				Case 1,2 : realobj = curbrush
			End Select
        End Set
    End Property
    Public Property curstyle() As Short
        Get
            curstyle = gstyle.idinh
        End Get
        Set (ByVal Value As Short)
            gstyle.idinh = Value
            ' idinh keeps the style as given, while idnet and hstyle hold the translated value
            ' that checkbrush compares against.
            gstyle.idnet = trans_til(Value, 0)
            gstyle.hstyle = gstyle.idnet
        End Set
    End Property
    Private WriteOnly Property real() 'valeur de l'objet windows
        Set (ByVal Value)
             realobj = Value
        End Set
    End Property
    Friend Property drawcolor() As gcolors 'pen color
        Get
            drawcolor = gdrawcolor
        End Get
        Set (ByVal Value As gcolors)
            gdrawcolor = Value 'ne travaille qu'avec des pens ???
			If gtype = types.pen Then realobj.color = ColorTranslator.FromWin32(Value.front)
		End Set
    End Property
    Friend Property fillcolor() As gcolors 'fill color
        Get
            fillcolor = gfillcolor
        End Get
        Set (ByVal Value As gcolors)
            ' Only front and back are copied into the stored fill colour.
            gfillcolor.front = Value.front : gfillcolor.back = Value.back
			Select Case gtype
				Case types.solidbrush : applybrush(gtype, 0, Value.front, Value.back)
				Case types.hatchbrush : applybrush(gtype, gstyle.idinh, Value.front, Value.back)
				' A print brush gets style -2 whatever the current style is.
				Case types.printbrush : applybrush(gtype, -2, Value.front, Value.back)
            End Select
        End Set
    End Property

    Public Sub applybrush(ByVal ft As Short, ByVal fs As Short, ByVal c1 As Integer, ByVal c2 As Integer) 'convert if necessary, good field types
        On Error GoTo 25600
        Dim ct As System.Drawing.Drawing2D.HatchStyle, c11, c22 As Color, is_at As Short
        is_at = trans_til(fs, 0) : c11 = ColorTranslator.FromWin32(c1) : c22 = ColorTranslator.FromWin32(c2)
100:
        Select Case ft
            Case 0
1000:
                gtype = types.pen : gstyle.idinh = fs : gstyle.idnet = -2 : gstyle.hstyle = -2
            Case 1
2000:
                cursbrush = New SolidBrush(c22)
                gtype = types.solidbrush : gstyle.idinh = fs : gstyle.idnet = -1 : gstyle.hstyle = -1
                curbrush = cursbrush
            Case 2
3000:
                ' A negative translated style stores 0 as the requested style, while is_at stays
                ' negative for the HatchBrush.
                If is_at < 0 Then fs = 0 'appliquer pale a un objet immatriculaire
                ' Two zero colours with a valid hatch style show a message and replace the
                ' foreground with a fixed grey before the brush is built.
                If c1 = 0 And c2 = 0 And is_at >= 0 Then MsgBox("couleurs de brosse incorrectes") : c11 = ColorTranslator.FromWin32(12632256)
                ct = is_at : curhbrush = New Drawing2D.HatchBrush(ct, c11, c22)
                curbrush = curhbrush
                gtype = types.hatchbrush : gstyle.idinh = fs : gstyle.idnet = is_at : gstyle.hstyle = ct
            Case 3
4000:
                pcurbrush = New SolidBrush(c22)
                gtype = types.printbrush
        End Select
        checkbrush()
        Exit Sub
25600:
        ' Erl reports the last label passed, so error 5 anywhere after label 3000 retries the
        ' whole call as a solid brush with style 0 from label 100.
        If Err.Number = 5 And Err.Erl = 3000 Then ft = 1 : fs = 0 : Resume 100
        ' When showmess returns 6, execution resumes after the failing statement; otherwise it
        ' leaves through label 25630.
        If showmess(1, ErrorToString & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
25610:
            Resume Next '(next error)
        End If
        Resume 25630 '(on error)
25630:  repet += 1 : varquit = "O" : sortie() : Exit Sub '(quit this sub)
25700:
        Exit Sub
    End Sub

    Public Sub checkbrush()
        Dim fs As Object, st2 As Short, consistent As Boolean
        fs = gstyle.idinh : st2 = gstyle.idnet
        Select Case gtype
			' Print brushes are never checked.
			Case Is < types.printbrush
                If trans_til(fs, 0) = st2 Then GoTo 25050 'say to focus on class.field if error 5 on this line (set by dim on differents types)
                ' The warning is hidden while calling_pntimg is nonzero.
                If calling_pntimg = 0 Then MsgBox("brush members not consistent")
                consistent = False : Exit Sub
25050:
        End Select
    End Sub

End Class
