Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Runtime.InteropServices
Module vbcompat
    'points d'entrée des fonctions spécifiques amenées du vba à la place des anciens modules des fonctionnalités à implémenter lors de la migration
    Public Sub Clipboard_Clear()
        If spfm = 1 Then
        Else

        End If
    End Sub
    Public Function clipboard_gettext() As String
        If spfm = 1 Then
            clipboard_gettext = "undef"
        Else
            clipboard_gettext = "undef"
        End If
    End Function
    Public Sub clipboard_settext(ByRef str0 As String)
        If spfm = 1 Then
        Else

        End If
    End Sub
    Public Sub printer_fontname(ByRef afont As String)
        Select Case tpfm
            Case 0
            Case 1
                cpprinter.FontName = afont
            Case 2
        End Select
    End Sub
    Public Sub printer_fontsize(ByRef asize As Single)
        Select Case tpfm
            Case 0
            Case 1
                cpprinter.FontSize = asize
            Case 2
        End Select
    End Sub
    Public Sub printer_enddoc()
        Select Case tpfm
            Case 0
            Case 1
                cpprinter.EndDoc()
            Case 2

                printdoc(dimdoc).Print()
                printing_done = True
            Case 3
                vbprinter.EndDoc()
        End Select
    End Sub
    Public Sub printer_print(ByRef stra As String, ByRef l As Short, ByRef sv As Short)
        Select Case tpfm
            Case 0
                Select Case l
                    Case 0


                    Case 1

                    Case 2

                End Select
            Case 1
                Select Case l
                    Case 0
                        cpprinter.Print(Space(sv) & stra)

                    Case 1
                        cpprinter.Write(Space(sv) & stra)
                    Case 2
                        cpprinter.Write(Space(sv) & stra)

                End Select
            Case 2

        End Select
    End Sub
    Public Sub printer_trackdefault(ByRef vf As Short)
        Dim vu As Boolean
        Select Case tpfm
            Case 0
            Case 1
            Case 2
        End Select
    End Sub
    Public Sub printer_printquality(ByRef pq As Short)
        Dim la As Boolean
        Select Case tpfm
            Case 0
                If pq = -1 Or pq = -2 Or pq = -3 Or pq = -4 _
                    Or (pq > 0 And pq < 1000) Then
                    'on n'affiche pas les messages pour les paramètres de migration et de configuration de l'application, l'utilisateur
                    'ne peut pas modifier ces réglages par la gui
                Else
                End If
            Case 1
                If pq = -1 Or pq = -2 Or pq = -3 Or pq = -4 _
                    Or (pq > 0 And pq < 1000) Then
                    cpprinter.PrintQuality = pq
                Else
                    cpprinter.PrintQuality = -3
                End If
            Case 2
        End Select
    End Sub
    Public Function printer_port() As String
        'port est une propriété spécifique du printer report.net
        'Ainsi pour la gui, toute impression n'utilise pas report.net et va
        'donc utiliser printer.port de vb6 => par défaut on lui affecte undef
        'pour éviter de laisser une variable sans valeur ainsi on vérifiera seulement si c'est
        '"undef ou pas" une seule valeur possible au lieu de deux

        On Error GoTo Endi
        Dim la As Boolean
        printer_port = "undef"
Deci:
        Select Case tpfm
            Case 0 : printer_port = cpprinter.Port
            Case 1 : printer_port = "USB002:"
            Case 2 : printer_port = "undef"
            Case Else : printer_port = "undef"
        End Select
        Exit Function
Endi:   Resume Next
    End Function
    Public Function printer_page() As Short
        Select Case tpfm
            Case 0
            Case 1
                printer_page = cpprinter.Page

            Case 2
        End Select
    End Function

    Public Function printer_drivername() As String
        Dim la As Boolean

        Select Case tpfm
            Case 0
            Case 1
                printer_drivername = "winspool"
            Case 2
                printer_drivername = "undef"
            Case Else
                printer_drivername = "undef"


        End Select

    End Function
    Public Function printer_devicename() As String
        Dim la As Boolean

        Select Case tpfm
            Case 0
            Case 1
                printer_devicename = cpprinter.DeviceName
            Case 2
                printer_devicename = "undef"

            Case Else
                printer_devicename = "undef"

        End Select

    End Function
    Public Sub printer_paperbin(ByRef pb As Short)
        On Error GoTo Endo
        Dim la As Boolean
Deci:
        Select Case tpfm
            Case 0
                If pb <= 14 And pb >= 1 Then
                    Exit Sub
                Else
                End If
            Case 1
                If pb <= 14 And pb >= 1 Then

                    cpprinter.PaperBin = pb
                Else

                    cpprinter.PaperBin = 7
                End If
            Case 2
        End Select

        Exit Sub
Endo:   Resume Next
    End Sub
    Public Sub printer_orientation(ByRef po As Short)
        Dim la As Boolean
        Select Case tpfm
            Case 0
                If po = 1 Or po = 2 Then

                Else

                End If
            Case 1
                If po = 1 Or po = 2 Then
                    cpprinter.Orientation = po
                Else
                    cpprinter.Orientation = 2
                End If
            Case 2
        End Select
    End Sub
    Public Sub printer_papersize(ByRef n As Short)
        Dim la As Boolean
        Select Case tpfm
            Case 0
            Case 1
                cpprinter.PaperSize = n
            Case 2
        End Select
    End Sub
    Public Sub screen_mousepointer(ByRef m As Short)
        If spfm = 1 Then
        Else

        End If
    End Sub
    'TOOLS'
    Public Sub timer_disable(ByRef dpj0 As Short)
        Dim l As Short
        Select Case dpj0

            Case 1
                Feuille1.Timer1.Enabled = False
            Case 8
                Feuille1.Timer1.Enabled = False
            Case Else

                l = showmess(1, mess(1160, 0), 19, "information")
                If l <> 6 Then varquit = "O"
        End Select
    End Sub
    Public Sub compat_load(ByRef dpj0 As Short, ByRef dst0 As Short)
        Select Case dpj0
            Case 1

                timer_disable(1)
                drz_scalewidth(11, 0, wxi(1, 9600, 0, "x"))
                drz_scaletop(11, 0, 0)
        End Select
    End Sub

    Public Sub app_title(ByRef apstr As String)
        'forcage du titre de la barre d'application pour windows

        If spfm = 1 Then

        Else
        End If

    End Sub
    Public Sub printer_fontbold(ByRef vf As Short)
        Select Case tpfm
            Case 0
            Case 1
                cpprinter.FontBold = vf

            Case 2

        End Select
    End Sub
    Public Sub printer_fontitalic(ByRef vf As Short)
        Select Case tpfm
            Case 0
            Case 1
                cpprinter.FontItalic = vf
            Case 2
        End Select

    End Sub
    Public Sub printer_newpage()
        Select Case tpfm
            Case 0

            Case 1
                cpprinter.NewPage()
            Case 2
        End Select

    End Sub
    'DIALOGUE'COMMON'
    Public Sub dialog_flags(ByVal dpj0 As Short, ByVal flg As Integer, Optional ByVal typed As String = "")
        Dim tp As Short
        If (tpfm = 0 And 0) Then
            tp = -1
        Else
            tp = tpfm
        End If
        Select Case dpj0
            Case 6
                If tp = -1 Then Exit Sub

                Select Case typed
                    Case "print"
                        Select Case tp

                            Case 0, 1
                                printdlg.Flags = flg

                            Case 2
                                If (flg And -1) Then
                                    'variable dont le rôle est de permettre de distinguer le procédé usuel de la sélection
                                    'd'une imprimante de la sélection d'un fichier pour l'impression
                                    Feuille6.Dialogue1Print.AllowSelection = True
                                End If
                                If (flg And -1) Then
                                    Feuille6.Dialogue1Print.AllowSomePages = True
                                End If
                                If (flg And -1) Then
                                    Feuille6.Dialogue1Print.PrintToFile = True
                                End If

                            Case Else

                        End Select
                    Case "open"
                        If (flg And -1) Then
                            Feuille6.Dialogue1Open.CheckFileExists = True
                        End If

                    Case "save"
                        If (flg And -1) Then
                            Feuille6.Dialogue1Save.OverwritePrompt = True
                        End If
                    Case Else
                End Select
            Case Else

        End Select
    End Sub
    Public Function dialog_flagfn(ByVal dpj0 As Short, ByVal flg As Integer, Optional ByVal typed As String = "") As Integer
        Dim tp As Short
        If (tpfm = 0 And 0) Then
            tp = -1
        Else
            tp = tpfm
        End If
        Select Case dpj0
            Case 6

                If tp = -1 Then
                    Exit Function
                End If

                Select Case typed
                    Case "print"
                        Select Case tp

                            Case 0, 1
                                dialog_flagfn = (printdlg.Flags And flg)

                            Case 2
                                Select Case flg
                                    Case 32
                                        If (printdialog1.PrintToFile) Then dialog_flagfn = flg Else dialog_flagfn = 0
                                    Case Else
                                        dialog_flagfn = 0
                                End Select


                            Case Else

                        End Select
                    Case Else

                End Select

            Case Else

        End Select

    End Function
    Public Sub dialog_printerdefault(ByVal dpj0 As Short, ByVal vf As Short)
        On Error GoTo Endo
        Dim tp As Short
        If (tpfm = 0 And 0) Then
            tp = -1
        Else
            tp = tpfm
        End If
        Select Case dpj0
            Case 6

                Select Case tp
                    Case -1

                    Case 0, 1

                    Case 2

                End Select

            Case Else

        End Select
        Exit Sub
