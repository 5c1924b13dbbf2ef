' Draws point markers on screen and on the printer, picks the larger or smaller of two numbers,
' runs the file-open dialog, and checks how many records an opened data file holds against counts
' kept in a second file. The marker routines read style, colour, arc angles and point position
' from shared PRINCIPZ state, which must be set before either is called. numfic1 needs file number
' 1 already open; it puts the record count in PRINCIPZ.rajou and tells its caller to stop through
' PRINCIPZ.varquit and PRINCIPZ.repet.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Module CENTERZ
    ''' <summary>
    ''' Draws on screen through displayz and passes snst on unchanged; ptmark chooses the shape, and
    ''' a ptmark outside 1 to 3 draws nothing.
    ''' </summary>
    Sub marques(ByRef snst As Short)
        Dim cl As Integer
        ' A colour within 1000 of this value is swapped for QBColor(0), black; any other colour is
        ' used as it stands.
        If System.Math.Abs(PRINCIPZ.couleur - 12632256) < 1000 Then
            cl = QBColor(0)
        Else
            cl = PRINCIPZ.couleur
        End If

        Select Case PRINCIPZ.ptmark
            Case 1
                ' Angles closer than 0.01 count as no arc, so a full circle is drawn, the same
                ' call as style 3.
                If System.Math.Abs(PRINCIPZ.starto - PRINCIPZ.fino) < 0.01 Then
                    displayz.drz_circle(191, snst, PRINCIPZ.sx(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl), PRINCIPZ.sy(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl), 3, cl, 0, 0, 0, 2)
                Else
                    displayz.drz_circle(191, snst, PRINCIPZ.sx(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl), PRINCIPZ.sy(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl), 3, cl, PRINCIPZ.starto, PRINCIPZ.fino, 0, 0)
                End If
            Case 2
                ' The corners lie 2 units either side of the point, so with "B" the mark is a
                ' 4-unit square centred on it.
                displayz.drz_line(191, snst, PRINCIPZ.sx(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl) - 2, PRINCIPZ.sy(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl) - 2, PRINCIPZ.sx(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl) + 2, PRINCIPZ.sy(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl) + 2, 0, 0, cl, "B")
            Case 3
                displayz.drz_circle(191, snst, PRINCIPZ.sx(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl), PRINCIPZ.sy(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl), 3, cl, 0, 0, 0, 2)
        End Select
    End Sub
    ''' <summary>
    ''' Printer counterpart of marques, using couleur2 and radius 3, with no colour swap.
    ''' </summary>
    Sub marquesp()
        Dim rayon As Single, dp As Short, xx As Single, zz As Single
        Dim x1 As Single, y1 As Single, x2 As Single, y2 As Single

        rayon = 3

        ' Outside polar mode the point comes from sx2 and sy2; in polar mode the mark sits at 0,0
        ' and dp 1 is added to the last argument of each printz call.
        If PRINCIPZ.polar <> "O" Then
            dp = 0
            x1 = PRINCIPZ.sx2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl)
            y1 = PRINCIPZ.sy2(PRINCIPZ.f, PRINCIPZ.limi1, PRINCIPZ.ijl)
        Else
            dp = 1
            x1 = 0
            y1 = 0
        End If

        Select Case PRINCIPZ.ptmark
            Case 1
                If System.Math.Abs(PRINCIPZ.starto - PRINCIPZ.fino) < 0.01 Then
                    printz.prz_circle(x1, y1, rayon, PRINCIPZ.couleur2, 0, 6.283, 1, 2 + dp)
                Else
                    printz.prz_circle(x1, y1, rayon, PRINCIPZ.couleur2, PRINCIPZ.starto, PRINCIPZ.fino & Space(1), 1, 0 + dp)
                End If
            Case 2
                ' With x1 = 10 and dp 0 the box runs from 7 to 13 on x.
                xx = x1 - rayon
                zz = y1 - rayon
                ' With dp 1 the end point is an offset from the start, so it is 2 * rayon.
                x2 = x1 + rayon * (1 + dp)
                y2 = y1 + rayon * (1 + dp)
                printz.prz_line(xx, zz, x2, y2, dp, dp, PRINCIPZ.couleur2, "B", "marquesp")
            Case 3
                printz.prz_circle(x1, y1, rayon, PRINCIPZ.couleur2, 0, 6.283, 1, 2 + dp)
        End Select
    End Sub
    Function maxumv(ByVal a As Double, ByVal b As Double) As Double
        If a >= b Then
            maxumv = a
        Else
            maxumv = b
        End If
    End Function
    Function minumv(ByVal a As Double, ByVal b As Double) As Double
        If a <= b Then
            minumv = a
        Else
            minumv = b
        End If
    End Function
    Public Sub mnufileopen_click()
        ' Only the center program saves the current file name in prevfil before the dialog can
        ' replace it.
        If PRINCIPZ.program = "center" Then
            PRINCIPZ.prevfil = PRINCIPZ.urfich
        End If
        PRINCIPZ.dialoc = "o"
60001:  dialog_cancelerror(6, -1, "")
60002:  On Error GoTo L0
60003:  Call dialog_fileaction(1, 0, "", "", "all files (*.*)|*.*|text files (*.txt)|*.txt|data files (*)|*", 3, "", "")
60004:  PRINCIPZ.dialoc = "n"
        Exit Sub
' Any error from the dialog lands here; Resume clears it and goes on at L1, so dialoc is reset to
' "n" on this path too.
L0:
60010:  Resume L1
L1:
60020:  PRINCIPZ.dialoc = "n"
    End Sub
    Public Sub numfic1()
        Dim col, pop, retour1 As Short
        Dim h As Integer
        Dim retour2, retour3, retour4, x1 As Short
        Dim lenin, lenin21 As Short
        Dim nbcur As Integer
        x1 = 0
        If PRINCIPZ.nbtun > 0 Then
            pop = 5
        Else
            pop = 4
        End If

        If PRINCIPZ.xcom <> "1" Then
            ' lenin is the fixed part of file 1 ahead of the records; nbc 2, nbtun 0, numpnd 3 and
            ' si4s 1 give 103 + 124 + 0 + 42 + 25 + 8 = 302 bytes.
            lenin = 103 + PRINCIPZ.nbc * 62 + PRINCIPZ.nbtun * 44 + PRINCIPZ.numpnd * 14 + 25 * PRINCIPZ.si4s + 2 * pop
        Else
            lenin = 103 + PRINCIPZ.nbc * 62 + PRINCIPZ.nbtun * 44 + PRINCIPZ.numpnd * 14 + 25 * PRINCIPZ.si4s + 2 * pop
        End If

        If LOF(1) - lenin > 0 Then
            ' On an exact fit, rajou is the record count and h stays 0, so the routine ends at the
            ' h > 0 test; a 50-byte record and LOF 452 give rajou 3.
            If (LOF(1) - lenin) Mod Len(PRINCIPZ.fiche) = 0 Then
                PRINCIPZ.rajou = (LOF(1) - lenin) / Len(PRINCIPZ.fiche)
                If GRILLZ.majfile = "n" And PRINCIPZ.program = "grille" Then

                    retour2 = PRINCIPZ.showmess(0, MESSAGIZ.mess(1126, 0), 16, "information")
                    PRINCIPZ.repet = PRINCIPZ.repet + 1
                    PRINCIPZ.msg1126 = "o"
                    PRINCIPZ.varquit = "O"
                    Exit Sub
                End If
            Else
                ' Int drops a partial trailing record, and h is then checked against the counts in
                ' file 2.
                h = Int((LOF(1) - lenin) / Len(PRINCIPZ.fiche))
            End If
        Else
            ' A file no longer than lenin is measured against a shorter header built from fiche3
            ' and the nbc blocks.
            lenin21 = Len(PRINCIPZ.fiche3) + PRINCIPZ.nbc * 62 + 2 'traces
            If (LOF(1) - lenin21) Mod Len(PRINCIPZ.fiche) = 0 Then
                h = (LOF(1) - lenin21) / Len(PRINCIPZ.fiche)
            Else
                h = Int((LOF(1) - lenin21) / Len(PRINCIPZ.fiche))
            End If
        End If

        nbcur = 0

        If h > 0 Then
            ' File 2 is opened only if not already open; retour1 = 0 marks that this routine must
            ' close it again.
            If PRINCIPZ.popeni(2) = 0 Then
                retour1 = PRINCIPZ.popen(0, PRINCIPZ.fichier2, 2, "r", Len(PRINCIPZ.fiche2), 0)
                If PRINCIPZ.testkit(4) Then
                    Exit Sub
                End If
            Else
                retour1 = -1
            End If

            ' nbcur totals nopi over the nbc records of file 2.
            For col = 1 To PRINCIPZ.nbc
                retour3 = PRINCIPZ.fget(0, 2, col, 0, 2, "r")
                nbcur = nbcur + PRINCIPZ.fiche2.nopi
            Next col
            If retour1 = 0 Then
                PRINCIPZ.pclose(2)
            End If

        Else
            Exit Sub
        End If

        ' rajou ends as the smaller of h and nbcur, unless in openregroup mode the prompt returns
        ' 7, which stops the load through varquit.
        If nbcur > 0 Then
            If h > nbcur Then
                If PRINCIPZ.fromz = "openregroup" Then
                    If PRINCIPZ.showmess(1, MESSAGIZ.mess(977, 0), 68, "information") = 7 Then
                        PRINCIPZ.repet = PRINCIPZ.repet + 1
                        PRINCIPZ.varquit = "O"
                        Exit Sub
                    End If
                End If
                PRINCIPZ.rajou = nbcur
            End If
            If h < nbcur Then
                If PRINCIPZ.fromz = "openregroup" Then
                    If PRINCIPZ.showmess(1, MESSAGIZ.mess(976, 0), 276, "information") = 7 Then
                        PRINCIPZ.repet = PRINCIPZ.repet + 1
                        PRINCIPZ.varquit = "O"
                        Exit Sub
                    End If
                End If
                PRINCIPZ.rajou = h
            End If
            If h = nbcur Then
                PRINCIPZ.rajou = h
                If GRILLZ.majfile = "n" And PRINCIPZ.program = "grille" Then

                    retour2 = PRINCIPZ.showmess(0, MESSAGIZ.mess(1126, 0), 16, "information")
                    PRINCIPZ.repet = PRINCIPZ.repet + 1
                    PRINCIPZ.msg1126 = "o"
                    PRINCIPZ.varquit = "O"
                End If
            End If
        Else
            ' With no counts in file 2, fiche3.stampi chooses the message shown; the grille
            ' program instead sets emptyl and returns.
            If PRINCIPZ.fiche3.stampi = "88888" Then
                If PRINCIPZ.program = "grille" Then
                    PRINCIPZ.emptyl = "o"
                    Exit Sub
                End If
                retour3 = PRINCIPZ.showmess(x1, MESSAGIZ.mess(1095, 0), 16, "information")
                PRINCIPZ.exitraz = "n"
                PRINCIPZ.repet = PRINCIPZ.repet + 1
                PRINCIPZ.varquit = "O"
                Exit Sub
            Else
                If GRILLZ.majfile = "n" And PRINCIPZ.program = "grille" Then
                    PRINCIPZ.emptyl = "o"
                    Exit Sub
                Else
                    retour4 = PRINCIPZ.showmess(x1, MESSAGIZ.mess(1080, 0), 16, "information")
                    PRINCIPZ.repet = PRINCIPZ.repet + 1
                    PRINCIPZ.varquit = "O"
                End If
            End If
        End If
    End Sub
End Module
