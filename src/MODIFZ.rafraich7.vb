' Shows point and curve-colour screens on the drz target 11,0 of Feuille1. fi2 maps a global point
' number onto its curve and its rank within that curve, prints both, then passes vy to rafraich7.
' rafraich7 lists the point's date or abscissa, record number, curve number and weight in French
' or English. modifa walks the curve records of file 2 together with header record 1 of file 3,
' shows each curve's colour swatch, and lets the user pick a new colour index that can be written
' back to both files. f1mscreen resets Feuille1's drawing state and clears it.
Option Strict Off
Option Explicit On

Partial Module MODIFZ

    '==============================================================================================
    ' SUB RAFRICH7
    '==============================================================================================
    Public Sub rafraich7(ByRef vy As Integer)

        Dim choix As String
        Dim intco As Short
        Dim intlign1 As Short
        ' A langue of "F" picks the French labels; any other value takes the English branch, which
        ' prints the same fields in the same order.
        If langue = "F" Then
            Call drz_print(11, 0, "valeur des données courantes du point sélectionné :", 0, 0)
            ' When qdat is equivalent to "o" a year, month and day are printed in place of the
            ' fiche7 abscissa.
            If eqiva(qdat, "o") Then
                ' An all-zero anm2/moism2/jourm2 triple makes the date come from vy through
                ' calcul; if any part is non-zero, the stored triple is printed as is.
                If anm2 = 0 And moism2 = 0 And jourm2 = 0 Then
                    Call drz_print(11, 0, "année               =" & vbTab & calcul.year2(vy), 0, 0)
                    Call drz_print(11, 0, "mois                 =" & vbTab & CStr(calcul.month2(vy)), 0, 0)
                    Call drz_print(11, 0, "jour                  =" & vbTab & CStr(calcul.day2(vy)), 0, 0)
                Else
                    Call drz_print(11, 0, "année               =" & vbTab & anm2, 0, 0)
                    Call drz_print(11, 0, "mois                 =" & vbTab & CStr(moism2), 0, 0)
                    Call drz_print(11, 0, "jour                  =" & vbTab & CStr(jourm2), 0, 0)
                End If
            Else
                Call drz_print(11, 0, "abscisse      =" & vbTab & fiche7.pabsci, 0, 0)
            End If
            Call drz_print(11, 0, "N°                   =" & vbTab & fiche7.nureci, 0, 0)
            Call drz_print(11, 0, "N° courbe         =" & vbTab & fiche7.numcorbi, 0, 0)
            Call drz_print(11, 0, "poids              =" & vbTab & fiche7.pondsti, 0, 0)

        Else
            Call drz_print(11, 0, "current values of the selected point :", 0, 0)
            If eqiva(qdat, "o") Then
                If anm2 = 0 And moism2 = 0 And jourm2 = 0 Then
                    Call drz_print(11, 0, "year                 =" & vbTab & calcul.year2(vy), 0, 0)
                    Call drz_print(11, 0, "month               =" & vbTab & CStr(calcul.month2(vy)), 0, 0)
                    Call drz_print(11, 0, "day                   =" & vbTab & CStr(calcul.day2(vy)), 0, 0)
                Else
                    Call drz_print(11, 0, "year                 =" & vbTab & anm2, 0, 0)
                    Call drz_print(11, 0, "month               =" & vbTab & CStr(moism2), 0, 0)
                    Call drz_print(11, 0, "day                   =" & vbTab & CStr(jourm2), 0, 0)
                End If
            Else
                Call drz_print(11, 0, "abscissa      =" & vbTab & fiche7.pabsci, 0, 0)
            End If
            Call drz_print(11, 0, "N°                   =" & vbTab & fiche7.nureci, 0, 0)
            Call drz_print(11, 0, "N° curve          =" & vbTab & fiche7.numcorbi, 0, 0)
            Call drz_print(11, 0, "weight             =" & vbTab & fiche7.pondsti, 0, 0)
        End If
        ' Five empty prints add blank lines under the listing before the form is shown.
        Call drz_print(11, 0, "", 0, 0)
        Call drz_print(11, 0, "", 0, 0)
        Call drz_print(11, 0, "", 0, 0)
        Call drz_print(11, 0, "", 0, 0)
        Call drz_print(11, 0, "", 0, 0)
        keyp = "ena"
        Feuille1.Show()
    End Sub

    '================
    Public Function fi2(ByVal numero As Integer, ByVal vy As Integer) As Short
        Dim i As Integer
        Dim attr As Integer

        ' nopcum is rebuilt as a running total of the point counts in nop, so nopcum(f) is the
        ' last global point number of curve f; nopcum(0) is read as the base. Example: nop(1)=5,
        ' nop(2)=3 and numero=7 give nopcum 5, then 8, so the loop stops at f=2 with numpo=7-5=2.
        For f = 1 To nbc
            nopcum(f) = nopcum(f - 1) + nop(f)

            If numero <= nopcum(f) Then
                numpo = numero - nopcum(f - 1)
                ' The current colour is saved and restored around the two highlighted lines, so
                ' later output keeps its colour.
                attr = drs_forecolor(11, 0)
                Call drz_forecolor(11, 0, QBColor(13))
                Call drz_print(11, 0, mess(619, 0) & CStr(f), 0, 0)
                Call drz_print(11, 0, mess(620, 0) & CStr(numpo) & Space(1) & mess(621, 0), 0, 0)
                Call drz_forecolor(11, 0, attr)
                Call rafraich7(vy)
                Exit For
            End If
        Next
        ' f is the shared loop variable. When no curve holds numero, the loop runs out and f ends
        ' at nbc+1, which is then returned.
        fi2 = f
    End Function
    '==============================================================================================
    'SUB SCULMODIFA
    '==============================================================================================
    Sub modifa()


        Dim chois, tous, dos As String
        Dim rep, iso As String

        Dim intlign1, g, iok, ioki As Short
        Dim n, col, fmed As Short
        Dim attr As Integer, fu As Short
        Dim coliu
        Dim vari As String

        ' Any runtime error jumps to errormodifa, whose Resume statements send control back into
        ' the numbered lines.
        On Error GoTo errormodifa