Endo:   Resume Next
    End Sub
    Public Sub dialog_cancelerror(ByVal dpj0 As Short, Optional ByVal vf As Short = -1, Optional ByVal typed As String = "")
        'Cette fonctionnalité n'est pas indispensable pour la migration
        Dim tp As Short
        If (tpfm = 0 And 0) Then
            tp = -1
        Else
            tp = tpfm
        End If
        Select Case dpj0
            Case 6

                If tp = -1 Then Exit Sub

                Select Case typed
                    Case "print"
                        Select Case tp
                            Case 0, 1

                            Case 2

                            Case Else

                        End Select


                    Case "font"
                        Select Case tp
                            Case 0
                            Case Else
                        End Select

                    Case Else
                        Select Case tp
                            Case 0
                            Case Else
                        End Select

                End Select

            Case Else

        End Select

    End Sub

    'RESET OBJETS GRAPHIQUES'
    Public Sub frm_ausladen(ByRef dpj0 As Short)
        Dim np As Short
        np = dpj2fl(dpj0)
        ' a window already closed is not marked: the mark would make its next close box a close by code
        If disposed_f(np) Then Exit Sub
        compatclose(np) = "code"

        Select Case np
            Case 0

            Case 1
                Feuille1.Close()
                If dpj3 Is Feuille1.Image1 Then
                    dpj3.Dispose()
                End If

            Case 2
                Feuille2.Close()

            Case 3
                Feuille3.Close()

            Case 4
                Feuille4.Close()

            Case 5
                Feuille5.Close()

            Case 6
                Feuille6.Close()
                If dpj2 Is Feuille6.Image1 Then
                    dpj2.Dispose()

                End If

            Case 7
                Feuille7.Close()

            Case 8
                Feuille8.Close()

            Case 9
                Feuille9.Close()

            Case 10
                Feuille10.Close()

            Case 11
                feuille11.Close()

            Case 12
                feuille12.Close()

            Case 13, 130
                feuille13.Close()

        End Select
        'INITIALISATION des indicateurs
        If np <> 1 Then
            goflod(np, 0) = "unloaded"
            dpjarp(np, 0, 0) = 0
        Else
            goflod(1, 0) = "unloaded"
            dpjarp(1, 0, 0) = 0
            If kinst < inst Then
                goflod(1, inst) = ""
                dpjarp(np, inst, 0) = 0
                inst = inst - 1
            End If
        End If
        'DESTRUCTION

        On Error GoTo endu
        gotaj(np, 0) = Nothing
Retorno:
        Exit Sub

endu:
        Resume Retorno
    End Sub
    'DDE'
    Public Sub dde_linkitem(ByRef dpj0 As Short, ByRef lim As String)
        Select Case dpj0
            'DDE_LINKITEM
            Case 91
                Select Case vddemethod
                    Case eddemethod.ddevb3, eddemethod.ddeml
                        compat_linkitem(lim)

                    Case eddemethod.ddemsg
                        dde_item = lim
                        ddeform.PostRequest(applic_hwnd, dde_item)
                        If ddeform.WaitForData() = 0 Then
                            Feuille9.Texte1.Text = useval(dde_data)
                        Else
                            Feuille9.Texte1.Text = "0"
                            'une timeout error est censée intervenir dans ce cas réessayer ou mettre fin
                            msg1384 = "o"
                            n1384 = n1384 + 1
                        End If
                    Case Else

                End Select
            Case Else

        End Select
    End Sub
    Public Sub dde_linknewitem(ByRef dpj0 As Short, ByRef lim As String)
        Select Case dpj0
            Case 91
                Select Case vddemethod
                    Case eddemethod.ddevb3, eddemethod.ddeml
                        compat_linknewitem(lim)

                    Case eddemethod.ddemsg
                        dde_item = lim
                        ddeform.PostRequest(applic_hwnd, dde_item)
                        If ddeform.WaitForData() = 0 Then
                            Feuille9.Texte1.Text = useval(dde_data)
                        Else
                            Feuille9.Texte1.Text = "0"
                            'une timeout error est censée intervenir dans ce cas réessayer ou mettre fin
                            msg1384 = "o"
                            n1384 = n1384 + 1
                        End If
                    Case Else

                End Select
            Case Else

        End Select
    End Sub
    Public Sub dde_linkmode(ByRef dpj0 As Short, ByRef lmd As Short)
        'DDE_MODE'
        Dim ler As Short
        Select Case dpj0
            Case 91
                Select Case vddemethod
                    Case eddemethod.ddevb3, eddemethod.ddeml
Retour:
                        Select Case compat_linkmode(lmd)

                            Case 0
                                ler = showmess(0, mess(1449, 0), 16, mess(98, 0))
                                repet = repet + 1
                                varquit = "O"
                                Exit Sub
                            Case 5390
                                GoTo Retour
                            Case Else
                        End Select
                    Case Else
                End Select
            Case Else
        End Select
    End Sub
    Public Sub dde_linktopic(ByRef dpj0 As Short, ByRef ltp As String)
        'DDE_LINK
        Dim lipp As Short
        Dim ladde As String
        Dim titre As String
        lipp = InStr(ltp, "|")
        ladde = Left(ltp, lipp - 1) 'ici il s'agit du nom de l'application source
        titre = Right(ltp, Len(ltp) - lipp)
        dde_app = ladde
        dde_topic = titre
        Select Case dpj0
            Case 91
                Select Case vddemethod
                    Case eddemethod.ddevb3, eddemethod.ddeml
                        compat_linktopic(dde_app, dde_topic)
                    Case eddemethod.ddemsg
                        ddeform.SendInitiate(VBDDE.vbDDE.BROADCAST, ladde, titre)
                        If (IntPtr.Zero.Equals(applic_hwnd)) Then
                            dde_ready = False
                        Else
                            dde_ready = True
                        End If
                    Case Else
                End Select
            Case Else
        End Select
    End Sub
    Public Function dde_linkmodefn(ByRef dpj0 As Short) As Short
        Select Case dpj0
            Case 91
                Select Case tpfm
                    Case 0
                    Case Else
                End Select

            Case Else

        End Select
    End Function
    'END DDE'
    'MENUS'
    Public Sub toolbar_managemnt(ByRef stade As String)
        Dim w As Short
        Select Case stade
            Case "init"
                Dim llibra As String
                Dim lmalib As Boolean
                lmalib = True
                llibra = sysdir & "center6b.dll"
                If Not fileexists(llibra) Then
                End If
                flagtool()

            Case "setwidth"
                If w <= PixelsToTwipsX(Feuille2.Width) Then
                Else
                End If

            Case "setf2"

                Feuille2.Image1.Top = Feuille2.mainToolBar.Height + Feuille2.MainMenu1.Height
                Feuille2.Image1.Height = Feuille2.ClientSize.Height - Feuille2.mainToolBar.Height
            Case "resize"

            Case "flags"

            Case "refresh"
        End Select
    End Sub
    Public Sub toolbar_butcol_visible(ByRef frm As Short, ByRef itm As Short, ByRef vf As Short)
        On Error GoTo Deucaux
        Select Case frm
            'choix de la case à changer
            Case 2
                If spfm > 0 Then
                    itm = itm - 1
                End If
                Feuille2.mainToolBar.Buttons(itm).Visible = vf
            Case Else
        End Select
        Exit Sub
