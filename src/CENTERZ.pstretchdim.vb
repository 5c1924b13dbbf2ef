Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Printing
Imports System.Math

Partial Module CENTERZ

    Public Sub pstretchdim(ByRef snst As Short)

        If dpixtab <> "O" Then

            Dim varah As Single

            ' Sets the top offset, e.g. resov 480 gives 15.
            varah = resov / 32

            ' Any other modulo value leaves the four entries for snst unchanged.
            Select Case modulo

                Case "prog1a"

                    haut1(snst) = varah 'ymin de la source + origine de la page
                    ' bas1 holds the height left below the top offset.
                    bas1(snst) = CShort(pve) - haut1(snst)
                    left1(snst) = phii(snst) 'xmin de la source + origine de la page
                    right1(snst) = CShort(lecr) - left1(snst)

                Case "prog1b"

                    haut1(snst) = pve
                    bas1(snst) = hecr
                    left1(snst) = phii(snst) 'xmin de la source origine decalee a gauche
                    right1(snst) = CShort(lecr) - left1(snst)

                Case "prog1c"

                    haut1(snst) = margey 'Decalage en y du cadre , dans margey la variable est gardee systematiquement
                    bas1(snst) = hecr
                    left1(snst) = phii(snst) 'xmin de la source origine decalee a gauche
                    right1(snst) = CShort(lecr) - left1(snst)

                Case "prog2a"

                    haut1(snst) = varah 'ymin de la source + origine de la page
                    bas1(snst) = CShort(pve) - haut1(snst)
                    left1(snst) = cblanc * 8 * screenv2 / rscr
                    right1(snst) = CShort(phii(snst)) - left1(snst) 'xmin de la source origine decalee a gauche

                Case "prog2b"

                    haut1(snst) = pve
                    bas1(snst) = hecr
                    left1(snst) = cblanc * 8 * screenv2 / rscr
                    right1(snst) = CShort(phii(snst)) - left1(snst) 'xmin de la source origine decalee a gauche

                Case "prog2c"

                    haut1(snst) = margey 'Decalage en y du cadre dans margey la variable est gardee systematiquement
                    bas1(snst) = hecr
                    left1(snst) = cblanc * 8 * screenv2 / rscr
                    right1(snst) = CShort(phii(snst)) - left1(snst) 'xmin de la source origine decalee a gauche

                Case "prog3a"

                    haut1(snst) = varah
                    bas1(snst) = CShort(pve) - haut1(snst)
                    left1(snst) = 0
                    right1(snst) = lecr - left1(snst)

                Case "prog3b"

                    haut1(snst) = pve
                    bas1(snst) = hecr
                    left1(snst) = 0
                    right1(snst) = CShort(lecr) - left1(snst)

                Case "prog3c"

                    haut1(snst) = margey 'Decalage en y du cadre   , dans margey la variable est gardee systematiquement
                    bas1(snst) = hecr
                    left1(snst) = 0
                    right1(snst) = CShort(lecr) - left1(snst)

            End Select

        Else

            Select Case modulo

                Case "prog1a"

                    drz_scaleheight(191, snst, -resov)
                    haut1(snst) = 0
                    bas1(snst) = pve
                    ' StretchBlt takes a destination width and height after the origin, so right2
                    ' and bas2 are sizes, not edges; the same holds for right1 and bas1, which are
                    ' worked out as pve or lecr less the offset.
                    left1(snst) = phii(snst) 'xmin de la source origine decalee a gauche
                    right1(snst) = CShort(lecr) - left1(snst)

                Case "prog1b"

                    haut1(snst) = pve
                    bas1(snst) = CShort(hecr) - haut1(snst)
                    left1(snst) = phii(snst) 'xmin de la source origine decalee a gauche
                    right1(snst) = CShort(lecr) - left1(snst)

                Case "prog1c"

                    drz_scaleheight(191, snst, -resov)
                    haut1(snst) = 0
                    bas1(snst) = hecr
                    left1(snst) = phii(snst) 'xmin de la source origine decalee a gauche
                    right1(snst) = CShort(lecr) - left1(snst)

                Case "prog2a"

                    drz_scaleheight(191, snst, -resov)
                    drz_scalewidth(191, snst, -resoh)
                    haut1(snst) = 0
                    bas1(snst) = pve
                    left1(snst) = 0
                    right1(snst) = phii(snst)

                Case "prog2b"

                    drz_scalewidth(191, snst, -resoh)
                    haut1(snst) = pve
                    bas1(snst) = CShort(hecr) - haut1(snst)
                    left1(snst) = 0
                    right1(snst) = phii(snst)

                Case "prog2c"

                    drz_scaleheight(191, snst, -resov)
                    drz_scalewidth(191, snst, -resoh)
                    haut1(snst) = 0
                    bas1(snst) = hecr
                    left1(snst) = 0
                    right1(snst) = phii(snst)

                Case "prog3a"

                    drz_scaleheight(191, snst, -resov)
                    haut1(snst) = 0
                    bas1(snst) = pve
                    left1(snst) = 0
                    right1(snst) = lecr - left1(snst)

                Case "prog3b"

                    haut1(snst) = pve
                    bas1(snst) = CShort(hecr) - haut1(snst)
                    left1(snst) = 0
                    right1(snst) = CShort(lecr) - left1(snst)

                Case "prog3c"

                    drz_scaleheight(191, snst, -resov)
                    haut1(snst) = 0
                    bas1(snst) = hecr
                    left1(snst) = 0
                    right1(snst) = CShort(lecr) - left1(snst)

            End Select

        End If

    End Sub


    Public Sub progapers2(ByRef prnobj As Object) 'project toprinter

        Dim wd, hg As Integer
        Dim depht As Integer
        Dim depwh As Short
        Dim lRetCode As Integer

        On Error GoTo nofile