500:    If coulinit <> "o" Then
            Call coulfix()
        End If

505:    FileGet(3, fiche3, 1)

        ' nbci gives the number of curve records to walk, and col keeps the opcoli flag as it was
        ' on entry.
        n = fiche3.nbci
        col = fiche3.opcoli
        ReDim col2(n)

570:    chois = mess(647, 0)
        tous = mess(648, 0)
        dos = mess(649, 0)
580:    For f = 1 To n
585:        FileGet(2, fiche2, f)
594:        If fiche3.opcoli = 0 Then
596:            fu = f
598:
            Else
600:            fu = (System.Math.Abs(fiche2.coli))
602:
            End If
            ' Indices above 139 are reported and replaced by 0 for display, which keeps fu within
            ' the 0 to 139 range.
            If fu > 139 Then
                iok = showmess(0, mess(815, 0), 32, mess(816, 0))
                fu = 0
            End If
604:        Call drz_forecolor(11, 0, 0)
            Call drz_currentx(11, 0, 0, 0, 0)

610:        vari = chois & Space(1) & CStr(f) & Space(1) & dos & Space(1) & CStr(fu)
            Call drz_print(11, 0, (vari), 0, 0)
            ' The label is printed in black, then the brush switches to the curve's colour for the
            ' filled ("BF") swatch.
            Call drz_forecolor(11, 0, colfix(fu))
            Call drz_line(11, 0, 0, 0, 25, 1, 1, 0, colfix(fu), "BF")

615:        keyp = "ena"

            Feuille1.Show()

620:        Call udrzload()

            ' The first prompt asks whether this curve's colour should change. testkit(1) ends the
            ' routine through sortie, and a cancel sets varquit to "files".
            Texte1 = concatext(1, tous)
            antwort = "n"
            Call evalutext()
            If testkit(1) = True Then Call sortie() : Exit Sub
625:        If intermed = "annul" Then iok = showmess(0, mess(29, 0), 64, mess(99, 0)) : varquit = "files" : Exit Sub
            rep = noyes(intermed, "")

630:        If rep = "O" Then