Deucaux: Resume Next
    End Sub
    'TOOLBAR'
    Public Sub code_migrator(ByRef stade As String)
        Select Case stade

            Case "f2load"

                'migration du composant image "image1"
                Feuille2.Image1.SizeMode = PictureBoxSizeMode.StretchImage
                Feuille2.Image1.Left = 0
                toolbar_managemnt("setf2")
                Feuille2.Image1.Width = Feuille2.Width

            Case Else
        End Select

    End Sub
    Public Function convert_from_mousepointer(ByRef mp As Object) As Short

        convert_from_mousepointer = 0
        Dim curc As System.Windows.Forms.Cursor
        Dim cursi As String
        Dim lndex As Short
        curc = CType(mp, System.Windows.Forms.Cursor)
        cursi = curc.ToString
        lndex = InStr(cursi, ": ")
        Select Case Mid(cursi, lndex + 2, Len(cursi) - lndex - 2)
            Case "Default"
                convert_from_mousepointer = 0
            Case "Waitcursor"
                convert_from_mousepointer = 11
            Case Else

        End Select
    End Function
    Public Function convert_to_mousepointer(ByVal mpi As Integer) As System.Windows.Forms.Cursor
        Select Case mpi
            Case 0
                convert_to_mousepointer = System.Windows.Forms.Cursors.Default
            Case 11
                convert_to_mousepointer = System.Windows.Forms.Cursors.WaitCursor
            Case Else
                convert_to_mousepointer = System.Windows.Forms.Cursors.Default
        End Select
    End Function
    'event
    Public Function mig_frm_close(ByVal evcause As Short, ByVal fl As Short) As String
        If spfm = 1 Then
            Select Case evcause
                Case 3
                    If compatclose(fl) <> "code" Then
                        mig_frm_close = "ui"

                    Else
                        mig_frm_close = "code"
                    End If
                Case 1, 4
                    mig_frm_close = "system"
                Case 0, 6
                    mig_frm_close = "code"
                Case 2, 5
                    mig_frm_close = "na"
                Case Else
                    mig_frm_close = "undef"
            End Select
        Else
            Select Case evcause
                Case 0
                    mig_frm_close = "ui"
                Case 2, 3
                    mig_frm_close = "system"
                Case 1
                    mig_frm_close = "code"
                Case 4, 5
                    mig_frm_close = "na"
                Case Else
                    mig_frm_close = "undef"
            End Select
        End If
        If mig_frm_close <> "code" Then
            If (dpj2fl(fl) = 1) = False Then

                goflod(fl, 0) = "unloaded"
            Else
                goflod(1, inst) = "unloaded"
            End If
        End If
        compatclose(fl) = ""
        Return mig_frm_close
    End Function
    Public Function testpfm(ByRef cxt As String) As Short
        Dim migst, migda, iswind, wantdb As Boolean
        testpfm = 0
        Select Case cxt
            Case "std" : migst = True : testpfm = 1
            Case "std2" : migst = False : migda = False : iswind = False : wantdb = True : testpfm = 3
            Case "frm" : migst = True : testpfm = 1
            Case "data" : migda = False : testpfm = 1
        End Select
    End Function
    Public Sub pre_init(ByVal f As Short)
        Select Case f
            Case 7
                If program = "center" Or program = "preglage" Then
                    coreg = coreg + 1
                    ReDim Preserve tunval(coreg)
                    ReDim Preserve taba(4, coreg)
                    ReDim Preserve tabb(2, coreg)
                    ReDim Preserve tabc(coreg)
                End If
        End Select
    End Sub
    Public Sub frm_laden(ByRef dpj0 As Short)
        Select Case dpj0
            Case 0 'BOITE OU FEUILLE
                feuille0.mig_frm_load()

            Case 1, 11
                Feuille1.mig_frm_load(dpj0, 0)
                If dpj3 Is Feuille1.Image1 = False Then If dpj0 = 1 Then selobj(11, 0)
            Case 19, 191
                Feuille1.mig_frm_load(dpj0, inst)

            Case 2
                Feuille2.mig_frm_load()

            Case 3
                Feuille3.mig_frm_load()

            Case 4
                Feuille4.mig_frm_load()

            Case 5
                Feuille5.mig_frm_load()

            Case 6
                Feuille6.mig_frm_load()
                If dpj2 Is Feuille6.Image1 = False Then selobj(61, 0)

            Case 7
                Feuille7.mig_frm_load()

            Case 8
                Feuille8.mig_frm_load()

            Case 9
                Feuille9.mig_frm_load()

            Case 10
                Feuille10.mig_frm_load()

            Case 110
                feuille11.mig_frm_load()

            Case 120
                feuille12.mig_frm_load()

            Case 130
                feuille13.mig_frm_load()


        End Select
        'met à "loaded" l'indicateur de chargement
        Dim np As Short
        np = dpj2fl(dpj0)
        If np <> 1 Then

            goflod(np, 0) = "loaded"
        Else
            If dpj0 = 1 Then
                goflod(1, 0) = "loaded"
            Else
                goflod(1, inst) = "loaded"
            End If
        End If

    End Sub
    'OBJETS GRAPHIQUES;
    Public Sub select_og(ByRef dpj0 As Short, ByRef dst0 As Short)

        Select Case dpj0
            'onglet feuille1'
            Case 1
                If goflod(1, 0) <> "loaded" And goflod(1, 0) <> "loading" Then drz_load(1, 0)
                gotaj(1, dst0) = Feuille1
            Case 11
                If goflod(1, 0) <> "loaded" And goflod(1, 0) <> "loading" Then drz_load(1, 0)
                gotaj(dpj2fl(dpj0), dst0) = Feuille1.Image1
            Case 191
                If goflod(dpj2fl(dpj0), dst0) <> "loaded" And goflod(dpj2fl(dpj0), dst0) <> "loading" Then drz_load(191, dst0)
                gotaj(dpj2fl(dpj0), dst0) = doc(dst0).Image1


            Case 2
                gotaj(dpj0, dst0) = Feuille2.Image1
            Case 3
                gotaj(dpj2fl(dpj0), dst0) = Feuille3
            Case 31
                dst0 = 1
                gotaj(dpj2fl(dpj0), dst0) = Feuille3.Image1
            Case 4
                gotaj(dpj2fl(dpj0), dst0) = Feuille4
            Case 41
                dst0 = 1
                gotaj(dpj2fl(dpj0), dst0) = Feuille4.Image1
            Case 42
                dst0 = 2
                gotaj(dpj2fl(dpj0), dst0) = Feuille4.Image2
            Case 43
                dst0 = 3
                gotaj(dpj2fl(dpj0), dst0) = Feuille4.Image3

            Case 51
                gotaj(dpj2fl(dpj0), dst0) = Feuille5.image1 'affecte le contrôle image de l'instance de la forme feuille5 à go
            Case 61
                gotaj(dpj2fl(dpj0), dst0) = Feuille6.Image1 'affecte le contrôle image de l'instance de la forme feuille6 à go
            Case 7
                gotaj(dpj2fl(dpj0), dst0) = Feuille7

            Case 8
                gotaj(dpj2fl(dpj0), dst0) = Feuille8
            Case 9
                gotaj(dpj2fl(dpj0), dst0) = Feuille9
            Case 10
                gotaj(dpj2fl(dpj0), dst0) = Feuille10
            Case 110
                gotaj(dpj2fl(dpj0), dst0) = feuille11
            Case 120
                gotaj(dpj2fl(dpj0), dst0) = feuille12
            Case 130
                gotaj(dpj2fl(dpj0), dst0) = feuille13
                'impression
            Case 999

                gotaj(0, 0) = printerobj
            Case 1000
                gotaj(0, 1) = printerobj2.Image

            Case 1001
                gotaj(0, 2) = printerobj1.Controls
        End Select
        Dim olddeb As Boolean
    End Sub
    Public Function wxs(ByVal c As Short, ByVal q As Single, ByVal sm As Short, ByVal ax As String) As Single

        Dim cr As Single
        Dim ct As Single
        If scale_ratio_y = 0 Then
            cr = 1
        Else
            cr = scale_ratio_y
        End If
        If scale_ratio_x = 0 Then
            ct = 1
        Else
            ct = scale_ratio_x
        End If

        If spfm = 1 Or c = 1 Then
            Select Case (sm)
                Case 0, 1, 2, 3, 7
                    wxs = q / 15
                Case 4
                    If ax = "y" Then
                        wxs = q / cr
                    End If
                    If ax = "x" Then
                        wxs = q / ct
                    End If
                    If ax = "" Then
                        wxs = q * linespace()
                    End If
                Case Else
                    wxs = q / 15
            End Select

            If c = 1 Then
                wxs = wxs * applyratio(ax)
            End If
        Else
            Select Case (sm)

                Case 0, 1, 2, 3, 7
                    wxs = q
                Case 4
                    wxs = q

                Case Else
                    wxs = q
            End Select
        End If

    End Function
    Public Function wxl(ByVal c As Short, ByVal q As Integer, ByVal sm As Short, ByVal ax As String) As Single
        Dim cr, ct As Single
        If scale_ratio_y = 0 Then
            cr = 1
        Else
            cr = scale_ratio_y
        End If
        If scale_ratio_x = 0 Then
            ct = 1
        Else
            ct = scale_ratio_x
        End If
        If spfm = 1 Or c = 1 Then
            Select Case (sm)
                Case 0, 1, 2, 3, 7
                    wxl = (q / 15)
                Case 4
                    If ax = "y" Then
                        wxl = q / cr
                    End If
                    If ax = "x" Then
                        wxl = q / ct
                    End If
                    If ax = "" Then
                        wxl = q * linespace()
                    End If
                Case Else
                    wxl = (q / 15)
            End Select
            If c = 1 Then wxl = wxl * applyratio(ax)
        Else
            Select Case (sm)
                Case 0, 1, 2, 3, 7
                    wxl = q
                Case 4
                    wxl = q
                Case Else
                    wxl = q
            End Select
        End If
    End Function
    Public Function wqs(ByVal q As Single) As Single
        If spfm = 1 Then
            wqs = q * 15
        Else
            wqs = q
        End If
    End Function


    Public Function wxi(ByVal c As Short, ByVal q As Short, ByVal sm As Short, ByVal ax As String) As Single
        Dim cr, ct As Single
        If scale_ratio_y = 0 Then
            cr = 1
        Else
            cr = scale_ratio_y
        End If
        If scale_ratio_x = 0 Then
            ct = 1
        Else
            ct = scale_ratio_x
        End If
        Dim bv As Short
        Select Case ax
            Case "x" : bv = TwipsPerPixelX()
            Case "y" : bv = TwipsPerPixelY()
            Case Else : bv = 15
        End Select
        If spfm = 1 Or c = 1 Then

            Select Case (sm)

                Case 0, 1, 2, 3, 7
                    wxi = (q / bv)
                Case 4
                    If ax = "y" Then
                        wxi = q / cr

                    End If
                    If ax = "x" Then
                        wxi = q / ct
                    End If
                    If ax = "" Then
                        wxi = q * linespace()
                    End If
                Case Else

                    wxi = (q / bv)
            End Select
        Else
            Select Case (sm)

                Case 0, 1, 2, 7
                    wxi = q
                Case 3
                    wxi = CSng(q) * bv
                Case 4
                    wxi = q
                Case Else
                    wxi = q
            End Select
        End If
    End Function
    'ROUTINES PROGRAMMES DE SORTIES'
    Public Sub progabout()
        program = "àpropos"
        drz_load(6, 0)
        If spfm > 0 Then Feuille6.mig_frm_resize()
        drz_showmodal(6, 0, 0)
    End Sub
    ' "assist": the help text that the program ships, in Feuille5.
    Public Sub progassist()
        Dim rt As New RichTextBox
        program = "assist"
        drz_load(5, 0)
        rt.LoadFile(windir & "iiax-tr" & IIf(langue = "F", "f", "a") & ".rtf")
        Feuille5.Texte1.Text = rt.Text
        ' the preview's picture would hide part of the text
        Feuille5.image1.Visible = False
        drz_showmodal(5, 0, 0)
    End Sub
    Public Sub progresol()
        Dim lan As String
        Dim la As Short
        frm_ausladen(2)
        frm_ausladen(1)
        program = "presolution"
        modlaunch = ""

        lan = "le programme s'adapte automatiquement à la résolution du système, ces réglages manuels peuvent avoir des effets inattendus. La sélection en cours vous informe de la résolution du système que vous pouvez modifier dans les menus de configuration de Windows. "
        la = showmess(0, lan, 64, mess(37, 0))
        drz_load(7, 0)
        Feuille7.ListeModifiable4.Text = "N/A"
        Feuille7.ListeModifiable3.Text = "N/A"
        Feuille7.ListeModifiable3.Enabled = False
        Feuille7.ListeModifiable4.Enabled = False
        Feuille7.coche11.Enabled = False
        Feuille7.Coche12.Enabled = False
        Feuille7.Coche7.Enabled = False
        Feuille7.Coche8.Enabled = False
        Feuille7.Coche9.Enabled = False
        Feuille7.Cadre4.Enabled = False
        Feuille7.Cadre1.Enabled = True
        Feuille7.Cadre2.Enabled = False
        Feuille7.Coche10.Enabled = False
        Feuille7.Option8.Enabled = False
        Feuille7.Option11.Enabled = False
        Feuille7.Option12.Enabled = False
        Feuille7.Option10.Enabled = False
        Feuille7.label1.Enabled = False
        Feuille7.label2.Enabled = False
        Feuille7.Cadre3.Enabled = False
        Feuille7.Coche13.Enabled = False
        Feuille7.check1.Enabled = False
        Feuille7.check2.Enabled = False
        Feuille7.Coche1.Enabled = False
        Feuille7.Coche2.Enabled = False
        Feuille7.Coche3.Enabled = False
        Feuille7.Coche4.Enabled = False
        Feuille7.Coche5.Enabled = False
        Feuille7.Coche6.Enabled = False
        Feuille7.Cadre2.Enabled = False
        Feuille7.Option4.Enabled = False
        Feuille7.Option5.Enabled = False
        Feuille7.Option6.Enabled = False
        Feuille7.Liste1.Enabled = False
        Feuille7.ListeModifiable1.Enabled = False
        Feuille7.ListeModifiable2.Enabled = False
        If langue = "F" Then
            Feuille7.Texte1.Text = "choisissez l'option appropriée à la valeur de la résolution de l'affichage paramétrée dans Windows"
        Else
            Feuille7.Texte1.Text = "choose the option suited to the displaying resolution as settled in Windows' parameters"
        End If

        resoh = resohs
        'showform
        form7show(1)

        frm_ausladen(7)
    End Sub
    Public Sub progreglo()
        'cette routine dégage les composants non accédés à l'utilisateur les réservant aux administrateurs

        program = "preglage"
        reglage = 0
        modlaunch = "reglage"

        frm_ausladen(2)
        'le choix de la résolution pour l'intro se fait sous preglage

        drz_load(7, 0)
        If testkit(1) = True Then

            frm_ausladen(7)
        Else

            Feuille7.Cadre2.Enabled = True
            Feuille7.Coche1.Enabled = True
            Feuille7.Coche2.Enabled = True
            Feuille7.Coche3.Enabled = True
            Feuille7.Coche4.Enabled = True
            Feuille7.Coche5.Enabled = True
            Feuille7.Coche6.Enabled = True
            Feuille7.ListeModifiable1.Enabled = True
            Feuille7.Option1.Enabled = False
            Feuille7.Option2.Enabled = False
            Feuille7.Option3.Enabled = False
            Feuille7.Option4.Enabled = False
            Feuille7.Option5.Enabled = False
            Feuille7.Option6.Enabled = False
            Feuille7.Option7.Enabled = False
            Feuille7.Option8.Enabled = False
            Feuille7.Option10.Enabled = False
            Feuille7.Option11.Enabled = False
            Feuille7.Option12.Enabled = False
            Feuille7.Liste1.Enabled = False
            Feuille7.Liste2.Enabled = False
            Feuille7.ListeModifiable2.Enabled = False
            Feuille7.Cadre3.Enabled = False
            Feuille7.Coche13.Enabled = False
            Feuille7.label1.Enabled = False
            Feuille7.label2.Enabled = False
            SetDefault(Feuille7.Commande2, True)
            Feuille7.Cadre1.Enabled = False
            Feuille7.check1.Enabled = False

            form7show(1)


        End If


    End Sub
    'OBJETS GRAPHIQUES  FIN'
    Public Sub affect_og(ByRef dpj0 As Short, ByRef dst0 As Short)

        On Error GoTo 999
        godisposed = False
        Select Case dpj0
            'onglet feuille1'
            Case 1, 11
                go = System.Drawing.Graphics.FromImage(Feuille1.Image1.Image)
                If scale_factors(0) <> 0 Then
                    go.ScaleTransform(1, scale_factors(0))
                    Debug.Print("SF" & scale_factors(0) & ">>" & dpj0 & "," & "0")
                End If
                govar = dpj0 * 10 + dst0

            Case 19, 191

                go = System.Drawing.Graphics.FromImage(gotaj(dpj2fl(dpj0), dst0).Image)
                If scale_factors(dst0) <> 0 Then
                    go.ScaleTransform(1, scale_factors(dst0))
                End If
                govar = dpj0 * 10 + dst0

            Case 3, 31
                If Feuille3.f3_loaded Then
                    go = System.Drawing.Graphics.FromImage(Feuille3.Image1.Image)
                End If
                govar = 31
            Case 41
                If Feuille4.f4_loaded Then
                    go = System.Drawing.Graphics.FromImage(Feuille4.Image1.Image)
                End If
                govar = 41
            Case 42
                If Feuille4.f4_loaded Then
                    go = System.Drawing.Graphics.FromImage(Feuille4.Image2.Image)
                End If
                govar = 42
            Case 43
                If Feuille4.f4_loaded Then
                    go = System.Drawing.Graphics.FromImage(Feuille4.Image3.Image)
                End If
                govar = 43
            Case 6, 61
                If Feuille6.f6_loaded Then
                    go = System.Drawing.Graphics.FromImage(Feuille6.Image1.Image)
                End If
                govar = 61
            Case 101
                If Feuille10.f10_loaded Then
                    go = System.Drawing.Graphics.FromImage(Feuille10.image1.Image)
                End If
            Case 102
                If Feuille10.f10_loaded Then
                    go = System.Drawing.Graphics.FromImage(Feuille10.image2.Image)
                End If
            Case 103
                If Feuille10.f10_loaded Then
                    go = System.Drawing.Graphics.FromImage(Feuille10.image3.Image)
                End If
                'crystal
            Case 999
                gop = System.Drawing.Graphics.FromHdc(printdoc(dimdoc).PrinterSettings.GetHdevmode())

            Case 1000

            Case 1001
            Case Else
                godisposed = True
        End Select

        Exit Sub
