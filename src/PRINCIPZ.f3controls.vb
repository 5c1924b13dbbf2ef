' Builds and queries a per-control table for the form Feuille3, and rescales that form's controls.
' initf3sicht walks Feuille3.Controls and sets column 1 of f3sicht to 1 for each control row.
' Through deff3names, it also stores each recognised control's collection index in column 2 of the
' row given by the f3controls enum. deff3invlab reverses that lookup. The four resise routines
' multiply one dimension of a control by a ratio and copy the resulting edge of particular
' controls into the shared variables lv1 to lv3, lhb and lhh.
Partial Module PRINCIPZ
    'Numérotations des "x" de f3sicht(x,1)
    Public Enum f3controls
        ''' <summary>
        ''' Each member's value is a row of f3sicht, counting from 0, so f3RichTxt is row 0 and
        ''' f3nothg2 row 12; reordering the members moves the rows they address.
        ''' </summary>
        f3RichTxt
        f3img1
        f3cde1
        f3cde2
        f3cde3
        f3cde4
        f3cde5
        f3cde6
        f3text1m
        f3text1p
        f3check1
        f3text2
        f3nothg2
    End Enum
    '--------------------------------------------------------------------------------------
    'Assigne un name connu du programme en fct du name de vb3 pour "feuille3"
    '--------------------------------------------------------------------------------------
    Function deff3names(ByVal nami As String) As String
        ' Matching is exact and case-sensitive, so callers must pass a lowercased name; any name
        ' not listed falls through to f3nothg2.
        Select Case nami
            Case "richtext1p"
                deff3names = "f3richtxt"
            Case "image1"
                deff3names = "f3img1"
            Case "commande1"
                deff3names = "f3cde1"
            Case "commande2"
                deff3names = "f3cde2"
            Case "commande3"
                deff3names = "f3cde3"
            Case "commande4"
                deff3names = "f3cde4"
            Case "commande5"
                deff3names = "f3cde5"
            Case "commande6"
                deff3names = "f3cde6"
            Case "text1m"
                deff3names = "f3text1m"
            Case "text1p"
                deff3names = "f3text1p"
            Case "check1"
                deff3names = "f3check1"
            Case "texte2"
                deff3names = "f3text2"
            Case Else
                deff3names = "f3nothg2"
        End Select
    End Function

    ''' <summary>
    ''' Scans rows from 0 and returns the first whose column 2 equals numi; with no match the
    ''' function is never assigned, so it returns the Short default 0, which cannot be told apart
    ''' from row 0.
    ''' </summary>
    Function deff3invlab(ByVal numi As Short) As Short
        'retoune l'index du tab "f3sicht(x,y)" pour le label dont le numi est passé
        dim i as short
        For i = 0 To UBound(f3sicht, 1)
            If f3sicht(i, 2) = numi Then
                deff3invlab = i
                Exit For
            End If
        Next
    End Function

    Sub initf3sicht()
        'création du tab de visibilité des controls
        ReDim f3sicht(Feuille3.Controls.Count, 2)
        Dim i As Short, an As String
        ' Column 1 is set to 1 for each control row before any mapping; the extra row at index
        ' Count, created because ReDim's upper bound is inclusive, is left as it was.
        For i = 0 To Feuille3.Controls.Count - 1
            f3sicht(i, 1) = 1
        Next

        ' Each control index i is written to column 2 of its enum row; when several controls map
        ' to one row, as all unrecognised ones do with f3nothg2, the later index overwrites the
        ' earlier.
        For i = 0 To Feuille3.Controls.Count - 1
            ' Lowercased because deff3names compares against lowercase literals.
            an = LCase(Feuille3.Controls.Item(i).Name)
            Select Case deff3names(an)
                Case Is = "f3img1"
                    f3sicht(f3controls.f3img1, 2) = i
                Case Is = "f3cde1"
                    f3sicht(f3controls.f3cde1, 2) = i
                Case Is = "f3cde2"
                    f3sicht(f3controls.f3cde2, 2) = i
                Case Is = "f3cde3"
                    f3sicht(f3controls.f3cde3, 2) = i
                Case Is = "f3cde4"
                    f3sicht(f3controls.f3cde4, 2) = i
                Case Is = "f3cde5"
                    f3sicht(f3controls.f3cde5, 2) = i
                Case Is = "f3cde6"
                    f3sicht(f3controls.f3cde6, 2) = i
                Case Is = "f3text1m"
                    f3sicht(f3controls.f3text1m, 2) = i
                Case Is = "f3text1p"
                    f3sicht(f3controls.f3text1p, 2) = i
                Case Is = "f3check1"
                    f3sicht(f3controls.f3check1, 2) = i
                Case Is = "f3text2"
                    f3sicht(f3controls.f3text2, 2) = i
                Case Is = "f3richtxt"
                    f3sicht(f3controls.f3RichTxt, 2) = i
                Case Is = "f3nothg2"
                    f3sicht(f3controls.f3nothg2, 2) = i
            End Select
        Next i
    End Sub

    Sub resisew(ByRef myobj As Object, ByRef ratfac As Single, ByRef quelle As String)
        Dim pass1 As Boolean
        pass1 = False
        If myobj Is Feuille3.Commande4 Then pass1 = True
        Dim valnuel As Single, valfin As Single
        ' Example: width 100, ratfac 1.5 and Left 20 give a width of 150 and, for Commande4, lv2 =
        ' 170, its new right edge.
        valnuel = myobj.width * ratfac
        ' Left is read as it currently stands, so if resisel has already scaled this control, lv2
        ' combines the scaled left with the scaled width.
        valfin = valnuel + myobj.Left
        myobj.width = valnuel
        If pass1 = True Then lv2 = valfin
    End Sub
    Sub resiseh(ByRef myobj As Object, ByRef ratfac As Single, ByRef quelle As String)
        Dim pass1 As Boolean, pass2 As Boolean
        pass1 = False
        pass2 = False
        If myobj Is Feuille3.Commande2 Then pass1 = True
        If myobj Is Feuille3.Text1p Then pass2 = True
        Dim valnuel As Single, valfin As Single
        ' For Commande2 the new bottom edge goes to lhb(1), for Text1p to lhb(2); other controls
        ' are only resized.
        valnuel = myobj.height * ratfac
        valfin = valnuel + myobj.Top
        myobj.height = valnuel
        If pass1 = True Then lhb(1) = valfin
        If pass2 = True Then lhb(2) = valfin
    End Sub
    Sub resiset(ByRef myobj As Object, ByRef ratfac As Single, ByRef quelle As String)
        Dim pass1 As Boolean, pass2 As Boolean, pass3 As Boolean
        pass1 = False
        pass2 = False
        pass3 = False
        If myobj Is Feuille3.Commande3 Then pass1 = True
        If myobj Is Feuille3.Commande4 Then pass2 = True
        If myobj Is Feuille3.Texte2 Then pass3 = True
        Dim valnuel As Single
        ' Only Top is scaled; the new top of Commande3, Commande4 and Texte2 is stored in lhh(1),
        ' lhh(2) and lhh(3).
        valnuel = myobj.Top * ratfac
        myobj.Top = valnuel
        If pass1 = True Then lhh(1) = valnuel
        If pass2 = True Then lhh(2) = valnuel
        If pass3 = True Then lhh(3) = valnuel
    End Sub
    Sub resisel(ByRef myobj As Object, ByRef ratfac As Single, ByRef quelle As String)
        Dim pass1 As Boolean, pass2 As Boolean
        pass1 = False
        pass2 = False
        If myobj Is Feuille3.Commande4 Then pass1 = True
        If myobj Is Feuille3.Texte2 Then pass2 = True
        Dim valnuel As Single
        ' Commande4's scaled left goes to lv1 and Texte2's to lv3, alongside lv2 set by resisew.
        valnuel = myobj.Left * ratfac
        myobj.Left = valnuel
        If pass1 = True Then lv1 = valnuel
        If pass2 = True Then lv3 = valnuel
    End Sub

    Enum eddemethod
        ddevb3
        ddeml
        ddemsg
        DDEmanual
        DDEautom
    End Enum

    Enum deblog
        perf
        f3
    End Enum
    Sub debf3intro()
        ' initres is called only while resoh is 0.
        If resoh = 0 Then initres()
        Dim inop As Boolean, tablx As Short, stbi As Boolean
        inop = False
        stbi = False
    End Sub

End Module