640:            Call udrzload()
                ' dboxd returns the chosen colour index. A value outside 1..139 asks whether to
                ' retry, and an answer of 6 jumps back to 640 to reopen the dialog.
                g = dboxd(ascp(langue), calvers, attr)

                If g < 1 Or g > 139 Then
                    If showmess(1, mess(89, 0), 20, mess(98, 0)) = 6 Then GoTo 640 Else Call sortie() : Exit Sub
                End If


642:            fiche2.coli = g

                Call drz_forecolor(11, 0, 0)
                Call drz_currentx(11, 0, 10, 0, 0)
                Call drz_print(11, 0, (Space(20) & mess(1144, 0) & Space(1) & CStr(f) & Space(1) & dos & Space(1) & CStr(g)), 0, 0)
                Call drz_currentx(11, 0, 0, 0, 0)
                Call drz_forecolor(11, 0, colfix(g))
                Call drz_line(11, 0, 0, 0, 25, 1, 1, 0, colfix(g), "BF")
                Call udrzload()

                Texte1 = concatext(1, mess(642, 1))
                Texte1 = concatext(1, q & mess(63, 1))
                multilin = "o"
                antwort = "n"
                Call evalutext()
                If testkit(1) = True Then Call sortie() : Exit Sub
                ' Cancelling the confirmation jumps back to 620, so the same curve is asked again
                ' and nothing is saved.
                If intermed = "annul" Then iok = showmess(0, mess(29, 0), 64, mess(99, 0)) : GoTo 620
                iso = noyes(intermed, "oui")
                If iso = "O" Then
                    ' Only a confirmed choice is saved. opcoli becomes 1, so later curves take
                    ' their colour from the stored coli instead of the curve number. Record f and
                    ' header record 1 are then written and passed to ef_update.
                    fiche3.opcoli = 1
                    FilePut(2, fiche2, f)
                    FilePut(3, fiche3, 1)
                    Call ef_update(2, -1)
                    Call ef_update(3, -1)
                End If
            Else
                ' Declining the change keeps the displayed index in memory only, and record f is
                ' not rewritten.
                fiche2.coli = fu
645:
            End If
718:
        Next
720:    Call udrzload()
        ' After all curves, a yes answer or a cancel returns with varquit set to "parasel"; any
        ' other answer evaluates message 72 and ends through sortie.
        Texte1 = concatext(1, mess(69, 0) & Space(2) & mess(62, 1))
        antwort = "n"
        Call evalutext()
        If testkit(1) = True Then Call sortie() : Exit Sub
725:    If intermed = "annul" Then iok = showmess(0, mess(29, 0), 64, mess(99, 0)) : varquit = "parasel" : Exit Sub
        vari = noyes(intermed, "")
730:    If vari = "O" Then
740:        varquit = "parasel" : Exit Sub
750:
        Else
752:        Texte1 = concatext(1, mess(72, 1))
            Call evalutext()
            Call sortie()
754:
        End If
        Exit Sub
errormodifa:
800:    Call errorplus()
810:    Select Case Err.Number
            ' Error 6 is the VB overflow error. It is reported, and execution continues at the
            ' statement after the failing one.
            Case 6
820:            iok = showmess(0, ErrorToString() & msgplus & mess(667, 0), 16, mess(98, 0))
831:            Resume Next
            Case Else
851:            ioki = showmess(1, ErrorToString() & msgplus & mess(668, 0), 21, mess(98, 0))
                ' A reply of 4 retries the failing statement. Any other reply falls through to
                ' Resume 871, which sets varquit to "o" and leaves.
                Select Case ioki
                    Case 4 'reessai
861:                    Resume
                End Select
        End Select
        Resume 871
871:    varquit = "o"
875:
    End Sub

    ''' <summary>
    ''' Puts Feuille1 into its plain drawing state: the command button is hidden, the scale mode and
    ''' image target are reset, autoredraw is turned on, the font and curcolor are set, and the
    ''' surface is cleared last.
    ''' </summary>
    Public Sub f1mscreen()

        short3 = "o"
        Feuille1.Commande1.Visible = False
        Call drz_scalemode(11, 0, 1)
        f1imag2.curtarget = 0
        Call f1imag2.ivisible(0, 0)
        Call drz_autoredraw(11, 0, -1)
        Call choofont(1, 1)
        curcolor = ColorTranslator.FromWin32(14548991)
        Call drz_cls(11, 0)

    End Sub

End Module