999:
        errorplus()
        If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then Resume Next
        Resume 119899
119899:
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub
    Public Function nogoobj() As Boolean
        If go Is Nothing Or godisposed Then Return True Else Return False
    End Function
    Public Sub load_state()
        Dim ni As Short
        For ni = 1 To 13
            Dim si As String = LTrim(Str(ni))
            Dim ss As String = "feuille" & si & ".f" & si & "_loaded"
        Next
    End Sub
    Public Sub frm_dispose(ByRef n As Short)

        disposed_f(n) = 1
        If dpj2fl(n) = 1 Then
            goflod(1, inst) = "unloaded"
        Else
            goflod(n, 0) = "unloaded"
        End If
        Select Case n
            Case 1
                Feuille1.f1_loaded = False
            Case 2
                Feuille2.f2_loaded = False
            Case 3
                Feuille3.f3_loaded = False
            Case 4
                Feuille4.f4_loaded = False
            Case 5
                Feuille5.f5_loaded = False
            Case 6
                Feuille6.f6_loaded = False
                Feuille6.f6_vloaded = False
            Case 7
                Feuille7.f7_loaded = False
            Case 8
                Feuille8.f8_loaded = False
            Case 9
                Feuille9.f9_loaded = False
            Case 10
                Feuille10.f10_loaded = False
            Case 11
                feuille11.f11_loaded = False
            Case 12
                feuille12.f12_loaded = False
            Case 13
                feuille13.f13_loaded = False
        End Select

    End Sub
    Public Sub frm_undispose(ByVal n As Short, ByVal m As Short)
        disposed_f(n) = 0
        If dpj2fl(n) = 1 Then
            goflod(1, m) = "loaded"
        Else
            goflod(n, 0) = "loaded"
        End If

    End Sub

    Public Function ascp(ByVal st As String) As Short
        On Error GoTo efasc
        ascp = Asc(st)