122050: inipolyp()

        reponse = 0

122070: If (dpixtab = "O" And way <> "vb") Or bacpic = "O" Then 'soit image de fond et calcul  hisrc via stretchblt soit dimpbox

122075:     pstretchdimp(left2, haut2, right2, bas2)

            totab255(picnom)

            ' copie juste pour un affichage propre
            hdlb1 = prs_hdc(pzcase)
            dcsrc1a = openmemdc(hdlb1, dcsrc1b, tabval, tabsrc, wd, hg, depht, depwh)

122080:     srcdim()

122090:     If dpixtab = "O" Then
                bacver3s(dcsrc1a, dcsrc1b)
            End If

            prz_scalemode(0, 3) 'pixels

            ' Converts from resoh/resov units to printer pixels, e.g. resoh 800 and a scale width
            ' of 4800 turn right2 = 100 into 600; this must come after the switch to pixels above.
            right2 = right2 * prs_scalewidth(pzcase) / resoh
            left2 = left2 * prs_scalewidth(pzcase) / resoh

            bas2 = bas2 * prs_scaleheight(pzcase) / resov
            haut2 = haut2 * prs_scaleheight(pzcase) / resov


            prz_currentx(0, 0, 0)
            prz_currenty(0, 0, 0)

            prz_print(".", 0)

122100:     lRetCode = StretchBlt(prs_hdc(pzcase), left2, haut2, right2, bas2, dcsrc1b, src1a, src2a, src3a, src4a, &HCC0020) 'SRCCOPY

            'dc image de fond
122110:     selmod(inst)

        ElseIf (surface = "O" And bacpic <> "O") Or polar = "O" Then 'soit portion polaire, soit resolution 1/2 (attendre langers)

            calling_pntimg = 1 'ajout suite test
            If preview = "o" Then
                prz_autoredraw(0) 'ajout suite test
                appel = f 'ajout suite test
                paintimage(inst, 1) 'ajout suite test
                selmod(inst)
                printerobj1.Show()
                ' Keeps the form responsive while waiting for ltimer2 to become nonzero; without
                ' DoEvents the flag could never change and this loop would never end.
                Do While ltimer2 = 0
                    System.Windows.Forms.Application.DoEvents()
                Loop
            Else 'ajout suite test
                paintimage(inst, 0)
                selmod(inst)
                ' Painting straight to the printer leaves preview set to "o" afterwards.
                preview = "o"
            End If 'ajout suite test
            calling_pntimg = 0

            ' Skips the tpfm check and the modal preview below, which are meant only for the other
            ' branches.
            GoTo definitif

        ElseIf dpixtab = "O" And way = "vb" Then

            prz_scalewidth(0, resoh)
            prz_scaleheight(0, resov)
            dmandelp(inst)

            selmod(inst)

            lastlin(inst, 0, 0)

            If InStr(preview, "o") > 0 Then
                prz_refresh()
            End If

        Else
122135:     selmod(inst)

        End If

122140: If tpfm >= 2 Then
            GoTo definitif
        End If

        If preview = "o" And printerobj1.Visible = False Then
            drz_showmodal(-1, 0, 0)
        End If

definitif:

        Exit Sub

nofile:
125000: errorplus()

        ' A return of 6 resumes after the failing statement; any other answer falls through to
        ' 125530, which counts the repeat, sets varquit and leaves through sortie.
        If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
125510:     Resume Next
        End If
        Resume 125530

