Imports Microsoft.VisualBasic.Compatibility.VB6
Friend Class nestimg
    Private itop(16) As Single
    Private ileft(16) As Single
    Private iheight(16) As Single
    Private iwidth(16) As Single
    Private ibordercolor(16) As Integer
    Private ifillstyle(16) As Short
    Private idrawn(16) As Short
    Private iborderwidth(16) As Short
    Private ihscalewidth(16) As Single
    Private ihscaleheight(16) As Single
    Private iradius(16) As Single
    Private iapplicable(16) As Short
    Private Enum shapes
        noshape = 0
        rectangle = 1
        dart_target = 2
    End Enum
    Private ishape As shapes
    Private old_fillstyle As Short
    Private new_fillstyle As Short
    Private ifillcolor(16) As gcolors
    Private targeted(16) As Boolean
    Private old_fillcolor As gcolors
    Private new_fillcolor As gcolors
    Private itarget As PictureBox
    Private docu As Short
    Private shaped As Short
    Private imag2fontname As String
    Private imag2fontsize As Single
    Private imag2fontbld As Object
    Private imag2fontitl As Boolean
    Private docufontname As String
    Private docufontsize As Single
    Private docufontbld As Object
    Private docufontitl As Boolean
    Private icenter(16) As pointsng
    Private Const nbt As Short = 7
    Private Const vbfssolid As Short = 0
    Private Const vbfstransparent As Short = 1
    Private gq As Single
    Private gr As Single
    Public Sub iapply(ByVal v As Short)
        If v = -1 Then
            iapplicable(docu) = -1
        Else : iapplicable(docu) = 0
        End If
    End Sub
    Public Sub ivisible(Optional ByVal v As Short = 0, Optional ByVal m As Short = 0)
        Dim flv1 As Short = 0
        Dim flv2 As Short = 0
        If v = -1 Then
            ifillstyle(docu) = 0
            idrawn(docu) = -1
            If ihscaleheight(docu) > 0 And itop(docu) > 0 And _
            Math.Abs(itop(docu)) < _
            Math.Abs(ihscaleheight(docu)) Then flv1 = -1
            If ihscaleheight(docu) < 0 And itop(docu) < 0 And _
            Math.Abs(itop(docu)) < _
            Math.Abs(ihscaleheight(docu)) Then flv1 = -1
            If ihscalewidth(docu) > 0 And ileft(docu) > 0 And _
            Math.Abs(ileft(docu)) > _
            Math.Abs(ihscalewidth(docu)) Then flv2 = -1
            If ihscalewidth(docu) < 0 And ileft(docu) < 0 And _
            Math.Abs(ileft(docu)) > _
            Math.Abs(ihscalewidth(docu)) Then flv2 = -1
            If flv2 And flv1 And m = 1 Then
                If docu = 0 Then
                    Call display_img(wxc.image_fenetre, 0)
                Else : Call display_img(wxc.image_image, docu)
                End If
            End If
        Else : ifillstyle(docu) = 1
            idrawn(docu) = 0
        End If
    End Sub
    Public Property radius() As Single
        Get
            Return iradius(docu)
        End Get
        Set(ByVal Value As Single)
            iradius(docu) = Value
        End Set
    End Property
    Public WriteOnly Property bordercolor() As Integer
        Set(ByVal Value As Integer)
            ibordercolor(docu) = Value
        End Set
    End Property
    Public WriteOnly Property borderwidth() As Short
        Set(ByVal Value As Short)
            iborderwidth(docu) = Value
        End Set
    End Property
    Public ReadOnly Property visible() As Short
        Get
            Return idrawn(docu)
        End Get
    End Property
    Default Public Property hscalewidth(ByVal dpj0 As Short, ByVal dst0 As Short) As Single
        Get
            Return ihscalewidth(docu)
        End Get
        Set(ByVal Value As Single)
            Dim facteur As Single, center, u_facteur As Single, u_left_position As Single
            If dst0 > 0 Then
                Call def_target(dpj0, dst0)
                If docu > 0 Then
                    If ihscalewidth(docu) > 0 Then
                        center = (PixelsToTwipsX(DECLIZ.dpj3.Width) - iwidth(docu)) / 2
                        facteur = Value / ihscalewidth(docu)
                        left_position = center * facteur
                    End If
                    Dim flag As Boolean
                End If
                ihscalewidth(docu) = Value
                gq = Value
            End If
        End Set
    End Property
    Public Function get_hscaleheight(ByVal dpj0 As Short, ByVal dst0 As Short) As Single
        Return ihscaleheight(docu)
    End Function
    Public Sub set_hscaleheight(ByVal dpj0 As Short, ByVal dst0 As Short, ByVal Value As Single)
            If dst0 > 0 Then
                Call def_target(dpj0, dst0)
                If docu > 0 Then
                    Dim u_facteur As Single
                    If ihscaleheight(docu) > 0 Then
                        top_position = (Math.Abs(itop(docu) * _
                        (Value / ihscaleheight(docu))))
                        u_facteur = iradius(docu) * (Value / ihscaleheight(docu))
                        If iradius(docu) > u_facteur Then iradius(docu) = u_facteur
                    End If
                    Dim flag As Boolean
                End If
                ihscaleheight(docu) = Value
                gr = Value
            End If
    End Sub
    Public Property top_position() As Single
        Get
            Return itop(docu)
        End Get
        Set(ByVal Value As Single)
            itop(docu) = Value
        End Set
    End Property
    Public Property left_position() As Single
        Get
            Return ileft(docu)
        End Get
        Set(ByVal Value As Single)
            ileft(docu) = Value
        End Set
    End Property
    Public Property width() As Single
        Get
            Return iwidth(docu)
        End Get
        Set(ByVal Value As Single)
            iwidth(docu) = Value
        End Set
    End Property
    Public Property height() As Single
        Get
            Return iheight(docu)
        End Get
        Set(ByVal Value As Single)
            iheight(docu) = Value
        End Set
    End Property
    Public Property curshape() As Short
        Get
            Return ishape
        End Get
        Set(ByVal Value As Short)
            If Value > 0 And Value <= 2 Then
                ishape = Value
                shaped = -1
            Else : shaped = 0
            End If
        End Set
    End Property
    Public Property curtarget() As Short
        Get
            Return docu
        End Get
        Set(ByVal Value As Short)
            docu = Value
        End Set
    End Property
    Public Property curfontname() As String
        Get
            Return imag2fontname
        End Get
        Set(ByVal Value As String)
            imag2fontname = Value
        End Set
    End Property
    Public Property curfontsize() As Single
        Get
            Return imag2fontsize
        End Get
        Set(ByVal Value As Single)
            imag2fontsize = Value
        End Set
    End Property
    Public Property curfontbld() As Boolean
        Get
            Return imag2fontbld
        End Get
        Set(ByVal Value As Boolean)
            imag2fontbld = Value
        End Set
    End Property
    Public Property curfontitl() As Boolean
        Get
            Return imag2fontitl
        End Get
        Set(ByVal Value As Boolean)
            imag2fontitl = Value
        End Set
    End Property
    Public Sub center(ByVal a As Single, ByVal b As Single)
        icenter(docu).x = a
        icenter(docu).y = b
    End Sub
    Public Sub print_str(ByVal dpj0 As Short, ByVal dst0 As Short, _
    ByVal strg As String, ByVal cx As Single, ByVal cy As Single)
        Dim larg, n, valret, enabl As Single
        Call def_target(dpj0, dst0)
        Call cls_img(dpj0, dst0)
        displayz.drz_currentx(wxc.image_image, dst0, ileft(dst0), 0, 0)
        displayz.drz_currenty(wxc.image_image, dst0, itop(dst0), 0, 0)
        displayz.changefillcolor(vbfstransparent, 0, 0, 1)
        displayz.drz_forecolor(wxc.image_image, dst0, 0)
        larg = iwidth(dst0)
        valret = displayz.strwidth(dpj0, dst0, strg, vbfstransparent)
        enabl = vbcompat.wxi(1, 1860, 1, "x")
        If valret > 0.95 * enabl Then iwidth(dst0) = 1.05 * valret
        n = iwidth(dst0) - larg
        displayz.drz_print(wxc.image_image, dst0, strg, 0, 0)
        displayz.changefillcolor(vbfstransparent, 0, 0, vbTrue)
    End Sub
    Public Sub cls_img(ByVal dpj0 As Short, ByVal dst0 As Short)
        If Not targeted(dst0) Then Call def_target(dpj0, dst0)
        Call display_img(dpj0, dst0)
    End Sub
    Public Sub distinctfont(ByVal stage As String)
        If stage = "seeing" Then
            docufontname = displayz.drs_fontname(wxc.image_image, inst)
            docufontsize = displayz.drs_fontsize(wxc.image_image, inst)
            docufontbld = displayz.drs_fontbold(wxc.image_image, inst)
            docufontitl = displayz.drs_fontitalic(wxc.image_image, inst)
            displayz.drz_fontname(wxc.image_image, inst, imag2fontname)
            displayz.drz_fontsize(wxc.image_image, inst, imag2fontsize)
            displayz.drz_fontbold(wxc.image_image, inst, imag2fontbld)
            displayz.drz_fontitalic(wxc.image_image, inst, imag2fontitl)
        End If
        If stage = "plotting" Then
            displayz.drz_fontname(wxc.image_image, inst, docufontname)
            displayz.drz_fontsize(wxc.image_image, inst, docufontsize)
            displayz.drz_fontbold(wxc.image_image, inst, docufontbld)
            displayz.drz_fontitalic(wxc.image_image, inst, docufontitl)
        End If
    End Sub
    Public Sub display_img(ByVal dpj0 As Short, ByVal dst0 As Short)
        Dim dradius As Single, incolor As Integer, _
        u_ximt As Short, nocolor As gcolors
        If Not targeted(dst0) Then Call def_target(dpj0, dst0)
        If Not shaped Then ishape = shapes.rectangle
        old_fillcolor = displayz.drs_fillcolor(dpj0, dst0)
        old_fillstyle = displayz.drs_fillstyle(dpj0, dst0)
        If ishape = shapes.rectangle Then
            new_fillcolor = ifillcolor(dst0)
            new_fillstyle = ifillstyle(dst0)
            displayz.drz_drawwidth(dpj0, dst0, iborderwidth(dst0))
            displayz.drz_fillcolor(dpj0, dst0, new_fillcolor)
            displayz.drz_fillstyle(dpj0, dst0, new_fillstyle, 0)
            displayz.drz_line(dpj0, dst0, ileft(docu), itop(docu), iwidth(docu), iheight(docu), 0, 1, ibordercolor(dst0), "B")
        End If
        If ishape = shapes.dart_target And iapplicable(docu) Then
            nocolor.front = RGB(0, 0, 0)
            nocolor.back = RGB(191, 117, 52)
            dradius = iradius(dst0)
            displayz.drz_drawwidth(dpj0, dst0, dradius / nbt)
            For u_ximt = 1 To nbt
                If PRINCIPZ.ispair(u_ximt) Then
                    incolor = vbyellow
                Else : incolor = RGB(0, 0, 0)
                End If
                If u_ximt = nbt Then
                    displayz.drz_fillstyle(dpj0, dst0, vbfssolid, 0)
                    displayz.drz_fillcolor(dpj0, dst0, nocolor)
                End If
                displayz.drz_circle(dpj0, dst0, icenter(dst0).x, _
                icenter(dst0).y, dradius, incolor, 0, 0, 0, 2)
                dradius = dradius * 0.8
            Next u_ximt
            displayz.drz_drawwidth(dpj0, dst0, iborderwidth(dst0))
        End If
        ishape = shapes.rectangle
        displayz.drz_fillcolor(dpj0, dst0, old_fillcolor)
        displayz.drz_fillstyle(dpj0, dst0, old_fillstyle, vbfstransparent)
    End Sub
    Public Sub def_shape()
    End Sub
    Private Sub def_target(ByVal dpj0 As Short, ByVal dst0 As Short)
        'DÉFINIT FORM OU UNE IMAGE COMME CIBLE DE L'OBJET CURIMG
        Dim rep As Short
        On Error GoTo 2500
        targeted(dst0) = False
        Select Case dpj0
            Case wxc.image_fenetre : itarget = Feuille1.Image1
            Case wxc.image_image
                If dst0 > 0 And dst0 <= nbprinc Then
                    docu = dst0 : itarget = doc(dst0).Image1
                Else : rep = showmess(0, mess(1162, 0), 64, "information")
                End If
            Case Else : rep = showmess(0, mess(1162, 0), 64, "information")
        End Select
        targeted(dst0) = vbTrue
        Exit Sub
2500:
        intreturn = objerrors()
        Select Case intreturn
            Case 0 : If Err.Number > 0 Then Resume
            Case 1 : If Err.Number > 0 Then Resume Next
            Case 2 : MsgBox("Unrecoverable Error") : proxbye()
            Case Else : MsgBox("Unknown Error") : Resume 2520
        End Select
2520:
        varquit = "O"
        sortie()
    End Sub
    Private Sub Class_Initialize_Renamed()
        Dim rang As Short
        For rang = 0 To nbprinc
            ibordercolor(rang) = vbblack
            ifillcolor(rang).front = vbblack
            ifillcolor(rang).back = vbyellow
            ifillstyle(rang) = vbfssolid
            iborderwidth(rang) = 1
            iwidth(rang) = vbcompat.wxi(1, 1860, 0, "x")
            iheight(rang) = vbcompat.wxi(1, 211, 0, "y")
            ileft(rang) = (resoh - iwidth(rang)) / 2
        Next rang
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