finasc: Exit Function
efasc:  ascp = 0
        Resume finasc
    End Function
    Public Function applyratio(ByVal st As String) As Single
        Select Case st
            Case "x"
                If scale_ratio_x > 0 Then applyratio = scale_ratio_x Else applyratio = 1
            Case "y"
                If scale_ratio_y > 0 Then applyratio = scale_ratio_y Else applyratio = 1
            Case Else
        End Select
    End Function
    Public Function nogopobj() As Boolean
        If gop Is Nothing Or gopdisposed = True Then Return True Else Return False
    End Function
    Public Sub affect_pog(ByRef dpj0 As Short, ByRef dst0 As Short)


        On Error GoTo 999
        gopdisposed = False
        Select Case dpj0
            'crystal
            Case 999

            Case 1000


            Case 1001
            Case Else
                gopdisposed = True
        End Select
        Exit Sub
999:
        errorplus()

        If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then Resume Next

        Resume 119899
119899:
        repet = repet + 1
        varquit = "O"

        sortie()
    End Sub
    Public Sub select_pog(ByRef dpj0 As Short, ByRef dst0 As Short)
        Dim lres As Boolean
        gotaj(0, 0) = gop

    End Sub
    Public Function dde_linkterminate() As Short
        Select Case vddemethod
            Case eddemethod.ddevb3, eddemethod.ddeml

            Case eddemethod.ddemsg
                ddeform.PostTerminate(applic_hwnd)

        End Select
    End Function
    Public Sub compat_action(ByVal nfl As Short, ByVal naction As Short)
        Dim itj As Short
        On Error GoTo da

        If spfm = 0 Then
            Dim lar As Boolean
            Dim ladl As Form
            Dim msg As Short
            Select Case nfl
                Case 0 : ladl = feuille0
                Case 1 : ladl = Feuille1
                Case 2 : ladl = Feuille2

                Case 3 : ladl = Feuille3
                Case 4 : ladl = Feuille4
                Case 5 : ladl = Feuille5
                Case 6 : ladl = Feuille6
                Case 7 : ladl = Feuille7
                Case 8 : ladl = Feuille8
                Case 9 : ladl = Feuille9
                Case 10 : ladl = Feuille10
                Case 11 : ladl = feuille11
                Case 12 : ladl = feuille12
                Case 13 : ladl = feuille13
                Case Else
                    msg = showmess(0, mess(1304, 0) & CStr(nfl), 16, mess(98, 0))
                    varquit = "O"
                    Exit Sub

            End Select

        Else
            Dim mi6 As Feuille6
            Select Case naction
                Case 1 : mi6.Dialogue1Open.ShowDialog(feuille0)
                Case 2 : mi6.Dialogue1Save.ShowDialog(feuille0)
            End Select
        End If

        Exit Sub
da:     If Err.Number = 438 Then
        End If
    End Sub
    Public Function frm_unload(ByVal evs As String) As Short
        Select Case evs
            Case "ui"
                Dim rep As Short

                rep = showmess(1, mess(405, 0), 36, "confirmation")
                If rep = 6 Then
                    varquit = "O"
                    Return 6

                Else
                    repet = repet + 1
                    modlaunch = ""
                    Return 1
                End If
            Case "undef", "system"
                Dim rep As Short
                rep = showmess(1, mess(845, 0), 4148, mess(11, 0))
                If rep = 6 Then
                    varquit = "O"
                    Return 6
                Else
                    Return 99
                End If
            Case "code"
                repet = repet + 1
                Return 0
            Case Else
        End Select
    End Function
    'vb6compat'
    Public Function bldstr(ByVal strva As String) As String
        Dim mesg As String = ""
        If spfm = 0 Then Return ""
        mesg = strva.ToString
        Return mesg

    End Function
    Public Function compat_not(ByVal vf As Short) As Short
        'not fonctionne au niveau bit avec -1 = true et 0 = false
        Select Case vf
            Case True, 1
                Return (False)
            Case False
                Return (True)
            Case Else
                Return (False)
        End Select
    End Function
    Public Function compat_true(ByVal vf As Short) As Short
        If vf = -1 Or vf = 1 Then
            Return 1
        Else
            Return 0
        End If
    End Function
    Public Function compat_false(ByVal vf As Short) As Short
        If vf = -1 Or vf = 1 Then
            Return 0
        Else
            Return 1
        End If
    End Function
    'GESTION DES DIMENSIONS'
    Public Sub compat_get(ByVal nf As Short, ByVal nr As Integer, ByVal strn As String, Optional ByVal llen As Short = 0, Optional ByVal lname As String = "")
        'concernant les fichiers liens dde dont le nombre de lignes peut subir fluctuation
        'on ajoute une ligne de valeurs inexploitées
        Dim lsz As String