125530: repet = repet + 1

        varquit = "O"
        sortie()

    End Sub


    Public Sub relachdc3()

    End Sub


    Public Sub progapers3()

    End Sub

    Sub cantun()

        Dim nbu As Short
        Dim eti As Short
        Dim reponse As String
        Dim i As Short
        Dim reso2, screen2 As Short
        Dim abnor As Short

        nbu = 0

        For i = 1 To nbtun

            abnor = fget(0, 6, i, 0, 5, "r")

            ' Records already marked "#" are neither checked nor rewritten.
            If fiche5.checki = "#" Then
            Else

                If Not IsNumeric(fiche5.resohi) Then
                    ' pour composantes, xlibre, ylibre, xabs, yabs, flabs
                    reso2 = 0
                Else
                    ' A numeric value outside the Short range raises an overflow here, and this
                    ' sub has no error handler.
                    reso2 = CShort(fiche5.resohi)
                End If

                If Not IsNumeric(fiche5.screeni) Then
                    ' pour composantes, xlibre, ylibre, xabs, yabs, flabs
                    screen2 = 0
                Else
                    screen2 = CShort(fiche5.screeni)
                End If

                ' Any resolution of 1300 or more is accepted; below that, only 640, 800, 1024,
                ' 1152 and 1280 pass; the screen value must lie in 8 to 12.
                If (reso2 < 1300 And reso2 <> 640 And reso2 <> 800 And reso2 <> 1024 And reso2 <> 1152 And reso2 <> 1280) Or screen2 < 8 Or screen2 > 12 Then

                    nbu = nbu + 1
                    fiche5.checki = "*"
                    FilePut(1, fiche5)

                Else
                    FilePut(1, fiche5)

                End If

            End If

        Next i

        If nbu > 0 Then

            ' The number of flagged records is appended to the message.
            eti = showmess(0, mess(860, 0) & nbu, 64, mess(37, 0))
            FilePut(1, reponse)

        End If

    End Sub

    Public Sub troncfile() 'fonction qui supprime l'excedent apres indexnum

        Dim long1 As Integer
        Dim contact1 As String
        Dim io As Short
        Dim abnor As Short
        Dim filetmp As String
        Dim a1 As Short

        On Error GoTo erexc

        'cond si la longueur du fichier est superiéur à la longueur du
500600: If LOF(1) > Loc(1) Then

            long1 = Loc(1)
            filetmp = filepath(fichiers) & "trans"

            io = FreeFile()
            abnor = popen(0, filetmp, io, "b", 0, 0)
            If testkit(4) Then Exit Sub

            ' Rewinds before the read, because FileGet with no position reads from the current
            ' one, which is at the end of the kept part.
            Seek(1, 1) 'rend le pointeur de fichier 1 à 1

            ' The buffer length sets how much FileGet reads, so exactly long1 characters are
            ' copied.
            contact1 = New String(" "c, long1)
            FileGet(1, contact1)

            FilePut(io, contact1)
            ' Both files are closed before Kill and FileCopy, since an open file cannot be deleted
            ' or copied; file 1 stays closed on return.
            pclose(1) 'fermeture du fichier d'entrée
            pclose(io) 'fermeture du fichier de redirection
            Kill(fichiers) 'suppression
            FileCopy(filetmp, fichiers) 'comblement avec le contenu de filetmob
            Kill(filetmp)

        End If

ext:
        Exit Sub

erexc:
        errorplus()

        Select Case CShort(Err.Number)


            ' For these access and device errors the cut is abandoned through ext, so the temporary
            ' copy is kept.
            Case 75, 76, 57, 61, 68, 70, 71 'path file access error device unavailable

                a1 = showmess(0, mess(1314, 0), 16, mess(98, 0))
                Resume ext

            Case 53, 67

                a1 = showmess(0, mess(1314, 0), 16, mess(98, 0))
                Resume Next

            Case Else

                ' Any other error abandons the cut, leaving the sub through ext.
                a1 = showmess(0, mess(530, 0) & q & ErrorToString() & q & msgplus, 16, mess(98, 0))

                Resume ext
        End Select

    End Sub

    Public Sub ano752()

        Dim eti As Short

        eti = showmess(0, mess(752, 0), 16, mess(98, 0))
        ' The selection window is shown again only once, since shoseen is reset right after.
        If shoseen = "o" Then
            selwnd = showsel(lev, ascp(langue), resoh, 0, hd2)
            shoseen = "n"
        End If
        repet = repet + 1

        ' Sets the same quit flag as the error path of progapers2, but without calling sortie.
        varquit = "O"

    End Sub


End Module
