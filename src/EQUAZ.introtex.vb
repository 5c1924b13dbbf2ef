' Collects line or curve data into a new .xy file and parses the link points that join lines.
' introtex prints a help text in French, or in English when langue is "A". inxyfile runs the
' session: it asks for an output name, derives the sibling file names, opens the work files with
' popena, and reads the data through lines12 or curves12. It then rewrites header record 1 of file
' 3 and closes through sortie. laxb turns one link text into colinks and ecopoints entries by
' interpolating along lines already held in copoints, and returns a class code. kinstrev is a
' last-occurrence search that accepts either case.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module EQUAZ
	
    Dim du As Short

    Sub introtex()
        Dim h As Short
        ' Only slots 1 to 9 are filled; slot 0 is unused and slot 10 stays unassigned, yet the
        ' loop below prints all ten.
        Dim sline(10) As String

        ' Any language code other than "A" gives the French text.
        If langue <> "A" Then
            sline(1) = "Vous devrez fournir 2 points par ligne et entrer les abscises et ordonnées de ces points"
            sline(2) = ""
            sline(3) = "Puis il vous demandera si vous souhaitez fournir des points de liaison entre ces lignes."
            sline(4) = "Dans ce cas vous devrez fournir ces points en pourcentage de distance à partir du point d'origine des lignes connectées"
            sline(5) = "Par exemple 0% = 1° point de la ligne, 100%= 2° point de la ligne."
            sline(6) = ""
            sline(7) = "Ce module peut également servir à l'entrée de données non limitées à 2 points par courbes."
            sline(8) = "Pour cela un fichier d'entrée est nécesaire dont le format comporte des sections."
            sline(9) = "Pour plus d'informations, consulter l'asistance technique."

        Else
            sline(1) = "You will have to input two points per line and input the coordinates of these points"
            sline(2) = ""
            sline(3) = "It will then ask you if you wish to input link points between these lines"
            sline(4) = "In that case you will have to input these points in distance percent from the first point of each connected lines"
            sline(5) = "For instance 0%= 1° point of the line, 100%= 2° point of the line."
            sline(6) = ""
            sline(7) = "This module can also be used to enter data with more than 2 points per curve."
            sline(8) = "For this sake an input file having sections is necessary ."
            sline(9) = "For more information, see into the technical assistance."

        End If
        For h = 1 To 10
            drz_print(11, 0, sline(h), 0, 0)
        Next h
    End Sub
	
    ''' <summary>
    ''' The dialog reset and the modifia calls run before the file prompt, and all the work after
    ''' that happens between popena and the final pclose. Any runtime error jumps to errgra, which
    ''' shows the message, sets varquit and leaves through Sortie.
    ''' </summary>
    Function inxyfile(lnm As String, c1 As Short, c2 As Short, marg As Single, ByRef titl As String) As Short
        Dim dinit As String
        Dim opn, rep, fgt As Short

        On Error GoTo errgra

220:    dialog_cancelerror(6, 0, "")

240:    modifia()

250:    modifiacomp()

' The target is re-entered here when the user agrees to retry after giving an empty name.
L1:
300:    dinit = dinitial(0)
310:    namefile = outputfile("xy", ftitl, dinit)
        ' A cancel flag or an empty name counts the attempt in repet and leaves through sortie.
        If testkit(1) Or namefile = "" Then
            repet = repet + 1
            Call sortie()
            Exit Function
        End If

L2:
320:    fichiers = namefile
        If fichiers = "" Then
            ' A reply of 6 from the message box loops back to ask for the name again. Any other
            ' reply counts the attempt, sets varquit to "O" and quits.
            If showmess(1, mess(9, 0), 36, mess(118, 0)) = 6 Then
                GoTo L1
            Else
                repet = repet + 1
                varquit = "O"
                Call sortie()
            End If
            Exit Function
        End If

        ' The test ignores case, so "DATA.XY" is kept as it is, while "data" becomes "data.xy".
        If UCase(VB.Right(fichiers, 3)) <> ".XY" Then
            fichiers = fichiers & ".xy"
        End If
        fichier = titlefile
        ' Drops the last three characters of titlefile. A title shorter than three characters
        ' makes Left fail, and the error is handled at errgra.
        fichier = VB.Left(fichier, Len(fichier) - 3)
        Fichier1 = VB.Left(fichiers, Len(fichiers) - 3)

        verifname1() '--> Fichier1,fichier2,fichier3

400:    fichier2 = Fichier1 & "2"
        ' The work files share the base name with a digit added, so "data.xy" gives data2, data3
        ' and data4.
        fichier3 = Fichier1 & "3"
        fichier4 = Fichier1 & "4"
        ' While resel is "O", the naming steps repeat from L2.
        If resel = "O" Then GoTo L2

410:    Call pclose(0)

        ' The record length given to popena depends on xcom: the length of fiche6 when xcom is
        ' "1", otherwise the length of fiche4.
        If xcom = "1" Then
            pocom = Len(fiche6)
        Else
            pocom = Len(fiche4)
        End If

420:    opn = popena(0, "111100", pocom)

        If testkit(4) Then Exit Function

430:    dinal(fichiers, 0)

        ' With dimnumcb zero the data is read as two-point lines using the caller's lnm, c1, c2
        ' and marg; any other value reads curves.
        If dimnumcb = 0 Then

            lines12(lnm, c1, c2, marg)

            ' A cancel during line entry leaves at once, without the header update or pclose
            ' below.
            If testkit(1) Then
                Exit Function
            End If

        Else

            curves12()

        End If

3010:   fgt = fget(0, 3, 1, 0, 3, "r")

3020:   fiche3.nbci = nbc              'nombre de courbes
3030:   fiche3.chvarxi = "n"          'variances x mesurees
3040:   fiche3.chvaryi = "n"          'variances y mesurees

3050:   fiche3.ponderi = "n"

3060:   fiche3.qdati = "n"            'pas de données qualitatives
3070:   fiche3.opdati = 0
        ' The remaining header fields mark the x and y variances, weighting and qualitative data
        ' as absent.
        fiche3.ynomi = 0

        fiche3.xcomenti = majxco(ascp(fiche3.xcomenti), 2)

        Call sicolin(0, 0, 0, 0)

3400:   FilePut(3, fiche3, 1)
        ef_update(3, -1)

        Call cominit()
        Call regroupall3()

3740:   repet = repet + 1

3750:   Call pclose(0)

        Call Sortie()
        Exit Function

errgra:
5000:   errorplus()

        rep = showmess(0, ErrorToString() & msgplus, 16, mess(98, 0))

        ' Resume clears the error state before the quit path runs, so a failure inside Sortie is
        ' not caught by this same handler.
        Resume L3

L3:     varquit = "O"
        Call Sortie()
        Exit Function

    End Function
    ''' <summary>
    ''' Returns the last position of cha in satz, trying the lowercase form first. For satz "xaX"
    ''' and cha "x" it returns 1, even though the uppercase match at 3 is later. The uppercase form
    ''' is tried only when no lowercase match exists, and mixed-case matches are not found.
    ''' </summary>
    Function kinstrev(satz As String, cha As String) As Short
        Dim kk, i As Short
        Dim ucha, lcha As String

        lcha = LCase(cha)
        ucha = UCase(cha)

        kk = InStrRev(satz, (lcha))
        If kk = 0 Then
            kk = InStrRev(satz, (ucha))

        End If
        kinstrev = kk
    End Function
    ''' <summary>
    ''' Parses link text ln into colinks(ln) and the point pair ecopoints(ln). The return value is 1
    ''' by default, 2 to 4 when the value filter lc matches, or an attribute index when a tag is
    ''' present.
    ''' </summary>
    Function laxb(linktex As String, ln As Short, lc As Short) As Short
        Dim i, j, k As Short
        Dim nn, p, h, ki, ip, o As Short
        Dim ducha, st, str1, st1, sto, sto1, str As String

        i = InStr(linktex, "<")
        j = InStr(linktex, ">")
        ' An optional tag between "<" and ">" is kept, up to 15 characters, as the attribute and
        ' cut out of the text. For "0.5:1:2<red>" the attribute is "red" and the rest is
        ' "0.5:1:2".
        If j > 0 And i > 0 And j > i Then
            ducha = Mid(linktex, i + 1, j - i - 1)
            If Len(ducha) > 15 Then
                ducha = Left(ducha, 15)
            End If

            colinks(ln).atr = ducha
            str = Left(linktex, i - 1) & Right(linktex, Len(linktex) - j)
        Else
            str = linktex
        End If

        ' A "-" selects the form "val:c1-valop:c2", with a separate fraction for each line; the
        ' first "-" in the text is taken as the separator.
        k = InStr(str, "-")
        If k > 0 Then

            ki = InStr(str, ":")
            If ki > 0 Then
                sto = Left(str, ki - 1)
                sto = decin(sto)
                colinks(ln).val_Renamed = CSng(sto)
            End If
            ' For "0.5:1-0.25:2": ki=4 gives val 0.5; c1 = Mid(5,1) = "1"; ip=11 gives valop
            ' "0.25"; the text after the last ":" gives c2 = 2.
            str1 = Mid(str, ki + 1, k - ki - 1)
            colinks(ln).c1 = CShort(str1)
            ip = InStr(ki + 1, str, ":")
            sto1 = Mid(str, k + 1, ip - k - 1)
            sto1 = decin(sto1)
            colinks(ln).valop = CSng(sto1)
            o = InStrRev(str, ":")
            st = Right(str, Len(str) - o)
            colinks(ln).c2 = CShort(st)

            ' Each end point lies on its line at the given fraction: p1 + (p2 - p1) * fraction.
            ' For line c1 from (0,0) to (10,4) with val 0.5, the point is (5,2). A fraction of 0
            ' gives the first point and 1 gives the second.
            ecopoints(ln).pnt1x = copoints(colinks(ln).c1).pnt1x + (copoints(colinks(ln).c1).pnt2x - copoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
            ecopoints(ln).pnt1y = copoints(colinks(ln).c1).pnt1y + (copoints(colinks(ln).c1).pnt2y - copoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
            ecopoints(ln).pnt2x = copoints(colinks(ln).c2).pnt1x + (copoints(colinks(ln).c2).pnt2x - copoints(colinks(ln).c2).pnt1x) * colinks(ln).valop
            ecopoints(ln).pnt2y = copoints(colinks(ln).c2).pnt1y + (copoints(colinks(ln).c2).pnt2y - copoints(colinks(ln).c2).pnt1y) * colinks(ln).valop


        Else

            ' Without "-", the form is "val:c1:c2" and one fraction serves both lines. For
            ' "0.5:1:2": val = valop = 0.5, c1 = 1 and c2 = 2.
            ki = InStr(str, ":")
            If ki > 0 Then
                sto = Left(str, ki - 1)
                sto = decin(sto)
                colinks(ln).val_Renamed = CSng(sto)
                colinks(ln).valop = colinks(ln).val_Renamed
            End If
            ip = InStr(ki + 1, str, ":")
            If ip > 0 Then
                sto1 = Mid(str, ki + 1, ip - ki - 1)
                colinks(ln).c1 = CShort(sto1)
            End If
            o = InStrRev(str, ":")
            If o > 0 Then
                st = Right(str, Len(str) - o)
                colinks(ln).c2 = CShort(st)
            End If
            ecopoints(ln).pnt1x = copoints(colinks(ln).c1).pnt1x + (copoints(colinks(ln).c1).pnt2x - copoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
            ecopoints(ln).pnt1y = copoints(colinks(ln).c1).pnt1y + (copoints(colinks(ln).c1).pnt2y - copoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
            ecopoints(ln).pnt2x = copoints(colinks(ln).c2).pnt1x + (copoints(colinks(ln).c2).pnt2x - copoints(colinks(ln).c2).pnt1x) * colinks(ln).val_Renamed
            ecopoints(ln).pnt2y = copoints(colinks(ln).c2).pnt1y + (copoints(colinks(ln).c2).pnt2y - copoints(colinks(ln).c2).pnt1y) * colinks(ln).val_Renamed

        End If

        ' A tag takes priority over the value filter. The index p+1 is returned only when pctcalq
        ' is "atr", otherwise 1. If no tabattr entry matches, nothing is assigned and the function
        ' returns 0.
        If fillchar(colinks(ln).atr) <> "" Then
            For p = 1 To UBound(tabattr)
                If Trim(colinks(ln).atr) = tabattr(p) Then
                    If pctcalq = "atr" Then laxb = p + 1 Else laxb = 1
                    Exit For
                End If
            Next p
        ElseIf lc > 0 Then

            ' Codes 8 and 9 combine two tests, each made of an operator code from valoperat and a
            ' limit from valnumtab. A test passes when either val or valop satisfies it.
            If lc = 8 Or lc = 9 Then

                If lc = 8 Then
                    ' Operator codes: 1 or 3 mean <=, 2 or 4 mean >=, 5 means <, 6 means > and 7
                    ' means =.
                    Select Case valoperat(1)
                        Case 1, 3
                            If colinks(ln).val_Renamed <= valnumtab(1) Or colinks(ln).valop <= valnumtab(1) Then nn = 2
                        Case 2, 4
                            If colinks(ln).val_Renamed >= valnumtab(1) Or colinks(ln).valop >= valnumtab(1) Then nn = 2
                        Case 5
                            If colinks(ln).val_Renamed < valnumtab(1) Or colinks(ln).valop < valnumtab(1) Then nn = 2
                        Case 6
                            If colinks(ln).val_Renamed > valnumtab(1) Or colinks(ln).valop > valnumtab(1) Then nn = 2
                        Case 7
                            If colinks(ln).val_Renamed = valnumtab(1) Or colinks(ln).valop = valnumtab(1) Then nn = 2
                    End Select

                    ' With code 8, passing both tests gives 4 and passing only the first gives 2.
                    ' Failing the first gives 0, so the second test is skipped.
                    If nn = 2 Then
                        Select Case valoperat(2)
                            Case 1, 3
                                If colinks(ln).val_Renamed <= valnumtab(2) Or colinks(ln).valop <= valnumtab(2) Then nn = 4
                            Case 2, 4
                                If colinks(ln).val_Renamed >= valnumtab(2) Or colinks(ln).valop >= valnumtab(2) Then nn = 4
                            Case 5
                                If colinks(ln).val_Renamed < valnumtab(2) Or colinks(ln).valop < valnumtab(2) Then nn = 4
                            Case 6
                                If colinks(ln).val_Renamed > valnumtab(2) Or colinks(ln).valop > valnumtab(2) Then nn = 4
                            Case 7
                                If colinks(ln).val_Renamed = valnumtab(2) Or colinks(ln).valop = valnumtab(2) Then nn = 4
                        End Select
                    Else
                        nn = 0
                    End If
                End If

                ' With code 9, passing the first test gives 2. The second test is checked only
                ' when the first fails, and passing it gives 3.
                If lc = 9 Then

                    Select Case valoperat(1)
                        Case 1, 3
                            If colinks(ln).val_Renamed <= valnumtab(1) Or colinks(ln).valop <= valnumtab(1) Then nn = 2
                        Case 2, 4
                            If colinks(ln).val_Renamed >= valnumtab(1) Or colinks(ln).valop >= valnumtab(1) Then nn = 2
                        Case 5
                            If colinks(ln).val_Renamed < valnumtab(1) Or colinks(ln).valop < valnumtab(1) Then nn = 2
                        Case 6
                            If colinks(ln).val_Renamed > valnumtab(1) Or colinks(ln).valop > valnumtab(1) Then nn = 2
                        Case 7
                            If colinks(ln).val_Renamed = valnumtab(1) Or colinks(ln).valop = valnumtab(1) Then nn = 2
                    End Select

                    If nn = 0 Then

                        Select Case valoperat(2)
                            Case 1, 3
                                If colinks(ln).val_Renamed <= valnumtab(2) Or colinks(ln).valop <= valnumtab(2) Then nn = 3
                            Case 2, 4
                                If colinks(ln).val_Renamed >= valnumtab(2) Or colinks(ln).valop >= valnumtab(2) Then nn = 3
                            Case 5
                                If colinks(ln).val_Renamed < valnumtab(2) Or colinks(ln).valop < valnumtab(2) Then nn = 3
                            Case 6
                                If colinks(ln).val_Renamed > valnumtab(2) Or colinks(ln).valop > valnumtab(2) Then nn = 3
                            Case 7
                                If colinks(ln).val_Renamed = valnumtab(2) Or colinks(ln).valop = valnumtab(2) Then nn = 3
                        End Select
                    Else

                    End If

                End If
                ' nn starts at 0 on each call, so any result below 2 is reported as 1.
                If nn >= 2 Then laxb = nn Else laxb = 1
            Else
                ' Codes 1 to 7 are used directly as the operator, tested against the first limit
                ' only. Other codes match no case and give 1.
                Select Case lc
                    Case 1, 3
                        If colinks(ln).val_Renamed <= valnumtab(1) Or colinks(ln).valop <= valnumtab(1) Then nn = 2
                    Case 2, 4
                        If colinks(ln).val_Renamed >= valnumtab(1) Or colinks(ln).valop >= valnumtab(1) Then nn = 2
                    Case 5
                        If colinks(ln).val_Renamed < valnumtab(1) Or colinks(ln).valop < valnumtab(1) Then nn = 2
                    Case 6
                        If colinks(ln).val_Renamed > valnumtab(1) Or colinks(ln).valop > valnumtab(1) Then nn = 2
                    Case 7
                        If colinks(ln).val_Renamed = valnumtab(1) Or colinks(ln).valop = valnumtab(1) Then nn = 2
                End Select

                If nn >= 2 Then
                    laxb = 2
                Else
                    laxb = 1
                End If

            End If
        Else
            ' With no tag and lc of zero or less, every link is given class 1.
            laxb = 1
        End If

    End Function
End Module