Deb:
        Dim tests As Short
        Dim lj As Short
        Dim diff As Short
        Dim res As Short

        Select Case strn
            Case "f1"
                If nr * Len(fiche) <= LOF(1) Then
                    tests = 1
                Else
                    tests = 0
                End If

            Case "f2"
                If nr * Len(fiche2) <= LOF(2) Then
                    tests = 1
                Else
                    tests = 0
                End If
            Case "f3"
                If nr * Len(fiche3) <= LOF(3) Then
                    tests = 1
                Else
                    tests = 0
                End If
            Case "f4"
                If nr * Len(fiche4) <= LOF(4) Then
                    tests = 1
                Else
                    tests = 0
                End If
            Case "f5"
                If nr * Len(fiche5) <= LOF(5) Then
                    tests = 1
                Else
                    tests = 0
                End If
            Case "f6"
                If nr * Len(fiche6) <= LOF(6) Then
                    tests = 1
                Else
                    tests = 0
                End If
            Case "f7"
                If nr * Len(fiche7) <= LOF(7) Then
                    tests = 1
                Else
                    tests = 0
                End If
            Case Else
                If nr * llen <= LOF(nf) Then
                    tests = 1
                Else
                    tests = 0
                End If
        End Select

        If tests = 1 Or spfm = 0 Then
            Select Case strn
                Case "f1"
                    FileGet(nf, fiche, nr)
                Case "f2"
                    FileGet(nf, fiche2, nr)
                Case "f3"
                    FileGet(nf, fiche3, nr)
                Case "f4"
                    FileGet(nf, fiche4, nr)
                Case "f5"
                    FileGet(nf, fiche5, nr)
                Case "f6"
                    FileGet(nf, fiche6, nr)
                Case "f7"
                    FileGet(nf, fiche7, nr)
                Case "f121"
                    FileGet(nf, quserid, nr)
                Case "f122"
                    FileGet(nf, cuserid, nr)
                Case Else
            End Select
            Exit Sub
        Else
            Select Case strn
                Case "f1"
                    fiche = Nothing
                Case "f2"
                    fiche2 = Nothing
                Case "f3"
                    fiche3 = Nothing
                Case "f4"
                    fiche4 = Nothing
                Case "f5"
                    fiche5 = Nothing
                Case "f6"
                    fiche6 = Nothing
                Case "f7"
                    fiche7 = Nothing
                Case "f121"
                    quserid = Nothing
                Case "f122"
                    cuserid = Nothing
                Case Else
            End Select
        End If
        Select Case strn
            Case "f1"
                diff = LOF(1) - (nr - basel) * Len(fiche)
            Case "f2"
                diff = LOF(2) - (nr - basel) * Len(fiche2)
            Case "f3"
                diff = LOF(3) - (nr - basel) * Len(fiche3)
            Case "f4"
                diff = LOF(4) - (nr - basel) * Len(fiche4)
            Case "f5"
                diff = LOF(5) - (nr - basel) * Len(fiche5)
            Case "f6"
                diff = LOF(6) - (nr - basel) * Len(fiche6)
            Case "f7"
                diff = LOF(7) - (nr - basel) * Len(fiche7)
            Case Else
                diff = LOF(nf) - (nr - basel) * llen
        End Select

        For lj = 1 To -diff
            lsz = lsz & "0"
        Next
        FileClose(nf)
        Select Case strn
            Case "f1"
                FileOpen(nf, fichiers, OpenMode.Binary, OpenAccess.Default)
            Case "f2"
                FileOpen(nf, fichier2, OpenMode.Binary, OpenAccess.Default)
            Case "f3"
                FileOpen(nf, fichier3, OpenMode.Binary, OpenAccess.Default)
            Case "f4"
                FileOpen(nf, fichier4, OpenMode.Binary, OpenAccess.Default)
            Case "f5"
                FileOpen(nf, fichier5, OpenMode.Binary, OpenAccess.Default)
            Case "f6"
            Case "f7"
                FileOpen(nf, fichier7, OpenMode.Binary, OpenAccess.Default)
            Case Else
                FileOpen(nf, lname, OpenMode.Binary, OpenAccess.Default)
        End Select

        Seek(nf, LOF(nf) + 1)
        FilePut(nf, lsz)

        FileClose(nf)
        Select Case strn
            Case "f1"
                res = popena(0, "100000", 0)
            Case "f2"
                res = popena(0, "0100000", 0)
            Case "f3"
                res = popena(0, "001000", 0)
            Case "f4"
                res = popena(0, "000100", 0)
            Case "f5"
                res = popena(0, "000010", 0)
            Case "f6"

            Case "f7"
                res = popena(0, "000001", 0)

            Case Else
                popen(0, lname, nf, "r", llen, 0)
        End Select
        GoTo Deb
    End Sub
    Public Function nogovar(ByVal dpj0 As Short, ByVal dst0 As Short) As Boolean
        Dim vgo As Short
        Select Case dpj0
            Case 1, 11, 19, 191 : vgo = dpj0 * 10 + dst0
            Case 3, 4, 6 : vgo = dpj0 * 10
            Case Else
                vgo = dpj0
        End Select
        If (govar = vgo) Then Return False Else Return True
    End Function
    'END GESTION DES DIMENSIONS'
    'DIALOGUE'COMMON'
    Public Sub dialog_fileaction(ByVal ac As Short, ByVal flg As Integer, ByVal diatl As String,
                                 ByVal filna As String, ByVal ffilt As String, ByVal find As Short,
                                 ByVal fext As String, ByVal indir As String)
        'les résultats sont rendus via restab à partir des dialogues de feuille6
        If (spfm = 0) Then
            Select Case ac
                Case 1 To 2

                Case 3

                Case 4

                Case 5

            End Select


        Else
            Select Case ac
                Case 1
                    Feuille6.Dialogue1Open.Title = diatl
                    Feuille6.Dialogue1Open.Filter = ffilt
                    If find Then
                        Feuille6.Dialogue1Open.FilterIndex = find
                    End If
                    Feuille6.Dialogue1Open.DefaultExt = fext
                    Feuille6.Dialogue1Open.InitialDirectory = indir
                    Feuille6.Dialogue1Open.ShowDialog(feuille0)
                    restab(1) = Feuille6.Dialogue1Open.FileName()
                    restab(2) = file_title(Feuille6.Dialogue1Open.FileName())
                Case 2
                    Feuille6.Dialogue1Save.Title = diatl
                    Feuille6.Dialogue1Save.Filter = ffilt
                    Feuille6.Dialogue1Save.FileName = filna
                    If find Then
                        Feuille6.Dialogue1Save.FilterIndex = find
                    End If
                    Feuille6.Dialogue1Save.DefaultExt = fext
                    Feuille6.Dialogue1Save.InitialDirectory = indir
                    If flg = 2 Then
                        Feuille6.Dialogue1Save.OverwritePrompt = True
                    End If
                    Feuille6.Dialogue1Save.ShowDialog(feuille0)
                    restab(1) = Feuille6.Dialogue1Save.FileName
                    restab(2) = file_title(Feuille6.Dialogue1Save.FileName)
                Case 3

                Case 4

                Case 5

            End Select
            ' The folder of the file taken becomes the current one, as Windows' dialog makes it.
            If ac <= 2 And restab(1) <> "" Then ChDir(filepath(restab(1)))

        End If


    End Sub
    Public Sub dialog_fontaction(ByVal ac As Short, ByVal fname As String, ByVal flg As Integer,
                                 ByVal fsize As Short, ByVal fmin As Short, ByVal fmax As Short)

        'les valeurs rendues sont le nom, la taille, le gras et l'italique de la police
        If (spfm = 0) Then

            Select Case ac
                Case 1, 2

                Case 3

                Case 4

                Case 5

            End Select


        Else
            Dim typfont As System.Drawing.Font
            Dim famtyfont As System.Drawing.FontFamily
            famtyfont = New System.Drawing.FontFamily(fname)
            Select Case ac
                Case 1, 2

                Case 3 'showfont


                Case 4

                    typfont = New System.Drawing.Font(famtyfont, fsize)



                    famtyfont = New System.Drawing.FontFamily(fname)
                    Feuille6.Dialogue1Font.Font = typfont

                    Feuille6.Dialogue1Font.FontMustExist = True
                    Feuille6.Dialogue1Font.MinSize = fmin
                    Feuille6.Dialogue1Font.MaxSize = fmax


                    Feuille6.Dialogue1Font.ShowDialog(feuille0)

                    'affecter toutes les propriétés du Font dans l'objet
                    restab(5) = Feuille6.Dialogue1Font.Font.Name()
                    restab(6) = Feuille6.Dialogue1Font.Font.Size()

                    typfont = Feuille6.Dialogue1Font.Font
                    If typfont.Bold = True Then
                        restab(7) = "1"
                    Else
                        restab(7) = "0"
                    End If
                    restab(8) = Feuille6.Dialogue1Font.Font.Italic
                    If typfont.Italic = True Then
                        restab(8) = "1"
                    Else
                        restab(8) = "0"
                    End If

                Case 5

            End Select
        End If

    End Sub
    Public Sub dialog_filenameset(ByRef newname As String)
        Feuille6.Dialogue1Open.FileName = newname
        Feuille6.Dialogue1Save.FileName = newname
        restab(1) = newname
    End Sub
    'END DIALOGUE'    	COMMON	'
    'DDE


    Public Sub compat_linkitem(ByVal param As String)
        Select Case vddemethod
            Case eddemethod.ddevb3

            Case eddemethod.ddeml

                ddeitem = param

        End Select
    End Sub
    Public Sub compat_linktopic(ByVal param1 As String, ByVal param2 As String)
        Select Case vddemethod
            Case eddemethod.ddevb3

            Case eddemethod.ddeml
                ' une nouvelle liaison met fin à la conversation de la précédente
                DDE_Disconnect()
                ddetopic = param2
        End Select
    End Sub
    Public Function compat_linkmode(ByVal modus As Short) As Short
        Dim hData, dwSize As Integer
        Dim lexe, lrep, lfic, lcmd As String
        Dim lpid, lres As Short

        On Error GoTo 90000
        Select Case vddemethod
            Case eddemethod.ddevb3
                compat_linkmode = 1
            Case eddemethod.ddeml
                If CheckData("Request") Then
                    DDE_CreateStringHandles(ddeservice, ddetopic, ddeitem)
                    'If client is not already connected, attempt to connect
                    If g_hDDEConv = 0 Then g_hDDEConv = DDE_Connect()
                    'If successful
                    If g_hDDEConv Then

                        'Perform transaction
                        hData = DdeClientTransaction(0, 0, g_hDDEConv, g_hItem,
                           1, 8368, ddetimeout, 0)
                        'If successful
                        If hData Then
                            'Get the returned data from DDE Data handle
                            dwSize = DdeGetData(hData, Nothing, 0, 0)
                            Dim szBuf As String = New String(Chr(0), dwSize)
                            dwSize = DdeGetData(hData, szBuf, Len(szBuf), 0)

                            Feuille9.Texte1.Text = szBuf

                            'If the server didn't process the DDE_RELEASE message
                            'then free the DDE handle to prevent memory leak.
                            DdeFreeDataHandle(hData)

                            compat_linkmode = 1

                        Else
                            TranslateError()
                            compat_linkmode = 0

                        End If
                    Else

                        lres = showmess(1, mess(1386, 0), 20, mess(11, 0))
                        If lres = 6 Then
                            Err.Raise(282)
                        Else
                            Return 5390
                        End If
                    End If

                    DDE_FreeStringHandles()
                Else
                    MsgBox("Please enter the required data for the transaction.")
                    compat_linkmode = 0 : Exit Function
                End If


        End Select
        Exit Function

90000:
        Select Case Err.Number
            Case 282
                Resume 90035
            Case Else
        End Select
        Exit Function

90035:
        lnkstage = "appp"
        majfilter(3)
90040:
        Feuille9.Texte1.Text = ""
90045:
        Feuille9.Texte2.Text = ""
90050:
        Feuille9.Commande1.Enabled = True
        Feuille9.Commande2.Enabled = True
90055:
        Feuille9.Texte3.BackColor = ColorTranslator.FromOle(&H4080FF)
        Feuille9.Texte3.Font = FontChangeBold(Feuille9.Texte3.Font, True)

        drn1 = -1
        rpn2 = -1
        fln3 = -1
        If drivant2 = 0 Then
            drivant2 = -1
        End If
        Feuille9.Lecteur1.SelectedIndex = drivant2
        Feuille9.Répertoire1.Path = dirant2
        If Feuille9.Fichier1.Items.Count > 0 Then
            Feuille9.Commande1.Enabled = True
        Else
            Feuille9.Commande1.Enabled = False
        End If
        legend(11782754, 494, "", 0)
        Feuille9.check1.CheckState = CheckState.Unchecked
        If Not Feuille9.Visible Then
            drz_showmodal(9)
        Else
            Feuille9.Hide()
            drz_showmodal(9)
        End If
        If testkit(1) Then
            exitf9()
        Else
            If Feuille9.check1.CheckState = CheckState.Unchecked Then
                playosctl((lnkstage))
            End If
            lrep = Feuille9.Répertoire1.Path
            If Not (fln3 < 0) Then
                lfic = Feuille9.Fichier1.Items(fln3)
            Else
                lfic = ""
            End If
            If Right(lfic, 4) = ".exe" Then
                lexe = lrep & "\" & lfic
            Else
90100:
                lexe = lrep & "\" & applic & ".exe"
            End If
            If Not fileexists(lexe) Then
                If showmess(1, mess(1145, 0) & ". " & mess(375, 0), 36, mess(18, 0)) = 6 Then
                    GoTo 90035
                End If
            Else
90200:
                If showmess(1, mess(524, 0), 17, mess(525, 0)) = 2 Then
91000:
                    If showmess(1, mess(526, 0), 33, "message") = 1 Then
                        Return 5390
                    End If
                    repet = repet + 1
                    Feuille9.Close()
                    varquit = "O"
                    exitf9()
                Else
                    Feuille9.Hide()
                    lcmd = lexe & " """ & Replace(srfile, """", "") & """"
94000:
                    lpid = Shell(lcmd, AppWinStyle.NormalFocus, False, -1)
94500:
95000:
                    Application.DoEvents()
96000:
                    If showmess(1, mess(501, 0), 36, mess(502, 0)) = 6 Then
97000:
                        lres = showmess(0, mess(503, 0), 16, "message")
98000:
                        If showmess(1, mess(504, 0), 36, "confirmation") = 6 Then
98200:
                            Feuille9.Show()
                            Return 5390
                        End If
98600:
                        GoTo 96000
                    End If
99100:
                    interv = "o"
                    Feuille9.Show()
                    Return 5390
                End If
            End If
        End If
    End Function
    Public Sub compat_linktimeout(ByVal tmo As Short)
        Select Case vddemethod
            Case eddemethod.ddevb3
            Case eddemethod.ddeml
                ddetimeout = tmo
        End Select
    End Sub
    Public Function compat_ddeservice(ByVal param As String) As Short

        Select Case vddemethod
            Case eddemethod.ddeml

                If (compat_ddeinitialize() = 0) Then
                    ddeservice = ""
                    Return (0)
                Else
                    ddeservice = param
                    Return (1)
                End If
            Case Else
        End Select
    End Function

    Public Function compat_ddeinitialize() As Short
        'Initializes the DDEML
        g_lInstID = 0
        Dim bResult As Boolean

        If DdeInitialize(g_lInstID, mycallbackfunc, 100663312, 0) = 0 Then
            bResult = True
        Else
            TranslateError()
            bResult = False
        End If
        Return CShort(bResult)
    End Function
    Public Function compat_linknewitem(ByVal param As String) As Short
        Dim hData, dwSize As Integer

        Select Case vddemethod
            Case eddemethod.ddevb3
                compat_linknewitem = 1
            Case eddemethod.ddeml
                ddeitem = param
                If CheckData("Request") = True Then

                    DDE_CreateItemHandle(ddeitem)

                    If g_hDDEConv = 0 Then g_hDDEConv = DDE_Connect()

                    If g_hDDEConv Then

                        hData = DdeClientTransaction(0, 0, g_hDDEConv, g_hItem,
                           1, 8368, ddetimeout, 0)

                        If hData Then

                            dwSize = DdeGetData(hData, Nothing, 0, 0)

                            Dim szBuf As String = New String(Chr(0), dwSize)

                            dwSize = DdeGetData(hData, szBuf, Len(szBuf), 0)

                            Feuille9.Texte1.Text = szBuf
                            DdeFreeDataHandle(hData)
                            compat_linknewitem = 1

                        Else
                            compat_linknewitem = 0
                            TranslateError()

                        End If

                    End If

                    DDE_FreeItemHandle()
                Else
                    MsgBox("Please enter the required data for the transaction.")
                    compat_linknewitem = 0 : Exit Function
                End If

            Case Else

        End Select
    End Function
    'OLEAUTOMATION'
    'END OLEAUTOMATION'
    'DBOBJGP'
    Public Function appendchar255() As String
        Dim pvballocstring As New System.Text.StringBuilder(255)
        Dim int As Short
        For int = 1 To 255
            If tabstring1(int) = 0 Then
            Else
                pvballocstring.Append(Chr(tabstring1(int)))
            End If

        Next


        Return (pvballocstring.ToString)
    End Function

    Public Function bool2int(ByVal vf As Short) As Short
        Select Case vf
            Case True, 1
                Return (1)
            Case False

                Return (0)
            Case Else
                Return (1)
        End Select
    End Function
#Region "type11"
    Public Structure type11
        Dim valxy As Integer
        'séparateur (vide pour le micro espace valeur par défaut)
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=200), VBFixedString(4)> Dim disponi As String
    End Structure
#End Region
#Region "type12"
    Public Structure type12
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(5)> Dim stampi As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim perio As String
        Dim numb As Short
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=200), VBFixedString(4)> Dim disponi As String
    End Structure
#End Region
#Region "type13"
    Public Structure type13
        Dim valabs As Single
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=200), VBFixedString(4)> Dim disponi As String
    End Structure
#End Region

#Region "layouts"
    Public Structure shema
        Dim absc As Double
        Dim ordo As Double
        Dim ordcorb As Short
        Dim ordpnt As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim Filter_Renamed As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=3), VBFixedString(3)> Dim minrepi As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=4), VBFixedString(4)> Dim disponi As String
    End Structure
#End Region
#Region "shema2"
    Public Structure shema2
        Dim nopi As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=40), VBFixedString(40)> Dim nomi As String
        Dim pondi As Single
        Dim npndi As Integer
        Dim coli As Short
        Dim decalxi As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=4), VBFixedString(4)> Dim disponi As String
    End Structure
#End Region
#Region "shema3"
    Public Structure shema3
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=5), VBFixedString(5)> Dim stampi As String
        Dim nbci As Short
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim chvarxi As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim chvaryi As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim ponderi As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim qdati As String
        Dim opdati As Short
        Dim sigyi As Short
        Dim sigxi As Short
        Dim opcoli As Short
        Dim delti As Single
        Dim ligni As Short
        Dim coloni As Short
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=50), VBFixedString(50)> Dim titri As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim filtri As String
        Dim filpnti As Double
        Dim filscopi As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim filposi As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim chmani As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim axefili As String
        Dim ynomi As Short
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim yaxi As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim xcomenti As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=2), VBFixedString(2)> Dim revisi As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=2), VBFixedString(2)> Dim disponi As String
    End Structure
#End Region
#Region "shema4"
    Public Structure shema4
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim reperi As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=70), VBFixedString(70)> Dim texti As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=10), VBFixedString(10)> Dim varnomi As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim disponi As String
    End Structure
#End Region
#Region "shema5"
    Public Structure shema5
        Dim resohi As Short
        Dim screeni As Short
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=2), VBFixedString(2)> Dim modi As String
        Dim tuni1 As Single
        Dim tuni2 As Single
        Dim tuni3 As Single
        Dim tuni4 As Single
        Dim tuni5 As Single
        Dim tuni6 As Single
        Dim tuni7 As Single
        Dim tuni8 As Single
        Dim tuni9 As Single
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim checki As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=3), VBFixedString(3)> Dim disponi As String
    End Structure
#End Region
#Region "shema6"
    Public Structure shema6
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim reperi As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=200), VBFixedString(200)> Dim texti As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=10), VBFixedString(10)> Dim varnomi As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim disponi As String
    End Structure
#End Region
#Region "shema7"
    Public Structure shema7
        Dim nureci As Integer
        Dim numcorbi As Short
        Dim pabsci As Single
        Dim pondsti As Single
    End Structure
#End Region
#Region "TYPE_SOCKET"
    Public Structure sopara1 ' la structure du fichier de paramètres
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=9), VBFixedString(9)> Dim undef1 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim conectm As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=50), VBFixedString(50)> Dim name As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=20), VBFixedString(20)> Dim paswd As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=150), VBFixedString(150)> Dim url As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim servname As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim port As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim function_Renamed As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=100), VBFixedString(100)> Dim parameters As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim result As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=20), VBFixedString(20)> Dim undef2 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=255), VBFixedString(255)> Dim datafile As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim intradr As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=150), VBFixedString(150)> Dim soapaction As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=250), VBFixedString(250)> Dim nspace As String
    End Structure
#End Region
#Region "TYPE_SOCKET2"
    Public Structure sopara2 ' la structure du fichier data (fichier de paramètres)
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=9), VBFixedString(9)> Dim undef1 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(1)> Dim conectm As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=50), VBFixedString(50)> Dim name As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=20), VBFixedString(20)> Dim paswd As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=150), VBFixedString(150)> Dim url As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim servname As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim port As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim function_Renamed As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=100), VBFixedString(100)> Dim parameters As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim result As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=20), VBFixedString(20)> Dim undef2 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=255), VBFixedString(255)> Dim datafile As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim intradr As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=150), VBFixedString(150)> Dim soapaction As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=250), VBFixedString(250)> Dim nspace As String
    End Structure
#End Region
#Region "TYPE_OPUID"

    Public Structure sopuid
        '   user = user identifiant
        '    paswd = mot de passe
        '    symbol = symbole de la monnaie
        '    parindex = "." ou "," le séparateur décimal utilisé
        '    datformat = format de donnée "chain" booléen double float integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=50), VBFixedString(50)> Dim user As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=20), VBFixedString(20)> Dim paswd As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim symbol As String

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim parindex As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim datformat As String

    End Structure

    Public Structure sopuid_currency
        '   user = user identifiant
        '    paswd = mot de passe
        '    ncontent = number of decimals
        '    fromdev
        '    todev
        '    parindex = "." ou "," le séparateur décimal utilisé
        '    datformat = format de donnée "chain" booléen double float integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=50), VBFixedString(50)> Dim user As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=20), VBFixedString(20)> Dim paswd As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=50), VBFixedString(2)> Dim ncontent As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=5), VBFixedString(5)> Dim fromdev As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=5), VBFixedString(5)> Dim todev As String

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim parindex As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim datformat As String

    End Structure
    Public Structure sopuid_quote
        '   user = user identifiant
        '    paswd = mot de passe
        '    ncontent = number of decimals
        '    symbol = symbole de la monnaie
        '    parindex = "." ou "," le séparateur décimal utilisé
        '    datformat = format de donnée "chain" booléen double float integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=50), VBFixedString(50)> Dim user As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=20), VBFixedString(20)> Dim paswd As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=50), VBFixedString(2)> Dim ncontent As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim symbol As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim parindex As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=25), VBFixedString(25)> Dim datformat As String

    End Structure
#End Region
#Region "TABLEAU DE GRADUATION"
    ' définition de la gradation que l'on applique à la macro graduant les règles du tableau de bord
    Public Structure type10
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(5)> Dim stampi As String ' "d","e","x",etc.....
        Dim dimx As Short
        Dim dimy As Short
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=200), VBFixedString(4)> Dim disponi As String
    End Structure
#End Region
    Public Structure cdat
        Dim year_Renamed As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=3), VBFixedString(3)> Dim month_Renamed As String
        Dim day_Renamed As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Dim which() As Char
    End Structure
    Public Structure ddat
        Dim numval As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=3), VBFixedString(3)> Dim litval As String

    End Structure
    Public Structure mdlrecord
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=20), VBFixedString(20)> Dim rd_zone As String
        Dim rd_num As Short
        Dim rd_prf As Short
        Dim rd_manx1 As Double
        Dim rd_manx2 As Double
        Dim rd_many1 As Double
        Dim rd_many2 As Double
        Dim rd_ref1 As Double
        Dim rd_ref2 As Double
        Dim rd_col1 As Short
        Dim rd_col2 As Integer
    End Structure
    Public Structure serialsoap
        Dim num As Short
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=50), VBFixedString(50)> Dim text As String
    End Structure
End Module
